/*
 * Holds one table's schema as parallel arrays of field names, types, column sizes, nullability and
 * auto-increment flags, plus lists of primary and unique key names. SchemaUtility.GetSchema fills
 * all of them together when the indexer is read with a table name. Field names are turned into
 * array positions by GetFieldIndex. Helper objects such as AllowDbNull, FieldType and ColumnSize
 * are built on demand and each is handed this instance. The arrays stay null until a table has
 * been loaded, so the indexer must be read before the other properties.
 */
namespace DataLibrary.DataAccess.DataBaseSchema
{
    using System;

    using SimpleDataAccess.Utility;

    public class TableMetadata
    {
        protected AllowDbNull m_AllowDbNull;

        private bool[] m_AllowDbNulls;

        protected AutoIncrementColumn m_AutoIncrementColumn;

        protected ColumnSize m_ColumnSize;

        private int[] m_ColumnSizes;

        protected ContaintsField m_ContaintsField;

        private string[] m_FieldNames;

        protected FieldType m_FieldType;

        private Type[] m_FieldTypes;

        private bool[] m_IsAutoIncrement;

        private string[] m_PrimaryKeys;

        private string[] m_UniqueKeys;

        public bool[] IsAutoIncrement { get { return m_IsAutoIncrement; } }

        public string[] FieldNames { get { return m_FieldNames; } }

        public Type[] FieldTypes { get { return m_FieldTypes; } }

        public string[] PrimaryKeys { get { return m_PrimaryKeys; } }

        public int[] ColumnSizes { get { return m_ColumnSizes; } }

        public string[] UniqueKeys { get { return m_UniqueKeys; } }

        public bool[] AllowDbNulls { get { return m_AllowDbNulls; } }

        /// <summary>
        /// Builds a new array on every read, pairing each primary key name with the type that the
        /// FieldType helper gives for that name; e.g. keys { "Id" } become one pair ("Id", type of
        /// Id).
        /// </summary>
        public WritableTuplet<string, Type>[] PrimaryKeysWithTypes
        {
            get
            {
                var keys = PrimaryKeys;

                var toRet = new WritableTuplet<string, Type>[keys.Length];

                for (int i = 0; i < keys.Length; i++)
                {
                    toRet[i] = new WritableTuplet<string, Type>(keys[i], FieldType[keys[i]]);
                }

                return toRet;
            }
        }

        /// <summary>
        /// Reloads this same instance for tableName and returns it, so reading it for a second
        /// table replaces the arrays seen through every earlier reference to this object.
        /// </summary>
        public TableMetadata this[string tableName] { get { return GetTableMetaData(tableName); } }

        /// <summary>
        /// Each helper is created on its first read and then reused, and is given this instance
        /// rather than the arrays themselves.
        /// </summary>
        public AllowDbNull AllowDbNull { get { return m_AllowDbNull ?? (m_AllowDbNull = new AllowDbNull(this)); } }

        public ContaintsField ContaintsField { get { return m_ContaintsField ?? (m_ContaintsField = new ContaintsField(this)); } }

        public AutoIncrementColumn AutoIncrementColumn { get { return m_AutoIncrementColumn ?? (m_AutoIncrementColumn = new AutoIncrementColumn(this)); } }

        public FieldType FieldType { get { return m_FieldType ?? (m_FieldType = new FieldType(this)); } }

        public ColumnSize ColumnSize { get { return m_ColumnSize ?? (m_ColumnSize = new ColumnSize(this)); } }

        /// <summary>
        /// Linear search that returns the first matching position, or -1 when no field matches.
        /// When DataBase.ConvertNamesToUpperCase is set, both names are upper-cased, so matching
        /// ignores case; otherwise it is an exact comparison. The loop is bounded by
        /// FieldTypes.Length, so FieldNames must be at least as long.
        /// </summary>
        internal int GetFieldIndex(string fieldName)
        {
            int wanted = -1;

            for (int i = 0; i < FieldTypes.Length; i++)
            {
                string name = FieldNames[i];

                if (DataBase.ConvertNamesToUpperCase)
                {
                    name = name.ToUpper();
                    fieldName = fieldName.ToUpper();
                }

                if (name == fieldName)
                {
                    wanted = i;
                    break;
                }
            }

            return wanted;
        }

        internal TableMetadata GetTableMetaData(string tableName)
        {
            var toRet = this;

            // All seven arrays are replaced in one call.
            SchemaUtility.GetSchema(tableName, out m_FieldNames, out m_FieldTypes, out m_PrimaryKeys, out m_ColumnSizes, out m_UniqueKeys, out m_AllowDbNulls, out m_IsAutoIncrement);

            return toRet;
        }
    }
}
