namespace DataLibrary.DataAccess.DataBaseSchema
{
    ///<summary>Riferimenti ad una struttura a livello di schema di Database</summary>
    ///<remarks>Riferimenti ad una struttura a livello di schema di Database</remarks>	
    public class ColumnSize
        : BaseFieldMetadata
    {
        #region Constructor

        /// <summary>
        /// The given metadata is the table that the single-name indexer reads from.
        /// </summary>
        internal ColumnSize(TableMetadata metadata)
            :
                base(metadata)
        {
        }

        #endregion

        #region Indexer

        /// <summary>
        /// Returns the size of the named field in the bound table, or -1 when the field is not
        /// found.
        /// </summary>
        public int this[string fieldName]
        {
            get
            {
                int idx = GetFieldIndex(fieldName);
                return idx < 0 ? -1 : m_Metadata.ColumnSizes[idx];
            }
        }

        /// <summary>
        /// Reads the metadata of tableName on every call. Returns -1 when the field is absent.
        /// </summary>
        public int this[string tableName, string fieldName]
        {
            get
            {
                TableMetadata metadata;
                int idx = GetFieldIndex(tableName, fieldName, out metadata);
                return idx < 0 ? -1 : metadata.ColumnSizes[idx];
            }
        }

        #endregion
    }
}
