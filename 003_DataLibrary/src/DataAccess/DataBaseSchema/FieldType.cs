using System;

namespace DataLibrary.DataAccess.DataBaseSchema
{
    ///<summary>Riferimenti ad una struttura a livello di schema di Database</summary>
    ///<remarks>Riferimenti ad una struttura a livello di schema di Database</remarks>	
    public class FieldType
        : BaseFieldMetadata
    {
        #region Constructor

        internal FieldType(TableMetadata metadata)
            :
                base(metadata)
        {
        }

        #endregion

        #region Indexer

        /// <summary>
        /// Returns the .NET type of the named field, or null when the field is not found.
        /// </summary>
        public System.Type this[string fieldName]
        {
            get
            {
                var idx = GetFieldIndex(fieldName);
                return idx < 0 ? null : m_Metadata.FieldTypes[idx];
            }
        }

        /// <summary>
        /// Reads the schema of tableName on each call. A missing field gives null.
        /// </summary>
        public System.Type this[string tableName, string fieldName]
        {
            get
            {
                TableMetadata metadata;
                var idx = GetFieldIndex(tableName, fieldName, out metadata);
                return idx < 0 ? null : metadata.FieldTypes[idx];
            }
        }

        #endregion
    }
}
