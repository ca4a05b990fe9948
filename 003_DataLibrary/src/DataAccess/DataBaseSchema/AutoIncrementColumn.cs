namespace DataLibrary.DataAccess.DataBaseSchema
{
    ///<summary>Riferimenti ad una struttura a livello di schema di Database</summary>
    ///<remarks>Riferimenti ad una struttura a livello di schema di Database</remarks>	
    public class AutoIncrementColumn
        : BaseFieldMetadata
    {
        #region Constructor

        internal AutoIncrementColumn(TableMetadata metadata)
            :
                base(metadata)
        {
        }

        #endregion

        #region Indexer

        /// <summary>
        /// True only when the field exists in the bound table and is auto-increment.
        /// </summary>
        public bool this[string fieldName]
        {
            get
            {
                int idx = GetFieldIndex(fieldName);
                return idx < 0 ? false : m_Metadata.IsAutoIncrement[idx];
            }
        }

        /// <summary>
        /// Reads the schema of tableName on each call. A missing field gives false.
        /// </summary>
        public bool this[string tableName, string fieldName]
        {
            get
            {
                TableMetadata metadata;
                int idx = GetFieldIndex(tableName, fieldName, out metadata);
                return idx < 0 ? false : metadata.IsAutoIncrement[idx];
            }
        }

        #endregion
    }
}
