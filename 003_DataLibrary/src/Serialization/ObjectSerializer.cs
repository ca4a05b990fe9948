/*
 * Gives static access to serializing object graphs into database tables, with almost every method
 * passing its arguments on to ObjectSerializerInternal. The properties expose bookkeeping that
 * lives in static fields of ObjectSerializerInternal: ids per table name, lists of serialized
 * types and objects, key and value type maps, and foreign key constraint strings. That state is
 * shared by every call in the process and builds up across calls until ResetSerialization or
 * ResetSerializationTypes discards it. DoSerialize is the usual entry point, and the table and key
 * helpers run DDL through DdlUtility and ExecuteUtility.
 */
using System;
using System.Collections.Generic;
using System.Reflection;
using DataLibrary.DataAccess.DDL;
using DataLibrary.StatementBuilder;
using CoreLibrary;

namespace DataLibrary.Serialization
{
    public class ObjectSerializer
    {
        /// <summary>
        /// Each getter creates its backing field on first read with a null-coalescing assignment,
        /// so callers never receive null even after a reset has set the field to null.
        /// </summary>
        public static List<string> ForeignKeyConstraints
        {
            get { return ObjectSerializerInternal.m_ForeignKeyConstraints ?? (ObjectSerializerInternal.m_ForeignKeyConstraints = new List<string>()); }
        }

        /// <summary>
        /// Setting this to null is allowed: the next read then yields a fresh empty dictionary
        /// instead of null.
        /// </summary>
        public static Dictionary<string, Type> KeyTypes
        {
            get
            {
                return ObjectSerializerInternal.m_KeyTypes ?? (ObjectSerializerInternal.m_KeyTypes = new Dictionary<string, Type>());
            }
            set { ObjectSerializerInternal.m_KeyTypes = value; }
        }

        /// <summary>
        /// Outer key is a string (a table name, going by the internal methods' parameters) and the
        /// inner dictionary maps each object to the int id it was given, so the same object can be
        /// looked up again instead of assigned a new id.
        /// </summary>
        public static Dictionary<string, Dictionary<object, int>> SerializedId
        {
            get
            {
                return ObjectSerializerInternal.m_SerializedId ?? (ObjectSerializerInternal.m_SerializedId = new Dictionary<string, Dictionary<object, int>>());
            }
            set { ObjectSerializerInternal.m_SerializedId = value; }
        }

        public static List<object> SerializedObjects
        {
            get { return ObjectSerializerInternal.m_SerializedObjects ?? (ObjectSerializerInternal.m_SerializedObjects = new List<object>()); }
        }

        public static List<string> SerializedTypes
        {
            get { return ObjectSerializerInternal.m_SerializedTypes ?? (ObjectSerializerInternal.m_SerializedTypes = new List<string>()); }
        }

        public static Dictionary<string, Type> ValueTypes
        {
            get
            {
                return ObjectSerializerInternal.m_ValueTypes ?? (ObjectSerializerInternal.m_ValueTypes = new Dictionary<string, Type>());
            }
            set { ObjectSerializerInternal.m_ValueTypes = value; }
        }

        #region public methods

        /// <summary>
        /// The table name comes from the runtime type of the instance, not the declared type, so a
        /// derived object gives a name built from its own type; a null object throws at GetType.
        /// </summary>
        public static string BuildTableName(object objectToSerialize, string objectName, string parentFieldPrefix)
        {
            var originalType = objectToSerialize.GetType();
            return GenerateTableName(objectName, originalType, parentFieldPrefix);
        }

        /// <summary>
        /// Does the deserialize.
        /// </summary>
        /// <param name="objectId">The object id.</param>
        /// <param name="deserializationType">Type of the deserialization.</param>
        /// <param name="sourceTableName">Name of the source table.</param>
        public static object DoDeserialize(object objectId, Type deserializationType, string sourceTableName)
        {
            return null;
        }

        /// <summary>
        /// Does the serialize.
        /// </summary>
        /// <param name="objectToSerialize">The object to serialize.</param>
        /// <param name="objectName">Name of the object.</param>
        /// <param name="tableToSerialize">The table to serialize.</param>
        public static int DoSerialize(object objectToSerialize, string objectName, string tableToSerialize)
        {
            // These locals only receive the out values of the full overload, which this short form
            // discards.
            bool generated;
            SerializationType serializationDone;
            // Top-level serialization: no parent table or field, and the parent id is fixed at 1.
            return DoSerialize(objectToSerialize, objectName, tableToSerialize, null, null,
                1, out generated, out serializationDone);
        }

        public static int DoSerialize(object objectToSerialize, string objectName, string tableToSerialize, string parentTable, string parentField, int parentId, out bool generated, out SerializationType serializationDone)
        {
            return ObjectSerializerInternal.DoSerializeInternal(objectToSerialize, objectName, tableToSerialize, parentTable, parentField, parentId, out generated, out serializationDone);
        }

        /// <summary>
        /// Extracts the value.
        /// </summary>
        /// <param name="objectName">Name of the object.</param>
        /// <param name="value">The value.</param>
        /// <param name="parentTable">The parent table.</param>
        /// <param name="parentField">The parent field.</param>
        /// <param name="typeName">Name of the type.</param>
        /// <param name="tableName">Name of the table.</param>
        /// <param name="serializationDone">The serialization done.</param>
        public static string ExtractValue(string objectName, ref object value, string parentTable, string parentField, ref string typeName, string tableName, out SerializationType serializationDone)
        {
            // Only serializationDone carries the result of the internal extraction back to the
            // caller; value and typeName may be changed through their ref parameters.
            serializationDone = ObjectSerializerInternal.ExtractValueInternal(objectName, ref value, parentTable, parentField, ref typeName, tableName);
            return null;
        }

        public static string GenerateTableName(string objectName, Type originalType, string parentFieldPrefix)
        {
            return ObjectSerializerInternal.GenerateTableNameInternal(objectName, originalType, parentFieldPrefix);
        }

        public static int GetNextObjectSerializationId(object objectToSerialize, string tableName)
        {
            return ObjectSerializerInternal.GetNextObjectSerializationIdInternal(objectToSerialize, tableName);
        }

        /// <summary>
        /// Two steps in order: the table and its primary key are created first, and the foreign key
        /// is added only after that, since it refers to the table that the first call creates.
        /// </summary>
        public static void MakeConstraints(string tableName, string parentTable, string parentTablePrimaryKeyField,
       string tableType, string parentTableType, TableField[] tableFields, bool inversFK, params int[] primarykeyIndexes)
        {
            MakeConstraintsNoForeignKeys(tableName, tableType, tableFields, primarykeyIndexes);
            MakeForeignKey(tableName, parentTable, parentTablePrimaryKeyField, tableType, parentTableType, tableFields, inversFK);
        }

        /// <summary>
        /// Issues two DDL statements, a CREATE built from tableFields and then a primary key over
        /// the fields chosen by primarykeyIndexes, and returns the primary key statement text.
        /// </summary>
        public static string MakeConstraintsNoForeignKeys(string tableName, string tableType, TableField[] tableFields, params int[] primarykeyIndexes)
        {
            // GENERATE TABLE
            string create = DdlUtility.BuildCreateStatement(tableName, tableFields);
            // The null first argument is passed unchanged to ExecuteUtility, as in the primary key
            // call below.
            ExecuteUtility.ExecuteCreateTable(null, create);

            //GENERATE TABLE PRIMARY KEY
            var fieldNames = ObjectSerializerInternal.GetFields(tableFields, primarykeyIndexes);

            //Create the PrimaryKey
            string pk = DdlUtility.BuildPrimaryKey(tableName, fieldNames);
            ExecuteUtility.ExecuteCreatePrimaryKey(null, pk);
            return pk;
        }

        /// <summary>
        /// inversFK is passed through unchanged; its effect on which table references which is
        /// decided in MakeForeignKeyInternal.
        /// </summary>
        public static string MakeForeignKey(string tableName, string parentTable, string parentTablePrimaryKeyField, string tableType, string parentTableType, TableField[] tableFields, bool inversFK)
        {
            return
               ObjectSerializerInternal.MakeForeignKeyInternal(tableName, parentTable, parentTablePrimaryKeyField, tableType, parentTableType, tableFields, inversFK);
        }

        /// <summary>
        /// Resets the serialization.
        /// </summary>
        public static void ResetSerialization()
        {
            // Going through the setters sets the two type maps to null, so their next reads
            // rebuild them empty.
            KeyTypes = null;
            ValueTypes = null;
            // The three other collections are dropped by writing the internal fields directly,
            // because their properties have no setters; ForeignKeyConstraints is not reset here.
            ObjectSerializerInternal.m_SerializedId = null;
            ObjectSerializerInternal.m_SerializedTypes = null;
            ObjectSerializerInternal.m_SerializedObjects = null;
        }

        public static void ResetSerializationTypes()
        {
            // Unlike ResetSerialization, this empties the existing list in place, so code still
            // holding a reference to it sees it empty too; if the list was null, the getter first
            // creates it.
            SerializedTypes.Clear();
        }

        /// <summary>
        /// The id map and type list are passed in explicitly rather than read from the shared
        /// properties, so a caller chooses which bookkeeping collections the call works on.
        /// </summary>
        public static int SerializeDictionary(Dictionary<string, Dictionary<object, int>> serializedId,
            List<string> serializedTypes, object objectToSerialize, string objectName, Type originalType,
            string tableName, string parentTable, string parentField, out bool generated)
        {
            return ObjectSerializerInternal.SerializeDictionaryInternak(serializedId, serializedTypes, objectToSerialize, objectName, originalType, tableName, parentTable, parentField, out generated);
        }

        /// <summary>
        /// Along with generated, the serializedDone out parameter reports the kind of serialization
        /// performed, as the other overloads of DoSerialize also report.
        /// </summary>
        public static int SerializeEnumerable(Dictionary<string, Dictionary<object, int>> serializedId,
            List<string> serializedTables, object objectToSerialize, string objectName, Type originalType,
            string originalTableName, string parentTable, string parentField, out bool generated, out SerializationType serializedDone)
        {
            return ObjectSerializerInternal.SerializeEnumerableInternal(serializedId, serializedTables, objectToSerialize, objectName, originalType, originalTableName, parentTable, parentField, out generated, out serializedDone);
        }

        /// <summary>
        /// Unlike the dictionary and enumerable forms, this one takes no parentTable, only
        /// parentField.
        /// </summary>
        public static int SerializeOther(Dictionary<string, Dictionary<object, int>> serializedId,
            List<string> serializedTypes, object objectToSerialize, string objectName, Type originalType,
            string tableName, string parentField, out bool generated)
        {
            return ObjectSerializerInternal.SerializeOtherInternal(serializedId, serializedTypes, objectToSerialize, objectName, originalType, tableName, parentField, out generated);
        }

        #endregion
    }
}
