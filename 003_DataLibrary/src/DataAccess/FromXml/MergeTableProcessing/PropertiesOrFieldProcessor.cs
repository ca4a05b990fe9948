/*
 * Maps each property or field of a source type to a column entry in that type's table mapping.
 * ProcessPropertiesOrFields walks the members, skipping names already present such as the primary
 * key that PrimaryKeyProcessor inserts first, and hands each one to ProcessPropertyOrField.
 * Members whose type DbTypeMapper cannot map are treated as references. For these,
 * ProcessPropertyOrFieldIfComplex, through ObtainTargetTableNameBySourceType, looks up or builds
 * the target's mapping, registers a foreign key and returns the key's scalar type to store
 * instead. Every level merges the array types it gathers, including generated types, into its
 * arrayTypes out list.
 */
#region Using Directives

using System;
using System.Collections.Generic;
using System.Data;
using System.Reflection;
using DataLibrary.DataAccess.Attributes;
using DataLibrary.DataAccess.Batch;
using DataLibrary.DataAccess.DataBaseSchema;
using DataLibrary.DataAccess.FromXml.MergeTableUtility;
using DataLibrary.DataAccess.FromXml.TableMappings;
using DataLibrary.DataAccess.FromXml.Utility;
using DataLibrary.DataAccess.SimpleDataAccess.Utility;
using DataLibrary.DataAccess.Utility;
using DataLibrary.HelperClasses;
using DataLibrary.Reflection;
using DataLibrary.StringHelpers;

#endregion

namespace DataLibrary.DataAccess.FromXml.MergeTableProcessing
{
    internal class PropertiesOrFieldProcessor
    {
        #region Methods: Internal

        /// <summary>
        /// All members share the same mapping list, and tablesToCreate is passed by ref through
        /// every nested call so that deeper calls can extend it or replace it.
        /// </summary>
        public static void ProcessPropertiesOrFields(MergeTableFromObject.InfoMessageEventHandler infoMessage, object sender, bool usePrefix, bool useProperties, List<WritableTuplet<string, string, DbType, int>> thisTableMappingPropertyTableFields, TableMappingsType tableMappings, ref List<WritableTuplet<bool, string, string, List<WritableTuplet<string, string, DbType, int>>>> tablesToCreate, List<string> tables, Type sourceType, string sourceTypeName, string tableName, string selectedPrimaryKeyFieldName, bool tableNameExists, out List<Type> arrayTypes)
        {
            // Starts null; the array types collected for each member are merged in through
            // AddArrayTypesToReturnCollectionOfArrayTypes.
            arrayTypes = null;
            MemberInfo memberInfo;
            if (useProperties)
            {
                // This branch returns when it ends, so fields are read only when useProperties is
                // false.
                foreach (var pi in ReflectionHelper.GetAllProperties(sourceType, true, true, true, true))
                {
                    memberInfo = pi;
                    string propertyName = pi.Name; // "UserName";
                    Type propertyType = pi.PropertyType;
                    // A member whose name already appears in the list, such as the key entry at
                    // index 0, is not processed again.
                    if (!MergeTableFromObjectUtility.FindPropertyByName(thisTableMappingPropertyTableFields, propertyName))
                    {
                        List<Type> arrayTypesInMergeTableFromObjectProcessing;
                        ProcessPropertyOrField(sourceType, sourceTypeName, tableName, selectedPrimaryKeyFieldName, tableNameExists, thisTableMappingPropertyTableFields, memberInfo, propertyName, propertyType, tableMappings, usePrefix, true, sender, ref tablesToCreate, infoMessage, tables, out arrayTypesInMergeTableFromObjectProcessing);
                        DeleteFromTablesUtility.AddArrayTypesToReturnCollectionOfArrayTypes(ref arrayTypes, arrayTypesInMergeTableFromObjectProcessing);
                    }
                }
                return;
            }

            foreach (var fi in ReflectionHelper.GetAllFields(sourceType, true, true, true, true))
            {
                memberInfo = fi;
                string propertyName = fi.Name;
                Type propertyType = fi.FieldType;
                if (!MergeTableFromObjectUtility.FindPropertyByName(thisTableMappingPropertyTableFields, propertyName))
                {
                    List<Type> arrayTypesInMergeTableFromObjectProcessing;
                    ProcessPropertyOrField(sourceType, sourceTypeName, tableName, selectedPrimaryKeyFieldName, tableNameExists, thisTableMappingPropertyTableFields, memberInfo, propertyName, propertyType, tableMappings, usePrefix, false, sender, ref tablesToCreate, infoMessage, tables, out arrayTypesInMergeTableFromObjectProcessing);
                    DeleteFromTablesUtility.AddArrayTypesToReturnCollectionOfArrayTypes(ref arrayTypes, arrayTypesInMergeTableFromObjectProcessing);
                }
            }
        }

        /// <summary>
        /// Resolves the table a member refers to. The out values give the target table name, the
        /// target's primary-key property and field names, and the name under which the target
        /// mapping is stored.
        /// </summary>
        public static Type ObtainTargetTableNameBySourceType(MergeTableFromObject.InfoMessageEventHandler infoMessage, object sender, bool usePrefix, bool useProperties, TableMappingsType tablesMappings, ref List<WritableTuplet<bool, string, string, List<WritableTuplet<string, string, DbType, int>>>> tablesToCreate, List<string> tables, out string targetTableName, out string targetTablePrimaryKeyPropertyName, out string targetTablePrimaryKeyFieldName, out string propertyTypeName, Type sourceType, Type propertyType, string propertyName, out List<Type> arrayTypes)
        {
            string targetType = sourceType.Name;
            propertyTypeName = propertyType.Name;
            string innerTargetType;
            Type customType = null;
            arrayTypes = null;
            // Only real arrays take this branch; generic collections are not Array subclasses and
            // fall to the else branch.
            if (propertyType.IsSubclassOf(typeof(Array)))
            {
                // Detecting "RoleName[]"
                // If type is present like "User -> UserInRole_User -> UserInRole" 
                string typeNameOfListType = MergeTableFromObjectUtility.GetListTypeName(propertyType);
                propertyTypeName = typeNameOfListType;
                // A mapping already stored under the list type name means the array was handled
                // earlier, so nothing is generated and arrayTypes stays null.
                if (!tablesMappings.ContainsKey(typeNameOfListType))
                {
                    // This needs the source type's own mapping to exist already, which
                    // PrimaryKeyProcessor registers; its primary-key property name fills both key
                    // positions of the attribute.
                    var foreignKeyAttribute = new ForeignKeyAttribute(typeNameOfListType, tablesMappings[targetType].PrimaryKeyPropertyName, propertyType, tablesMappings[targetType].PrimaryKeyPropertyName);

                    string eventualTargetTableTypePropertyName;
                    // The generated type becomes ManyToManyType, and the attribute also records
                    // the array member name, the owning type and the target property name from the
                    // generator before ProcessArrayByForeignKeyAttribute uses it.
                    customType = CodeGeneration.CustomArrayTypeGenerator.CreateCustomTypeForArrayProcessing(useProperties, sourceType, foreignKeyAttribute, out eventualTargetTableTypePropertyName);
                    foreignKeyAttribute.ManyToManyType = customType;
                    foreignKeyAttribute.ArrayTypePropertyName = propertyName;
                    foreignKeyAttribute.TargetTableTypePropertyName = eventualTargetTableTypePropertyName;
                    foreignKeyAttribute.TypeHavingArray = sourceType;

                    List<Type> arrayTypesInTablesMappingsInitialization;
                    ForeignKeysProcessor.ProcessArrayByForeignKeyAttribute(infoMessage, sender, propertyType, usePrefix, useProperties, tablesMappings, tables, ref tablesToCreate, foreignKeyAttribute, out arrayTypesInTablesMappingsInitialization);
                    // The generated type is reported along with the others, so a null list from
                    // the processor is replaced by a new one first.
                    if (arrayTypesInTablesMappingsInitialization == null)
                    {
                        arrayTypesInTablesMappingsInitialization = new List<Type>();
                    }
                    arrayTypesInTablesMappingsInitialization.Add(customType);
                    DeleteFromTablesUtility.AddArrayTypesToReturnCollectionOfArrayTypes(ref arrayTypes, arrayTypesInTablesMappingsInitialization);
                }
                else
                {
                    arrayTypes = null;
                }
                innerTargetType = typeNameOfListType;
                // The target key is read from the second entry of the list type's mapping rather
                // than from its PrimaryKeyPropertyName, so that mapping's entry order matters.
                targetTablePrimaryKeyPropertyName = tablesMappings[innerTargetType].PropertyTableFields[1].Item1;
                targetTablePrimaryKeyFieldName = tablesMappings[innerTargetType].FindFieldNameByPropertyName(targetTablePrimaryKeyPropertyName);
                targetTableName = tablesMappings[innerTargetType].TableName;
            }
            else
            {
                arrayTypes = null;
                innerTargetType = propertyType.Name;
                // Detecting if "Role" field is complex type that has to be added too.
                Type t = MergeTableFromObjectUtility.CheckIfTypeProcessed(tablesMappings, propertyType);
                if (t != null)
                {
                    List<Type> arrayTypesCollectedDuringInitialization;
                    targetTableName = TablesMappingsInitializer.InitializeTablesMappings(t, out targetTablePrimaryKeyPropertyName, true, usePrefix, tablesMappings, tables, infoMessage, sender, ref tablesToCreate, useProperties, out arrayTypesCollectedDuringInitialization);
                    DeleteFromTablesUtility.AddArrayTypesToReturnCollectionOfArrayTypes(ref arrayTypes, arrayTypesCollectedDuringInitialization);
                    targetTablePrimaryKeyFieldName = tablesMappings[t.Name].FindFieldNameByPropertyName(targetTablePrimaryKeyPropertyName);
                }
                else
                {
                    targetTableName = tablesMappings[propertyType.Name].TableName;
                    targetTablePrimaryKeyPropertyName = tablesMappings[propertyType.Name].PrimaryKeyPropertyName;
                    targetTablePrimaryKeyFieldName = tablesMappings[innerTargetType].FindFieldNameByPropertyName(targetTablePrimaryKeyPropertyName);
                }
            }
            // Non-null only when an array type was mapped for the first time in this call.
            return customType;
        }

        /// <summary>
        /// Registers a foreign key from the source mapping to the member's target and returns the
        /// .NET type of the referenced key column, which the caller stores as the column type in
        /// place of the complex type.
        /// </summary>
        public static Type ProcessPropertyOrFieldIfComplex(MergeTableFromObject.InfoMessageEventHandler infoMessage, object sender, Type sourceType, string sourceTypeName, Type propertyType, string propertyName, out string targetTableName, out string sourceTableField, out string propertyNameForFieldDetection, out string propertyTypeNameForFieldDetection, TableMappingsType tablesMappings, bool usePrefix, bool useProperties, ref List<WritableTuplet<bool, string, string, List<WritableTuplet<string, string, DbType, int>>>> tablesToCreate, List<string> tables, out List<Type> arrayTypes)
        {
            arrayTypes = null;
            string targetTableField;
            List<Type> arrayTypesInTargetTableFieldIdentification;
            // The outs match by position: targetTableField receives the target's primary-key
            // property name, sourceTableField its field name, and
            // propertyTypeNameForFieldDetection the target's mapping key.
            ObtainTargetTableNameBySourceType(infoMessage, sender, usePrefix, useProperties, tablesMappings, ref tablesToCreate, tables, out targetTableName, out targetTableField, out sourceTableField, out propertyTypeNameForFieldDetection, sourceType, propertyType, propertyName, out arrayTypesInTargetTableFieldIdentification);
            DeleteFromTablesUtility.AddArrayTypesToReturnCollectionOfArrayTypes(ref arrayTypes, arrayTypesInTargetTableFieldIdentification);
            // Keeps the original member type, because propertyType is replaced by the key's type
            // below.
            Type eventualReturnCustomType = propertyType;
            if (sourceTableField == null)
            {
                throw ExceptionThrower.CreateException("Error in processing!"); // should never happen
            }
            string sourceTableKeyFieldNameToCheck;
            // The names differ only in the array case, where the target name was replaced by
            // GetListTypeName's result; the third entry of that mapping then supplies the field
            // name to look for.
            if (propertyTypeNameForFieldDetection != propertyType.Name)
            {
                propertyNameForFieldDetection = tablesMappings[propertyTypeNameForFieldDetection].PropertyTableFields[2].Item2;
                sourceTableKeyFieldNameToCheck = MergeTableFromObjectUtility.RemoveDups(propertyNameForFieldDetection);
            }
            else
            {
                propertyNameForFieldDetection = tablesMappings[propertyType.Name].PrimaryKeyPropertyName;
                sourceTableKeyFieldNameToCheck = tablesMappings[propertyType.Name].FindFieldNameByPropertyName(propertyNameForFieldDetection);
            }
            // If the source mapping already has a column with that name, it becomes the linking
            // field; otherwise the target's primary-key property name is used to build the new
            // column name.
            if (tablesMappings[sourceTypeName].FindIndexByFieldName(sourceTableKeyFieldNameToCheck, false) >= 0)
            {
                sourceTableField = sourceTableKeyFieldNameToCheck;
            }
            else
            {
                propertyNameForFieldDetection = targetTableField;
            }
            // Plain reference: the type of the target's primary key; array: the type of the third
            // entry of the list mapping.
            if (propertyTypeNameForFieldDetection == propertyType.Name)
            {
                propertyType = DbTypeMapper.ToNetType(tablesMappings[propertyTypeNameForFieldDetection].FindFieldTypeByPropertyName(tablesMappings[propertyTypeNameForFieldDetection].PrimaryKeyPropertyName));
            }
            else
            {
                propertyType = DbTypeMapper.ToNetType(tablesMappings[propertyTypeNameForFieldDetection].FindFieldTypeByPropertyName(tablesMappings[propertyTypeNameForFieldDetection].PropertyTableFields[2].Item1));
            }
            string fieldName = BatchDataBaseUtility.GetPatchedIdentifier(propertyNameForFieldDetection, 0, false);
            fieldName = MergeTableFromObjectUtility.GetFieldNameRemovingCollision(tablesMappings[sourceTypeName].PropertyTableFields, fieldName);

            // A foreign key is added only when the linking field is not yet a source column; a
            // null member name falls back to the key property of the mapping named after the
            // original type.
            if (tablesMappings[sourceTypeName].FindIndexByFieldName(sourceTableField, false) < 0)
            {
                MergeTableFromObjectInternal.AddForeignKeyDefinition(tablesMappings, WritableTuplet<string, string, Type, string, Type>.Create(propertyName ?? tablesMappings[eventualReturnCustomType.Name].PrimaryKeyPropertyName, fieldName, eventualReturnCustomType, targetTableField, null), tablesMappings[sourceTypeName]);
            }
            return propertyType;
        }

        /// <summary>
        /// Adds or updates one column entry for a member and marks it as the key property when it
        /// maps to the database's primary-key column.
        /// </summary>
        public static void ProcessPropertyOrField(Type sourceType, string sourceTypeName, string tableName, string selectedPrimaryKeyFieldName, bool tableNameExists, List<WritableTuplet<string, string, DbType, int>> thisTableMappingPropertyTableFields, MemberInfo memberInfo, string propertyName, Type propertyType, TableMappingsType tablesMappings, bool usePrefix, bool useProperties, object sender, ref List<WritableTuplet<bool, string, string, List<WritableTuplet<string, string, DbType, int>>>> tablesToCreate, MergeTableFromObject.InfoMessageEventHandler infoMessage, List<string> tables, out List<Type> arrayTypes)
        {
            arrayTypes = null;
            string eventualFieldName;
            string eventualPropertyName;
            string propertyTypeName;
            // A type with no DbTypeMapper entry is handled as a reference to another mapped type.
            if (DbTypeMapper.Find(propertyType) == null)
            {
                Type propertyTypeParent = propertyType;
                string targetTableName;
                List<Type> arrayTypesInProcessingComplexType;
                propertyType = ProcessPropertyOrFieldIfComplex(infoMessage, sender, sourceType, sourceTypeName, propertyType, propertyName, out targetTableName, out eventualFieldName, out eventualPropertyName, out propertyTypeName, tablesMappings, usePrefix, useProperties, ref tablesToCreate, tables, out arrayTypesInProcessingComplexType);
                DeleteFromTablesUtility.AddArrayTypesToReturnCollectionOfArrayTypes(ref arrayTypes, arrayTypesInProcessingComplexType);
                string listTypeName = MergeTableFromObjectUtility.GetListTypeName(propertyTypeParent);
                // The column name is then taken from the primary-key field of the mapping named by
                // GetListTypeName for the original member type.
                eventualFieldName = tablesMappings[listTypeName].FindFieldNameByPropertyName(tablesMappings[listTypeName].PrimaryKeyPropertyName);
            }
            else
            {
                // Scalar member: GetTableOrFieldNameWithEventualPrefix builds the column name from
                // usePrefix, the table name and the member name, and the member's own type sets
                // the DbType.
                eventualFieldName = MergeTableFromObjectUtility.GetTableOrFieldNameWithEventualPrefix(usePrefix, tableName, propertyName);
                propertyTypeName = sourceTypeName;
                eventualPropertyName = propertyName;
            }

            int index;
            // A new entry is appended only when no entry of the source mapping already has this
            // field name.
            if ((index = tablesMappings[sourceTypeName].FindIndexByFieldName(eventualFieldName, false)) < 0)
            {
                string fieldNameWithSelectedAttributes;
                int fieldNameSizeBasedOnAttribute;
                MergeTableFromObjectUtility.ArrangeFieldNameAndSizeBasedOnAttribute(tablesMappings, tableName, tableNameExists, memberInfo, propertyType, eventualFieldName, eventualPropertyName, propertyTypeName, out fieldNameWithSelectedAttributes, out fieldNameSizeBasedOnAttribute);
                // If attribute handling left the name equal to the patched member name and a
                // foreign key is registered under it, the name becomes the field that the key's
                // target type uses for TargetTableTypePropertyName.
                if (fieldNameWithSelectedAttributes == BatchDataBaseUtility.GetPatchedIdentifier(propertyName, 0, false) && tablesMappings[sourceTypeName].ForeignKeys.ContainsKey(fieldNameWithSelectedAttributes))
                {
                    var propertyTypeC = tablesMappings[sourceTypeName].ForeignKeys[fieldNameWithSelectedAttributes].TargetTableType;
                    string targetTableTypePropertyName = tablesMappings[sourceTypeName].ForeignKeys[fieldNameWithSelectedAttributes].TargetTableTypePropertyName;
                    fieldNameWithSelectedAttributes = tablesMappings[MergeTableFromObjectUtility.GetListTypeName(propertyTypeC)].FindFieldNameByPropertyName(targetTableTypePropertyName);
                }
                fieldNameWithSelectedAttributes = MergeTableFromObjectUtility.GetFieldNameRemovingCollision(thisTableMappingPropertyTableFields, fieldNameWithSelectedAttributes);
                // The entry holds the member name, a unique column name, the DbType of the
                // possibly substituted type and the attribute-derived size.
                thisTableMappingPropertyTableFields.Add(new WritableTuplet<string, string, DbType, int>(propertyName, fieldNameWithSelectedAttributes, DbTypeMapper.ToDbType(propertyType), fieldNameSizeBasedOnAttribute));
            }
            else
            {
                tablesMappings[sourceTypeName].PropertyTableFields[index].Item2 = eventualFieldName;
            }

            // selectedPrimaryKeyFieldName stays empty when PrimaryKeyProcessor found no key column
            // in the database, so no member is marked in that case.
            if (selectedPrimaryKeyFieldName != "" && propertyName == tablesMappings[sourceTypeName].FindPropertyNameByFieldName(selectedPrimaryKeyFieldName))
            {
                tablesMappings[sourceTypeName].PrimaryKeyPropertyName = propertyName;
            }
        }
        
        #endregion
    }
}
