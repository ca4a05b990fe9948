/*
 * Keeps a target database in step with tables read from .DB files, in an endless loop.
 * InitializePaths reads the application settings into parallel lists of file paths and target
 * table names, along with the schema name and pause length. For each table, the target's columns
 * shape what the ReadDataFromSourceDatabase callback reads, and column names and keys are aligned
 * with the target schema. The rows are then diffed against the previous pass and merged into the
 * target by DataTableMergeHelper, with ProcessDataRowBeforeSaveHandler cleaning each row's
 * parameters. A table's setting is pipe-separated: field 0 is the path, fields 2 to 4 give name,
 * type and value of a column filled from settings, and field 5 lists custom keys.
 */
using System;
using System.Configuration;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.IO;
using System.Linq;
using System.Threading;
using DataLibrary.DataAccess.DataBaseSchema;
using DataLibrary.DataAccess.MergeUtility;
using DataLibrary.DataAccess.SimpleDataAccess;
using DataLibrary.DataAccess.SimpleDataAccess.Utility;
using DataLibrary.HelperClasses;
using DataLibrary.Utility.PropertyValues;

namespace DataLibrary.DataAccess.Utility
{
    public class DatabaseSynchronizerInternal
    {
        /// <summary>
        /// These defaults hold until InitializePaths finds a SchemaName or SleepTime setting; the
        /// sleep is in milliseconds, so 300000 is five minutes between passes.
        /// </summary>
        internal string m_SchemaName = "dbo";
        internal int m_SleepTime = 300000;
        internal DatabaseSynchronizer m_DatabaseSynchronizer;
        /// <summary>
        /// DoWorkInternal moves m_SourceDatabaseTables into m_OldSourceDatabaseTables and sets it
        /// to null at the end of each pass.
        /// </summary>
        internal List<DataTable> m_SourceDatabaseTables;

        internal List<DataTable> m_OldSourceDatabaseTables;

        internal List<DataTable> m_DiffSourceDatabaseTables;

        internal DatabaseSynchronizerInternal(DatabaseSynchronizer databaseSynchronizer)
        {
            m_DatabaseSynchronizer = databaseSynchronizer;
        }
        /// <summary>
        /// Renames a source column to the target's name when the two differ only in a way FixName
        /// removes, so the merge can match columns by name. Column j of the source is compared with
        /// name j of the schema, so both must be in the same order and fieldNames[i] must have at
        /// least as many entries.
        /// </summary>
        internal static void ArrangeColumnNames(string[][] fieldNames, int i, DataTable dataTableFromSourceDatabase)
        {
            // Metto bene i fieldNames
            for (int j = 0; j < dataTableFromSourceDatabase.Columns.Count; j++)
            {
                if (fieldNames[i][j] != dataTableFromSourceDatabase.Columns[j].ColumnName && fieldNames[i][j] == DatabaseSynchronizer.FixName(dataTableFromSourceDatabase.Columns[j].ColumnName))
                    dataTableFromSourceDatabase.Columns[j].ColumnName = fieldNames[i][j];
            }
        }

        /// <summary>
        /// If the delimiters are [ and ], table Orders in schema dbo becomes "[dbo].[Orders]".
        /// </summary>
        internal string ComposeTableName(string tableName)
        {
            return DataBase.BeginDelimiter + m_SchemaName + DataBase.EndDelimiter + "." + DataBase.BeginDelimiter + tableName + DataBase.EndDelimiter;
        }
        /// <summary>
        /// Custom keys exist only when an application setting is named after the table. Field 5 of
        /// its value is then split on commas; an empty field 5 also yields null.
        /// </summary>
        internal static string[] GetCustomPrimaryKeys(string originalTableName, string tableName)
        {
            bool customPrimaryKeysPresent = false;
            foreach (object tableNameInKeys in ConfigurationManager.AppSettings.Keys)
            {
                if (((string)tableNameInKeys) == tableName)
                {
                    customPrimaryKeysPresent = true;
                    break;
                }
            }
            if (!customPrimaryKeysPresent) return null;

            string[] propertyValues = PropertyValueAsker.Items.GetPropertyValue(tableName).Split('|');
            string[] primaryKeysReadFromInsertOtherFieldsDefaults = null;
            if (propertyValues[5] != null && propertyValues[5] != "")
                primaryKeysReadFromInsertOtherFieldsDefaults = DbConvert.ToString(propertyValues[5]).Split(',');
            return primaryKeysReadFromInsertOtherFieldsDefaults;
        }
        internal DataTable GetDataTableFromSourceDatabase(List<string> allDataTableFiles, List<string> tableNames, List<string> originalTableNames, int i, out DataSet dataSetContainingColumnNames, out string strTable, out string[] primaryKeysReadFromInsertOtherFieldsDefaults)
        {
            strTable = ComposeTableName(tableNames[i]);
            // The WHERE 0=1 query returns no rows, only the target table's columns, which tell the
            // callback what to read.
            dataSetContainingColumnNames = DataSetUtility.GetDataSet("select * from " + strTable + " where 0=1");
            // Rimuovo colonne esterne
            List<WritableTuplet<string, object>> tupletsOtherFields = GetOtherFieldValues(originalTableNames[i], tableNames[i]);
            // A column filled from settings is removed, since its value comes from configuration
            // rather than from the source file.
            foreach (var tupletOtherField in tupletsOtherFields)
            {
                dataSetContainingColumnNames.Tables[0].Columns.Remove(tupletOtherField.Item1);
            }
            // A MaxLength of -1 lifts the length limit, so source text longer than the target
            // column definition can still be loaded.
            for (int j = 0; j < dataSetContainingColumnNames.Tables[0].Columns.Count; j++)
                dataSetContainingColumnNames.Tables[0].Columns[j].MaxLength = -1;
            // The callback must be set before the loop starts; without it the pass throws here.
            if (DatabaseSynchronizer.ReadDataFromSourceDatabase == null)
                throw ExceptionThrower.CreateException("You must give a value for ReadDataFromSourceDatabase!");
            DataTable ret = DatabaseSynchronizer.ReadDataFromSourceDatabase(allDataTableFiles[i], dataSetContainingColumnNames, m_DatabaseSynchronizer);
            // The result is named after the source file, not after the target table.
            ret.TableName = originalTableNames[i];
            primaryKeysReadFromInsertOtherFieldsDefaults = GetCustomPrimaryKeys(originalTableNames[i], tableNames[i]);
            return ret;
        }

        /// <summary>
        /// Takes the file name after the last backslash, up to its first dot, so
        /// "D:\data\Orders.DB" gives "Orders". The list stays index-aligned with allDataTableFiles.
        /// </summary>
        internal static List<string> GetOriginalTableNames(List<string> allDataTableFiles)
        {
            List<string> originalTableNames = new List<string>();
            for (int j = 0; j < allDataTableFiles.Count; j++)
            {
                string[] tmp = allDataTableFiles[j].Split('\\');
                originalTableNames.Add(tmp[tmp.Length - 1].Split('.')[0]);
            }
            return originalTableNames;
        }

        /// <summary>
        /// Returns at most one name/value pair, for the column named in field 2 of the table's
        /// setting. Field 4 holds its raw value, and field 3, compared case-insensitively, picks
        /// the conversion.
        /// </summary>
        internal static List<WritableTuplet<string, object>> GetOtherFieldValues(string originalTableName, string tableName)
        {
            List<WritableTuplet<string, object>> tuplets = new List<WritableTuplet<string, object>>();
            bool customPrimaryKeysPresent = false;
            for (int j = 0; j < ConfigurationManager.AppSettings.AllKeys.Length; j++)
            {
                if (ConfigurationManager.AppSettings.AllKeys[j] == tableName)
                {
                    customPrimaryKeysPresent = true;
                    break;
                }
            }
            if (customPrimaryKeysPresent)
            {
                string[] propertyValues = PropertyValueAsker.Items.GetPropertyValue(tableName).Split('|');
                if (propertyValues[2] != "")
                {
                    tuplets.Add(new WritableTuplet<string, object>(propertyValues[2], propertyValues[4]));
                    // "select" wraps the text as a SelectDefinition instead of a fixed value; an
                    // unlisted type leaves the value as the raw string.
                    switch (propertyValues[3].ToLower())
                    {
                        case "select":
                            tuplets[tuplets.Count - 1].Item2 = new SelectDefinition((string)tuplets[tuplets.Count - 1].Item2);
                            break;
                        case "string":
                            tuplets[tuplets.Count - 1].Item2 = DbConvert.ToString(tuplets[tuplets.Count - 1].Item2);
                            break;
                        case "int64":
                            tuplets[tuplets.Count - 1].Item2 = DbConvert.ToInt64(tuplets[tuplets.Count - 1].Item2);
                            break;
                        case "int32":
                            tuplets[tuplets.Count - 1].Item2 = DbConvert.ToInt32(tuplets[tuplets.Count - 1].Item2);
                            break;
                        case "int16":
                            tuplets[tuplets.Count - 1].Item2 = DbConvert.ToInt16(tuplets[tuplets.Count - 1].Item2);
                            break;
                        case "single":
                            tuplets[tuplets.Count - 1].Item2 = DbConvert.ToSingle(tuplets[tuplets.Count - 1].Item2);
                            break;
                        case "double":
                            tuplets[tuplets.Count - 1].Item2 = DbConvert.ToDouble(tuplets[tuplets.Count - 1].Item2);
                            break;
                        case "bool":
                            tuplets[tuplets.Count - 1].Item2 = DbConvert.ToBoolean(tuplets[tuplets.Count - 1].Item2);
                            break;
                        case "decimal":
                            tuplets[tuplets.Count - 1].Item2 = DbConvert.ToDecimal(tuplets[tuplets.Count - 1].Item2);
                            break;
                        case "datetime":
                            tuplets[tuplets.Count - 1].Item2 = DbConvert.ToDateTime(tuplets[tuplets.Count - 1].Item2);
                            break;
                    }
                }
            }
            return tuplets;
        }

        /// <summary>
        /// Reads every application setting by index. SleepTime and SchemaName override the
        /// defaults; UseWindowsFormsOnly, keys starting with '_' and empty values are skipped;
        /// every other key maps to the path before the first '|'.
        /// </summary>
        internal Dictionary<string, string> InitializePaths(out List<string> allDataTableFiles, out List<string> tableNames)
        {
            Dictionary<string, string> dictionaryOfPathsToDataTables = new Dictionary<string, string>();
            for (int i = 0; i < PropertyValueAsker.Items.AppSettingsCount; i++)
            {
                if (PropertyValueAsker.Items.GetKey(i) != "UseWindowsFormsOnly")
                {
                    // SleepTime is recognised through ConfigurationManager and the other keys
                    // through PropertyValueAsker, so both must list the settings in the same order
                    // for index i to mean the same key.
                    if (ConfigurationManager.AppSettings.GetKey(i) == "SleepTime")
                        m_SleepTime = int.Parse(PropertyValueAsker.Items.GetPropertyValue(i));
                    else if (PropertyValueAsker.Items.GetKey(i) == "SchemaName")
                        m_SchemaName = PropertyValueAsker.Items.GetPropertyValue(i);
                    else if (PropertyValueAsker.Items.GetKey(i)[0] != '_' && PropertyValueAsker.Items.GetPropertyValue(i) != "")
                    {
                        // Leggo il percorso dell'archivio dal file di configurazione
                        string databaseName = PropertyValueAsker.Items.GetPropertyValue(i).Split('|')[0];
                        // Dictionary.Add throws if the same key is added twice.
                        dictionaryOfPathsToDataTables.Add(ConfigurationManager.AppSettings.AllKeys[i], databaseName);
                    }
                }
            }
            allDataTableFiles = new List<string>();
            tableNames = new List<string>();
            var enumerator = (System.Collections.IEnumerator)dictionaryOfPathsToDataTables.Keys.GetEnumerator();
            for (int i = 0; i < dictionaryOfPathsToDataTables.Count; i++)
            {
                enumerator.MoveNext();
                string key = (string)enumerator.Current ?? "";
                // A path ending in .DB, in any case, is a single file whose table takes the
                // setting key as its name. Any other path is treated as a folder, and all of its
                // .DB files are added.
                if (dictionaryOfPathsToDataTables[key].Length > 3 && dictionaryOfPathsToDataTables[key].Substring(dictionaryOfPathsToDataTables[key].Length - 3).ToUpper() == ".DB")
                {
                    allDataTableFiles.Add(dictionaryOfPathsToDataTables[key]);
                    tableNames.Add(key);
                }
                else
                {
                    // For each file already listed, such as one named directly by another setting,
                    // the first matching entry is dropped here so that file is not added twice.
                    List<string> fileNames = new List<string>(Directory.GetFiles(dictionaryOfPathsToDataTables[key], "*.DB"));
                    int j = 0;
                    for (; j < allDataTableFiles.Count; j++)
                    {
                        for (int k = 0; k < fileNames.Count; k++)
                        {
                            if (allDataTableFiles[j] == fileNames[k])
                            {
                                fileNames.RemoveAt(k);
                                break;
                            }
                        }
                    }
                    allDataTableFiles.AddRange(fileNames);
                    j = 0;
                    while (j < fileNames.Count)
                    {
                        string[] splittedFileName = fileNames[j].Split('\\');
                        // Each remaining file adds one table name, keeping tableNames parallel to
                        // allDataTableFiles; "D:\src\Clients.DB" gives FixName("Clients").
                        tableNames.Add(DatabaseSynchronizer.FixName(splittedFileName[splittedFileName.Length - 1].Substring(0, splittedFileName[splittedFileName.Length - 1].Length - 3)));
                        j++;
                    }
                }
            }
            return dictionaryOfPathsToDataTables;
        }
        /// <summary>
        /// Handed to the merge as the per-row callback before saving. It first strips NUL
        /// characters from string parameters.
        /// </summary>
        internal void ProcessDataRowBeforeSaveHandler(DataRow sourceDataReader, DbParameter[] fieldValues, string tableName, string[] primaryKeys)
        {
            foreach (var dbParameter in fieldValues)
            {
                string value = DbConvert.ToString(dbParameter.Value);
                if ((dbParameter.DbType == DbType.String || dbParameter.DbType == DbType.StringFixedLength) && value != null)
                    dbParameter.Value = value.Replace("\0", "");
            }
            if (primaryKeys != null)
            {
                foreach (string primaryKey in primaryKeys)
                {
                    // The key's position in the row's table is used as the index into fieldValues,
                    // so the parameters must follow the table's column order.
                    int fieldValueIndex = sourceDataReader.Table.Columns.IndexOf(primaryKey);
                    if (fieldValueIndex >= 0)
                    {
                        // La chiave primaria non può essere null pertanto se lo è la imposto a 0 se è un tipo valore o stringa vuota se è un riferimento
                        if (fieldValues[fieldValueIndex].Value == null || fieldValues[fieldValueIndex].Value == DBNull.Value)
                        {
                            // The 0 is stored as an Int32 whatever the column's numeric type.
                            if (sourceDataReader.Table.Columns[fieldValueIndex].DataType.IsValueType)
                                fieldValues[fieldValueIndex].Value = 0;
                            else
                                fieldValues[fieldValueIndex].Value = "";
                        }
                    }
                }
            }
        }
        /// <summary>
        /// Runs until an exception escapes. Each pass rebuilds the paths from the settings, so
        /// setting changes take effect on the next pass.
        /// </summary>
        internal void DoWorkInternal(bool ignoreCounters)
        {
            while (true)
            {
                string[][] primaryKeys;
                Type[][] fieldTypes;
                string[][] fieldNames;
                List<string> allDataTableFiles;
                List<string> tableNames;

                InitializePaths(out allDataTableFiles, out tableNames);
                // The arrays are new on each pass, so every pass reads the target schema again
                // through ReadAndArrangeTableFromSourceDatabase.
                primaryKeys = new string[tableNames.Count][];
                fieldTypes = new Type[tableNames.Count][];
                fieldNames = new string[tableNames.Count][];
                List<string> originalTableNames = GetOriginalTableNames(allDataTableFiles);

                for (int i = 0; i < tableNames.Count; i++)
                {
                    DataSet dataSetContainingColumnNames;
                    DataTable dataTableFromSourceDatabase;

                    ReadAndArrangeTableFromSourceDatabase(allDataTableFiles, tableNames, primaryKeys, fieldTypes, fieldNames, originalTableNames, i, out dataSetContainingColumnNames, out dataTableFromSourceDatabase);
                    
                    m_DatabaseSynchronizer.SourceDatabaseTables.Add(dataTableFromSourceDatabase);
                    // While the synchronizer's old list is empty, the whole source table is used
                    // as the diff. Otherwise GetDiffsTable compares it with the old table at the
                    // same index, using the key columns.
                    if (m_DatabaseSynchronizer.OldSourceDatabaseTables.Count > 0)
                        m_DatabaseSynchronizer.DiffSourceDatabaseTables[i] = DataTableMergeHelper.GetDiffsTable(m_DatabaseSynchronizer.SourceDatabaseTables[i], m_DatabaseSynchronizer.OldSourceDatabaseTables[i], primaryKeys[i]);
                    else
                        m_DatabaseSynchronizer.DiffSourceDatabaseTables.Add(m_DatabaseSynchronizer.SourceDatabaseTables[i]);
                    List<WritableTuplet<string, object>> tupletsForOtherFields = GetOtherFieldValues(originalTableNames[i], tableNames[i]);
                    string[] primaryKeysReadFromInsertOtherFieldsDefaults = GetCustomPrimaryKeys(originalTableNames[i], tableNames[i]);
                    // The merge runs only while m_SourceDatabaseTables is set. It writes the diff
                    // into the schema-qualified target table, using the custom keys and the extra
                    // column from the settings.
                    if (m_SourceDatabaseTables != null)
                        DataTableMergeHelper.MergeFromDataTable(m_DatabaseSynchronizer.DiffSourceDatabaseTables[i], DataBase.BeginDelimiter + m_SchemaName + DataBase.EndDelimiter + "." + DataBase.BeginDelimiter + tableNames[i] + DataBase.EndDelimiter, m_SourceDatabaseTables[i].TableName, ProcessDataRowBeforeSaveHandler, primaryKeysReadFromInsertOtherFieldsDefaults, ignoreCounters, tupletsForOtherFields.ToArray());
                }
                // The current list becomes the old one, and GC.Collect then reclaims the released
                // tables before the pause.
                m_OldSourceDatabaseTables = m_SourceDatabaseTables;
                m_SourceDatabaseTables = null;
                GC.Collect();
                Thread.Sleep(m_SleepTime);
            }
            // ReSharper disable once FunctionNeverReturns
        }



        internal void ReadAndArrangeTableFromSourceDatabase(List<string> allDataTableFiles, List<string> tableNames, string[][] primaryKeys, Type[][] fieldTypes, string[][] fieldNames, List<string> originalTableNames, int i, out DataSet dataSetContainingColumnNames, out DataTable dataTableFromSourceDatabase)
        {
            string strTable;
            string[] primaryKeysReadFromInsertOtherFieldsDefaults;
            dataTableFromSourceDatabase = GetDataTableFromSourceDatabase(allDataTableFiles, tableNames, originalTableNames, i, out dataSetContainingColumnNames, out strTable, out primaryKeysReadFromInsertOtherFieldsDefaults);
            // With no keys yet for this table, the target schema supplies names, types and keys. A
            // key is kept only when its FixName form is a column of the source table.
            if (primaryKeys[i] == null)
            {
                int[] fieldSizes;
                string[] tableNamesInSchema;
                bool[] isKeys, isNullables;
                SchemaUtility.GetSchema(strTable, out fieldNames[i], out fieldTypes[i], out primaryKeys[i], out fieldSizes, out tableNamesInSchema, out isKeys, out isNullables);
                ArrangeColumnNames(fieldNames, i, dataTableFromSourceDatabase);

                List<string> primaryKeysList = new List<string>();
                for (int j = 0; j < primaryKeys[i].Length; j++)
                {
                    string primaryKey = DatabaseSynchronizer.FixName(primaryKeys[i][j]);
                    if (dataTableFromSourceDatabase.Columns.Contains(primaryKey))
                    {
                        primaryKeysList.Add(primaryKey);
                    }
                }
                primaryKeys[i] = primaryKeysList.ToArray();
            }
            else
            {
                ArrangeColumnNames(fieldNames, i, dataTableFromSourceDatabase);
            }
        }
    }
}
