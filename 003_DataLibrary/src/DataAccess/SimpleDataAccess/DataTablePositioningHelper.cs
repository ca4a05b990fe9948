/*
 * Keeps a row cursor for a DataTable that is passed into each call rather than stored, so the
 * caller decides which table the cursor applies to. The allowed cursor range is from -AllowOverBy
 * up to Count - 1 + AllowOverBy, which lets the cursor sit that many steps before the first row or
 * after the last. SetPosition enforces that range, and each Move method ends in a call to it.
 * Delete removes the row at a position and then raises SaveData so an owner can persist the change
 * and report its own count.
 */
using System.ComponentModel;
using System.Data;

namespace DataLibrary.DataAccess.SimpleDataAccess
{
    public class DataTablePositioningHelper
    {
        /// <summary>
        /// The value a handler returns becomes the return value of Delete.
        /// </summary>
        public delegate int SaveEventHandler();
        #region PRIVATE FIELDS
        private int m_AllowOverBy;
        /// <summary>
        /// Starts at 0 and changes only through SetPosition, so a rejected request leaves the
        /// cursor where it was.
        /// </summary>
        private int m_Position;
        #endregion

        #region PUBLIC MEMBERS

        #region EVENTS
        public event SaveEventHandler SaveData;
        #endregion

        #region PROPERTIES

        [Browsable(false)]
        public int Position
        {
            get { return m_Position; }
        }
        #endregion

        #region METHODS
        internal int GetAllowOverBy()
        {
            return m_AllowOverBy;
        }

        /// <summary>
        /// The cursor moves to the new lowest allowed position. For example, a value of 1 on a
        /// 5-row table puts it at -1, where Bof is true, and a value of 0 puts it on row 0.
        /// </summary>
        internal void SetAllowOverBy(DataTable dataTableToProcess, int value)
        {
            m_AllowOverBy = value;
            MoveTo(dataTableToProcess, -m_AllowOverBy);
        }

        public bool Bof(DataTable dataTableToProcess)
        {
            // True only at the lowest allowed position, and only when the table has rows, so an
            // empty table never reports Bof.
            return dataTableToProcess != null && (Position == 0 - m_AllowOverBy && (Count(dataTableToProcess) > 0));
        }

        public int Count(DataTable dataTableToProcess)
        {
            DataTable f = dataTableToProcess;
            if(f == null)
            {
                return 0;
            }
            return f.Rows.Count;
        }

        public int Delete(DataTable dataTableToProcess)
        {
            return Delete(dataTableToProcess, Position);
        }

        public int Delete(DataTable dataTableToProcess, int position)
        {
            // An out-of-range position deletes nothing and returns 0. After a delete the cursor is
            // not moved.
            if (position < 0 || Count(dataTableToProcess) <= position)
            {
                return 0;
            }
            dataTableToProcess.Rows[position].Delete();
            // With a subscriber, its result replaces the default of 1. With several subscribers,
            // the multicast call returns the last handler's value.
            if (SaveData != null)
            {
                return SaveData();
            }
            return 1;
        }

        public bool Eof(DataTable dataTableToProcess)
        {
            // Eof is true for a null table or at or past the highest allowed position. With 5 rows
            // and AllowOverBy 0 that is position 4, and with AllowOverBy 1 it is 5. An empty table
            // with AllowOverBy 0 gives 0 < -1, which is false, so Eof is true.
            if (dataTableToProcess != null && Position < ((Count(dataTableToProcess) - 1) + m_AllowOverBy))
            {
                return false;
            }
            return true;
        }

        public void MoveFirst(DataTable dataTableToProcess)
        {
            // Rows is read without a null check, so every Move method throws on a null table. For
            // an empty table the -1 request is accepted only when AllowOverBy is at least 1;
            // otherwise the cursor keeps its value.
            if (dataTableToProcess.Rows.Count > 0)
            {
                SetPosition(dataTableToProcess, 0);
            }
            else
            {
                SetPosition(dataTableToProcess, -1);
            }
        }

        public void MoveLast(DataTable dataTableToProcess)
        {
            if (dataTableToProcess.Rows.Count > 0)
            {
                SetPosition(dataTableToProcess, dataTableToProcess.Rows.Count - 1);
            }
            else
            {
                SetPosition(dataTableToProcess, -1);
            }
        }

        public void MoveNext(DataTable dataTableToProcess)
        {
            if (dataTableToProcess.Rows.Count > 0)
            {
                // At the highest allowed position the condition fails, so repeated MoveNext calls
                // leave the cursor there.
                if ((Position + 1) < (dataTableToProcess.Rows.Count + m_AllowOverBy))
                {
                    SetPosition(dataTableToProcess, Position + 1);
                }
            }
            else
            {
                SetPosition(dataTableToProcess, -1);
            }
        }

        public void MovePrevious(DataTable dataTableToProcess)
        {
            if (dataTableToProcess.Rows.Count > 0)
            {
                if ((Position - 1) >= (0 - m_AllowOverBy))
                {
                    SetPosition(dataTableToProcess, Position - 1);
                }
            }
            else
            {
                SetPosition(dataTableToProcess, -1);
            }
        }

        public void MoveRelative(DataTable dataTableToProcess, int offset)
        {
            if (dataTableToProcess.Rows.Count > 0)
            {
                // This checks the target's upper bound but only the current position's lower
                // bound. A target below -AllowOverBy is then rejected by SetPosition, and the
                // cursor stays.
                if (Position + offset < dataTableToProcess.Rows.Count + m_AllowOverBy && Position >= (0 - m_AllowOverBy))
                {
                    SetPosition(dataTableToProcess, Position + offset);
                }
            }
            else
            {
                SetPosition(dataTableToProcess, -1);
            }
        }

        public void MoveTo(DataTable dataTableToProcess, int position)
        {
            if (dataTableToProcess.Rows.Count > 0)
            {
                if (position < dataTableToProcess.Rows.Count + m_AllowOverBy &&
                    position >= (0 - m_AllowOverBy))
                {
                    SetPosition(dataTableToProcess, position);
                }
            }
            else
            {
                SetPosition(dataTableToProcess, -1);
            }
        }

        public void SetPosition(DataTable dataTableToProcess, int newPosition)
        {
            DataTable f = dataTableToProcess;
            // Out-of-range values are dropped silently, with no exception. For example, with 3
            // rows and AllowOverBy 0 only 0, 1 and 2 are accepted.
            if(f != null && f.Rows.Count + m_AllowOverBy > newPosition && newPosition >= (0 - m_AllowOverBy))
            {
                m_Position = newPosition;
            }
        }
        #endregion
        #endregion
    }
}
