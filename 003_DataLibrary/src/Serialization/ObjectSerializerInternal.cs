using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Drawing;
using System.Linq;
using System.Reflection;
using System.Text;
using DataLibrary.DataAccess;
using DataLibrary.DataAccess.DDL;
using DataLibrary.DataAccess.DataBaseSchema;
using DataLibrary.DataAccess.Utility;
using DataLibrary.HelperClasses;
using DataLibrary.Reflection;
using DataLibrary.StatementBuilder;
using DataLibrary.StringHelpers;
using DataLibrary.Utility.Enum;
using DataLibrary.WebForms;

namespace DataLibrary.Serialization
{
    /// <summary>
    /// Internal implementation of Serialization functinality
    /// </summary>
    internal class ObjectSerializerInternal
    {


        #region Storage variables

        /// <summary>
        /// List of foreign key constraints.
        /// </summary>
        internal static List<string> m_ForeignKeyConstraints { get { return HttpContextInternal.Session[MethodBase.GetCurrentMethod().DeclaringType.FullName + "m_ForeignKeyConstraints"] as List<string>; } set { HttpContextInternal.Session[MethodBase.GetCurrentMethod().DeclaringType.FullName + "m_ForeignKeyConstraints"] = value; } }

        /// <summary>
        /// Dictionary of key types.
        /// </summary>
        internal static Dictionary<string, Type> m_KeyTypes { get { return HttpContextInternal.Session[MethodBase.GetCurrentMethod().DeclaringType.FullName + "m_KeyTypes"] as Dictionary<string, Type>; } set { HttpContextInternal.Session[MethodBase.GetCurrentMethod().DeclaringType.FullName + "m_KeyTypes"] = value; } }

        ///<summary>
        ///The array of already serialized types.
        ///</summary>
        internal static Dictionary<string, Dictionary<object, int>> m_SerializedId { get { return HttpContextInternal.Session[MethodBase.GetCurrentMethod().DeclaringType.FullName + "m_SerializedId"] as Dictionary<string, Dictionary<object, int>>; } set { HttpContextInternal.Session[MethodBase.GetCurrentMethod().DeclaringType.FullName + "m_SerializedId"] = value; } }

        ///<summary>
        ///List of already serialized objects.
        ///</summary>
        internal static List<object> m_SerializedObjects { get { return HttpContextInternal.Session[MethodBase.GetCurrentMethod().DeclaringType.FullName + "m_SerializedObjects"] as List<Object>; } set { HttpContextInternal.Session[MethodBase.GetCurrentMethod().DeclaringType.FullName + "m_SerializedObjects"] = value; } }

        ///<summary>
        ///The array of already serialized types.
        ///</summary>
        internal static List<string> m_SerializedTypes { get { return HttpContextInternal.Session[MethodBase.GetCurrentMethod().DeclaringType.FullName + "m_SerializedTypes"] as List<string>; } set { HttpContextInternal.Session[MethodBase.GetCurrentMethod().DeclaringType.FullName + "m_SerializedTypes"] = value; } }

        ///<summary>
        ///Dictionary of types for the table.
        ///</summary>
        internal static Dictionary<string, Type> m_ValueTypes { get { return HttpContextInternal.Session[MethodBase.GetCurrentMethod().DeclaringType.FullName + "m_ValueTypes"] as Dictionary<string, Type>; } set { HttpContextInternal.Session[MethodBase.GetCurrentMethod().DeclaringType.FullName + "m_ValueTypes"] = value; } }

        #endregion

        #region Methods

        /// <summary>
        /// Appends a right value type to the given parameter
        /// </summary>
        /// <param name="objectToSerialize">Object containing the field</param>
        /// <param name="originalType">Type of the belonging object</param>
        /// <param name="tableName">Table to append the right value type</param>
        /// <param name="fieldName">Name of the field</param>
        /// <param name="fieldType">Name of the field type</param>
        /// <param name="appendTypeToFieldName">true to append the type onto the fieldname, false otherwise.</param>
        /// <param name="valuePar">Value of parameter in case that the parameter is a DictionaryEntry.</param>
        /// <param name="insertedAsId">Outputs the id of the inserted reference.</param>
        /// <param name="serializedIn">Outputs the table in which the object was serialized, if not a base type</param>
        /// <param name="serializationBuilt">Outputs the serialization type built (type, collection, dictionary)</param>
        internal static DbParameter AppendRightValueType(object objectToSerialize, Type originalType, string tableName,
                                                         string fieldName, Type fieldType, bool appendTypeToFieldName,
                                                         object valuePar, out int insertedAsId, out string serializedIn, out SerializationType serializationBuilt)
        {
            serializationBuilt = SerializationType.BaseType;
            serializedIn = null;
            insertedAsId = -1;

            string fldName = CleanFieldName(fieldName);

            // Append type
            if (appendTypeToFieldName)
            {
                fldName += fieldType.Name.Replace("'", "_").Replace("[]", "Array").Replace("`", "");
            }
            // Append remaining from column name
            fldName = CommandTextBuilder.GetColumnContainingName(tableName, fldName);
            string prefix = fldName.Substring(0, 4);

            // Extract the right value to insert
            object valueToInsert = valuePar ?? ReflectionExecuter.GetFieldValue(originalType, objectToSerialize, fieldName, fieldType);
            if (valueToInsert == null)
            {
                valueToInsert = DBNull.Value;
            }
            else
            {
                string typeName = fieldType.FullName;
                if (fieldType.IsSubclassOf(typeof (Enum)))
                {
                    typeName = "System.Enum";
                }
                string tableNameOp = ObjectSerializer.BuildTableName(valueToInsert, fldName, prefix);
                SerializationType serializationDone;
                ObjectSerializer.ExtractValue(fldName, ref valueToInsert, tableName, fldName, ref typeName, tableNameOp, out serializationDone);
                if (serializationDone != SerializationType.BaseType)
                {
                    insertedAsId = (int) valueToInsert;
                    serializedIn = tableNameOp;
                    serializationBuilt = serializationDone;
                    string fk = DdlUtility.BuildForeignKey(tableName, fldName, serializedIn, serializedIn.Substring(0,4) + "Id");
                    if (!ObjectSerializer.ForeignKeyConstraints.Contains(fk)) ObjectSerializer.ForeignKeyConstraints.Add(fk);
                }
            }

            // create a correct parameter
            DbParameter parameter = ParameterUtility.GetParameter<DbParameter>(fldName, DbType.AnsiString, valueToInsert);
            return parameter;
        }

        ///<summary>
        ///Cleans the field's name.
        ///</summary>
        ///<param name="fieldName">Name to be cleaned.</param>
        internal static string CleanFieldName(string fieldName)
        {
            string fldName = fieldName;
            if (fldName[0] == '_')
            {
                return fldName.Substring(1);
            }
            if (fldName[0] == 'm' && fldName[1] == '_')
            {
                fldName = fldName.Substring(2);
            }
            return fldName;
        }

        /// <summary>
        /// Serializes the given object into the given table
        /// </summary>
        /// <param name="objectToSerialize">The object to serialize.</param>
        /// <param name="objectName">Name of the object to serialize.</param>
        /// <param name="tableToSerialize">The table to serialize the object to.</param>
        /// <param name="parentTable">The table containing the parent object.</param>
        /// <param name="parentField">The field containing the parent object.</param>
        /// <param name="parentId">The id of the parent object.</param>
        /// <param name="generated">Outputs whether or not the object was serialized. It can be false if to the object was already serialized (the reference was serialized).</param>
        /// <param name="serializationDone">Outputs the serialization type of the sirialized object.</param>
        /// <returns>
        ///  The serialized id.
        /// </returns>
        internal static int DoSerializeInternal(object objectToSerialize, string objectName, string tableToSerialize,
                                                string parentTable, string parentField, int parentId,
                                                out bool generated, out SerializationType serializationDone)
        {
            generated = false;
            try
            {
                serializationDone = SerializationType.BaseType;
                if (objectToSerialize == null)
                {
                    return -1;
                }
                string constraint;
                if (objectToSerialize.GetType().GetInterface("System.Collections.IDictionary") != null)
                {
                    serializationDone = SerializationType.Dictionary;
                    int id = ObjectSerializer.SerializeDictionary(ObjectSerializer.SerializedId,
                                                                  ObjectSerializer.SerializedTypes, objectToSerialize,
                                                                  objectName, objectToSerialize.GetType(),
                                                                  tableToSerialize, parentTable, parentField,
                                                                  out generated);
                    constraint = DdlUtility.BuildForeignKey(parentTable, parentField, tableToSerialize,
                                                            tableToSerialize.Substring(0, 4) + "Id");
                    if (!ObjectSerializer.ForeignKeyConstraints.Contains(constraint))
                        ObjectSerializer.ForeignKeyConstraints.Add(constraint);
                    return id;
                }
                if (objectToSerialize.GetType().GetInterface("System.Collections.IEnumerable") != null)
                {
                    int id = ObjectSerializer.SerializeEnumerable(ObjectSerializer.SerializedId,
                                                                  ObjectSerializer.SerializedTypes, objectToSerialize,
                                                                  objectName, objectToSerialize.GetType(),
                                                                  tableToSerialize, parentTable, parentField,
                                                                  out generated, out serializationDone);
                    constraint = DdlUtility.BuildForeignKey(parentTable, parentField, tableToSerialize + "Ids",
                                                            tableToSerialize.Substring(0, 4) + "Id");
                    if (!ObjectSerializer.ForeignKeyConstraints.Contains(constraint))
                        ObjectSerializer.ForeignKeyConstraints.Add(constraint);
                    serializationDone = SerializationType.Enumerable;
                    return id;
                }
                int id2 = ObjectSerializer.SerializeOther(ObjectSerializer.SerializedId, ObjectSerializer.SerializedTypes,
                                                          objectToSerialize, objectName, objectToSerialize.GetType(),
                                                          tableToSerialize, parentField, out generated);
                if (generated)
                {
                    serializationDone = SerializationType.Other;
                }
                return id2;
            }
            catch (Exception e)
            {
                throw ExceptionThrower.CreateException("Error in DoSerialize", e);
            }
        }

        ///<summary>
        ///Ensures that the Serialization id list has es ntry, if not generates one.
        ///</summary>
        ///<param name="tableName">Table name in which the object was serialized.</param>
        internal static void EnsureSerializationId(string tableName)
        {
            if (!ObjectSerializer.SerializedId.ContainsKey(tableName))
            {
                ObjectSerializer.SerializedId.Add(tableName, new Dictionary<object, int>());
            }
        }

        ///<summary>
        ///Extracts the given collections to their objects.
        ///</summary>
        ///<param name="keyTableName">The name of the key's table.</param>
        ///<param name="valueTableName">The name of the value's table.</param>
        ///<param name="valueElements">Value collection.</param>
        ///<param name="fkValue">Foreign key from the value table to the old table.</param>
        ///<param name="keyElements">Key collection.</param>
        ///<param name="fkKey">Foreign key from the key table to the old table.</param>
        ///<param name="keys">The key collection.</param>
        ///<param name="values">The value collection.</param>
        internal static void ExtractKeysValues(ICollection keys, ICollection values, out string keyTableName,
                                               out string valueTableName
                                               , out string fkKey, out string fkValue, out Array keyElements,
                                               out Array valueElements)
        {
            IEnumerator keyEnumerator = keys.GetEnumerator();
            IEnumerator valueEnumerator = values.GetEnumerator();
            keyTableName = null;
            valueTableName = null;
            valueElements = null;
            keyElements = null;
            fkKey = null;
            fkValue = null;
            if (keys.Count > 0)
            {
                keyEnumerator.MoveNext();
                valueEnumerator.MoveNext();

                if (keyEnumerator.Current != null)
                {
                    keyElements = Array.CreateInstance(GetCommonElementType(keys), keys.Count);
                    valueElements = Array.CreateInstance(GetCommonElementType(values), values.Count);
                }
                bool moveNext;
                int i = 0;
                do
                {
                    if (keyElements != null) keyElements.SetValue(keyEnumerator.Current, i);
                    if (valueElements != null) valueElements.SetValue(valueEnumerator.Current, i);
                    i++;
                    moveNext = keyEnumerator.MoveNext();
                    valueEnumerator.MoveNext();
                } while (moveNext);
            }
            else
            {
                keyElements = new object[0];
                valueElements = new object[0];
            }
        }

        private static Type GetCommonElementType(ICollection collection)
        {
            Type common = null;
            foreach (object item in collection)
            {
                if (item == null) continue;
                if (common == null) common = item.GetType();
                else if (common != item.GetType()) return typeof(object);
            }
            return common ?? typeof(object);
        }

        internal static SerializationType ExtractValueInternal(string objectName, ref object value, string parentTable,
                                                               string parentField, ref string typeName, 
                                                               string tableName)
        {
            SerializationType serializationDone = SerializationType.BaseType;
            if (typeName == "System.Object") typeName = value.GetType().FullName;
            if (value is Color)
            {
                value = ((Color)value).ToArgb();
            }
            else if (typeName == "System.Boolean")
            {
                value = Math.Abs(DbConvert.ToInt32(value));
            }
            else if (typeName != "System.Int32" && typeName != "System.Int16" && typeName != "System.Int64" && typeName != "System.Single" && typeName != "System.Double" && typeName != "System.Decimal" && typeName != "System.DateTime")
            {
                if (typeName == "System.Enum")
                {
                    value = EnumTypeToString.DoItFull((Enum)value);
                }
                else if (typeName == "System.Web.UI.WebControls.Unit")
                {
                    value = value.ToString();
                }
                else if (typeName == "System.Type")
                {
                    object x = value;
                    value = x == null ? null : x;
                }
                else if (typeName != "System.String")
                {
                    bool generated;
                    value = ObjectSerializer.DoSerialize(value, objectName,tableName, parentTable, parentField, 1,
                                                          out generated, out serializationDone);
                    if (DbConvert.ToInt32(value) < 0 && serializationDone != SerializationType.BaseType)
                    {
                        value = DBNull.Value;
                        serializationDone = SerializationType.BaseType;
                    }
                }
            }
            return serializationDone;
        }

        ///<summary>
        ///Generates a tableName for the table of the given name.
        ///</summary>
        ///<param name="originalType">The original type to serialize.</param>
        ///<param name="objectName">Name of the object to serialize.</param>
        ///<param name="parentFieldPrefix">The parent field prefix.</param>
        internal static string GenerateTableNameInternal(string objectName, Type originalType,
                                                         string parentFieldPrefix)
        {
            string objName = objectName;
            // remove parent prefix if exists
            if (parentFieldPrefix != null && objName.Substring(0, parentFieldPrefix.Length) == parentFieldPrefix)
            {
                objName = objName.Substring(parentFieldPrefix.Length);
            }
            return StringHelper.PrefixFromName(SerializationUtility.ExtractInversName(originalType, objName), 3) + "_" +
                   SerializationUtility.ExtractInversName(originalType, objName);
        }

        ///<summary>
        ///Gets the fields.
        ///</summary>
        ///<param name="tableFields">The table fields.</param>
        internal static string GetFields(List<TableField> tableFields)
        {
            var fields = "";
            for (int i = 0; i < tableFields.Count; i++)
            {
                fields += tableFields[i].FieldName;
                if (i != tableFields.Count - 1) fields += ", ";
            }
            return fields;
        }

        ///<summary>
        ///Gets the fields.
        ///</summary>
        ///<param name="tableFields">The table fields.</param>
        ///<param name="fieldIndexes">The field indexes.</param>
        internal static string GetFields(TableField[] tableFields, int[] fieldIndexes)
        {
            var fields = "";
            if (fieldIndexes == null || fieldIndexes.Length == 0)
            {
                return tableFields[0].FieldName;
            }
            for (int i = 0; i < fieldIndexes.Length; i++)
            {
                fields += tableFields[fieldIndexes[i]].FieldName;
                if (i != fieldIndexes.Length - 1) fields += ", ";
            }
            return fields;
        }

        ///<summary>
        ///Gets the next object serialization id (actually id).
        ///</summary>
        ///<param name="tableName">Name of the table to which one belongs.</param>
        ///<param name="objectToSerialize">Object that should be serialized.</param>
        internal static int GetNextObjectSerializationIdInternal(object objectToSerialize, string tableName)
        {
            EnsureSerializationId(tableName);
            if (!ObjectSerializer.SerializedId[tableName].ContainsKey(objectToSerialize))
            {
                int newId = 1;
                if (ObjectSerializer.SerializedId[tableName].Values.Count > 0)
                {

                    var currentDictionry = ObjectSerializer.SerializedId[tableName];
                    IEnumerator en = (IEnumerator)currentDictionry.Keys.GetEnumerator();
                    en.MoveNext();
                    int i = 0;
                    foreach (var currKey in currentDictionry.Keys)
                    {
                        object currKeyEnum = en.Current;
                        if(currKeyEnum != null && 
                            currKeyEnum.GetType().FullName == objectToSerialize.GetType().FullName)
                            i++;
                        en.MoveNext();
                    }
                    newId = i +1;
                }
                // if does not contain the object generate a new one
                ObjectSerializer.SerializedId[tableName].Add(objectToSerialize, newId);
            }
            return ObjectSerializer.SerializedId[tableName][objectToSerialize];
        }

        ///<summary>
        ///Creates a foreign key onto the table.
        ///</summary>
        ///<param name="tableName">Name of the table to create the foreign key.</param>
        ///<param name="parentTable">Table that contains the reference to the table that should point to.</param>
        ///<param name="parentTablePrimaryKeyField">Parent field which should point to the primary key of this one.</param>
        ///<param name="tableType">Type of the table.</param>
        ///<param name="parentTableType">Type of the parent, if exists, null otherwise.</param>
        ///<param name="tableFields">Table fields.</param>
        ///<param name="inversFk">Value for inverting the foreign key.</param>
        internal static string MakeForeignKeyInternal(string tableName, string parentTable,
                                                      string parentTablePrimaryKeyField, string tableType,
                                                      string parentTableType, TableField[] tableFields, bool inversFk)
        {
            string fk = "";
            if (parentTable != null && parentTablePrimaryKeyField != null)
            {
                if (inversFk)
                {
                    fk = DdlUtility.BuildForeignKey(parentTable, parentTablePrimaryKeyField, tableName,
                                                    tableFields[0].FieldName);
                }

                else
                {
                    fk = DdlUtility.BuildForeignKey(tableName, tableFields[0].FieldName, parentTable,
                                                    parentTablePrimaryKeyField);
                }
                if (!ObjectSerializer.ForeignKeyConstraints.Contains(fk))
                    ObjectSerializer.ForeignKeyConstraints.Add(fk);
            }
            return fk;
        }

        ///<summary>
        ///Makes the UniqueKey with the attributes that are unique.
        ///</summary>
        ///<param name="tableName">Name of the table to make the unique key.</param>
        ///<param name="uniqueFields">The indexes of the Table Fields that are Unique</param>
        internal static void MakeUniqueConstraint(string tableName, List<TableField> uniqueFields)
        {
            if (uniqueFields == null || uniqueFields.Count == 0) return;
            var ufields = GetFields(uniqueFields);
            // Make constraint
            string constraint = DdlUtility.BuildUniqueConstraint(tableName, ufields);
            // Check whether constraint already exists
            foreach (var uniqueField in uniqueFields)
            {
                if (SchemaUtility.CheckUniqueKeyExistance(tableName, uniqueField.FieldName)) return;
            }
            try
            {
                SetUtility.SetData(constraint);
            }
            catch (Exception)
            {
                // ignored
            }
        }

        ///<summary>
        ///Makes the unique constraint.
        ///</summary>
        ///<param name="tableName">Name of the table.</param>
        ///<param name="tableFields">Table fields.</param>
        ///<param name="uniquekeyIndexes">Unique key fields index.</param>
        internal static void MakeUniqueConstraint(string tableName, TableField[] tableFields, params int[] uniquekeyIndexes)
        {
            var uniqueFields = GetFields(tableFields, uniquekeyIndexes);
            // Make constraint
            string constraint = DdlUtility.BuildUniqueConstraint(tableName, uniqueFields);
            // Check whether constraint already exists
            foreach (var index in uniquekeyIndexes)
            {
                if (SchemaUtility.CheckUniqueKeyExistance(tableName, tableFields[index].FieldName)) return;
            }
            try
            {
                SetUtility.SetData(constraint);
            }
            catch (Exception)
            {
                // ignored
            }
        }

        ///<summary>
        ///Prepares the keys and values to be serialized.
        ///Creates restrictions, gets the tables, appends constraints.
        ///</summary>
        ///<param name="valueType">Type to which the values belong.</param>
        ///<param name="keyType">Type of the keys of the dictionary.</param>
        ///<param name="tableName">Name of the table to serialize the dictionary.</param>
        ///<param name="keyElements">Key collection.</param>
        ///<param name="valueElements">Value collection.</param>
        ///<param name="tmpPrefixK">The tmp prefix of the key type.</param>
        ///<param name="tmpPrefixV">The tmp prefix of the value type.</param>
        internal static void PrepareforDictionaryContentSerialization(string tableName, Array keyElements,
                                                                     Array valueElements, out Type keyType,
                                                                     out Type valueType, out string tmpPrefixK,
                                                                     out string tmpPrefixV)
        {
            if (keyElements != null && keyElements.Length > 0)
            {
                // Add a new Entry for the Key Type
                if (ObjectSerializer.KeyTypes.ContainsKey(tableName))
                {
                    keyType = ObjectSerializer.KeyTypes[tableName];
                }
                else
                {
                    keyType = keyElements.GetValue(0).GetType();
                    ObjectSerializer.KeyTypes.Add(tableName, keyType);
                }


                tmpPrefixK = StringHelper.PrefixFromName(SerializationUtility.ExtractInversName(keyType, "Key"), 3) +
                             "_";
                // Add a new Entry for the Value Type
                if (ObjectSerializer.ValueTypes.ContainsKey(tableName))
                {
                    valueType = ObjectSerializer.ValueTypes[tableName];
                }
                else
                {
                    valueType = valueElements.GetValue(0) != null ? valueElements.GetValue(0).GetType() : valueElements.GetType().GetElementType();
                    ObjectSerializer.ValueTypes.Add(tableName, valueType);
                }
                tmpPrefixV = StringHelper.PrefixFromName(SerializationUtility.ExtractInversName(valueType, "Value"), 3) +
                             "_";
            }
            else
            {
                // Add a new Entry for the Key Type
                if (ObjectSerializer.KeyTypes.ContainsKey(tableName))
                {
                    keyType = ObjectSerializer.KeyTypes[tableName];
                }
                else
                {
                    keyType = (typeof(object));
                    ObjectSerializer.KeyTypes.Add(tableName, keyType);
                }
                tmpPrefixK = StringHelper.PrefixFromName(SerializationUtility.ExtractInversName(keyType, "Key"), 3) +
                             "_";
                // Add a new Entry for the Value Type
                if (ObjectSerializer.ValueTypes.ContainsKey(tableName))
                {
                    valueType = ObjectSerializer.ValueTypes[tableName];
                }
                else
                {
                    valueType = (typeof(object));
                    ObjectSerializer.ValueTypes.Add(tableName, valueType);
                }
                tmpPrefixV = StringHelper.PrefixFromName(SerializationUtility.ExtractInversName(valueType, "Value"), 3) +
                             "_";
            }
        }

        ///<summary>
        ///Serializes a key value dictionary
        ///</summary>
        ///<param name="originalType">Type of the dictionary</param>
        ///<param name="objectName">Name of the dictionary</param>
        ///<param name="serializedTypes">Types serialized before</param>
        ///<param name="serializedId">The list of serialized Ids</param>
        ///<param name="objectToSerialize">The dictionary to serialize</param>
        ///<param name="tableName">The table to serialize into</param>
        ///<param name="generated">True to indicate that a whole dictionary was serialized, false to indicate that it was already serialized</param>
        ///<param name="parentTable">Name of the parent table</param>
        ///<param name="parentField">The field of the parent table containing a reference to this one</param>
        internal static int SerializeDictionaryInternak(Dictionary<string, Dictionary<object, int>> serializedId,
                                                         List<string> serializedTypes, object objectToSerialize,
                                                         string objectName, Type originalType, string tableName,
                                                         string parentTable, string parentField, out bool generated)
        {
            generated = false;
            EnsureSerializationId(tableName);
            if (serializedId[tableName].ContainsKey(objectToSerialize))
            {
                return serializedId[tableName][objectToSerialize];
            }
            try
            {
                generated = true;
                int serializedTableId = ObjectSerializer.GetNextObjectSerializationId(objectToSerialize, tableName);
                var sb = new StringBuilder();
                ICollection keys = ((IDictionary)objectToSerialize).Keys;
                ICollection values = ((IDictionary)objectToSerialize).Values;
                if (keys.Count == 0)
                {
                    return -1;
                }
                string tableNameKey, tableNameValue;
                string constraintKey, constraintValue, fkTableKeyName, fkTableValueName;
                Array keyElements, valueElements;
                // Extract the collection type
                ExtractKeysValues(keys, values, out tableNameKey, out tableNameValue, out fkTableKeyName, out fkTableValueName,
                    out keyElements, out valueElements);

                //store original table for later retrieval
                string originalTable = tableName.Substring(0, 4);
                // Prepare for serialization
                Type keyType, valueType;
                string tmpPrefixK, tmpPrefixV;
                PrepareforDictionaryContentSerialization(tableName, keyElements, valueElements, out keyType,
                                                         out valueType, out tmpPrefixK, out tmpPrefixV);
                // create the dictionary table constraint
                var dictFields = BuildHelper.BuildGenericDictionary(originalTable, tmpPrefixK, tmpPrefixV);
                // make the constraints   
                if (!serializedTypes.Contains(tableName))
                {

                    // make class base class restrictions
                    ObjectSerializer.MakeConstraints(tableName, parentTable, parentField,
                                                     originalType.FullName, null, dictFields, true, 0);
                    // Make dictKey restriction 
                    MakeUniqueConstraint(tableName, dictFields, 1);
                    // Make dictValue restriction
                    MakeUniqueConstraint(tableName, dictFields, 2);
                }
                // check for keytype to be array or other enumerable
                tableNameKey = ObjectSerializer.BuildTableName(keyElements, "Keys" + tableName.Substring(4),
                                                               dictFields[1].FieldName.Substring(0, 4));
                tableNameValue = ObjectSerializer.BuildTableName(valueElements, "Values" + tableName.Substring(4),
                                                                 dictFields[2].FieldName.Substring(0, 4));
                // Serialize the key
                bool generatedKey, generatedValue;
                SerializationType serializationDoneKey, serializationDoneValue;
                int keyId = ObjectSerializer.DoSerialize(keyElements, "Keys" + objectName + tableName.Substring(4),
                                                         tableNameKey, tableName, dictFields[1].FieldName,
                                                         serializedTableId, out generatedKey, out serializationDoneKey);
                int valueId = ObjectSerializer.DoSerialize(valueElements, "Values" + tableName.Substring(4),
                                                           tableNameValue, tableName, dictFields[2].FieldName,
                                                           serializedTableId, out generatedValue,
                                                           out serializationDoneValue);
                // Make parameter, with DbNull values handling
                DbParameter valuePar = ParameterUtility.GetParameter<DbParameter>(dictFields[1].FieldName, DbType.AnsiString, keyId);
                DbParameter keyPar = ParameterUtility.GetParameter<DbParameter>(dictFields[1].FieldName, DbType.AnsiString, keyId);
                DbParameter valuePar2 = ParameterUtility.GetParameter<DbParameter>(dictFields[2].FieldName, DbType.AnsiString, valueId);
                // generate insert only once
                if (!serializedTypes.Contains(tableName))
                {
                    serializedTypes.Add(tableName);
                    string prefixKeys = tableNameKey.Substring(0, 4);
                    string prefixValues = tableNameValue.Substring(0, 4);
                    // create foreign key
                    if (serializationDoneKey != SerializationType.BaseType)
                    {
                        constraintKey = DdlUtility.BuildForeignKey(tableNameKey, prefixKeys + "Id", tableName,
                                                                   dictFields[1].FieldName);
                        if (!ObjectSerializer.ForeignKeyConstraints.Contains(constraintKey))
                            ObjectSerializer.ForeignKeyConstraints.Add(constraintKey);
                    }
                    // create foreign key
                    if (serializationDoneValue != SerializationType.BaseType)
                    {
                        constraintValue = DdlUtility.BuildForeignKey(tableNameValue, prefixValues + "Id", tableName,
                                                                     dictFields[2].FieldName);
                        if (!ObjectSerializer.ForeignKeyConstraints.Contains(constraintValue))
                            ObjectSerializer.ForeignKeyConstraints.Add(constraintValue);
                    }
                }
                // check if already there
                object checkValue = ScalarUtility.GetScalar<object>("SELECT " + dictFields[1].FieldName + " FROM " +
                                                          tableName + " WHERE " +
                                                          dictFields[0].FieldName + "=" +
                                                          serializedTableId.ToString() + " AND " +
                                                          dictFields[1].FieldName + "=" +
                                                          valuePar.ParameterName, valuePar);
                // generate insert
                if (checkValue == null || checkValue == DBNull.Value)
                {
                    // Insert into the type table the serialized object id
                    sb.Append("INSERT INTO " + tableName + " VALUES (" + serializedTableId.ToString() + ", " +
                              keyPar.ParameterName + ", " + valuePar2.ParameterName);
                    // Add another End Bracket
                    sb.Append(")");
                    // Execute Query
                    SetUtility.SetData(sb.ToString(), keyPar, valuePar2);
                }
                // Add the object to the list
                ObjectSerializer.SerializedObjects.Add(objectToSerialize);
                return serializedTableId;
            }
            catch (Exception e)
            {
                throw ExceptionThrower.CreateException("Error in SerializeDisctionay", e);
            }

        }

        ///<summary>
        ///Internal implementation of the Serialization of an Enumerable Collection into the database.
        ///</summary>
        ///<param name="originalType">Type of the enumerable object to be serialized.</param>
        ///<param name="objectName">Name of the object to be serialized.</param>
        ///<param name="parentTable">Parent table</param>        
        ///<param name="parentField">The field referencing this object.</param>
        ///<param name="serializedId">List of serialized id</param>
        ///<param name="serializedTables">List of serialized tables.</param>
        ///<param name="objectToSerialize">Enumerable object to be serialized.</param>
        ///<param name="originalTableName">Original containing table name</param>
        ///<param name="generated">Output whether or not the object was actually serialized, or the existing reference was taken..</param>
        internal static int SerializeEnumerableInternal(Dictionary<string, Dictionary<object, int>> serializedId, 
                                                        List<string> serializedTables,
                                        object objectToSerialize, string objectName, Type originalType, string originalTableName, 
                                        string parentTable, string parentField, out bool generated, out SerializationType serializedDone)
        {
            serializedDone = SerializationType.BaseType;
            generated = false;
            EnsureSerializationId(originalTableName);
            if (serializedId[originalTableName].ContainsKey(objectToSerialize))
            {
                return serializedId[originalTableName][objectToSerialize];
            }
            try
            {
                generated = true;

                // get the enumerator element
                IEnumerator enumerator = ((IEnumerable)objectToSerialize).GetEnumerator();

                // current enumerator index
                int i = 0;
                // take the element structures
                TableField[] fields = null;
                TableField[] idFields = null;
                if (enumerator.MoveNext())
                {

                    do
                    {
                        // move on the value element
                        if (i == 0)
                        {
                            if (enumerator.Current != null)
                            {
                                    bool isSimpleObject;
                                    // Build the table name 
                                    fields = BuildHelper.BuildDatabaseCollection(originalTableName, "Item" + objectName,
                                                                                 enumerator.Current.GetType(),
                                                                                 out isSimpleObject);
                            }
                            idFields = BuildHelper.BuildDatabaseCollectionIds(originalTableName + "Ids");
                            if (!serializedTables.Contains(originalTableName)) // If table is unknown so, create needed foreign keys
                            {
                                // These add constraints
                                if (enumerator.Current != null)
                                {
                                    ObjectSerializer.MakeConstraintsNoForeignKeys(originalTableName,
                                                                                  enumerator.Current.GetType().FullName,
                                                                                  fields, 0, 1);
                                    ObjectSerializer.MakeConstraintsNoForeignKeys(originalTableName + "Ids",
                                                                                  enumerator.Current.GetType().FullName,
                                                                                  idFields, 0);
                                }
                            }
                        }
                        if (fields != null && enumerator.Current != null)
                        {
                            int insertedAsId;
                            string serializedIn;
                            DbParameter param = AppendRightValueType(
                                objectToSerialize,
                                originalType,
                                originalTableName,
                                fields[2].FieldName,
                                enumerator.Current.GetType(),
                                false, enumerator.Current,
                                out insertedAsId, 
                                out serializedIn,
                                out serializedDone);
                            // do only once 
                            if (i == 0)
                            {
                                // Generate the table for this column if new one , only for new collections
                                if (!serializedTables.Contains(originalTableName))
                                {
                                    ObjectSerializer.MakeForeignKey(originalTableName, originalTableName + "Ids",
                                                                    idFields[0].FieldName, null,
                                                                    enumerator.Current.GetType().FullName, fields, false);
                                    ObjectSerializer.MakeForeignKey(originalTableName + "Ids", parentTable,
                                                                    parentField, null,
                                                                    enumerator.Current.GetType().FullName, idFields,
                                                                    true);
                                }
                                serializedTables.Add(originalTableName);
                            }
                            insertedAsId = ObjectSerializer.GetNextObjectSerializationId(objectToSerialize,
                                                                                         originalTableName);
                            if (i == 0)
                            {
                                    SetUtility.SetData("INSERT INTO " + originalTableName + "Ids VALUES (" +
                                                       insertedAsId.ToString() + ")");
                            }
                            i++;

                            SetUtility.SetData("INSERT INTO " + originalTableName + " VALUES (" + insertedAsId.ToString() +
                                               ", " + i.ToString() + ", " + param.ParameterName + ")", param);
                        }
                        ObjectSerializer.SerializedObjects.Add(enumerator.Current);
                    } while (enumerator.MoveNext());
                    // Add the object to the list
                    ObjectSerializer.SerializedObjects.Add(objectToSerialize);

                }
                else
                {
                    // Build the table name 
                    bool isSimpleObject;
                    fields = BuildHelper.BuildDatabaseCollection(originalTableName, "Item" + objectName, typeof (object),
                                                                 out isSimpleObject);
                    idFields = BuildHelper.BuildDatabaseCollectionIds(originalTableName + "Ids");
                    if (!serializedTables.Contains(originalTableName)) // If table is unknown so, create needed foreign keys
                    {
                        // These add constraints
                        ObjectSerializer.MakeConstraintsNoForeignKeys(originalTableName, "System.Object", fields, 0, 1);
                        ObjectSerializer.MakeConstraintsNoForeignKeys(originalTableName + "Ids", "System.Object", idFields, 0);
                    }
                    // Generate the table for this column if new one , only for new collections
                    if (!serializedTables.Contains(originalTableName))
                    {
                        ObjectSerializer.MakeForeignKey(originalTableName, originalTableName + "Ids",
                                                        idFields[0].FieldName, null, "System.Object", fields, false);
                        ObjectSerializer.MakeForeignKey(originalTableName + "Ids", parentTable,
                                                        parentField, null,
                                                        "System.Object", idFields,
                                                        true);
                    }
                    serializedTables.Add(originalTableName);
                    if (DbConvert.ToInt32(ScalarUtility.GetScalar<object>("SELECT COUNT(*) FROM " + originalTableName + "Ids WHERE " + fields[0].FieldName + "=-1")) == 0)
                    {
                            SetUtility.SetData("INSERT INTO " + originalTableName + "Ids VALUES ( -1)");
                    }
                    SetUtility.SetData("INSERT INTO " + originalTableName + "Ids VALUES (" +
                                       ObjectSerializer.GetNextObjectSerializationId(objectToSerialize, originalTableName).ToString() + ")");
                    // Add the object to the list
                    ObjectSerializer.SerializedObjects.Add(objectToSerialize);
                }
                return ObjectSerializer.GetNextObjectSerializationId(objectToSerialize, originalTableName);
            }
            catch (Exception e)
            {
                throw ExceptionThrower.CreateException("Error in SerializeEnumerable", e);
            }
        }

        ///<summary>
        ///Internal implementation of Serializes the object to the given table of the database.
        ///</summary>
        ///<param name="originalType">Type of the object to be serialized.</param>
        ///<param name="objectName">The name of the object containing the serialized object.</param>
        ///<param name="serializedId">Already serialized Ids.</param>
        ///<param name="serializedTypes">The serialized types.</param>
        ///<param name="objectToSerialize">The object to be serialized.</param>
        ///<param name="tableName">Table to be serialized to</param>
        ///<param name="parentField">The field pointing to this object.</param>
        ///<param name="generated">Outputs if the object was really serialized as a new one.</param>
        internal static int SerializeOtherInternal(Dictionary<string, Dictionary<object, int>> serializedId, 
                                                    List<string> serializedTypes, 
                                                    object objectToSerialize, string objectName, Type originalType, string tableName,
                                                    string parentField, out bool generated)
        {
            string parentPrefix = null;
            if (parentField != null) parentPrefix = parentField.Substring(0, 4);
            generated = false;
            string foreignKey;
            // get table name prefix

            string tableNamePrefix = tableName.Substring(0, 4);
            EnsureSerializationId(tableName);
            if (serializedId[tableName].ContainsKey(objectToSerialize))
            {
                return serializedId[tableName][objectToSerialize];
            }
            try
            {
                generated = true;
                int serializedTableId = ObjectSerializer.GetNextObjectSerializationId(objectToSerialize, tableName);
                var sb = new StringBuilder();

                if (
                    !serializedTypes.Contains(SerializationUtility.ExtractName(originalType, objectName)))
                {
                    ClassSerializer.DoCreateSerializationTables(originalType, objectName, parentPrefix,tableName);
                }
                // Construct values to insert into parameter holder container

                sb.Append("INSERT INTO " + tableName + "{0} VALUES (" + serializedTableId.ToString() + ", ");
                MemberInfo[] fields = ReflectionHelper.GetAllFields(originalType, true, true, true, false);
                var parameters = new DbParameter[fields.Length];
                var fieldString = new StringBuilder();
                fieldString.Append("(");
                // Append default Id
                fieldString.Append(tableNamePrefix + "Id, ");
                for (int i = 0; i < fields.Length; i++)
                {
                    // Get the values to insert
                    var commentsField = (FieldInfo)fields[i];
                    int insertedAsId;
                    string serializedIn;
                    SerializationType serializationBuilt;
                    parameters[i] = AppendRightValueType(
                        objectToSerialize,
                        originalType,
                        tableName,
                        commentsField.Name,
                        commentsField.FieldType,
                        true, null,
                        out insertedAsId,
                        out serializedIn,
                        out serializationBuilt);
                    // create the foreign constraints
                    if (serializedIn != null)
                    {
                        if (serializationBuilt == SerializationType.Enumerable)
                        {
                            foreignKey = DdlUtility.BuildForeignKey(serializedIn, serializedIn.Substring(0,4) + "Id", tableName,
                                                                parameters[i].SourceColumn);
                        }
                        else
                        {
                            foreignKey = DdlUtility.BuildForeignKey(tableName, parameters[i].SourceColumn, serializedIn,
                                                                serializedIn.Substring(0, 4) + "Id");
                        }
                        if (!ObjectSerializer.ForeignKeyConstraints.Contains(foreignKey))
                            ObjectSerializer.ForeignKeyConstraints.Add(foreignKey);
                    }

                    // concat the fields string
                    sb.Append(parameters[i].ParameterName);
                    sb.Append((i != fields.Length - 1) ? ", " : ")");
                    // Create the field names needed for fields names
                    fieldString.Append(parameters[i].SourceColumn);
                    fieldString.Append((i != parameters.Length - 1) ? ", " : ")");

                }
                string query = string.Format(sb.ToString(), fieldString);
                // Insert into the correct table (the object type table in this case)
                SetUtility.SetData(query, parameters);
                // Add the object to the list
                ObjectSerializer.SerializedObjects.Add(objectToSerialize);
                return serializedTableId;

            }
            catch (Exception e)
            {
                throw ExceptionThrower.CreateException("Error in SerializeOther", e);
            }
        }
        #endregion
	}
}
