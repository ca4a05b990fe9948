namespace DataLibrary.DataAccess
{
    #region Using Directives

    using System;
    using System.Data;
    using System.Data.Common;
    using System.Data.SqlClient;
    using System.Reflection;
    using System.Web;
    using CoreLibrary.Interfaces;
    using CoreLibrary.Interfaces.Logging;
    using CoreLibrary.Logging;
    using DataLibrary.Collections;
    using DataLibrary.DataAccess;
    using DataLibrary.DataAccess.DataBaseSchema;
    using DataLibrary.DataAccess.Internal;
    using DataLibrary.DataAccess.SimpleDataAccess;
    using DataLibrary.DataAccess.SimpleDataAccess.Utility;
    using DataLibrary.DataAccess.Utility;
    using DataLibrary.Delegates;
    using DataLibrary.HelperClasses;
    using DataLibrary.Utility;
    using DataLibrary.WebForms;

    #endregion

    #region Public Class Data Access Utility

    /// <summary>
    /// Fills DataSets from the database for data binding, optionally caching them by command text
    /// and parameter values.
    /// </summary>
    public class DataSetUtility
    {
        /// <summary>
        /// Used only when command tracing is enabled.
        /// </summary>
        private static readonly ILogger Logger = LoggerFactory.Instance.GetLogger(null);

        #region Special Database Functions

        /// <summary>
        /// Defines DataReader which is locally stored in Session
        /// </summary>
        private static DbDataReader m_DbDataReader
        {
            get
            {
                // The reader is kept per session, so a reader left open by an earlier call in the
                // same session is closed before a new one is executed.
                return (DbDataReader) HttpContextInternal.Session["dbDataReader"];
            }

            set
            {
                HttpContextInternal.Session["dbDataReader"] = value;
            }
        }

        #endregion

        #region Create DataSet for Data Binding

        /// <summary>
        /// Creates DataSet and fills it with values from the database
        /// </summary>
        /// <param name="commandText">DataBase Query to retrieve an Datareader and</param>
        /// <param name="commandType">The CommandType (Text, StoreProdure, ..., defaults to Text
        /// if this parameter is omitted</param>

        private static DataSet DoFillDataSet(string commandText,
                                                     CommandType commandType, DbParameter[] parameters, DbCommand databaseCommand,
                                                     out DataSet returnValue)
        {
            // The cache key is built from the parameter values, with null shown as [NOTHING] and
            // DBNull as [NULL]. It is combined with the command text, so a call with the value 5
            // looks up "commandText | 5 ".
            var key = "";
            if (DataBase.IsDataSetCachingEnabled)
            {
                for (var index = 0; index < parameters.Length; index++)
                {
                    key = key + string.Format("{0}{1} ",
                            parameters[index].Value != DBNull.Value
                                    ?
                                            parameters[index].Value ?? "[NOTHING]"
                                    : "[NULL]",
                            (index < key.Length - 1) ? ", " : "");
                    // The lookup sits inside the loop, so with no parameters no cached set is
                    // returned here, although the result is still stored at the end.
                    returnValue = (DataSet)HttpContextInternal.Cache[commandText + " | " + key];
                    if (returnValue != null)
                    {
                        return returnValue;
                    }
                }
            }
            databaseCommand.CommandType = commandType;
            databaseCommand.CommandText = commandText;
            DataBaseUtility.ArrangeCommandRemovingStringParameters(parameters, databaseCommand);
            returnValue = new DataSet();
            var databaseConnection = databaseCommand.Connection;
            // The command's own connection is opened here if needed. It is closed again after the
            // table is loaded.
            if (databaseConnection.State !=
                    ConnectionState.Open)
            {
                databaseConnection.Open();
            }
            // Any open reader from this session is released before the new one is created; the
            // connection just opened for the new one stays open.
            if ((m_DbDataReader != null) && !m_DbDataReader.IsClosed)
            {
                m_DbDataReader.Close();
            }
            try
            {
                databaseCommand.CommandText =
                        InternalDataBaseUtility.FilterCommandInternal(databaseCommand.
                                                                              CommandText);
                // The reader is executed without CloseConnection, so the connection is released
                // explicitly once loading is done.
                m_DbDataReader = databaseCommand.ExecuteReader();
                if (DataBase.IsCommandTracingEnabled)
                {
                    Logger.Info(CommandDescriber.GetCommandDescription(databaseCommand));
                }
            }
            catch (Exception caught)
            {
                // Unlike the reader path, this path does not record DbError and does not close the
                // connection here.
                throw ExceptionThrower.CreateException(
                        "Error in DoFillDataSet!\n" +
                        CommandDescriber.GetCommandDescription(databaseCommand) +
                        "\n" +
                        caught.Message, caught);
            }
            // A DataTableWithPositioning is used because DataTableUtility casts Tables[0] to that
            // type. The table is always named "DataTable".
            var dataTable = new DataTableWithPositioning { TableName = "DataTable" };
            dataTable.Load(m_DbDataReader, LoadOption.OverwriteChanges);
            returnValue.Tables.Add(dataTable);
            InternalDataBaseUtility.CloseOrDisposeConnectionAndDataReader(m_DbDataReader, databaseConnection);
            // Cleared so the next call in this session does not try to close this reader again.
            m_DbDataReader = null;
            if (DataBase.IsDataSetCachingEnabled)
            {
                // The same DataSet instance is cached and returned to later callers, so changes
                // one caller makes are seen by the others until the entry expires.
                HttpContextInternal.CacheItem(commandText + " | " + key, returnValue, DataBase.DefaultTimeToCache);
            }
            return returnValue;
        }
        #endregion
        #region Create DataSet from Data Binding

        /// <summary>
        /// Creates DataSet
        /// </summary>
        /// <param name="dataSetType">Type of Dataset</param>
        /// <returns>Created Dataset</returns>

        private static DataSet CreateDataSet(Type dataSetType)
        {
            // IsSubclassOf is false for DataSet itself, so only derived types are accepted.
            if (!dataSetType.IsSubclassOf(typeof(DataSet)))
            {
                throw ExceptionThrower.CreateException(StringResource.GetString("Incompatible DataSet Type"));
            }
            Type[] connTypes = { };
            // Looks up a parameterless constructor. If the type has none, the result is null.
            ConstructorInfo connInfo = dataSetType.GetConstructor(connTypes);
            Object[] connArgs = { };
            return (connInfo != null)
                    ? (DataSet)connInfo.Invoke(connArgs)
                    : null;
        }

        /// <summary>
        /// Gets dataset which is compatible with Type for UI interaction
        /// </summary>
        /// <param name="dataSetType">Type of Dataset</param>
        /// <returns>Compatible Dataset</returns>

        public static DataSet GetDataSet(Type dataSetType)
        {
            // One instance per type is created and then shared from the cache by all later
            // callers.
            if (HttpContextInternal.Cache[dataSetType.FullName] == null)
            {
                HttpContextInternal.Cache[dataSetType.FullName] = CreateDataSet(dataSetType);
            }
            return
                    (DataSet)HttpContextInternal.Cache[dataSetType.FullName];
        }

        #endregion

        #region Create DataSet for Data Binding (based on SQL)

        /// <summary>
        /// Creates DataSet and Fills it from database
        /// </summary>
        /// <param name="commandText">DataBase Query to retrieve an Datareader and</param>
        /// convert this into a DataSet
        /// <returns>Filled DataSet</returns>

        public static DataSet GetDataSetWithDbParameters(string commandText,
                                                                params DbParameter[] parameters)
        {
            return GetDataSetWithDbParameters(commandText, CommandType.Text,
                                                     parameters);
        }

        /// <summary>
        /// Creates DataSet and Fills it from database
        /// </summary>
        /// <param name="commandText">DataBase Query to retrieve an Datareader and</param>
        /// convert this into a DataSet
        /// <returns>Filled DataSet</returns>

        public static DataSet GetDataSet(string commandText,
                                                params object[] parameterValues)
        {
            return GetDataSet(commandText, CommandType.Text, parameterValues);
        }

        /// <summary>
        /// Creates DataSet and Fills it from database
        /// </summary>
        /// <param name="commandText">DataBase Query to retrieve an Datareader and</param>
        /// <param name="commandType">The CommandType (Text, StoreProdure, ..., defaults to Text
        /// if this parameter is omitted</param>
        /// <param name="parameters">Parameters to be used with the commandText (enclose strings
        /// in double quotes in commandType to specify explicitly that the value is to be handled
        /// as a string, otherwise you can omit the parameters to take
        /// their value from  the CommandText or optionally you can use '<see cref="char.MinValue" />'
        /// because it is impossible for a valid asParameter to be a value of '<see cref="char.MinValue" />'</param>
        /// convert this into a DataSet
        /// <returns>Filled DataSet</returns>

        public static DataSet GetDataSetWithDbParameters(string commandText,
                                                                CommandType commandType, params DbParameter[] parameters)
        {
            DbCommand databaseCommand;
            DbConnection databaseConnection;
            // If there is no connection, the result is null and no query runs.
            InternalDataBaseUtility.InitializeConnectionCommandInternal(out databaseConnection, out databaseCommand);

            DataSet returnValue = null;
            if (databaseConnection != null)
            {
                // The out argument and the return value are the same object, so this assignment
                // does not change the result.
                returnValue =
                        DoFillDataSet(commandText, commandType, parameters, databaseCommand,
                                              out returnValue);
            }
            return returnValue;
        }
        /// <summary>
        /// Creates DataSet and Fills it from database
        /// </summary>
        /// <param name="commandText">DataBase Query to retrieve an Datareader and</param>
        /// <param name="commandType">The CommandType (Text, StoreProdure, ..., defaults to Text
        /// if this parameter is omitted</param>
        /// <param name="parameterValues">Parameters to be used with the commandText (enclose strings
        /// in double quotes in commandType to specify explicitly that the value is to be handled
        /// as a string, otherwise you can omit the parameters to take
        /// their value from  the CommandText or optionally you can use '<see cref="char.MinValue" />'
        /// because it is impossible for a valid asParameter to be a value of '<see cref="char.MinValue" />'</param>
        /// convert this into a DataSet
        /// <returns>Filled DataSet</returns>

        public static DataSet GetDataSet(string commandText,
                                                CommandType commandType, params object[] parameterValues)
        {
            // The command text may be rewritten by CreateParameters, and that text is the one
            // executed.
            var parameterArray = ParameterReplacer.CreateParameters<DbParameter>(ref commandText, parameterValues);
            return GetDataSetWithDbParameters(commandText, commandType, parameterArray);
        }

        /// <summary>
        /// Creates DataSet and Fills it from database using a new connection.
        /// </summary>
        /// <param name="commandText">DataBase Query to retrieve an Datareader and</param>
        /// <param name="commandType">The CommandType (Text, StoreProdure, ..., defaults to Text
        /// if this parameter is omitted</param>
        /// <param name="parameters">Parameters to be used with the commandText (enclose strings
        /// in double quotes in commandType to specify explicitly that the value is to be handled
        /// as a string, otherwise you can omit the parameters to take
        /// their value from  the CommandText or optionally you can use '<see cref="char.MinValue" />'
        /// because it is impossible for a valid asParameter to be a value of '<see cref="char.MinValue" />'</param>
        /// convert this into a DataSet
        /// <returns>Filled DataSet</returns>

        public static DataSet GetDataSetWithNewConnectionAndDbParameters(string commandText,
                                                                                CommandType commandType, params DbParameter[] parameters)
        {
            DataSet returnValue = null;
            var newConn = LowLevelGetter.GetNewConnection();

            // The connection is registered before use so it is tracked even if creating the
            // command or filling the set throws.
            InternalDataBaseUtility.AllocatedConnectionsAddOrSet(newConn, null, DataBase.ConnectionString.ConnectionString);

            try
            {
                var databaseCommand = DataBase.Factory.CreateCommand();
                if (databaseCommand != null)
                {
                    databaseCommand.Connection = newConn;
                    returnValue =
                            DoFillDataSet(commandText, commandType, parameters, databaseCommand,
                                                  out returnValue);
                }
            }
            finally
            {
                // The finally block always runs, so the new connection is closed whether or not
                // the fill succeeded. The filled DataSet does not need it afterwards.
                InternalDataBaseUtility.AllocatedConnectionsAddOrSet(newConn, null, DataBase.ConnectionString.ConnectionString);
                InternalDataBaseUtility.CloseOrDisposeConnectionInternal(newConn);
            }
            return returnValue;
        }
        #endregion
    }
    #endregion
}
