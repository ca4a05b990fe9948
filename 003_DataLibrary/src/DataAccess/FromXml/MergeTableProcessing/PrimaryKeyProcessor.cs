/*
 * Builds the primary-key column entry for a source type and registers that type's table mapping.
 * The key's property name comes from a PrimaryKeyAttribute if present, otherwise from the first
 * primary-key column of an existing table, otherwise from a default. Its type and size come from
 * that database column whenever one exists, else from the attribute's property, else int with size
 * -1. The key entry is inserted first in the mapping's field list, and that list is handed back so
 * that further columns can be appended to it.
 */
#region Using Directives

using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using DataLibrary.DataAccess.Attributes;
using DataLibrary.DataAccess.Batch;
using DataLibrary.DataAccess.DataBaseSchema;
using DataLibrary.DataAccess.FromXml.MergeTableUtility;
using DataLibrary.DataAccess.FromXml.TableMappings;
using DataLibrary.DataAccess.SimpleDataAccess.Utility;
using DataLibrary.DataAccess.Utility;
using DataLibrary.Reflection;
using DataLibrary.StringHelpers;

#endregion

namespace DataLibrary.DataAccess.FromXml.MergeTableProcessing
{
    internal class PrimaryKeyProcessor
    {
        #region Methods: Internal

        internal static string ProcessPrimaryKey(bool usePrefix, int stringSize, TableMappingsType tablesMappings, Type sourceType, string primaryKeyPropertyName, string tableName, out string selectedPrimaryKeyFieldName, out bool tableNameExists, out List<WritableTuplet<string, string, DbType, int>> thisTableMappingPropertyTableFields)
        {
            selectedPrimaryKeyFieldName = "";
            var primaryKeyPropertyType = typeof(int);
            int primaryKeySize = -1;
            // Only an attribute declared on the type itself counts (inherit is false), and only
            // the first one is read.
            object[] attributes = sourceType.GetCustomAttributes(typeof(PrimaryKeyAttribute), false);
            if (attributes.Length != 0)
            {
                primaryKeyPropertyName = ((PrimaryKeyAttribute)attributes[0]).PropertyName;
                var pi = ReflectionHelper.GetProperty(sourceType, typeof(object), primaryKeyPropertyName);
                // A property that cannot be found leaves the key type as int.
                primaryKeyPropertyType = pi == null ? typeof(int) : pi.PropertyType;
                // Only string and byte[] keys take stringSize; -1 marks the other types as having
                // no size.
                if (primaryKeyPropertyType == typeof(string) || primaryKeyPropertyType == typeof(byte[]))
                {
                    primaryKeySize = stringSize;
                }
                else
                {
                    primaryKeySize = -1;
                }
            }

            tableNameExists = SchemaUtility.CheckTableExistance(tableName);
            if (tableNameExists)
            {
                var selectedPrimaryKeyMetaData = SchemaUtility.Metadata[tableName].PrimaryKeys;
                if (selectedPrimaryKeyMetaData != null && selectedPrimaryKeyMetaData.Length != 0)
                {
                    // Only the first key column is used, so a composite key maps to a single
                    // column.
                    selectedPrimaryKeyFieldName = selectedPrimaryKeyMetaData[0]; // "PK" in "T1" 
                    if (primaryKeyPropertyName == null)
                    {
                        primaryKeyPropertyName = selectedPrimaryKeyMetaData[0]; // "T1_ID" 
                        // A column name that starts with the table's prefix plus an underscore
                        // gets that prefix replaced by the type name and an underscore.
                        string prefix = StringHelper.PrefixFromName(tableName, NameSuggester.PrefixLenght) + "_";
                        if (primaryKeyPropertyName.StartsWith(prefix))
                        {
                            primaryKeyPropertyName = sourceType.Name +
                                                        "_" +
                                                        primaryKeyPropertyName.Substring(NameSuggester.PrefixLenght + 1);
                        }
                        // A name ending in IdSuffix keeps everything before the suffix except its
                        // last character, then gets "_" and the suffix appended.
                        if (primaryKeyPropertyName.EndsWith(NameSuggester.IdSuffix) &&
                            primaryKeyPropertyName.Length > NameSuggester.IdSuffix.Length)
                        {
                            primaryKeyPropertyName = primaryKeyPropertyName.Substring(0,
                                primaryKeyPropertyName.Length - NameSuggester.IdSuffix.Length - 1) + "_" +
                                                     NameSuggester.IdSuffix;
                        }
                    }
                    // Whenever the table has a key column, its type and size replace any taken
                    // from the attribute's property.
                    primaryKeyPropertyType = SchemaUtility.Metadata[tableName].FieldType[selectedPrimaryKeyFieldName];
                    primaryKeySize = SchemaUtility.Metadata[tableName].ColumnSize[selectedPrimaryKeyFieldName];
                }
                else if (primaryKeyPropertyName == null)
                {
                    primaryKeyPropertyName = tableName + "_" + NameSuggester.IdSuffix;
                    primaryKeyPropertyType = typeof(int);
                    primaryKeySize = -1;
                }
            }
            // Reached when neither an attribute nor the table metadata supplied a name.
            if (primaryKeyPropertyName == null)
            {
                primaryKeyPropertyName = MergeTableFromObjectUtility.BuildPrimaryKeyPropertyName(usePrefix, sourceType, tableName);
                primaryKeyPropertyType = typeof(int);
                primaryKeySize = -1;
            }
            var propertyArrayForCustomType = new List<WritableTuplet<string, string, Type, string, Type>>();
            // The mapping is registered under the type's simple name with no custom-type
            // properties; every later lookup by sourceType.Name depends on this key.
            tablesMappings.Add(sourceType.Name, TableMapping.CreateAndAdd(tablesMappings, sourceType, tableName, null, propertyArrayForCustomType.ToArray()));
            // The out list is the mapping's own list, so entries that callers add end up in the
            // mapping.
            thisTableMappingPropertyTableFields = tablesMappings[sourceType.Name].PropertyTableFields;

            primaryKeyPropertyName = MergeTableFromObjectUtility.ExcludeNamesInPrimaryKey(primaryKeyPropertyName);
            string fieldName1 = BatchDataBaseUtility.GetPatchedIdentifier(MergeTableFromObjectUtility.GetTableOrFieldNameWithEventualPrefix(usePrefix, tableName, primaryKeyPropertyName), 0, false);
            fieldName1 = MergeTableFromObjectUtility.GetFieldNameRemovingCollision(thisTableMappingPropertyTableFields, fieldName1);
            var tupla = DbTypeMapper.ToDbType(primaryKeyPropertyType);
            // Inserting at index 0 keeps the key as the first field; its column name is prefixed,
            // patched and made unique first.
            thisTableMappingPropertyTableFields.Insert(0, new WritableTuplet<string, string, DbType, int>(primaryKeyPropertyName, fieldName1, tupla, primaryKeySize));
             tablesMappings[sourceType.Name].PrimaryKeyPropertyName = primaryKeyPropertyName;
            
            // The returned name is the adjusted one stored on the mapping, and it can differ from
            // the name that was passed in or read from the attribute.
            return primaryKeyPropertyName;
        }
        
        #endregion
    }
}
