using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Collections;
using System.Data.Common;
using System.IO;
using DataLibrary.DataAccess.SimpleDataAccess;
using DataLibrary.DataAccess.SimpleDataAccess.Utility;
using DataLibrary.Visualization;
using DataLibrary.DataAccess.ForeignKeys;
using DataLibrary.DataAccess.DataBaseSchema;
using System.Data.SqlClient;
using DataLibrary.HelperClasses;
using DataLibrary.DataAccess.FromXml.TableMappings;
using DataLibrary.DataAccess.FromXml;
using DataLibrary.DataAccess.FromXml.Events;
using DataLibrary.DataAccess.Batch;
using DataLibrary.DataAccess.ToFromDatabase;
using DataLibrary.Utility;
using DataLibrary.WebForms;


namespace DataLibrary.DataAccess.SqlUtility
{
    /// <summary>
    /// Permits creating SQL commands
    /// </summary>
    public class SqlCommandCreator
    {
        /// <summary>
        /// The stack lives in the session, so it is shared by all calls in the same session. It
        /// guards the mutual recursion below against revisiting a type already being processed.
        /// </summary>
        static Stack<string> m_TypesInProcessing
        {
            get
            {
                if (HttpContextInternal.Session["TypesInProcessing"] == null)
                {
                    HttpContextInternal.Session["TypesInProcessing"] = new Stack<string>();
                }
                return ((Stack<string>)HttpContextInternal.Session["TypesInProcessing"]);
            }
        }
        #region Select Field

        #region public static string[] GetStringArrayFromSelect

        /// <summary>
        /// Returns a string array based on the sql statement supplied
        /// </summary>
        /// <param name="sqlSelect">An SQL Statement</param>
        /// <param name="parameters">Parameters corresponding to positional placeholders in sqlSelect</param>
        /// <returns>An Array of strings corrresponding to the content of the fields in the 
        /// column names and in the order placed</returns>
        public static string[] GetStringArrayFromSelect(string sqlSelect, params DbParameter[] parameters)
        {
            return SqlCommandCreatorInternal.GetStringArrayFromSelectInternal(sqlSelect, parameters);
        }
        /// <summary>
        /// Returns a string array based on the sql statement supplied
        /// </summary>
        /// <param name="sqlSelect">An SQL Statement</param>
        /// <param name="parameterValues">Parameters values corresponding to positional placeholders in sqlSelect</param>
        /// <returns>An Array of strings corrresponding to the content of the fields in the 
        /// column names and in the order placed</returns>
        public static string[] GetStringArrayFromSelect(string sqlSelect, params object[] parameterValues)
        {
            return SqlCommandCreatorInternal.GetStringArrayFromSelectInternal(ref sqlSelect, parameterValues);
        }
        #endregion GetStringArrayFromSelect

        #region public static object[][] GetFieldArrayFromSelect

        /// <summary>
        /// Returns a jagged array of objects based on the sql statement supplied
        /// </summary>
        /// <param name="sqlSelect">An SQL Statement</param>
        /// <param name="parameters">Parameters corresponding to positional placeholders in sqlSelect</param>
        /// <returns>A jagged array of objects</returns>
        public static object[][] GetFieldArrayFromSelect(string sqlSelect, params DbParameter[] parameters)
        {
            return SqlCommandCreatorInternal.GetFieldArrayFromSelectInternal(sqlSelect, parameters);
        }
        /// <summary>
        /// Returns a jagged array of objects based on the sql statement supplied
        /// </summary>
        /// <param name="sqlSelect">An SQL Statement</param>
        /// <param name="parameterValues">Parameter values corresponding to placeholders in the sql statement</param>
        /// <returns>A jagged array of objects</returns>
        public static object[][] GetFieldArrayFromSelect(string sqlSelect, params object[] parameterValues)
        {
            return SqlCommandCreatorInternal.GetFieldArrayFromSelectInternal(ref sqlSelect, parameterValues);
        }
        #endregion GetFieldArrayFromSelect
        #endregion Select Field
        /// <summary>
        /// Builds the sql statement selecting a row of a table
        /// </summary>
        /// <param name="tableName">The table name</param>
        /// <param name="sql">Receives the sql statement</param>
        /// <param name="parameters">Parameters</param>
        public static void GetSqlRowSelect(string tableName, ref string sql, params DbParameter[] parameters)
        {
            // A null sql is rejected even though its incoming value is then overwritten.
            if (sql == null)
            {
                throw new ArgumentNullException("sql");
            }
            sql = SqlCommandCreatorInternal.GetSqlRowSelectInternal(tableName, parameters);

        }
        /// <summary>
        /// Extracts the original values used in a "where" clause pointing to the saved row. Note that
        /// the result will not contain all the fields, but only the fields used in the where value
        /// </summary>
        /// <param name="oldFieldValues">The fields containing old values</param>
        /// <param name="useOptimisticLocking">Uses optimistic concurrency</param>
        /// <param name="primaryKeys">Primary keys</param>
        /// <returns>A subset of the fields (a new hashtable), which were used in the original where clause</returns>
        public static Hashtable ExtractUsedOldFieldValues(Hashtable oldFieldValues, bool useOptimisticLocking, string[] primaryKeys)
        {
            return SqlCommandCreatorInternal.ExtractUsedOldFieldValuesInternal(oldFieldValues, useOptimisticLocking, primaryKeys);
        }
        /// <summary>
        /// Gets the "where" part of an sql statement
        /// </summary>
        /// <param name="parameters">Parameters</param>
        /// <returns>The "where" part of a query</returns>
        public static string GetWhere(params DbParameter[] parameters)
        {
            return GetWhere(" AND ", parameters);
        }
        /// <summary>
        /// Gets the "where" part of an sql statement
        /// </summary>
        /// <param name="Operator">The operator (AND or OR)</param>
        /// <param name="parameters">Parameters</param>
        /// <returns>The "where" part of a query</returns>
        public static string GetWhere(string Operator, params DbParameter[] parameters)
        {
            return SqlCommandCreatorInternal.GetWhereInternal(Operator, parameters);
        }
        /// <summary>
        /// Gets the "set" part of an sql insert statement
        /// </summary>
        /// <param name="fieldValues">The field values</param>
        /// <param name="sql">Receives the sql statement</param>
        /// <param name="parameters">Parameters</param>
        /// <param name="valueGenerator">Value generators of the fields</param>
        /// <param name="decodes">Associated fields of the fields</param>
        public static void GetInsertValues(
            Hashtable fieldValues,
            ref string sql,
            ref DbParameter[] parameters,
            Dictionary<string, string> valueGenerator,
            Dictionary<string, AssociatedField> decodes
        )
        {
            SqlCommandCreatorInternal.GetInsertValuesInternal(fieldValues, ref sql, ref parameters, valueGenerator, decodes);
        }

        /// <summary>
        /// Returns the name of a column containing partName in its name in tableName
        /// </summary>
        /// <param name="tableName">The table name</param>
        /// <param name="partName">The part of the column name</param>
        /// <returns>The name of the first encountered column containing partName in its name</returns>
        public static string GetColumnContainingName(string tableName, string partName)
        {
            return SqlCommandCreatorInternal.GetColumnContainingNameInternal(tableName, partName);
        }
        /// <summary>
        /// Generates an Sql script from table names and writes it to a file.
        /// The template uses ordinary .NET format placeholders ({0} the table name, {1} the where clause).
        /// </summary>
        /// <param name="template">The template to use while constructing the file </param>
        /// <param name="separator">Token to use as a separator for SqlCommand statements</param>
        /// <param name="fileName">Name of the file to construct</param>
        /// <param name="tables">The tables to consider</param>        
        /// <param name="keyValues">Key values above the key values contained in mappings</param>
        /// <param name="mappings">Mappings of the tables</param>
        /// <returns>The script contained in the file</returns>
        public static string GenerateSqlFileFromTableNames(string template, string separator, string fileName,
            TableMappingsType mappings,
            List<object> keyValues,
            params WritableTuplet<string,string[]>[] tables)
        {
            string mainScript = CreateScriptFromTableNames(template, separator, mappings, keyValues, tables);
            StreamWriter sw = new StreamWriter(File.Create(fileName));
            sw.Write(mainScript);
            sw.Close();
            return mainScript;
        }
        /// <summary>
        /// Generates SQL from table names
        /// Please make sure the table names are in the right order for execution (executed first
        /// the names first).
        /// </summary>
        /// <param name="template">The "template" of the command. Replaceable 
        /// values are {0}[table name]{1}[where clause]"</param>
        /// <param name="separator">The sql command separator.</param>
        /// <param name="mappings">MappingsType for the tables (primary keys in inverse order, so
        /// that all target tables have keys in the query in case of Foreign Key relations)</param>
        /// <param name="keyValues"> Key values above the key values contained in mappings </param>
        /// <param name="tables">The tables to process (<table name, primary keys>)</param>
        /// <returns>An SQL text with commands in the right order; Please review
        /// this help for the "template".</returns>
        public static string CreateScriptFromTableNames(string template, string separator,
            TableMappingsType mappings,
            List<object> keyValues,
            params WritableTuplet<string,string[]>[] tables)
        {
            StringBuilder retValue = new StringBuilder();
            // Duplicate the backslashes of the separator
            separator = separator.Replace("\\", @"\\");
            foreach (WritableTuplet<string,string[]> tnames in tables)
            {
                // Tables with no mapping get only the separator as their where text, so the
                // command applies to the whole table.
                TableMapping mapping = FindMapping(mappings, tnames);
                string where = BuildWhere(separator, mapping, keyValues);
                where = string.Format(template, tnames.Item1, where);
                retValue.Append(where);
            }
            return retValue.ToString();
        }
        
        private static string BuildWhere(string separator, TableMapping mapping, List<object> keyValues)
        {
            // Without key values the result is just the separator, which ends the statement.
            string where = separator;
            if (mapping != null && mapping.KeyValues.Count > 0)
            {
                string w = "";
                int firstIndex = keyValues.Count;
                for (int i = 0; i < mapping.KeyValues.Count; i++)
                {
                    // Placeholder indexes continue after the values already in keyValues, so each
                    // table gets unique indexes, e.g. with 2 existing values the first key becomes
                    // "Id={2}". keyValues is appended to in place, so the caller's list grows.
                    w = w + mapping.KeyValues[i].Item1 + "={" + (i + firstIndex) + "}";
                    keyValues.Add(mapping.KeyValues[i].Item2);
                    if (i < mapping.KeyValues.Count - 1)
                    {
                        w += " AND ";
                    }
                }
                where = " WHERE " + w + separator;
            }
            return where;
        }
        private static TableMapping FindMapping(TableMappingsType mappings, WritableTuplet<string,string[]> tableName)
        {
            TableMapping tm = null;
            // The first mapping whose TableName equals the requested name wins; null is returned
            // when none match.
            foreach (TableMapping tmT in mappings.Values)
            {
                if (tmT.TableName == tableName.Item1)
                {
                    tm = tmT;
                    break;
                }
            }
            return tm;
        }
        /// <summary>
        /// Prepares a command in a temp or known file by creating an sql command and running the same command on
        /// every table in the database (used for Selecting from e.g. the delete command.
        /// </summary>
        /// <param name="command">Command to run on every table, e.g. "DELETE" or "SELECT"</param>
        /// <param name="fileName">Name of the file. If null or empty, no file is written.</param>
        /// <param name="useExportOrder">Use the export or the import order to read foreign keys</param>
        /// <param name="mappings">Mappings of the tables</param>
        /// <param name="keyValues">Key values to use extra, above those contained in mappings</param>
        /// <returns> The actual text of the file.</returns>
        public static string DoPrepareFileRunningCommandOnEveryTable(
            string command,
            string fileName, 
            bool useExportOrder,
            TableMappingsType mappings,
            List<object> keyValues)
        {
            WritableTuplet<string,string[]>[] tablesToUse;
            if (useExportOrder)
            {
                tablesToUse = SqlExportOrderDiscoverer.GetPatchedTableNamesInRightOrderForExport();
            }
            else
            {
                tablesToUse = SqlExportOrderDiscoverer.GetPatchedTableNamesInRightOrderForDrop();
            }
            if (!string.IsNullOrEmpty(fileName))
            {
                // When writing a file, the caller's keyValues also receives the mapping key values.
                return GenerateSqlFileFromTableNames(command + " {0}{1}", BatchDataBaseUtility.LongSeparatorString,
                    fileName, mappings, keyValues, tablesToUse);
            }
            return CreateScriptFromTableNames(command + " {0}{1}", BatchDataBaseUtility.LongSeparatorString,
                mappings, keyValues, tablesToUse);
        }
        static void ProcessTableMapping(TableMapping mapping, List<WritableTuplet<string,string[]>> tables,
            TableMappingsType allMappings, bool useExportOrder)
        {
            string tableTypeName = mapping.SourceType.Name;
            // Processing starts from the topmost mapping that no unprocessed mapping points to,
            // rather than from the mapping passed in.
            mapping = GetTopMapping(mapping, allMappings, ref tableTypeName, tables);

            // Do SQL statement of the current mapping. First parents except the ones that
            // are recursive
            if (mapping.ForeignKeys.Count == 0)
            {
                ProcessMappingNoForeignKeys(mapping, tables, allMappings, useExportOrder);
                return;
            }
            // Do SQL for the mapping, Children first - NOt recursive
            if (useExportOrder)
            {
                ProcessMappingNoForeignKeys(mapping, tables, allMappings, true);
                ProcessMappingWithForeignKeys(mapping, tables, allMappings, true);
                return;
            }
            ProcessMappingWithForeignKeys(mapping, tables, allMappings, false);
            ProcessMappingNoForeignKeys(mapping, tables, allMappings, false);
        }
        static void ProcessMappingWithForeignKeys(TableMapping mapping, List<WritableTuplet<string,string[]>> tables,
            TableMappingsType tableMappingsType, bool useExportOrder)
        {
            string tableTypeName = mapping.SourceType.Name;
            // A type already on the stack is skipped so foreign-key cycles end.
            if (m_TypesInProcessing.Contains(tableTypeName))
            {
                return;
            }
            m_TypesInProcessing.Push(tableTypeName);
            foreach (ForeignKeyDefinition fkd in mapping.ForeignKeys.Values)
            {
                // There are two kinds of mappings NoForeignKeys, WithForeignKeys
                // This method handles WithForeignKeys
                string fkTableTypeName = fkd.TargetTableType.Name;
                // Self-referencing foreign keys are ignored.
                if (tableTypeName == fkTableTypeName)
                {
                    continue;
                }
                // If the mapping is removed, jump this test, too
                if (tableMappingsType.ContainsKey(fkTableTypeName))
                {
                    ProcessTableMapping(tableMappingsType[fkTableTypeName], tables,
                        tableMappingsType, useExportOrder);
                }
            }
            m_TypesInProcessing.Pop();
        }
        static void ProcessMappingNoForeignKeys(TableMapping mapping, List<WritableTuplet<string,string[]>> tables, TableMappingsType tableMappingsType,
            bool useExportOrder)
        {
            string tableTypeName = mapping.SourceType.Name;
            if (m_TypesInProcessing.Contains(tableTypeName))
            {
                return;
            }
            m_TypesInProcessing.Push(tableTypeName);
            string tableName = mapping.TableName;            
            // Only tables present in the schema are emitted, but the mapping is removed either
            // way, so each type is handled at most once.
            if (SchemaUtility.CheckTableExistance(tableName))
            {
                tables.Add(WritableTuplet<string,string[]>.Create(tableName, SchemaUtility.Metadata[tableName].PrimaryKeys));
            }
            tableMappingsType.Remove(mapping.SourceType.Name);
            m_TypesInProcessing.Pop();
        }


        static void ProcessTableMappingForExport(TableMapping mapping, List<WritableTuplet<string,string[]>> tables,
            TableMappingsType tableMappingsType, bool useExportOrder)
        {
            string tableTypeName = mapping.SourceType.Name;
            // The export path always emits the table before its foreign-key targets.
            mapping = GetTopMapping(mapping, tableMappingsType, ref tableTypeName, tables);
            ProcessMappingNoForeignKeys(mapping, tables, tableMappingsType, useExportOrder);
            ProcessMappingWithForeignKeys(mapping, tables, tableMappingsType, useExportOrder);
        }

        /// <summary>
        /// Prepares a command in a temp or known file by creating an sql command and running the same command on
        /// every table in the database (used for Selecting from e.g. the delete command.
        /// </summary>
        /// <param name="typeToDiscoverTables">Type to examine</param>
        /// <param name="namesToExcludeInPrefixes">Type names to exclude while creating prefixes</param>
        /// <param name="command">Command to execute e.g. "DELETE"</param>
        /// <param name="fileName">Name of the file. If null or empty, no file is written.</param>
        /// <param name="useExportOrder">Use the export or the import order to read foreign keys</param>
        /// <param name="mergeTableFromObjectTablesCreated">Method to call when a mapping is created.</param>
        /// <param name="parMergeTableFromObject">Merging constructs to use in finding properties and indexes.
        /// If null, a new one is created.</param>
        /// <param name="tableOrderDiscovered">Method to call when the order of the tables is known</param>
        /// <param name="firstMapping">Receives the mapping of typeToDiscoverTables</param>
        /// <param name="keyValues">Key values to use extra, above those contained in mappings</param>
        /// <param name="usePrefix">Use prefixes when creating a new merge object</param>
        /// <param name="useProperties">Use properties when creating a new merge object</param>
        /// <returns> The actual text of the file.</returns>
        public static string DoPrepareFileRunningCommandOnEveryTable(
            Type typeToDiscoverTables, List<string> namesToExcludeInPrefixes, 
            string command,
            string fileName,
            bool useExportOrder,
            MergeTableFromObject.MappingEventHandler mergeTableFromObjectTablesCreated,
            MergeTableFromObject parMergeTableFromObject,
            EventHandler<TableOrderArgs> tableOrderDiscovered, out TableMapping firstMapping,
			List<object> keyValues,
            bool usePrefix,
            bool useProperties
        )
        {
            TableMapping firstTableMapping;
			List<WritableTuplet<string,string[]>> tables = new List<WritableTuplet<string,string[]>>();
			TableMappingsType copyOfDictionary;

            if (parMergeTableFromObject == null)
            {
                parMergeTableFromObject = ImportExportUtility.CreateMergeTableFromObject(namesToExcludeInPrefixes, usePrefix, false, useProperties);
                parMergeTableFromObject.BuildStatementsForDatabase(mergeTableFromObjectTablesCreated, typeToDiscoverTables, false);
                TableMappingsType tableMappings = parMergeTableFromObject.TableMappings;
                // Throws if the merge object holds no mapping under the name of
                // typeToDiscoverTables.
                firstTableMapping = tableMappings[typeToDiscoverTables.Name];
            }
            else
            {
                TableMappingsType tableMappings = parMergeTableFromObject.TableMappings;
                firstTableMapping = tableMappings[typeToDiscoverTables.Name];
            }

            firstMapping = firstTableMapping;
            // Mappings are removed from this copy as they are processed, which leaves the merge
            // object's own dictionary untouched.
            copyOfDictionary = DuplicateTableMappings(parMergeTableFromObject.TableMappings);
            // Look for the lowest table parent, in the object hierarchy which has
            // no children
            do
            {
                if (useExportOrder)
                {
                    ProcessTableMappingForExport(firstTableMapping, tables, copyOfDictionary, true);
                }
                else
                {
                    ProcessTableMapping(firstTableMapping, tables, copyOfDictionary, false);
                }
                if (copyOfDictionary.Keys.Count > 0)
                {
                    IEnumerator en = copyOfDictionary.Keys.GetEnumerator();
                    en.MoveNext();
                    string nextTableType = (string)en.Current ?? "";
                    firstTableMapping = GetTopMapping(copyOfDictionary[nextTableType], copyOfDictionary, ref nextTableType, tables);
                }
            } while (copyOfDictionary.Count != 0);

            if (tableOrderDiscovered != null)
            {
                // The handler receives the full mappings and the discovered order before the
                // script is built.
                tableOrderDiscovered(typeof(SqlCommandCreator), new TableOrderArgs(parMergeTableFromObject.TableMappings, tables));
            }
            if (!string.IsNullOrEmpty(fileName))
            {
                return GenerateSqlFileFromTableNames(command + " {0}{1}", BatchDataBaseUtility.LongSeparatorString, fileName, parMergeTableFromObject.TableMappings, keyValues, tables.ToArray());
            }
            return CreateScriptFromTableNames(command + " {0}{1}", BatchDataBaseUtility.LongSeparatorString,
                parMergeTableFromObject.TableMappings, keyValues, tables.ToArray());
        }


        /// <summary>
        /// Duplicates TableMameIndexedDictionary
        /// </summary>
        /// <param name="tableMappingsType">TableMappingsType to duplicate</param>
        /// <returns>A duplicated TableMappingsType</returns>
        public static TableMappingsType DuplicateTableMappings(
            TableMappingsType tableMappingsType)
        {
            // This is a shallow copy: keys are copied, but the TableMapping instances are shared.
            TableMappingsType retValue =
                new TableMappingsType(tableMappingsType.ParentMergeTableFromObject);
            foreach (string key in tableMappingsType.Keys)
            {
                retValue.Add(key, tableMappingsType[key]);
            }
            return retValue;
        }
        /// <summary>
        /// Gets the top typed mapping ignoring mapping possibly pointed by one of its foreign keys, and given 
        /// the source table type name in this case.
        /// </summary>
        /// <param name="mapping">Value to look-up</param>        
        /// <param name="mappings">The collection of mappings to examine</param>
        /// <param name="targetTableTypeName">Target table type name which is a key in tableMappings</param>
        /// <param name="tables">Tables already processed</param>
        /// <returns>The top level mapping not pointed by anyone</returns>
        public static TableMapping GetTopMapping(TableMapping mapping, TableMappingsType mappings,
            ref string targetTableTypeName, List<WritableTuplet<string,string[]>> tables)
        {
            bool isPointed;
            string localTargetTableTypeName = targetTableTypeName;
            // The walk climbs from a mapping to whichever mapping points at it until nothing
            // points further. A cycle among unprocessed mappings keeps this loop from ending.
            do
            {
                isPointed = DiscoverIfIsPointed(mappings, ref localTargetTableTypeName, tables);
            } while (isPointed);
            // The mapping passed in is replaced only if the walk moved to a different type that is
            // still present.
            if (localTargetTableTypeName != targetTableTypeName && mappings.ContainsKey(localTargetTableTypeName))
            {
                mapping = mappings[localTargetTableTypeName];
            }
            targetTableTypeName = localTargetTableTypeName;
            return mapping;
        }
        private static bool DiscoverIfIsPointed(TableMappingsType mappings, 
            ref string targetTableTypeName, List<WritableTuplet<string,string[]>> tables)
        {
            bool isPointed = false;
            foreach (string ckey in mappings.Keys) // current key
            {
                if (ckey == targetTableTypeName) // if the current key is the same as the key being examined, skip it
                {
                    continue;
                }                                            
                foreach (ForeignKeyDefinition fk in mappings[ckey].ForeignKeys.Values)
                // iterate foreign keys to see if some value in the collection has the
                // targetTableTypeName as its name.
                {
                    if (fk.TargetTableType.Name != targetTableTypeName)
                    {
                        continue;
                    }
                    bool hasABetterMatch = false;
                    for (int i = 0; i < tables.Count; i++)
                    {
                        // A pointed table that is not many to many and is already
                        // among the processed tables does not count as pointed
                        if (fk.ManyToManyType == null && tables[i].Item1 ==
                            mappings.ParentMergeTableFromObject.TableMappings[fk.TargetTableType.Name].TableName)
                        {
                            hasABetterMatch = true;
                            break;
                        }
                    }
                    if (hasABetterMatch)
                    {
                        continue;
                    }
                    isPointed = true;
                    // targetTableTypeName moves to the pointing mapping, and the caller continues
                    // the walk from there.
                    targetTableTypeName = ckey; // the current key points to the target
                    break;
                }
                if (isPointed)
                {
                    break;
                }
            }
            return isPointed;
        }

        /// <summary>
        /// Generates and executes an Sql command. Currently supports "Select" and "Delete"
        /// operations
        /// </summary>
        /// <param name="whatToDo">What to do with the script</param>
        /// <param name="sourceType">Source type used to resolve mappings</param>
        /// <param name="useExportOrder">This parameter is used when either "Select" or "Delete"
        /// operations are made. If the parameter is true, the foreign key parents are deleted
        /// or selected first. If null, the command is executed as it is</param> 
        /// <param name="fileName">Name of the file to write the script to</param>
        /// <param name="command">The command to execute</param>
        /// <param name="mergeTableFromObjectTablesCreated">A method to call when a Table mapping is created</param>
        /// <param name="mergeTableFromObject">Merge Object</param> 
        /// <param name="tableOrderDiscovered">A method to call before an SQL script is constructed</param>
        /// <param name="firstMapping">Mapping used to resolve the initial table in the system.</param>
        /// <param name="namesToExcludeInPrefixes">Prefixes to exclude</param>
        public static void GenerateAndExecuteScript(WhatToDo whatToDo,
            Type sourceType, bool? useExportOrder,
            string fileName, string command, MergeTableFromObject.MappingEventHandler mergeTableFromObjectTablesCreated,
            MergeTableFromObject mergeTableFromObject,
            EventHandler<TableOrderArgs> tableOrderDiscovered,
            out TableMapping firstMapping, List<string> namesToExcludeInPrefixes)
        {
            try
            {
                List<object> keyValues = new List<object>();
                string mainScript = command;
                // With a null useExportOrder, command runs as the whole script and keyValues stays
                // empty.
                if (useExportOrder != null)
                {
                    mainScript = DoPrepareFileRunningCommandOnEveryTable(
                       sourceType, namesToExcludeInPrefixes, command, fileName, useExportOrder.Value,
                        mergeTableFromObjectTablesCreated,
                       mergeTableFromObject, tableOrderDiscovered, out firstMapping, keyValues,
                       mergeTableFromObject.UsePrefix, mergeTableFromObject.UseProperties);
                }
                else
                {
                    firstMapping = null;
                    if (fileName != null)
                    {
                        if (File.Exists(fileName))
                        {
                            // The file is deleted first because OpenWrite would otherwise leave
                            // the tail of a longer earlier file in place.
                            File.Delete(fileName);
                        }
                        StreamWriter sw = new StreamWriter(File.OpenWrite(fileName));
                        sw.Write(mainScript);
                        sw.Close();                        
                    }
                }

                List<WritableTuplet<string, string, bool>> toDelete = new List<WritableTuplet<string, string, bool>>();
                // Execute the produced script
                BatchDataBaseUtility.ExecuteScriptStepByStep(whatToDo, DataBase.BeginDelimiter,
                    DataBase.EndDelimiter, mainScript,
                    BatchDataBaseUtility.LongSeparatorString,
                    BatchDataBaseUtility.ShortSeparatorString, toDelete.ToArray(), keyValues.ToArray());
            }
            catch (Exception ex)
            {
                // Every failure, including a missing file or a failing step, is rethrown wrapped
                // with this method's name.
                throw ExceptionThrower.CreateException("Error in GenerateAndExecuteScript", ex);
            }
        }
    }
}
