/*
 * Builds, or reuses, the TableMapping for a type and returns its table name. A cached mapping
 * under the type's Name short-circuits everything. Otherwise the table name comes from
 * TableNameAttribute or the type name, gets prefix and exclusion handling, and is recorded in
 * tables. After that, primary-key, foreign-key and property/field processing run in that order,
 * sharing tablesMappings, tables, tablesToCreate and the column list tables2Create, and array
 * types from the last two steps are merged. A descriptor for creating the table can be appended at
 * the end. The mapping for the type must be in tablesMappings by the time its
 * PrimaryKeyPropertyName is read, or the indexer throws.
 */
using System;
using System.Collections.Generic;
using DataLibrary.DataAccess.Attributes;
using DataLibrary.DataAccess.Batch;
using DataLibrary.DataAccess.FromXml.MergeTableProcessing;
using DataLibrary.DataAccess.FromXml.MergeTableUtility;
using DataLibrary.DataAccess.FromXml.Utility;
using DataLibrary.DataAccess.SimpleDataAccess.Utility;
using DataLibrary.StringHelpers;

namespace DataLibrary.DataAccess.FromXml.TableMappings
{
    internal class TablesMappingsInitializer
    {
        internal static string InitializeTablesMappings(Type sourceType, out string primaryKeyPropertyName,
                                                              bool doPopulateTablesToCreate,
                                                               bool usePrefix, TableMappingsType tablesMappings, 
                                                               List<string> tables, 
                                                               MergeTableFromObject.InfoMessageEventHandler infoMessage, 
                                                               object sender,
                                                               ref List<WritableTuplet<bool, string, string, List<WritableTuplet<string, string, System.Data.DbType, int>>>> tablesToCreate,
                                                               bool useProperties,
                                                               out List<Type> arrayTypes)
        {
            // Both out parameters are assigned first because of the early returns below.
            arrayTypes = null;

            primaryKeyPropertyName = null;

            // A null type yields a null table name, with both outs left null.
            if (sourceType == null)
            {
                return null;
            }

            string propertyTypeName = sourceType.Name; // this is what we use as key into dictionary
            if (tablesMappings.ContainsKey(propertyTypeName))
            {
                // On a cache hit, the column name of the primary key is returned, found through
                // the throwing lookup. Neither tablesToCreate nor arrayTypes changes on this path.
                primaryKeyPropertyName = 
                    tablesMappings[propertyTypeName].FindFieldNameByPropertyName(tablesMappings[propertyTypeName].PrimaryKeyPropertyName);

                return tablesMappings[propertyTypeName].TableName;
            }

            string tableName;
            // Inherit is false, so a TableNameAttribute on a base class is ignored.
            object[] attr = sourceType.GetCustomAttributes(typeof (TableNameAttribute), false);
            // first check if TableAttibute exists
            if (attr.Length >0)
            {
                tableName = ((TableNameAttribute) attr[0]).TableName;
                // A prefix is added only if the attribute's name does not already start with it,
                // and the result is then patched with arguments 0, false.
                if (usePrefix && !tableName.StartsWith(NameSuggester.GetPrefix(tableName)))
                {
                    tableName =
                        BatchDataBaseUtility.GetPatchedIdentifier(NameSuggester.GetPrefix(tableName) + tableName,
                                                                  0, false);
                }
            }
            else
            {
                // remove Type or Array at the end
                string trueTypeName = MergeTableFromObjectUtility.GetTrueNamePatchingArrayType(sourceType);

                tableName = MergeTableFromObjectUtility.
                    GetTableOrFieldNameWithEventualPrefix(usePrefix, trueTypeName, trueTypeName);
            }
            if (usePrefix)
            {
                // The prefix is chosen against the names already in tables. The first
                // prefix.Length characters of tableName are replaced by it, so "ABOrder" with
                // prefix "AC" becomes "ACOrder". This assumes tableName is at least as long as the
                // prefix.
                string prefix = MergeTableFromObjectUtility.PatchPrefixPreventingDuplicates(tables, tableName);
                string tableNameTmp = prefix + tableName.Substring(prefix.Length);

                tableName = NameSuggester.RemoveNamesToExcludeToEnd(tableNameTmp);
            }
            else
            {
                tableName = NameSuggester.RemoveNamesToExcludeToEnd(tableName);
            }

            // Recorded so that later calls, including the nested processors below, see this name
            // when choosing prefixes.
            tables.Add(tableName);

            MergeTableFromObjectUtility.RaiseInfoMessage
                (infoMessage, sender, "Processing table " + tableName + " associated to type " + sourceType.Name);

            string primaryKeyName;
            bool populateTable;
            List<WritableTuplet<string, string, System.Data.DbType, int>> tables2Create;

            // Besides the property name, this step outputs the key column name, the populateTable
            // flag and the column list that the next two processors extend.
            primaryKeyPropertyName = 
                PrimaryKeyProcessor.ProcessPrimaryKey(usePrefix, MergeTableFromObjectInternal.m_StringSize,
                tablesMappings, sourceType, null, tableName, out primaryKeyName, out populateTable,
                out tables2Create);

            List<Type> arrayTypesTmp;

            // har to process the property having the 0..1 or the 1..1 cardinality
            ForeignKeysProcessor.ProcessForeignKeysByCustomAttributes(sender, infoMessage, usePrefix,
             useProperties, tables2Create, tablesMappings, tables, ref tablesToCreate, sourceType, out arrayTypesTmp);

            DeleteFromTablesUtility.AddArrayTypesToReturnCollectionOfArrayTypes(ref arrayTypes, arrayTypesTmp);

            // A mapping that already existed without a primary key gets the one found in this
            // call; an existing value is kept.
            if (tablesMappings[propertyTypeName].PrimaryKeyPropertyName == null)
            {
                // for some reason this object have already been mapped,
                // this time, however, we got the primary key
                tablesMappings[propertyTypeName].PrimaryKeyPropertyName =
                    primaryKeyPropertyName;
            }

            // Runs after the foreign-key step and receives the same tables2Create list, so columns
            // from both steps end up in one list.
            PropertiesOrFieldProcessor.ProcessPropertiesOrFields(infoMessage, sender,  usePrefix, useProperties, 
                tables2Create, tablesMappings, ref tablesToCreate,  tables, sourceType, propertyTypeName, tableName, 
                primaryKeyName, populateTable,  out arrayTypesTmp);
                
            DeleteFromTablesUtility.AddArrayTypesToReturnCollectionOfArrayTypes(ref arrayTypes, arrayTypesTmp);

            // The list is created lazily. Each entry holds populateTable, the type name, the table
            // name and the accumulated columns.
            if (doPopulateTablesToCreate)
            {
                if (tablesToCreate == null)
                {
                    tablesToCreate = new List<WritableTuplet<bool, string, string,
                                                             List<WritableTuplet<string, string,
                                                                                 System.Data.DbType, int>>>>();
                }
                tablesToCreate.Add(
                    new WritableTuplet<bool, string, string, List<WritableTuplet<string, string, System.Data.DbType, int>>>(
                        populateTable, propertyTypeName, tableName, tables2Create));
            }
            return tableName;
        }


    }
}
