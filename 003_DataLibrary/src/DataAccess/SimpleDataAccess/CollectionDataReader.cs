/*
 * Provides the shared machinery for readers over in-memory collections. Subclasses supply the row
 * count and the values of each row; this class supplies the cursor, the typed getters and
 * enumeration. One index, starting before the first row, is moved by both Read and MoveNext, and
 * every getter reads the subclass's GetValue at that position, so Read must return true before
 * values are read. The reader is its own enumerator, so foreach and Read share that cursor. Typed
 * getters pass the raw value to DbConvert for conversion.
 */
using System;
using System.Collections;
using System.Data;
using System.Data.Common;

using DataLibrary.DataAccess.Utility;

namespace DataLibrary.DataAccess.SimpleDataAccess {

    public abstract class CollectionDataReader : DbDataReader, IEnumerator
    {

        #region Fields

        /// <summary>
        /// The value -1 means the cursor is before the first row; Read increments it before
        /// comparing it with RowsCount.
        /// </summary>
        protected int m_CurrentIndex = -1;
        private bool m_IsClosed = false;

        #endregion

        #region Abstract methods

        protected abstract int RowsCount { get; }
		protected abstract object[] GetValuesInternal();

        #endregion

        #region DbDataReader Properties implementation


        public override int Depth {
            get {
                return 0;
            }
        }
        public override bool IsClosed {
            get {
                return m_IsClosed;
            }
        }
        public override int RecordsAffected {
            get {
                return 0;
            }
        }

        #endregion

        #region IEnumerator implementation

        public bool MoveNext() {
            return Read();
        }

        public void Reset() {
            // Rewinds the cursor to before the first row so the rows can be read again; the closed
            // flag is left unchanged.
            m_CurrentIndex = -1;
        }

        public object Current {
            get {
                // Returns the reader itself, so each foreach step yields the same object, now
                // positioned on the next row.
                return this;
            }
            private set {
            }
        }
        #endregion

        #region DbDataReader indexers implementation
        public override object this[int ordinal]
        {
            get
            {
                return DbConvert.ToObject(this.GetValue(ordinal));
            }
        }
        public override object this[string name]
        {
            get
            {
                return DbConvert.ToObject(this.GetValue(this.GetOrdinal(name)));
            }
        }
        #endregion

        #region DbDataReader methods implementation
        public override void Close()
        {
            // Only sets the flag that IsClosed reports; the cursor and the data are left as they
            // are.
            m_IsClosed = true;
        }

        public override bool NextResult()
        {
            return false;
        }

        public override bool Read()
        {
            // With RowsCount 2, successive calls give index 0 (true), 1 (true), then 2 (false);
            // later calls keep incrementing and keep returning false.
            this.m_CurrentIndex++;
            if (this.m_CurrentIndex >= this.RowsCount)
            {
                return false;
            }
            return true;
        }
        public override bool GetBoolean(int ordinal)
        {
            return DbConvert.ToBoolean(this.GetValue(ordinal));
        }
        public override byte GetByte(int ordinal)
        {
            return DbConvert.ToByte(this.GetValue(ordinal));
        }
        /// <summary>
        /// Copies at most length bytes starting at dataOffset and returns the number copied; a null
        /// buffer returns the field length. A null field yields 0.
        /// </summary>
        public override long GetBytes(int ordinal, long dataOffset, byte[] buffer, int bufferOffset, int length)
        {
            byte[] sourceArray = (byte[])this.GetValue(ordinal);
            if (sourceArray == null)
            {
                return 0;
            }
            if (buffer == null)
            {
                return sourceArray.Length;
            }
            // Example: a 10-byte field with dataOffset 4 and length 8 gives Min(8, 6) = 6 bytes
            // copied; a dataOffset of 12 gives -2, which is clamped to 0.
            int count = (int)Math.Max(0, Math.Min(length, sourceArray.Length - dataOffset));
            Array.Copy(sourceArray, dataOffset, buffer, bufferOffset, count);

            return count;
        }
        public override char GetChar(int ordinal)
        {
            return DbConvert.ToChar(this.GetValue(ordinal));
        }
        /// <summary>
        /// Follows the same contract as GetBytes, applied to a field that holds a char array.
        /// </summary>
        public override long GetChars(int ordinal, long dataOffset, char[] buffer, int bufferOffset, int length)
        {
            char[] sourceArray = (char[])this.GetValue(ordinal);
            if (sourceArray == null)
            {
                return 0;
            }
            if (buffer == null)
            {
                return sourceArray.Length;
            }
            int count = (int)Math.Max(0, Math.Min(length, sourceArray.Length - dataOffset));
            Array.Copy(sourceArray, dataOffset, buffer, bufferOffset, count);

            return count;
        }
        public override Guid GetGuid(int ordinal)
        {
            return DbConvert.ToGUID(this.GetValue(ordinal));
        }
        public override short GetInt16(int ordinal)
        {
            return DbConvert.ToInt16(this.GetValue(ordinal));
        }
        public override int GetInt32(int ordinal)
        {
            return DbConvert.ToInt32(this.GetValue(ordinal));
        }
        public override long GetInt64(int ordinal)
        {
            return DbConvert.ToInt64(this.GetValue(ordinal));
        }
        public override DateTime GetDateTime(int ordinal)
        {
            return DbConvert.ToDateTime(this.GetValue(ordinal));
        }
        public override string GetString(int ordinal)
        {
            return DbConvert.ToString(this.GetValue(ordinal));
        }
        public override int GetValues(object[] values)
        {
			// Copies exactly values.Length items from the current row and returns that count, so
			// the array passed in must not be longer than FieldCount.
			Array.Copy(this.GetValuesInternal(), values, values.Length);
			return values.Length;
        }
        public override bool IsDBNull(int ordinal)
        {
            // Compares by reference with DBNull.Value, so a plain null entry is not reported as
            // DBNull.
            return (this.GetValue(ordinal) == DBNull.Value);
        }
        public override decimal GetDecimal(int ordinal)
        {
            return DbConvert.ToDecimal(this.GetValue(ordinal));
        }
        public override double GetDouble(int ordinal)
        {
            return DbConvert.ToDouble(this.GetValue(ordinal));
        }
        public override float GetFloat(int ordinal)
        {
            return DbConvert.ToSingle(this.GetValue(ordinal));
        }
		public override IEnumerator GetEnumerator() {
			// Returns this reader, so enumeration continues from wherever the cursor currently is;
			// Reset rewinds it.
			return this;
		}

        #endregion


    }
}
