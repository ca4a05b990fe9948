namespace DataLibrary.DataAccess
{
    #region Using Directives

    using System;
    using System.Data;
    using System.Data.Common;
    using System.Data.SqlClient;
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
    using DataLibrary.WebForms;

    #endregion

    #region Public Class Data Access Utility

    /// <summary>
    /// This is a collection of methods for low-level
    /// Data access providing a generalized easy access to databases
    /// </summary>
    public class DataReaderUtility
    {
        #region Private Fields

        /// <summary>
        /// Shared by every call in this class and written to only when command tracing is enabled.
        /// </summary>
        private static readonly ILogger Logger = LoggerFactory.Instance.GetLogger(null);

        #endregion

        #region Public Properties

        /// <summary>
        /// This passes straight through to ParameterUtility, so setting it here changes the one
        /// callback that all users of ParameterUtility see, not a copy for this class.
        /// </summary>
        public static ExtractDefaultNullValueHandler ExtractDefaultNullValueCallBack
        {
            get
            {
                return ParameterUtility.ExtractDefaultNullValueCallBack;
            }

            set
            {
                ParameterUtility.ExtractDefaultNullValueCallBack = value;
            }
        }
        #endregion

        #region General Database Access Functions

        /// <summary>
        /// Core function to execute a data reader for the database
        /// </summary>
        /// <param name="commandText">The string to be used as the CommandText for the DbCommand</param>
        /// <param name="commandType">The CommandType (Text, StoreProdure, ..., defaults to Text
        /// if this parameter is omitted</param>
        /// <param name="parameters">Parameters for the DbCommand taken from the parameter list</param>
        /// <param name="databaseCommand">The current IDbCommand used for the command</param>
        /// <param name="databaseConnection">The current IDbConnection used for the command</param>
        /// <returns>initialized IDataReader</returns>
        private static DbDataReader DoGetDataReader(
            string commandText, CommandType commandType,
            DbParameter[] parameters, DbCommand databaseCommand, DbConnection databaseConnection)
        {
            // This stays null when no connection is supplied, so the caller gets null back instead
            // of an exception and no command runs.
            DbDataReader returnValue = null;

            // Prepare the DbCommand and create the IDataReader
            databaseCommand.CommandType = commandType;
            databaseCommand.CommandText = commandText;
            // Parameters are attached before the connection is checked or opened, so the command
            // is fully set up even if opening fails.
            DataBaseUtility.ArrangeCommandRemovingStringParameters(parameters, databaseCommand);

            if (databaseConnection != null)
            {
                // Set the connection open if not set so
                if (databaseConnection.State !=
                        ConnectionState.Open)
                {
                    try
                    {
                        databaseConnection.Open();
                    }
                    catch (Exception caught)
                    {
                        DataBase.DbError = caught;
                        // DbError is set before the throw so code that catches the wrapped
                        // exception can still read the original error.
                        throw ExceptionThrower.CreateException("Error opening Connection", caught);
                    }

                    // This runs only when this method has just opened the connection. A connection
                    // that was already open is not initialized again.
                    if (DataBase.InitializeOnOpen != null)
                    {
                        DataBase.InitializeOnOpen(databaseConnection);
                    }
                }

                try
                {
                    // Cleared before execution so that after a successful call DbError describes
                    // this call and not an earlier failure.
                    DataBase.DbError = null;
                    // Filtering comes after the text is assigned and the parameters are arranged,
                    // so the filtered text is what executes and what tracing logs.
                    databaseCommand.CommandText =
                            InternalDataBaseUtility.FilterCommandInternal(
                                    databaseCommand.
                                            CommandText);
                    // With CloseConnection the connection closes as soon as the reader is closed.
                    // With 0 (CommandBehavior.Default) it stays open until it is closed through
                    // the allocated-connection tracking or by the caller.
                    var closeConnection = (DataBase.CloseConnectionWhenDataReaderCloses
                                           ? CommandBehavior.CloseConnection
                                           : 0);
                    // Once the reader exists, the connection is registered with it so the tracking
                    // list knows which reader holds the connection open.
                    returnValue = databaseCommand.ExecuteReader(closeConnection);

                    // Add connection to list of staying alive connections
                    InternalDataBaseUtility.AllocatedConnectionsAddOrSet(
                            databaseCommand.Connection, returnValue, InternalDataBaseUtility.GetActualConnectionString());

                    if (DataBase.IsCommandTracingEnabled)
                    {
                        Logger.Info(CommandDescriber.GetCommandDescription(databaseCommand));
                    }
                }
                catch (Exception caught)
                {
                    // A non-null reader here means ExecuteReader succeeded and a later step,
                    // registration or tracing, threw. The open reader and its connection are
                    // released before the error is rethrown.
                    if (returnValue != null)
                    {
                        if (!returnValue.IsClosed)
                        {
                            InternalDataBaseUtility.CloseOrDisposeConnectionAndDataReader(returnValue,
                                databaseConnection);
                        }
                    }

                    // The original exception is kept in DbError, and the thrown one carries the
                    // command description plus the original message.
                    DataBase.DbError = caught;
                    throw ExceptionThrower.CreateException(
                            "Error in GetDataReader\n" +
                            CommandDescriber.GetCommandDescription(databaseCommand) +
                            "\n" +
                            caught.Message, caught);
                }
            }

            return returnValue;
        }

        /// <summary>
        /// Gets IDataReader based on current DataBase Connection via sql string with parameters
        /// </summary>
        /// <param name="commandText">DataBase Query to retrieve an IDataReader</param>
        /// <param name="parameters">Parameters to be used with the commandText</param>
        /// <returns>The Requested IDataReader</returns>
        public static DbDataReader GetDataReaderWithDbParameters(string commandText,
              params DbParameter[] parameters)
        {
            return GetDataReaderWithDbParameters(commandText, CommandType.Text,
                     parameters);
        }

        /// <summary>
        /// Get DataReader based on current DataBase Connection based on a SQL string
        /// where parameters specified using e.g. '{0}' for first and '{1}' for second parameter etc.
        /// </summary>
        /// <param name="commandText">DataBase Query to retrieve a Datareader</param>
        /// <param name="parameterValues">Parameters to be used with the commandText</param>
        /// <returns>The Requested IDataReader</returns>
        public static DbDataReader GetDataReader(string commandText,
                params object[] parameterValues)
        {
            return GetDataReader(commandText, CommandType.Text, parameterValues);
        }

        /// <summary>
        /// Gets IDataReader based on current DataBase Connection via sql string with parameters
        /// </summary>
        /// <param name="commandText">DataBase Query to retrieve an IDataReader</param>
        /// <param name="commandType">The CommandType (Text, StoreProdure, ..., defaults to Text
        /// if this parameter is omitted</param>
        /// <param name="parameters">
        /// Parameters to be used with the commandText (enclose strings in double quotes e.g. "'a'"
        /// to specify explicitly that the value is to be handled as a string,
        /// otherwise you can omit the parameters to take their value from the CommandText or optionally
        /// you can use '<see ref="char.MinValue" />' because it is impossible for
        /// a valid asParameter to be a value of '<see ref="char.MinValue" />'</param>
        /// <returns>The Requested IDataReader</returns>
        public static DbDataReader GetDataReaderWithDbParameters(string commandText,
                CommandType commandType, params DbParameter[] parameters)
        {
            DbCommand databaseCommand;
            DbConnection databaseConnection;
            // The connection and command come from the shared initializer. If it yields no
            // connection, the result is null and nothing executes.
            InternalDataBaseUtility.InitializeConnectionCommandInternal(out databaseConnection, out databaseCommand);

            DbDataReader returnValue = null;
            if (databaseConnection != null)
            {
                returnValue = DoGetDataReader(commandText, commandType, parameters, databaseCommand, databaseConnection);
            }

            return returnValue;
        }

        /// <summary>
        /// Get DataReader based on current DataBase Connection based on a SQL string
        /// where parameters specified using e.g. '{0}' for first and '{1}' for second parameter etc.
        /// </summary>
        /// <param name="commandText">DataBase Query to retrieve a Datareader</param>
        /// <param name="commandType">The CommandType (Text, StoreProdure, ..., defaults to Text
        /// if this parameter is omitted</param>
        /// <param name="parameterValues">
        /// Parameters to be used with the commandText (enclose strings in double quotes e.g. "'a'"
        /// to specify explicitly that the value is to be handled as a string,
        /// otherwise you can omit the parameters to take their value from the CommandText or optionally
        /// you can use '<see ref="char.MinValue" />' because it is impossible for
        /// a valid asParameter to be a value of '<see ref="char.MinValue" />'</param>
        /// <returns>The Requested IDataReader</returns>
        public static DbDataReader GetDataReader(string commandText,
                    CommandType commandType, params object[] parameterValues)
        {
            // CreateParameters takes commandText by ref and may rewrite it, so the rewritten text,
            // not the caller's original, must be passed on with the parameters.
            var parameterArray = ParameterReplacer.CreateParameters<DbParameter>(ref commandText, parameterValues);
            return GetDataReaderWithDbParameters(commandText, commandType, parameterArray);
        }

        /// <summary>
        /// Gets IDataReader using a new connection and command via sql string with parameters.
        /// </summary>
        /// <param name="commandText">DataBase Query to retrieve an IDataReader</param>
        /// <param name="commandType">The CommandType (Text, StoreProdure, ..., defaults to Text
        /// if this parameter is omitted</param>
        /// <param name="parameters">Parameters to be used with the commandText</param>
        /// <returns>The Requested IDataReader</returns>
        public static DbDataReader GetDataReaderWithNewConnectionAndDbParameters(string commandText,
                CommandType commandType, params DbParameter[] parameters)
        {
            // The new connection is registered with a null reader before anything can fail, so it
            // is tracked even if the command cannot be created or execution throws. It is
            // registered again with the reader afterwards.
            var newConn = LowLevelGetter.GetNewConnection();
            var databaseCommand = DataBase.Factory.CreateCommand();
            DbDataReader returnValue = null;
            InternalDataBaseUtility.AllocatedConnectionsAddOrSet(newConn, null, DataBase.ConnectionString.ConnectionString);

            // If the factory returns no command, the new connection stays registered and the
            // method returns null.
            if (databaseCommand != null)
            {
                databaseCommand.Connection = newConn;
                // DoGetDataReader arranges the same parameters again on this command.
                DataBaseUtility.ArrangeCommandRemovingStringParameters(parameters, databaseCommand);
                returnValue = DoGetDataReader(commandText, commandType, parameters, databaseCommand, newConn);
                InternalDataBaseUtility.AllocatedConnectionsAddOrSet(newConn,
                    returnValue, DataBase.ConnectionString.ConnectionString);
            }

            return returnValue;
        }
        #endregion

        #region Schema

        /// <summary>
        /// Copies the type and size of each column in sourceTableName onto the column of the same
        /// name in tableName. Key, uniqueness, null and auto-increment data stay those of
        /// tableName. The result is stored in the config file under keyName. For example, if
        /// tableName has Price as Int32 size 4 and the source has PRICE as Decimal size 9, Price is
        /// saved as Decimal size 9.
        /// </summary>
        public static void PatchSchema(string tableName, string sourceTableName, string keyName)
        {
            string[] fieldNames;
            Type[] fieldTypes;
            string[] primaryKeys;
            int[] columnSizes;
            string[] uniqueKeys;
            bool[] allowDbNulls;
            bool[] isAutoIncrements;

            SchemaUtility.GetSchema(tableName, out fieldNames, out fieldTypes, out primaryKeys,
                out columnSizes, out uniqueKeys, out allowDbNulls, out isAutoIncrements);

            string[] sourceFieldNames;
            Type[] sourceFieldTypes;
            int[] sourceColumnSizes;

            // Only names, types and sizes of the source table are needed, so the other outputs are
            // discarded.
            SchemaUtility.GetSchema(sourceTableName, out sourceFieldNames, out sourceFieldTypes, out _,
                out sourceColumnSizes, out _, out _, out _);

            for (var primaryIndex = 0; primaryIndex < fieldNames.Length; primaryIndex++)
            {
                for (var secondaryIndex = 0; secondaryIndex < sourceFieldNames.Length; secondaryIndex++)
                {
                    // Names match without regard to case. The first match wins because of the
                    // break, and columns with no match keep their own type and size.
                    if (fieldNames[primaryIndex].ToLower() == sourceFieldNames[secondaryIndex].ToLower())
                    {
                        fieldTypes[primaryIndex] = sourceFieldTypes[secondaryIndex];
                        columnSizes[primaryIndex] = sourceColumnSizes[secondaryIndex];
                        break;
                    }
                }
            }

            // This keeps the list of cached tables free of duplicates and empty names. The arrays
            // are still saved under the given name either way.
            if (!SchemaUtility.TablesWithSchemaInCache.Contains(tableName) &&
                    !string.IsNullOrEmpty(tableName))
            {
                SchemaUtility.TablesWithSchemaInCache.Add(tableName);
            }
            ArraySerializer.SaveAsProperyValues(
                SchemaUtility.ConfigFile, keyName,
                SchemaUtility.TablesWithSchemaInCache,
                new WritableTuplet<string, object>[0],
                new[]
                    {
                        WritableTuplet<string, Array>.Create(tableName + "-FieldNames",
                                fieldNames),
                        WritableTuplet<string, Array>.Create(tableName + "-FieldTypes",
                                fieldTypes),
                        WritableTuplet<string, Array>.Create(tableName + "-PrimaryKeys",
                                primaryKeys),
                        WritableTuplet<string, Array>.Create(tableName + "-ColumnSizes",
                                columnSizes),
                        WritableTuplet<string, Array>.Create(tableName + "-UniqueKeys",
                                uniqueKeys),
                        WritableTuplet<string, Array>.Create(tableName + "-AllowDbNulls",
                                allowDbNulls),
                        WritableTuplet<string, Array>.Create(tableName + "-IsAutoIncrement",
                                isAutoIncrements)
                    }, HttpContextInternal.Application);
        }
        #endregion
    }
    #endregion
}
