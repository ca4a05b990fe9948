/*
 * Event argument types that carry a DataRow, and for row changes the DataRowAction, together with
 * a settable Cancel flag that starts false. The row and the action are fixed at construction; only
 * Cancel can change afterwards.
 */
using System;
using System.Data;

namespace DataLibrary.DataAccess.SimpleDataAccess.Utility
{
    [CLSCompliant(true)]
    public class DataRowChangeEventArgsAllowCancel : EventArgs
    {
        private readonly DataRowAction m_Action;
        private readonly DataRow m_Row;

        public DataRowChangeEventArgsAllowCancel(DataRow row, DataRowAction action)
        {
            m_Row = row;
            m_Action = action;
        }

        public DataRowAction Action
        {
            get { return m_Action; }
        }

        /// <summary>
        /// A handler sets this to true; the code that raises the event must read it back to act on
        /// it.
        /// </summary>
        public bool Cancel
        {
            get;
            set;
        }

        public DataRow Row
        {
            get { return m_Row; }
        }
    }

    [CLSCompliant(true)]
    public class DataTableNewRowEventArgsAllowCancel : EventArgs
    {
        private readonly DataRow m_Row;

        public DataTableNewRowEventArgsAllowCancel(DataRow newRow)
        {
            m_Row = newRow;
        }

        public bool Cancel
        {
            get;
            set;
        }

        public DataRow Row
        {
            get { return m_Row; }
        }
    }
}
