/*
 * Turns the ForeignKeyAttribute declarations on a mapped type into foreign key definitions and
 * extra column descriptions. ProcessForeignKeysByCustomAttributes walks the attributes and hands
 * each one to ProcessArrayByForeignKeyAttribute. That method resolves the target table, column and
 * property names and makes sure the target type has a table mapping through
 * TablesMappingsInitializer; for array targets it uses a link type instead. It then records the
 * foreign key on the source mapping. The shared tablesMappings and tablesToCreate collections are
 * filled in place, generated array types are gathered into the out list, and the returned columns
 * are merged without duplicates into the caller's field list.
 */
using System;
using System.Collections.Generic;
using System.Reflection;
using System.Data;
using DataLibrary.DataAccess.DataBaseSchema;
using DataLibrary.DataAccess.FromXml.Utility;
using DataLibrary.StringHelpers;
using DataLibrary.DataAccess.Batch;
using DataLibrary.DataAccess.SimpleDataAccess.Utility;
using DataLibrary.DataAccess.Attributes;
using DataLibrary.DataAccess.FromXml.TableMappings;
using DataLibrary.HelperClasses;
using DataLibrary.DataAccess.FromXml.CodeGeneration;
using DataLibrary.DataAccess.FromXml.MergeTableUtility;

namespace DataLibrary.DataAccess.FromXml.MergeTableProcessing
{
    class ForeignKeysProcessor
    {
        /// <summary>
        /// Reads only the source type's own ForeignKeyAttribute instances, not inherited ones.
        /// arrayTypes starts null and collects, through
        /// AddArrayTypesToReturnCollectionOfArrayTypes, the array types reported for each
        /// attribute.
        /// </summary>
        public static void ProcessForeignKeysByCustomAttributes(object sender, MergeTableFromObject.InfoMessageEventHandler infoMessage, bool usePrefix, bool useProperties, List<WritableTuplet<string, string, DbType, int>> thisTableMappingPropertyTableFields, TableMappingsType tablesMappings, List<string> tables, ref List<WritableTuplet<bool, string, string, List<WritableTuplet<string, string, DbType, int>>>> tablesToCreate, Type sourceType, out List<Type> arrayTypes)
        {
            arrayTypes = null;
            object[] foreignKeyAttributes = sourceType.GetCustomAttributes(typeof(ForeignKeyAttribute), false);
            for (int foreignKeyAttributeIdx = 0, processingCounter = foreignKeyAttributes.Length; foreignKeyAttributeIdx < processingCounter; foreignKeyAttributeIdx++)
            {
                ForeignKeyAttribute foreignKeyAttribute = (ForeignKeyAttribute)foreignKeyAttributes[foreignKeyAttributeIdx];
                List<Type> arrayTypesFromArrays;
                List<WritableTuplet<string, string, DbType, int>> fieldNamesToCreate = ProcessArrayByForeignKeyAttribute(infoMessage, sender, sourceType, usePrefix, useProperties, tablesMappings, tables, ref tablesToCreate, foreignKeyAttribute, out arrayTypesFromArrays);
                DeleteFromTablesUtility.AddArrayTypesToReturnCollectionOfArrayTypes(ref arrayTypes, arrayTypesFromArrays);
                // The returned list is empty whenever ManyToManyType is set, and every array
                // target sets it. Otherwise each column is merged so that an identical entry from
                // an earlier attribute is not added twice.
                if (fieldNamesToCreate != null)
                {
                    foreach (WritableTuplet<string, string, DbType, int> fieldNameToCreateIdx in fieldNamesToCreate)
                        AddPropertyTableFieldIfNotPresent(thisTableMappingPropertyTableFields, fieldNameToCreateIdx);
                }
            }
        }
        /// <summary>
        /// Adds the field only when no existing entry equals it on all four items: property name,
        /// column name, DbType and size. Strings compare by value, so a field that differs only in
        /// size, for example 50 against 100, is still added as a second entry.
        /// </summary>
        public static void AddPropertyTableFieldIfNotPresent( List<WritableTuplet<string, string, DbType, int>> thisTableMappingPropertyTableFields, WritableTuplet<string, string, DbType, int> propertyTableField)
        {
            int idx;
            bool items_1_2_3_present = false;
            for (idx = 0; idx < thisTableMappingPropertyTableFields.Count; idx++)
            {
                if (propertyTableField.Item1 == thisTableMappingPropertyTableFields[idx].Item1 && propertyTableField.Item2 == thisTableMappingPropertyTableFields[idx].Item2 && propertyTableField.Item3 == thisTableMappingPropertyTableFields[idx].Item3 && propertyTableField.Item4 == thisTableMappingPropertyTableFields[idx].Item4)
                {
                    items_1_2_3_present = true;
                    break;
                }
            }
            if (!items_1_2_3_present)
                thisTableMappingPropertyTableFields.Add(propertyTableField);
        }
        /// <summary>
        /// Resolves one attribute into a foreign key definition and returns the columns the source
        /// table needs for it. Names are taken from the most explicit source down: an attribute
        /// value first, then the target's mapping, then a derived name. Initializing mappings for
        /// the target, its element type or a link type can add entries to tablesMappings,
        /// tablesToCreate and the array types.
        /// </summary>
        public static List<WritableTuplet<string, string, DbType, int>> ProcessArrayByForeignKeyAttribute(MergeTableFromObject.InfoMessageEventHandler infoMessage, object sender, Type sourceType, bool usePrefix, bool useProperties, TableMappingsType tablesMappings, List<string> tables, ref List<WritableTuplet<bool, string, string, List<WritableTuplet<string, string, DbType, int>>>> tablesToCreate, ForeignKeyAttribute foreignKeyAttribute, out List<Type> arrayTypes)
        {
            arrayTypes = null;
            string arrayTypePropertyName = foreignKeyAttribute.ArrayTypePropertyName;
            List<WritableTuplet<string, string, DbType, int>> fieldNamesToCreate = new List<WritableTuplet<string, string, DbType, int>>();
            string sourceTableName = sourceType.Name;
            string targetTableName = MergeTableFromObjectUtility.GetTableName(tablesMappings, foreignKeyAttribute.TargetTableType, usePrefix);
            // The attribute's TargetTable overrides the mapped or derived table name. The default
            // source column is built from that name and NameSuggester.IdSuffix, prefixed when
            // usePrefix is set.
            string explicitTargetTableName = foreignKeyAttribute.TargetTable ?? targetTableName;
            string explicitSourceTablePropertyName = foreignKeyAttribute.SourceTablePropertyName ??
                                                     MergeTableFromObjectUtility.GetTableOrFieldNameWithEventualPrefix(usePrefix, explicitTargetTableName, NameSuggester.IdSuffix);
            string explicitTargetTableTypePropertyName = foreignKeyAttribute.TargetTableTypePropertyName;

            // Without an explicit target property, the target's primary key name is used. For an
            // unmapped target, the type itself, or its element type if it is an array, is mapped
            // first; CheckIfTypeProcessed passes null for a type that is already mapped. The key
            // name is taken when initialization returns null, or when the returned error text
            // equals that key name.
            if (explicitTargetTableTypePropertyName == null)
            {
                if (tablesMappings.ContainsKey(foreignKeyAttribute.TargetTableType.Name))
                    explicitTargetTableTypePropertyName = tablesMappings[foreignKeyAttribute.TargetTableType.Name].PrimaryKeyPropertyName;
                else
                {
                    string errorMessage;
                    Type _type = foreignKeyAttribute.TargetTableType;
                    if (_type.IsSubclassOf(typeof(System.Array)))
                        _type = _type.GetElementType();
                    List<Type> arrayTypesByProcessing;
                    string initializeTablesMappings = TablesMappingsInitializer.InitializeTablesMappings(MergeTableFromObjectUtility.CheckIfTypeProcessed(tablesMappings, _type), out errorMessage, true, usePrefix, tablesMappings, tables, infoMessage, sender, ref tablesToCreate, useProperties, out arrayTypesByProcessing);
                    DeleteFromTablesUtility.AddArrayTypesToReturnCollectionOfArrayTypes(ref arrayTypes, arrayTypesByProcessing);
                    string targetTableTypePropertyName = null;
                    if (initializeTablesMappings == null && _type != null)
                        targetTableTypePropertyName = tablesMappings[_type.Name].PrimaryKeyPropertyName;
                    if (_type != null && errorMessage == tablesMappings[_type.Name].PrimaryKeyPropertyName)
                        targetTableTypePropertyName = tablesMappings[_type.Name].PrimaryKeyPropertyName;
                    explicitTargetTableTypePropertyName = targetTableTypePropertyName;
                }
            }
            Type targetTableType = foreignKeyAttribute.TargetTableType;
            bool isArray = false;
            // Array targets are stored through a link type. It is either built by
            // CustomArrayTypeGenerator from the source type and attribute, which also sets the
            // target property name and caches the type on the attribute as ManyToManyType, or it
            // is the ManyToManyType already given. Either way ManyToManyType is non-null
            // afterwards, so the column step below is skipped for arrays.
            if (foreignKeyAttribute.TargetTableType.IsSubclassOf(typeof(System.Array)))
            {
                isArray = true;
                if (foreignKeyAttribute.ManyToManyType == null)
                {
                    targetTableType = CustomArrayTypeGenerator.CreateCustomTypeForArrayProcessing(useProperties, sourceType, foreignKeyAttribute, out explicitTargetTableTypePropertyName);
                    foreignKeyAttribute.ManyToManyType = targetTableType;
                    if (arrayTypes == null)
                        arrayTypes = new List<Type>();
                    arrayTypes.Add(targetTableType);
                }
                else
                {
                    targetTableType = foreignKeyAttribute.ManyToManyType;
                    if (arrayTypes == null)
                        arrayTypes = new List<Type>();
                    arrayTypes.Add(targetTableType);
                }
            }
            string helpError;
            List<Type> arrayTypesByProcessingInternal;
            // Ensures that the type holding the foreign key, which is the link type for arrays,
            // has a mapping. On a null result, a property name that is still missing comes from
            // the third mapped field of a link type, or from the primary key otherwise. On any
            // other result, the attribute's value or else the returned error text is used.
            string initializeTablesMappings2 = TablesMappingsInitializer.InitializeTablesMappings(MergeTableFromObjectUtility.CheckIfTypeProcessed(tablesMappings, targetTableType), out helpError, true, usePrefix, tablesMappings, tables, infoMessage, sender, ref tablesToCreate, useProperties, out arrayTypesByProcessingInternal);
            DeleteFromTablesUtility.AddArrayTypesToReturnCollectionOfArrayTypes(ref arrayTypes, arrayTypesByProcessingInternal);
            if (initializeTablesMappings2 == null)
            {
                if (explicitTargetTableTypePropertyName == null)
                {
                    TableMapping _mapping = tablesMappings[targetTableType.Name];
                    explicitTargetTableTypePropertyName = isArray ? _mapping.PropertyTableFields[2].Item1 : _mapping.PrimaryKeyPropertyName;
                }
            }
            else//Assigning the eventual necessayr corrections in target tables Types
                explicitTargetTableTypePropertyName = foreignKeyAttribute.TargetTableTypePropertyName ?? helpError;
            // m is the mapping of the link type for arrays and of the target type itself
            // otherwise; its field types and sizes feed the columns built below.
            string foreignKeyTableType = foreignKeyAttribute.TypeHavingArray?.Name;
            TableMapping m = tablesMappings[targetTableType.Name];
            // Registers the array property on the type that holds the array, keyed by the source
            // type name. A later attribute for the same source type keeps the first registration,
            // and a reference that no type holds in an array registers nothing.
            if (foreignKeyTableType != null && !tablesMappings[foreignKeyTableType].ArrayProperties.ContainsKey(sourceType.Name))
                tablesMappings[foreignKeyTableType].ArrayProperties.Add(sourceType.Name, WritableTuplet<string, TableMapping, List<Dictionary<string, object>>>.Create(arrayTypePropertyName, m, null));
            // A plain reference is recorded on the source type's mapping with no link type. An
            // array reference carries the link type as its fifth item and goes on the mapping
            // named by GetListTypeName: a source type "Order[]" uses "OrderList", while a
            // non-array source keeps its own name.
            if (!isArray)
                MergeTableFromObjectInternal.AddForeignKeyDefinition(tablesMappings, WritableTuplet<string, string, Type, string, Type>.Create(explicitTargetTableName, explicitSourceTablePropertyName, foreignKeyAttribute.TargetTableType, explicitTargetTableTypePropertyName, null), tablesMappings[sourceTableName]);
            else
                MergeTableFromObjectInternal.AddForeignKeyDefinition(tablesMappings, WritableTuplet<string, string, Type, string, Type>.Create(explicitTargetTableName, explicitSourceTablePropertyName, foreignKeyAttribute.TargetTableType, explicitTargetTableTypePropertyName, targetTableType), tablesMappings[MergeTableFromObjectUtility.GetListTypeName(sourceType)]);
            // Builds the single foreign key column for a target without a link type.
            // fieldNamesToCreate is still empty here, so collision removal only folds stacked
            // duplicate suffixes and patches the identifier.
            if (foreignKeyAttribute.ManyToManyType == null)
            {
                string targetPropertyName;
                if (tablesMappings.ContainsKey(foreignKeyAttribute.TargetTableType.Name))
                {
                  targetPropertyName = foreignKeyAttribute.TargetTableTypePropertyName;
                  if (targetPropertyName == null)
                  {
                    // Without an explicit name, the target's primary key name is used and the
                    // identifier is patched from it.
                    targetPropertyName = tablesMappings[foreignKeyAttribute.TargetTableType.Name].PrimaryKeyPropertyName;
                    targetPropertyName = BatchDataBaseUtility.GetPatchedIdentifier(targetPropertyName);
                    targetPropertyName = MergeTableFromObjectUtility.GetFieldNameRemovingCollision(fieldNamesToCreate, targetPropertyName);
                    // The column takes the DbType and size that m gives to the target's primary
                    // key property.
                    fieldNamesToCreate.Add(new WritableTuplet<string, string, DbType, int>(foreignKeyAttribute.SourceTypePropertyName, targetPropertyName,  m.FindFieldTypeByPropertyName(tablesMappings[foreignKeyAttribute.TargetTableType.Name].PrimaryKeyPropertyName), m.FindFieldSizeByPropertyName(tablesMappings[foreignKeyAttribute.TargetTableType.Name].PrimaryKeyPropertyName)));
                  }
                  else
                  {
                    targetPropertyName = BatchDataBaseUtility.GetPatchedIdentifier(targetPropertyName);
                    targetPropertyName = MergeTableFromObjectUtility.GetFieldNameRemovingCollision(fieldNamesToCreate, targetPropertyName);
                    // With an explicit name, the type and size come from the first field of m
                    // rather than from the named property.
                    fieldNamesToCreate.Add(new WritableTuplet<string, string, DbType, int>(foreignKeyAttribute.SourceTypePropertyName, targetPropertyName, m.FindFieldTypeByPropertyName(m.PropertyTableFields[0].Item1), m.FindFieldSizeByPropertyName(m.PropertyTableFields[0].Item1)));
                  }
                }
                else
                {
                    // An unmapped target gets a column named from the source column name, prefixed
                    // from the target table name when prefixes are used, and typed like m's first
                    // field.
                    targetPropertyName = MergeTableFromObjectUtility.GetTableOrFieldNameWithEventualPrefix(usePrefix, targetTableName, explicitSourceTablePropertyName);
                    targetPropertyName = BatchDataBaseUtility.GetPatchedIdentifier(targetPropertyName);
                    targetPropertyName = MergeTableFromObjectUtility.GetFieldNameRemovingCollision(fieldNamesToCreate, targetPropertyName);
                    fieldNamesToCreate.Add(new WritableTuplet<string, string, DbType, int>(foreignKeyAttribute.SourceTypePropertyName, targetPropertyName, m.FindFieldTypeByPropertyName(m.PropertyTableFields[0].Item1), m.FindFieldSizeByPropertyName(m.PropertyTableFields[0].Item1)));
                }
            }
            return fieldNamesToCreate;
        }
    }
}
