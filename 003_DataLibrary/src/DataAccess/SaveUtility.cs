/*
 * Writes changed DataRows or DataTables back to the database through a DbDataAdapter that
 * DataAdapterBuilder makes for the table, using the session's ConflictOption. The public overloads
 * funnel into DoSaveDataRows or DoSaveTable. Those get a connection and command from
 * InternalDataBaseUtility and return 0 when no connection is available. With doResolveConflicts
 * the data goes to DataBase.DataSetConflictResolver instead. Otherwise both paths end in
 * DoSaveInternal(DataTable, ...), which runs the adapter update, accepts the changes and wraps
 * failures.
 */
namespace DataLibrary.DataAccess
{
    using System;
    using System.Data;
    using System.Data.Common;
    using System.Diagnostics.CodeAnalysis;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using DataLibrary.WebForms;
    using DataLibrary.Utility;
    using DataLibrary.HelperClasses;
    using DataLibrary.DataAccess.Internal;
    using DataLibrary.DataAccess.Utility;
    using System.Reflection.Emit;

    public class SaveUtility
    {
        /// <summary>
        /// Writes the default conflict option into the session when the type is first used, so a
        /// session must exist at that moment.
        /// </summary>
        static SaveUtility()
        {
            ConflictOption = ConflictOption.CompareAllSearchableValues;
        }

        public static bool IsSaveTracked
        {
            get
            {
                return DbConvert.ToBoolean(HttpContextInternal.Session["IsSaveTracked"]);
            }
            set
            {
                HttpContextInternal.Session["IsSaveTracked"] = value;
            }
        }

        /// <summary>
        /// Session-scoped; an unset value reads as CompareAllSearchableValues.
        /// </summary>
        public static ConflictOption ConflictOption
        {
            get
            {
                object storedOption = HttpContextInternal.Session["ConflictOption"];
                if (storedOption == null)
                {
                    return ConflictOption.CompareAllSearchableValues;
                }
                return (ConflictOption)storedOption;
            }
            set
            {
                HttpContextInternal.Session["ConflictOption"] = value;
            }
        }

        /// <summary>
        /// Saves a subset of rows by copying them into an empty clone of their table. The rows must
        /// be non-empty, and the schema and name come from the first row's table. ImportRow keeps
        /// each row's state and original values, so the adapter still sees them as added, modified
        /// or deleted.
        /// </summary>
        private static int DoSaveInternal(DataRow[] dataRowsToSave, DbDataAdapter dbDataAdapter, bool doResolveConflicts)
        {
            DataTable tableToSave = dataRowsToSave[0].Table.Clone();
            tableToSave.TableName = dataRowsToSave[0].Table.TableName;

            foreach (DataRow row in dataRowsToSave)
            {
                tableToSave.ImportRow(row);
            }
            // Conflict resolution receives the copy, and the caller's rows keep their pending
            // changes.
            if (doResolveConflicts)
            {
                return DataBase.DataSetConflictResolver.DoSave(true, tableToSave.TableName, tableToSave);
            }
            int saved = DoSaveInternal(tableToSave, dbDataAdapter);
            // The update ran on the copy, so the source rows still show pending changes; accepting
            // them here marks them as saved. Detached rows are skipped.
            foreach (DataRow row in dataRowsToSave)
            {
                if (row.RowState != DataRowState.Detached)
                {
                    row.AcceptChanges();
                }
            }
            return saved;
        }

        /// <summary>
        /// Runs the adapter's insert, update and delete commands for the table's changed rows and
        /// returns the row count the adapter reports. AcceptChanges runs only after a successful
        /// update, so after a failure the table keeps its pending changes.
        /// </summary>
        private static int DoSaveInternal(DataTable dataTableToSave, DbDataAdapter dbDataAdapter)
        {
            int rowsSaved;
            DataLibrary.DataAccess.Utility.SaveUtilityLogger.DoLogTable(dataTableToSave);
            DataLibrary.DataAccess.Utility.SaveUtilityLogger.DoTraceTableSave(dbDataAdapter, dataTableToSave);
            try
            {
                rowsSaved = dbDataAdapter.Update(dataTableToSave);
                dataTableToSave.AcceptChanges();
                return rowsSaved;
            }
            catch (Exception exception)
            {
                // The wrapped message names this method, describes all four adapter commands and
                // then gives the original error text.
                throw ExceptionThrower.CreateException(("Error in " + MethodBase.GetCurrentMethod().Name + "\nSelectCommand" + CommandDescriber.GetCommandDescription(dbDataAdapter.SelectCommand) + "\nInsertCommand" + CommandDescriber.GetCommandDescription(dbDataAdapter.InsertCommand) + "\nUpdateCommand" + CommandDescriber.GetCommandDescription(dbDataAdapter.UpdateCommand) + "\nDeleteCommand" + CommandDescriber.GetCommandDescription(dbDataAdapter.DeleteCommand)) + "\n\n" + exception.Message);
            }
            finally
            {
                // Runs after success and failure alike; the adapter needs a SelectCommand here
                // because its connection is read.
                DataLibrary.DataAccess.Internal.InternalDataBaseUtility.AllocatedConnectionsAddOrSet(dbDataAdapter.SelectCommand.Connection, null, null);
            }
        }

        public static int SaveDataRows(DataRow[] dataRowsToSave)
        {
            return SaveDataRows(dataRowsToSave, false);
        }

        /// <summary>
        /// Null or empty input saves nothing and returns 0; otherwise the table name comes from the
        /// first row's table.
        /// </summary>
        public static int SaveDataRows(DataRow[] dataRowsToSave, bool doResolveConflicts)
        {
            if ((dataRowsToSave != null) && (dataRowsToSave.Length != 0))
            {
                string tableName = dataRowsToSave[0].Table.TableName;
                return SaveDataRows(dataRowsToSave, tableName, doResolveConflicts);
            }
            return 0;
        }

        public static int SaveDataRows(DataRow[] dataRowsToSave, string tableName)
        {
            return SaveDataRows(dataRowsToSave, tableName, false);
        }

        public static int SaveDataRows(DataRow[] dataRowsToSave, string tableName, bool doResolveConflicts)
        {
            return DoSaveDataRows(dataRowsToSave, tableName, doResolveConflicts);
        }

        /// <summary>
        /// Needs at least one row, because the adapter is built from the first row's table; returns
        /// 0 when no connection is available.
        /// </summary>
        private static int DoSaveDataRows(DataRow[] dataRowsToSave, string tableName, bool doResolveConflicts)
        {
            int rowsSaved = 0;
            InternalDataBaseUtility.InitializeConnectionCommandInternal(out DbConnection connection, out DbCommand databaseCommand);
            if (connection != null)
            {
                databaseCommand.CommandType = CommandType.Text;
                DbDataAdapter dbDataAdapter = DataAdapterBuilder.BuildDataAdapter(dataRowsToSave[0].Table, tableName, ConflictOption, databaseCommand);
                rowsSaved = DoSaveInternal(dataRowsToSave, dbDataAdapter, doResolveConflicts);
            }
            return rowsSaved;
        }

        public static int SaveDataSet(DataSet dataSetToSave, string tableName, bool doResolveConflicts)
        {
            return SaveDataTable(dataSetToSave.Tables[tableName], tableName, doResolveConflicts);
        }

        public static int SaveDataTable(DataTable dataTableToSave, bool doResolveConflicts)
        {
            return SaveDataTable(dataTableToSave, dataTableToSave.TableName, doResolveConflicts);
        }

        public static int SaveDataSet(DataSet dataSetToSave, string tableName)
        {
            return SaveDataTable(dataSetToSave.Tables[tableName], tableName, false);
        }

        public static int SaveDataTable(DataTable dataTableToSave)
        {
            return SaveDataTable(dataTableToSave, dataTableToSave.TableName, false);
        }

        public static int SaveDataTable(DataTable dataTableToSave, string tableName, bool doResolveConflicts)
        {
            return DoSaveTable(dataTableToSave, tableName,
                doResolveConflicts);
        }


        /// <summary>
        /// With doResolveConflicts the resolver handles the table and no connection is obtained
        /// here. Otherwise the adapter's insert, update and delete commands are tied to the
        /// allocated connection before saving.
        /// </summary>
        internal static int DoSaveTable(DataTable dataTableToSave, string tableName, bool doResolveConflicts)
        {
            if (doResolveConflicts)
            {
                return DataBase.DataSetConflictResolver.DoSave(true, tableName, dataTableToSave);
            }
            int rowsSaved = 0;
            InternalDataBaseUtility.InitializeConnectionCommandInternal(out DbConnection connection, out DbCommand databaseCommand);
            if (connection != null)
            {
                databaseCommand.CommandType = CommandType.Text;
                DbDataAdapter dbDataAdapter;
                dbDataAdapter = DataAdapterBuilder.BuildDataAdapter(dataTableToSave, tableName, ConflictOption, databaseCommand);
                dbDataAdapter.UpdateCommand.Connection = connection;
                dbDataAdapter.InsertCommand.Connection = connection;
                dbDataAdapter.DeleteCommand.Connection = connection;
                rowsSaved = DoSaveInternal(dataTableToSave, dbDataAdapter);
            }
            return rowsSaved;
        }
    }
}
