using System;
using System.Data;

namespace DataLibrary.DataAccess.SimpleDataAccess.Utility
{
    /// <summary>
    /// This class encapsulates the method from DataRow to accept integer and string.
    /// </summary>
    [Serializable]
    [CLSCompliant(true)]
    public class FieldsType
    {
        /// <summary>
        /// The DataObject whose Data and Position give the current row.
        /// </summary>
        private readonly DataObject m_Parent;

        public FieldsType(DataObject parent)
        {
            m_Parent = parent;
        }

        /// <summary>
        /// Works with a acces to the DataRow with a column name of the column as index.
        /// </summary>
        public ConvertableObject this[string fieldName]
        {
            get
            {
                // A negative Position means no current row, so DBNull is returned with the column,
                // not a row value.
                DataTable table = m_Parent.Data;

                if (m_Parent.Position >= 0) return new ConvertableObject(table.Rows[m_Parent.Position][fieldName], table.Columns[fieldName]);
                else return new ConvertableObject(DBNull.Value, table.Columns[fieldName]);
            }
        }

        /// <summary>
        /// Works with a acces to the DataRow with an index of the column as index (integer based).
        /// </summary>
        public ConvertableObject this[int index]
        {
            get
            {
                DataTable table = m_Parent.Data;

                if (m_Parent.Position >= 0) return new ConvertableObject(table.Rows[m_Parent.Position][index], table.Columns[index]);
                else return new ConvertableObject(DBNull.Value, table.Columns[index]);
            }
        }
    }
}
