using System;
using System.Collections.Generic;
using DataLibrary.StatementBuilder;
using DataLibrary.Reflection;
using DataLibrary.StringHelpers;
using DataLibrary.DataAccess.DDL;
using DataLibrary.HelperClasses;

namespace DataLibrary.Serialization {
    /// <summary>
    /// Will serialize classes to the database
    /// </summary>
    public class ClassSerializer {
        public static string BuildCreateTable(Type typeToSerialize, string objectName, List<string> generatedTables, bool useRecurtion, string prefixToExclude, string tableName) {
            return ClassSerializerInternal.BuildCreateTable(typeToSerialize, objectName, true, generatedTables, useRecurtion, prefixToExclude, tableName);
        }

        public static string CollectionTable( ref Type typeToSerialize, string objectName, List<string> generatedTables, ref string strOtherRet, Type originalType, string tmpPrefixO, string tmpPrefixT, TableField[] tft, out string tableNameTmp) {
            ClassSerializerInternal.CollectionTableInternal(ref typeToSerialize, objectName, generatedTables, ref strOtherRet, originalType, tmpPrefixO, tmpPrefixT, tft, out tableNameTmp);
            return strOtherRet;
        }

        /// <summary>
        /// This method will deserialize an object from the database.
        /// </summary>
        /// <param name="objectId">Object Id in the sourceTableName database table</param>
        /// <param name="deserializationType">Type of the object that needs to be deserialized</param>
        /// <param name="sourceTableName">Name of the table containing the object</param>
        /// <returns></returns>
        public static object DeserializeFromDatabase(object objectId, Type deserializationType, string sourceTableName) {
            ObjectSerializer.ResetSerialization();
            return ObjectSerializer.DoDeserialize(objectId, deserializationType, sourceTableName);
        }

        public static bool DoCreateSerializationTables(Type type, string objectName, string prefixToExclude, string tableName) {
            ClassSerializerInternal.DoCreateSerializationTablesInternal(type, objectName, prefixToExclude, tableName);
            return true;
        }

        /// <summary>
        /// This method will serialize an object to the database.
        /// </summary>
        /// <param name="objectToSerialize">Object that needs to be seriazlied.</param>
        /// <param name="objectName">Name of the object instance</param>
        /// <param name="insertedInTable">Initial table of the serialization</param>
        public static int SerializeToDatabase(object objectToSerialize, string objectName, out string insertedInTable) {
            int num;
            ClassSerializerInternal.SerializeToDatabaseInternal(objectToSerialize, objectName, out insertedInTable, out num);
            return num;
        }
    }
}
