using System;
using System.Collections.Generic;
using DataLibrary.HelperClasses;
using DataLibrary.StatementBuilder;
using DataLibrary.DataAccess;
using DataLibrary.DataAccess.DDL;

namespace DataLibrary.Serialization {
    public class CollectionHelper {
        /// <summary>
        /// This method will serialize a string collection in the database
        /// </summary>
        /// <param name="serializedTypes">List that contains types already serialized</param>
        /// <param name="tableName">Name of the table in which the collection type will be stored</param>
        /// <param name="parentTable">Name of the parent table containing the collection instance</param>
        /// <param name="tableType">Not known (usually "C", "RCM" etc.)</param>
        /// <param name="parentTableType">Not known (usually "C", "RCM" etc.)</param>
        /// <returns>True is the operation suceeded, false otherwise</returns>
        public static bool EnsureStringCollection(List<string> serializedTypes, string tableName, string parentTable, string tableType, string parentTableType) {
            return EnsureStringCollectionInternal(serializedTypes, tableName, parentTable, tableType, parentTableType);
        }


        //This method will serialize a string collection in the database
        private static bool EnsureStringCollectionInternal(List<string> serializedTypes, string tableName, string parentTable, string tableType, string parentTableType) {
            if(!serializedTypes.Contains("List<string>")) {
                //create table
                bool requiresSerialize;
                TableField[] tf = BuildHelper.BuildDatabaseCollection(tableName, "Value", typeof(string), out requiresSerialize);
                // MakeConstraints creates the table itself.
                if(ObjectSerializer.SerializedTypes.Contains(tableName)) {
                    SetUtility.SetData(DdlUtility.BuildCreateStatement(tableName, tf));
                }
                if(!ObjectSerializer.SerializedTypes.Contains(tableName)) {
                    ObjectSerializer.MakeConstraints(tableName, parentTable, parentTable.Substring(0, 4) + "Id", tableType, parentTableType, tf, false, new[] { 0, 1 });
                }

                serializedTypes.Add("List<string>");
                return true;
            }
            return false;
        }

        /// <summary>
        /// This method will serialize a string collection to the database
        /// </summary>
        /// <param name="fieldId">Unknown</param>
        /// <param name="fieldValue">String collection to serialize</param>
        /// <param name="serializedTypes">List of already serialized types</param>
        /// <param name="insertedInTable">Table where the collection that references the fieldValue is to be inserted</param>
        /// <param name="parentTable">Table where we should insert the values</param>
        /// <param name="tableType">Not known (usually "C", "RCM" etc.)</param>
        /// <param name="parentTableType">Not known (usually "C", "RCM" etc.)</param>
        /// <returns></returns>
        public static int SerializeString(int fieldId, string fieldValue, List<string> serializedTypes, string insertedInTable, string parentTable, string tableType, string parentTableType) {
            EnsureStringCollection(serializedTypes, insertedInTable, parentTable, tableType, parentTableType);
            string escapedValue = fieldValue == null ? null : fieldValue.Replace("'", "''");
            SetUtility.SetData(string.Format("Insert into " + insertedInTable + " values({0},'{1}')", fieldId, escapedValue));
            ObjectSerializer.SerializedObjects.Add(fieldValue);
            return fieldId;
        }
    }
}
