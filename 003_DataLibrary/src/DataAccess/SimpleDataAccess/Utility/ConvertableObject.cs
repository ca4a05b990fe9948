/*
 * Wraps one field value together with the DataColumn it came from. It offers typed reads of that
 * value through DbConvert, and column details read live from the column and its table. FieldsType
 * builds a new instance on every access from the parent's current row, passing DBNull.Value when
 * Position is below zero. The value and the column can both be replaced after construction. The As
 * getters convert on every read and store nothing.
 */
using System;
using System.Data;
using DataLibrary.DataAccess.Utility;

namespace DataLibrary.DataAccess.SimpleDataAccess.Utility
{
    /// <summary>
    /// A class used by FieldsType that can be exported into a single type.
    /// </summary>
    [CLSCompliant(true)]
    public class ConvertableObject
    {
        private DataColumn m_DataColumn;

        /// <summary>
        /// No checks are made here; a null column is accepted, and only the getters that read the
        /// column fail later.
        /// </summary>
        public ConvertableObject(object value, DataColumn dataColumn)
        {
            Value = value;
            DataColumn = dataColumn;
        }

        public bool AsBoolean
        {
            get { return DbConvert.ToBoolean(Value); }
        }

        public DateTime AsDateTime
        {
            get { return DbConvert.ToDateTime(Value); }
        }

        public decimal AsDecimal
        {
            get { return DbConvert.ToDecimal(Value); }
        }

        public double AsDouble
        {
            get { return DbConvert.ToDouble(Value); }
        }

        public int AsInteger
        {
            get { return DbConvert.ToInt32(Value); }
        }

        public long AsLong
        {
            get { return DbConvert.ToInt64(Value); }
        }

        /// <summary>
        /// Returns Value untouched, so DBNull.Value from a row with no current position comes back
        /// as is.
        /// </summary>
        public object AsObject
        {
            get { return Value; }
        }

        public short AsShort
        {
            get { return DbConvert.ToInt16(Value); }
        }

        public float AsSingle
        {
            get { return DbConvert.ToSingle(Value); }
        }

        public string AsString
        {
            get { return DbConvert.ToString(Value); }
        }

        public DataColumn DataColumn
        {
            get { return m_DataColumn; }
            set { m_DataColumn = value; }
        }

        /// <summary>
        /// Read from the column each time, as are FieldName, KeyField, PrimaryKey and the lookup
        /// getters; with a null DataColumn each of these throws NullReferenceException.
        /// </summary>
        public Type DataType
        {
            get { return m_DataColumn.DataType; }
        }

        public string DisplayLabel
        {
            get;
            set;
        }

        public FieldKind FieldKind
        {
            get;
            set;
        }

        public string FieldName
        {
            get { return m_DataColumn.ColumnName; }
        }

        /// <summary>
        /// Returns the same column name as FieldName.
        /// </summary>
        public string KeyField
        {
            get { return m_DataColumn.ColumnName; }
        }

        /// <summary>
        /// The column's Table must be a DataTableWithPositioning or the cast throws
        /// InvalidCastException. The LookupFields entry for this column name supplies the table in
        /// Item1, the field in Item2 and the result field in Item3.
        /// </summary>
        public string LookupField
        {
            get { return ((DataTableWithPositioning)m_DataColumn.Table).LookupFields[m_DataColumn.ColumnName].Item2; }
        }

        public string LookupResultField
        {
            get { return ((DataTableWithPositioning)m_DataColumn.Table).LookupFields[m_DataColumn.ColumnName].Item3; }
        }

        public string LookupTable
        {
            get { return ((DataTableWithPositioning)m_DataColumn.Table).LookupFields[m_DataColumn.ColumnName].Item1; }
        }

        public DataColumn[] PrimaryKey
        {
            get { return m_DataColumn.Table.PrimaryKey; }
        }

        public int Tag
        {
            get;
            set;
        }

        public object Value
        {
            get;
            set;
        }

        /// <summary>
        /// Text comes from AsString, so it follows DbConvert.ToString rather than Value.ToString.
        /// </summary>
        public override string ToString()
        {
            return AsString;
        }
    }
}
