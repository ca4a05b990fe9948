/*
 * Runs SQL or stored procedures that return a single value and casts the result to T. Some public
 * overloads take ready DbParameters; others turn plain values into parameters through
 * ParameterReplacer. They then obtain either the shared connection and command from
 * InternalDataBaseUtility or a fresh connection, and call DoGetScalar, which opens the connection,
 * executes, releases it and converts the value. Failures are recorded in DataBase.DbError and
 * rethrown wrapped with a description of the command.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using CoreLibrary.Interfaces.Logging;
using CoreLibrary.Logging;
using DataLibrary.DataAccess.Internal;
using DataLibrary.DataAccess.Utility;
using DataLibrary.HelperClasses;
using DataLibrary.WebForms;

namespace DataLibrary.DataAccess
{
	public class ScalarUtility
	{
        /// <summary>
        /// Session-scoped; the first read stores 200 and returns it.
        /// </summary>
        public static int SleepTimeOnError
        {
            get
            {
                if (HttpContextInternal.Session["SleepTimeOnError"] == null)
                {
                    HttpContextInternal.Session["SleepTimeOnError"] = 200;
                }
                return (int)(HttpContextInternal.Session["SleepTimeOnError"]);
            }
            set
            {
                HttpContextInternal.Session["SleepTimeOnError"] = value;
            }
        }

		/// <summary>
		/// Returns the same value both as the result and through value. When databaseConnection is
		/// null, nothing is executed and both are default(T), although the command text and
		/// parameters have already been set.
		/// </summary>
		private static T DoGetScalar<T>(string commandText, CommandType commandType, IEnumerable<DbParameter> parameters, DbCommand databaseCommand, DbConnection databaseConnection, out T value)
		{
			T result = default(T);
			value = default(T);

			databaseCommand.CommandType = commandType;
			databaseCommand.CommandText = commandText;

		    if (parameters != null)
		    {
		        foreach (DbParameter parameter in parameters)
		        {
		            databaseCommand.Parameters.Add(parameter);
		        }
		    }

		    if (databaseConnection != null)
			{
                if (databaseConnection.State != ConnectionState.Open)
                {
                    try
                    {

                        databaseConnection.Open();
                    }
                    catch (Exception exception)
                    {
                        DataBase.DbError = exception;
                        throw ExceptionThrower.CreateException("Error opening Connection", exception);
                    }
                    // The open hook runs only when this call opened the connection, not when it
                    // was already open.
                    if (DataBase.InitializeOnOpen != null)
                    {
                        DataBase.InitializeOnOpen(databaseConnection);
                    }
                }

				try
				{
					DataBase.DbError = null;
                    // The text is filtered after the parameters are attached, just before
                    // execution.
                    databaseCommand.CommandText = InternalDataBaseUtility.FilterCommandInternal(databaseCommand.CommandText);
					object databaseValue = databaseCommand.ExecuteScalar();
					// With CloseConnectionWhenDataReaderCloses set, the connection is released
					// right after execution and before the value is converted.
					if (DataBase.CloseConnectionWhenDataReaderCloses && (databaseConnection.State != ConnectionState.Closed))
					{
						InternalDataBaseUtility.CloseOrDisposeConnectionInternal(databaseConnection);
					}
                    // Null or DBNull becomes default(T) for any T except object, e.g. 0 for int or
                    // null for string; with T as object, the DBNull or null itself is returned.
                    if ((databaseValue == DBNull.Value) || (databaseValue == null))
                    {
                        if (typeof(T) != typeof(object))
                        {
                            databaseValue = default(T);
                        }
                    }

                    // For value types this is an unboxing cast, so T must match the boxed type
                    // exactly; a boxed long read as int throws InvalidCastException, which the
                    // catch below wraps.
                    value =
					(T)databaseValue;
                    result = value;
                    if (DataBase.IsCommandTracingEnabled)
                    {
                        _Logger.Info(CommandDescriber.GetCommandDescription(databaseCommand));
                    }
				}
				catch (Exception exception)
				{
					// On failure the connection is released under the same setting before the
					// error is recorded and rethrown.
					if (DataBase.CloseConnectionWhenDataReaderCloses && (databaseConnection.State != ConnectionState.Closed))
					{
						InternalDataBaseUtility.CloseOrDisposeConnectionInternal(databaseConnection);
					}
					DataBase.DbError = exception;
					throw ExceptionThrower.CreateException("Error in GetScalar\n" + CommandDescriber.GetCommandDescription(databaseCommand) + "\n" + exception.Message, exception);
				}
			}
			return result;
		}

		public static object GetScalarValueWithDbParameters(string commandText, DbParameter[] parameters)
		{
			return GetScalarWithDbParameters<object>(commandText, CommandType.Text, parameters);
		}

		public static object GetScalarValue(string commandText, params object[] parameterValues)
		{
			return GetScalar<object>(commandText, CommandType.Text, parameterValues);
		}

		public static object GetScalarValueWithDbParameters(string commandText, CommandType commandType, params DbParameter[] parameters)
		{
			return GetScalarWithDbParameters<object>(commandText, commandType, parameters);
		}

		public static T GetScalarWithDbParameters<T>(string commandText, params DbParameter[] parameters)
		{
			return GetScalarWithDbParameters<T>(commandText, CommandType.Text, parameters);
		}

		public static T GetScalar<T>(string commandText, params object[] parameterValues)
		{
			return GetScalar<T>(commandText, CommandType.Text, parameterValues);
		}

		public static T GetScalarWithDbParameters<T>(string commandText, CommandType commandType, params DbParameter[] parameters)
		{
			T result = default(T);
			InternalDataBaseUtility.InitializeConnectionCommandInternal(out DbConnection connection, out DbCommand databaseCommand);
			if (connection != null)
			{
				// The out argument and the return value both receive the scalar; with no
				// connection the result is default(T).
				result = DoGetScalar<T>(commandText, commandType, parameters, databaseCommand, connection, out result);
			}
			return result;
		}

		/// <summary>
		/// ParameterReplacer builds the parameters from the values and may rewrite commandText to
		/// match, which is why it is passed by ref.
		/// </summary>
		public static T GetScalar<T>(string commandText, CommandType commandType, params object[] parameterValues)
		{
			DbParameter[] parameters = ParameterReplacer.CreateParameters<DbParameter>(ref commandText, parameterValues);
			return GetScalarWithDbParameters<T>(commandText, commandType, parameters);
		}

		public static T GetScalarWithNewConnection<T>(string commandText)
		{
			return GetScalarWithNewConnectionAndDbParameters<T>(commandText, CommandType.Text);
		}

		public static T GetScalarWithNewConnectionAndDbParameters<T>(string commandText, params DbParameter[] parameters)
		{
			return GetScalarWithNewConnectionAndDbParameters<T>(commandText, CommandType.Text, parameters);
		}

		/// <summary>
		/// Uses a connection of its own instead of the shared one. It is registered with the
		/// connection string in the allocated-connections table before and after use, and is closed
		/// or disposed in every outcome. If the factory returns no command, the result stays
		/// default(T).
		/// </summary>
		public static T GetScalarWithNewConnectionAndDbParameters<T>(string commandText, CommandType commandType, params DbParameter[] parameters)
		{
			T result = default(T);

			
			System.Data.Common.DbConnection connection = DataLibrary.DataAccess.Utility.LowLevelGetter.GetNewConnection();
			InternalDataBaseUtility.AllocatedConnectionsAddOrSet(connection, null, DataBase.ConnectionString.ConnectionString);
			try
			{
				DbCommand databaseCommand = DataBase.Factory.CreateCommand();
				if (databaseCommand != null)
				{
					databaseCommand.Connection = connection;
				    DataBaseUtility.ArrangeCommandRemovingStringParameters(parameters, databaseCommand);
					T scalar;
					result = DoGetScalar<T>(commandText, commandType, parameters, databaseCommand, connection, out scalar);

				}
			}
			finally
			{
				InternalDataBaseUtility.AllocatedConnectionsAddOrSet(connection, null, DataBase.ConnectionString.ConnectionString);
				InternalDataBaseUtility.CloseOrDisposeConnectionInternal(connection);
			}
			return result;
		}

		/// <summary>
		/// Prepends a placeholder 0 so that the first parameter can carry the return value, e.g.
		/// ("a", 5) becomes (0, "a", 5). After SetUtility.SetData runs the procedure, that
		/// parameter's Value is cast to T, so for value types T must match the returned type
		/// exactly.
		/// </summary>
		public static T GetStoredProcedureReturnValue<T>(string storedProcedureName, params object[] parameters)
		{
			object[] objArray = parameters;
			parameters = new object[parameters.Length + 1];
			for (int index = objArray.Length - 1; index >= 0; --index)
				parameters[index + 1] = objArray[index];
			parameters[0] = 0;
			// Only the parameters are needed from CreateParameters, so it gets empty text; the
			// procedure name goes to SetData separately.
			string commandText = "";
		    DbParameter[] parameters1 = ParameterReplacer.CreateParameters<DbParameter>(ref commandText, parameters);
			parameters1[0].Direction = ParameterDirection.ReturnValue;
			string storedProcedureName1 = storedProcedureName;
			CommandType commandType = CommandType.StoredProcedure;
			object[] parameters2 = parameters1;
			SetUtility.SetData(storedProcedureName1, commandType, parameters2);
			return (T)parameters1[0].Value;
		}

		/// <summary>
		/// DoGetScalar writes to it only when command tracing is enabled.
		/// </summary>
		private static readonly ILogger _Logger = LoggerFactory.Instance.GetLogger();
	}
}
