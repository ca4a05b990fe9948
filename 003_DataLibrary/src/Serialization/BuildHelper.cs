using System;
using DataLibrary.StatementBuilder;
using DataLibrary.DataAccess;
using DataLibrary.Visualization;
using DataLibrary.DataAccess.Utility;
using System.Security;

namespace DataLibrary.Serialization
{
    /// <summary>
    /// Class for a simplified serialization protocol.
    /// </summary>
    public class BuildHelper
    {
        #region SERIALIZING DEFINITIONS
        /// <summary>
        /// Builds database :> table collection with composed fields name.
        /// </summary>
        /// <param name="tableName">Name of the table.</param>
        /// <param name="objectName">Name of this object.</param>
        /// <param name="valueType">Element collection type for the table.</param>
        /// <param name="requiresSerialize">if set to <c>true</c> requieres serialize.</param>
        /// <returns>TableField array which defines the fields of the table.</returns>
        public static TableField[] BuildDatabaseCollection(string tableName, string objectName, Type valueType, out bool requiresSerialize)
        {
            // objectName is accepted but not passed on, so it has no effect on the fields that are
            // returned.
            TableField[] fields;
            BuildHelperInternal.BuildDatabaseCollectionInternal(tableName, valueType, out requiresSerialize, out fields);
            return fields;
        }

        /// <summary>
        /// Builds database collection with composed fields name.
        /// </summary>
        /// <param name="tableName">Name of the table.</param>
        /// <returns>TableField array which defines the IDs of the table.</returns>
        public static TableField[] BuildDatabaseCollectionIds(string tableName)
        {
            // Returns only the ID field definitions for the named table.
            return BuildHelperInternal.BuildDatabaseCollectionIdsInternal(tableName);
        }

        /// <summary>
        /// Builds the foreign keys definition table for later insertion.
        /// </summary>
        public static void BuildForeignKeysDefinitionTable()
        {
            // Runs with no arguments. Any definitions it builds are kept by BuildHelperInternal
            // and are not returned here.
            BuildHelperInternal.BuildForeignKeysDefinitionTableInternal();
        }

        /// <summary>
        /// Builds the generic dictionary with composed fields name.
        /// </summary>
        /// <param name="prefixDictionary">The prefix dictionary.</param>
        /// <param name="prefixKey">The prefix key.</param>
        /// <param name="prefixValue">The prefix value.</param>
        /// <returns>TableField array which defines the fields of the dictionary.</returns>
        public static TableField[] BuildGenericDictionary(string prefixDictionary, string prefixKey, string prefixValue)
        {
            // The three prefixes are forwarded unchanged and become part of the composed field
            // names.
            return BuildHelperInternal.BuildGenericDictionaryInternal(prefixDictionary, prefixKey, prefixValue);
        }
        #endregion
    }
}
