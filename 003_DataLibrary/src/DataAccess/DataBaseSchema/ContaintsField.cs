namespace DataLibrary.DataAccess.DataBaseSchema
{
    ///<summary>Riferimenti ad una struttura a livello di schema di Database</summary>
    ///<remarks>Riferimenti ad una struttura a livello di schema di Database</remarks>	
    public class ContaintsField
        : BaseFieldMetadata
    {
        #region Costructor

        internal ContaintsField(TableMetadata metadata)
            :
                base(metadata)
        {
        }

        #endregion

        #region Indexer

        /// <summary>
        /// True when the bound table has the named field.
        /// </summary>
        public bool this[string fieldName]
        {
            get
            {
                return GetFieldIndex(fieldName) < 0 ? false : true;
            }
        }

        /// <summary>
        /// Reads the schema of tableName on each call to test whether the field exists.
        /// </summary>
        public bool this[string tableName, string fieldName]
        {
            get
            {
                TableMetadata metadata;
                return GetFieldIndex(tableName, fieldName, out metadata) < 0 ? false : true;
            }
        }

        #endregion
    }
}
