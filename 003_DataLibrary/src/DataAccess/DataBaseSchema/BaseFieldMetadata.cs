namespace DataLibrary.DataAccess.DataBaseSchema
{
    ///<summary>Riferimenti ad una struttura a livello di schema di Database</summary>
    ///<remarks>Riferimenti ad una struttura a livello di schema di Database</remarks>	
    public abstract class BaseFieldMetadata
    {
        #region Internal Fields

        /// <summary>
        /// The table that the single-argument indexers of derived classes refer to.
        /// </summary>
        protected TableMetadata m_Metadata;

        #endregion

        #region Constructor

        internal BaseFieldMetadata(TableMetadata metadata)
        {
            m_Metadata = metadata;
        }

        #endregion

        #region Protected Methods

        /// <summary>
        /// The index is negative when the field is missing; derived indexers map that to -1, false
        /// or null.
        /// </summary>
        protected int GetFieldIndex(string fieldName)
        {
            return m_Metadata.GetFieldIndex(fieldName);
        }

        /// <summary>
        /// Builds a new TableMetadata and reads the schema on every call. The metadata is handed
        /// back so the caller indexes the same table.
        /// </summary>
        protected static int GetFieldIndex(string tableName, string fieldName, out TableMetadata metadata)
        {
            metadata = new TableMetadata();
            metadata.GetTableMetaData(tableName);
            return metadata.GetFieldIndex(fieldName);
        }

        #endregion
    }
}
