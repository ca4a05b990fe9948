/*
 * Exposes a jagged array as a forward-only, single-result-set data reader: each inner array is one
 * row, and every column reports the element type T. The base CollectionDataReader moves the
 * current row index on Read. GetValue and GetValuesInternal here read the current row at that
 * index.
 */
using System.Data;

namespace DataLibrary.DataAccess.SimpleDataAccess {

    public class ArrayOfArrayDataReadery<T> : CollectionDataReader
    {

        protected T[][] m_ArrayOfArray;

        public ArrayOfArrayDataReadery(T[][] arrayOfArray)
        {
            m_ArrayOfArray = arrayOfArray;
        }

        #region Abstract methods implementation

        protected override int RowsCount
        {
            get
            {
                // The row count is the length of the outer array, so an empty outer array gives a
                // reader whose first Read returns false.
                return m_ArrayOfArray.GetLength(0);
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
            // Reverses GetName by parsing the text after the six-character "Column" prefix, so
            // "Column3" gives 3.
            return int.Parse(name.Substring(6));
        }
        public override System.Type GetFieldType(int ordinal)
        {
            return typeof(T);
        }
        public override object GetValue(int ordinal)
        {
            return m_ArrayOfArray[m_CurrentIndex][ordinal];
        }

		protected override object[] GetValuesInternal() {
			// The width is taken from row 0, as FieldCount does, so every row is expected to hold
			// at least that many elements.
			object[] returnValue = new object[m_ArrayOfArray[0].GetLength(0)];
			for (int i = 0; i < returnValue.Length; i++) {
				returnValue[i] = m_ArrayOfArray[m_CurrentIndex][i];
			}
			return returnValue;
		}
        #endregion

        #region DbDataReader properties implementation
        public override int FieldCount
        {
            get
            {
                return m_ArrayOfArray[0].GetLength(0);
            }
        }
        public override bool HasRows
        {
            get
            {
                return (m_ArrayOfArray.GetLength(0) > 0);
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
