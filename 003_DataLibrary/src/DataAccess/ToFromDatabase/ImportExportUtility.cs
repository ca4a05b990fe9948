using System;
using System.Collections.Generic;
using System.Linq;
using System.IO;

using DataLibrary.HelperClasses;
using DataLibrary.DataAccess.DataBaseSchema;
using DataLibrary.DataAccess.Batch;
using DataLibrary.DataAccess.FromXml;
using DataLibrary.DataAccess.FromXml.TableMappings;
using DataLibrary.DataAccess.FromXml.Events;
using DataLibrary.DataAccess.SqlUtility;
using DataLibrary.DataAccess.Utility;
using DataLibrary.DataAccess.SimpleDataAccess.Utility;

namespace DataLibrary.DataAccess.ToFromDatabase
{
    /// <summary>
    /// Utility class to import and exporting objects.
    /// </summary>
    public class ImportExportUtility
    {


        #region DropTables

        /// <summary>
        /// Drops all tables in <c>sourceType</c>. <c>nameofType</c> will be extended with pro
        /// perty names to find the table names.
        /// </summary>
        /// <param name="defaultFileName">The file to use when WhatToDo is CreateScript.</param>
        /// <param name="sourceType">The type form which all needed tables will be dropt.</param>
        /// <param name="whatToDo">The action to be done, can be combined with bitwise or.</param>
        public static void DropTables(string defaultFileName, Type sourceType, WhatToDo whatToDo, MergeTableFromObject mergeTableFromObject = null, List<string> namesToExcludeInPrefixes = null, EventHandler<TableOrderArgs> tableOrderDiscovered = null)
        {
            try
            {
                DeleteFileIfExixting(defaultFileName, whatToDo);
                TableMapping tableMapping;
                SqlCommandCreator.GenerateAndExecuteScript(whatToDo, sourceType, true, defaultFileName, "drop table", null, mergeTableFromObject, null, out tableMapping, namesToExcludeInPrefixes);
                SchemaUtility.Clear();
            }
            catch (Exception ex)
            {
                throw ExceptionThrower.CreateException("Error in DropTables", ex);
            }
        }


        #endregion

        #region DeleteFromTables

        /// <summary>
        /// Deletes from all tables in <c>sourceType</c>. <c>nameofType</c> will be extended with pro
        /// perty names to find the table names.
        /// </summary>
        /// <param name="defaultFileName">The file to use when WhatToDo is CreateScript.</param>
        /// <param name="sourceType">The type form which all needed tables will be deleted.</param>
        /// <param name="whatToDo">The action to be done, can be combined with bitwise or.</param>
        public static void DeleteFromTables(string defaultFileName, Type sourceType, WhatToDo whatToDo, MergeTableFromObject.MappingEventHandler mergeTableFromObjectTablesCreated = null, MergeTableFromObject mergeTableFromObject = null, List<string> namesToExcludeInPrefixes = null, EventHandler<TableOrderArgs> tableOrderDiscovered = null)
        {
            try
            {
                DeleteFileIfExixting(defaultFileName, whatToDo);
                TableMapping tableMapping;
                SqlCommandCreator.GenerateAndExecuteScript(whatToDo, sourceType, true, defaultFileName, "delete from ", mergeTableFromObjectTablesCreated, mergeTableFromObject, tableOrderDiscovered, out tableMapping, namesToExcludeInPrefixes);
            }
            catch (Exception ex)
            {
                throw ExceptionThrower.CreateException("Error in DeleteFromTables", ex);
            }
        }

        #endregion

        #region DeleteFileIfExixting

        /// <summary>
        /// Deletes if present the default file name.
        /// </summary>
        /// <param name="defaultFileName">The file to delete.</param>
        /// <param name="whatToDo">The file is only deleted when this contains CreateScript.</param>
        private static void DeleteFileIfExixting(string defaultFileName, WhatToDo whatToDo)
        {
            if ((whatToDo & WhatToDo.CreateScript) == WhatToDo.CreateScript && !string.IsNullOrEmpty(defaultFileName))
            {
                if (File.Exists(defaultFileName))
                {
                    File.Delete(defaultFileName);
                }
            }
        }


        #endregion

        #region CreateTables

        /// <summary>
        /// Creates all tables in <c>sourceType</c>.
        /// </summary>
        /// <param name="defaultFileName">The file to use when WhatToDo is CreateScript.</param>
        /// <param name="sourceType">The type form which all needed tables will be created.</param>
        /// <param name="whatToDo">The action to be done, can be combined with bitwise or.</param>
        /// <returns>The primary keys of the main table with their types.</returns>
        public static WritableTuplet<string, Type>[] CreateTables(string defaultFileName, Type sourceType, WhatToDo whatToDo, MergeTableFromObject.MappingEventHandler mergeTableFromObjectTablesCreated = null, List<string> namesToExcludeInPrefixes = null, EventHandler<TableOrderArgs> tableOrderDiscovered = null, bool usePrefix = false, bool useProperties = false)
        {
            MergeTableFromObject parMergeTableFromObject = CreateMergeTableFromObject(namesToExcludeInPrefixes, usePrefix, false, useProperties);
            return CreateTables(defaultFileName, sourceType, whatToDo, mergeTableFromObjectTablesCreated, parMergeTableFromObject, tableOrderDiscovered);
        }

        /// <summary>
        /// Creates all tables in <c>sourceType</c>.
        /// </summary>
        /// <param name="defaultFileName">The file to use when WhatToDo is CreateScript.</param>
        /// <param name="sourceType">The type form which all needed tables will be created.</param>
        /// <param name="whatToDo">The action to be done, can be combined with bitwise or.</param>
        /// <returns>The primary keys of the main table with their types.</returns>
        public static WritableTuplet<string, Type>[] CreateTables(string defaultFileName, Type sourceType, WhatToDo whatToDo, MergeTableFromObject.MappingEventHandler mergeTableFromObjectTablesCreated, MergeTableFromObject parMergeTableFromObject, EventHandler<TableOrderArgs> tableOrderDiscovered = null)
        {
         
            string statements = parMergeTableFromObject.BuildStatementsForDatabase(mergeTableFromObjectTablesCreated, sourceType, true);
            parMergeTableFromObject.ClearSqlBuffer();
            string mainTableName = parMergeTableFromObject.TableMappings[sourceType.Name].TableName;

            try
            {
                TableMapping currentTableMapping;
                SqlCommandCreator.GenerateAndExecuteScript(whatToDo, null, null, defaultFileName, statements, mergeTableFromObjectTablesCreated,
                parMergeTableFromObject, tableOrderDiscovered, out currentTableMapping, StringHelpers.NameSuggester.NamesToExcludeInPrefixes);
            }
            catch (Exception ex)
            {
                throw ExceptionThrower.CreateException("Error in CreateTables", ex);
            }

            return GetTablePrimaryKeys(mainTableName);
        }

        public static MergeTableFromObject CreateMergeTableFromObject(List<string> namesToExcludeInPrefixes, bool usePrefix, bool createImmediatly, bool useProperties)
        {
            MergeTableFromObject parMergeTableFromObject = new MergeTableFromObject();
            parMergeTableFromObject.CreateImmediatly = createImmediatly;
            parMergeTableFromObject.UseProperties = useProperties;
            parMergeTableFromObject.UsePrefix = usePrefix;
            StringHelpers.NameSuggester.NamesToExcludeInPrefixes.Clear();
            if (namesToExcludeInPrefixes != null)
            {
                StringHelpers.NameSuggester.NamesToExcludeInPrefixes.AddRange(namesToExcludeInPrefixes);
            }
            return parMergeTableFromObject;
        }

        /// <summary>
        /// Gets the primary keys of a table with their types.
        /// </summary>
        /// <param name="tableName">The table to get the primary keys from.</param>
        public static WritableTuplet<string, Type>[] GetTablePrimaryKeys(string tableName)
        {
            string[] ids = SchemaUtility.Metadata[tableName].PrimaryKeys;
            WritableTuplet<string, Type>[] ret = null;
            ret = new WritableTuplet<string, Type>[ids.Length];
            for (int i = 0; i < ids.Length; i++)
            {
                ret[i] = new WritableTuplet<string, Type>(ids[i], SchemaUtility.Metadata[tableName].FieldType[ids[i]]);
            }
            return ret;
        }

        #endregion

        #region CreateTablesAndImport
        /// <summary>
        /// Reads <c>fileName</c> and imports its content into the tables of <c>sourceType</c>.
        /// </summary>
        /// <param name="fileName">The file to use when reading.</param>
        /// <param name="sourceType">The type whose tables receive the content.</param>
        /// <returns>True if nothing was read.</returns>
        public static bool CreateTablesAndImport(string fileName, Type sourceType, InitializeLocalMergeTableFromObjectDelegate initializeLocalMergeTableFromObject, List<string> namesToExcludeInPrefixes, bool usePrefix, bool useProperties, out List<WritableTuplet<string, object>> ret)
        {
            MergeTableFromObject parMergeTableFromObject = CreateMergeTableFromObject(namesToExcludeInPrefixes, usePrefix, true, useProperties);
            return CreateTablesAndImport(fileName, sourceType, initializeLocalMergeTableFromObject, parMergeTableFromObject, out ret);
        }


        /// <summary>
        /// Reads <c>fileName</c> and imports its content into the tables of <c>sourceType</c>.
        /// </summary>
        /// <param name="fileName">The file to use when reading.</param>
        /// <param name="sourceType">The type whose tables receive the content.</param>
        /// <returns>True if nothing was read.</returns>
        public static bool CreateTablesAndImport(string fileName, Type sourceType, InitializeLocalMergeTableFromObjectDelegate initializeLocalMergeTableFromObject, MergeTableFromObject parMergeTableFromObject, out List<WritableTuplet<string, object>> ret)
        {
            if (initializeLocalMergeTableFromObject == null)
            {
                ret = null;
                return true;
            }


            object retRead = initializeLocalMergeTableFromObject(fileName, sourceType, parMergeTableFromObject);
            if (retRead == null)
            {
                ret = null;
                return true;
            }

            parMergeTableFromObject.CheckDone = false;
            ret = parMergeTableFromObject.ProcessTableGivenNames(retRead, sourceType, true);
            return false;


        }
        #endregion

        #region CreateUser
        /// <summary>
        /// Creates a new user.
        /// </summary>
        /// <param name="fileName">The file to save the script to, null for none.</param>
        /// <param name="whatToDo">The action to be done, can be combined with bitwise or.</param>
        /// <param name="databaseNameToCreate">The database of the user.</param>
        /// <param name="user">The user name.</param>
        /// <param name="password">The password of the user.</param>
        public static void CreateUser(string fileName, WhatToDo whatToDo, string databaseNameToCreate, string user, string password)
        {
            try
            {
                string sysPasswordParameterName;
                string systemUserNameParameterName;
                List<WritableTuplet<string, string, bool>> tuplets = new List<WritableTuplet<string, string, bool>>();
                string statement = CreateUserUtility.BuildCreateUserStatement(tuplets, "CreateUser.sql", user, password, databaseNameToCreate, out sysPasswordParameterName, out systemUserNameParameterName);
                Internal.InternalDataBaseUtility.CloseSavedConnectionsInternal(DataBase.SessionId);
                Batch.BatchDataBaseUtility.ExecuteScriptStepByStep(whatToDo, DataBase.BeginDelimiter, DataBase.EndDelimiter, statement, sysPasswordParameterName, systemUserNameParameterName, null, tuplets.ToArray());

                if (fileName != null)
                    SaveScript(fileName);

                Internal.InternalDataBaseUtility.CloseSavedConnectionsInternal(DataBase.SessionId);

            }
            catch (Exception ex)
            {
                throw ExceptionThrower.CreateException("Error in CreateUser", ex);
            }
        }

        #endregion

        #region SaveScript

        /// <summary>
        /// Saves a script to a file.
        /// </summary>
        /// <param name="scriptAbsolutePath">The file to save the script to.</param>
        private static void SaveScript(string scriptAbsolutePath)
        {

            if (scriptAbsolutePath.Length >= 2)
            {
                if (scriptAbsolutePath[1] != ':' && !scriptAbsolutePath.StartsWith(@"\\"))
                {
                    scriptAbsolutePath = Environment.CurrentDirectory + "\\" + scriptAbsolutePath;
                }
            }

            if (File.Exists(scriptAbsolutePath))
            {
                File.Delete(scriptAbsolutePath);
            }

            StreamWriter streamWriter = new StreamWriter(File.OpenWrite(scriptAbsolutePath));
            streamWriter.Write(Batch.BatchDataBaseUtility.GetCreatedScript());
            streamWriter.Close();
        }
        #endregion
    }
}
