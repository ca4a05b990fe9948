/*
 * Exposes a rectangular two-dimensional array as a forward-only, single-result-set data reader:
 * dimension 0 gives the rows, dimension 1 gives the columns, and every column reports the element
 * type T. The base CollectionDataReader moves the current row index on Read. GetValue and
 * GetValuesInternal read from the row at that index.
 */
using System;
using System.Data;
using System.Data.Common;

using DataLibrary.DataAccess.Utility;

namespace DataLibrary.DataAccess.SimpleDataAccess {

    public class BidimensionalArrayDataReadery<T> : CollectionDataReader
    {

        protected T[,] m_BidimensionalArray;

        public BidimensionalArrayDataReadery(T[,] bidimensionalArray)
        {
            m_BidimensionalArray = bidimensionalArray;
        }

        #region Abstract methods implementation

        protected override int RowsCount {
            get {
                // Rows come from dimension 0, so a 3-by-2 array gives three successful Read calls
                // before the fourth returns false.
                return m_BidimensionalArray.GetLength(0);
            }
        }

        public override string GetDataTypeName(int ordinal)
        {
            return typeof(T).FullName;
        }

        public override string GetName(int ordinal)
        {
            return "Column" + ordinal.ToString();
        }
        public override int GetOrdinal(string name)
        {
            // Parses the digits after the six-character "Column" prefix that GetName builds, so
            // "Column1" maps back to ordinal 1.
            return int.Parse(name.Substring(6));
        }
        public override System.Type GetFieldType(int ordinal)
        {
            return typeof(T);
        }
        public override object GetValue(int ordinal)
        {
            return m_BidimensionalArray[m_CurrentIndex, ordinal];
        }

		protected override object[] GetValuesInternal() {
			object[] returnValue = new object[m_BidimensionalArray.GetLength(1)];
			for (int i = 0; i < returnValue.Length; i++) {
				returnValue[i] = m_BidimensionalArray[m_CurrentIndex, i];
			}
			return returnValue;
		}
        #endregion

        #region DbDataReader properties implementation
        public override int FieldCount
        {
            get
            {
                // Every row of a rectangular array has this same length, so this count holds for
                // each row.
                return m_BidimensionalArray.GetLength(1);
            }
        }
        public override bool HasRows
        {
            get
            {
                return (m_BidimensionalArray.GetLength(0) > 0);
            }
        }
        #endregion

        #region DbDataReader methods implementation
        public override DataTable GetSchemaTable()
        {
            return null;
        }

        #endregion


    }
}
