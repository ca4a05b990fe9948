/*
 * Records the pending changes of a DataTable in two ways. DoLogTable builds DiffGram XML of the
 * added, modified and deleted rows of a table listed in DataBase.LoggedTables, each kind gated by
 * its own flag, writes it with time, user, remote IP and table name into a web log table, and
 * passes it to DataBase.ProcessActionIfNeeded. DoTraceTableSave copies the adapter's insert,
 * update and delete commands, fills their parameters from every changed row and writes each filled
 * command through the logger. Both read row states, so they find nothing once the table's changes
 * have been accepted.
 */
using System;
using System.Data;
using System.Data.Common;
using System.IO;
using System.Text;
using CoreLibrary.Interfaces.Logging;
using CoreLibrary.Logging;
using DataLibrary.WebForms;

namespace DataLibrary.DataAccess.Utility
{
    /// <summary>
    /// This class handles actions loggings
    /// </summary>
    public class SaveUtilityLogger
    {
        /// <summary>
        /// One logger is shared by all calls and threads of this class.
        /// </summary>
        private static readonly ILogger Logger = LoggerFactory.Instance.GetLogger();
        public static void DoLogTable(DataTable dataTableToLog)
        {
            if (!DataBase.IsLoggingEnabled)
            {
                return;
            }

            string tableName = dataTableToLog.TableName;
            StringBuilder sb = new StringBuilder();

            // A value of -1 means the table is not listed; the insert below still runs, with empty
            // action text.
            int logIndex = -1;
            for (int i = 0; i < DataBase.LoggedTables.Count; i++)
            {
                // Only the table name is lowered, so LoggedTables entries must already be stored
                // in lower case to match.
                if (DataBase.LoggedTables[i].Item1 == tableName.ToLower())
                {
                    logIndex = i;
                    break;
                }
            }

            if (logIndex >= 0)
            {
                DataTable dataTableAdded = dataTableToLog.GetChanges(DataRowState.Added);
                DataTable dataTableModified = dataTableToLog.GetChanges(DataRowState.Modified);
                DataTable dataTableDeleted = dataTableToLog.GetChanges(DataRowState.Deleted);

                // Item2, Item3 and Item4 of the entry switch logging of added, modified and
                // deleted rows respectively.
                if (dataTableAdded != null && dataTableAdded.Rows.Count > 0 && DataBase.LoggedTables[logIndex].Item2)
                {
                    StringWriter stringWriter = new StringWriter();
                    DataTable dt = dataTableAdded.GetChanges(DataRowState.Added);
                    if (dt != null)
                    {
                        // DiffGram output keeps row state and, for changed rows, the before values
                        // next to the current ones.
                        dt.WriteXml(stringWriter, XmlWriteMode.DiffGram);
                    }

                    stringWriter.Close();
                    sb.AppendLine(stringWriter.GetStringBuilder().ToString());
                }

                if (dataTableModified != null && dataTableModified.Rows.Count > 0 && DataBase.LoggedTables[logIndex].Item3)
                {
                    StringWriter stringWriter = new StringWriter();
                    dataTableModified.WriteXml(stringWriter, XmlWriteMode.DiffGram);
                    stringWriter.Close();
                    sb.AppendLine(stringWriter.GetStringBuilder().ToString());
                }

                if (dataTableDeleted != null && dataTableDeleted.Rows.Count > 0 && DataBase.LoggedTables[logIndex].Item4)
                {
                    StringWriter stringWriter = new StringWriter();
                    dataTableDeleted.WriteXml(stringWriter, XmlWriteMode.DiffGram);
                    stringWriter.Close();
                    sb.AppendLine(stringWriter.GetStringBuilder().ToString());
                }
            }

            // Because can make a recursive call this is needed
            DataBase.IsLoggingEnabled = false;
            DataBase.IsPatchingConnectionString = false;
            // Because the flags are restored in finally, a failing insert or action step still
            // leaves logging and connection string patching switched back on.
            try
            {
                // The values go in as format arguments, not text joined into the SQL, so the
                // action XML and user name are never part of the statement itself.
                SetUtility.SetData("INSERT INTO [Security].[WbL_WebLog] ([WbL_Date], [WbL_UserName], [WbL_Action], [WbL_RemoteIp], [WbL_TableName]) VALUES ({0}, {1}, {2}, {3}, {4})",
                    DateTime.Now, HttpContextInternal.UserName, sb.ToString(), HttpContextInternal.RemoteIp, tableName);

                // Do the processing of this action if it was passed this class
                DataBase.ProcessActionIfNeeded(sb.ToString(), tableName);
            }
            finally
            {
                DataBase.IsPatchingConnectionString = true;
                DataBase.IsLoggingEnabled = true;
            }
        }

        /// <summary>
        /// Log everything in the table if table is on trace table list
        /// i.e.: constrains, deletes and inserted objects
        /// </summary>
        /// <param name="dbDataAdapter">Db data adapter used to create a latest query which will be logged as an exception.</param>
        /// <param name="dataTableToLog">Data table to log</param>
        public static void DoTraceTableSave(DbDataAdapter dbDataAdapter, DataTable dataTableToLog)
        {
            if (!DataBase.IsSaveTracingEnabled)
            {
                return;
            }

            DataTable dataTableAdded = dataTableToLog.GetChanges(DataRowState.Added);
            DataTable dataTableModified = dataTableToLog.GetChanges(DataRowState.Modified);
            DataTable dataTableDeleted = dataTableToLog.GetChanges(DataRowState.Deleted);

            if (dataTableAdded != null && dataTableAdded.Rows.Count > 0)
            {
                // Each kind of change is traced with the adapter command that would save it: added
                // rows with InsertCommand, modified with UpdateCommand, deleted with
                // DeleteCommand.
                TraceSaveRowsByCommand(dataTableAdded, dbDataAdapter.InsertCommand);
            }

            if (dataTableModified != null && dataTableModified.Rows.Count > 0)
            {
                TraceSaveRowsByCommand(dataTableModified, dbDataAdapter.UpdateCommand);
            }

            if (dataTableDeleted != null && dataTableDeleted.Rows.Count > 0)
            {
                TraceSaveRowsByCommand(dataTableDeleted, dbDataAdapter.DeleteCommand);
            }
        }

        private static void TraceSaveRowsByCommand(DataTable table, DbCommand dbCommand)
        {
            // Values are set on a copy so the adapter's own command parameters are left untouched.
            dbCommand = DuplicateDbCommand(dbCommand, false);

            for (int i = 0; i < table.Rows.Count; i++)
            {
                for (int j = 0; j < dbCommand.Parameters.Count; j++)
                {
                    // Each parameter reads the row version it names; for an update, a WHERE key
                    // bound to Original gets the value before the edit while a SET column bound to
                    // Current gets the new one. Any other version falls through to Proposed.
                    if (dbCommand.Parameters[j].SourceVersion == DataRowVersion.Original)
                    {
                        dbCommand.Parameters[j].Value = table.Rows[i][dbCommand.Parameters[j].SourceColumn, DataRowVersion.Original];
                    }
                    else
                    if (dbCommand.Parameters[j].SourceVersion == DataRowVersion.Current)
                    {
                        dbCommand.Parameters[j].Value = table.Rows[i][dbCommand.Parameters[j].SourceColumn, DataRowVersion.Current];
                    }
                    else
                    if (dbCommand.Parameters[j].SourceVersion == DataRowVersion.Default)
                    {
                        dbCommand.Parameters[j].Value = table.Rows[i][dbCommand.Parameters[j].SourceColumn, DataRowVersion.Default];
                    }
                    else
                    {
                        dbCommand.Parameters[j].Value = table.Rows[i][dbCommand.Parameters[j].SourceColumn, DataRowVersion.Proposed];
                    }
                }

                // One log entry is written per row, after all its parameters are filled.
                Logger.Info(CommandDescriber.GetCommandDescription(dbCommand));
            }
        }

        /// <summary>
        /// Duplicates a DbCommand
        /// </summary>
        /// <param name="dbCommand">DB command to be duplicated</param>
        /// <param name="valorizeValues">param value</param>
        private static DbCommand DuplicateDbCommand(DbCommand dbCommand, bool valorizeValues)
        {
            // The copy gets its connection and timeout from LowLevelGetter; only name, source
            // column, null mapping and source version are taken from each parameter, not its type,
            // size or direction.
            DbCommand newCommand = LowLevelGetter.GetCommand(dbCommand.CommandText, dbCommand.CommandType);

            for (int i = 0; i < dbCommand.Parameters.Count; i++)
            {
                // Parameters are appended in the same order, so index i names the matching
                // parameter in both commands.
                newCommand.Parameters.Add(newCommand.CreateParameter());
                newCommand.Parameters[i].ParameterName = dbCommand.Parameters[i].ParameterName;
                newCommand.Parameters[i].SourceColumn = dbCommand.Parameters[i].SourceColumn;
                newCommand.Parameters[i].SourceColumnNullMapping = dbCommand.Parameters[i].SourceColumnNullMapping;
                newCommand.Parameters[i].SourceVersion = dbCommand.Parameters[i].SourceVersion;

                if (valorizeValues)
                {
                    newCommand.Parameters[i].Value = dbCommand.Parameters[i].Value;
                }
            }

            return newCommand;
        }
    }
}
