/*
 * Runs non-query SQL commands against the shared database connection and returns the number of
 * affected rows. The public SetData overloads turn plain values into parameters and default to
 * text commands. They then go through SetDataWithDbParameters, which gets a connection and command
 * and hands them to DoSetData. DoSetData prepares the command, opens the connection when needed,
 * executes it, and records any error in the shared DataBase.DbError before rethrowing.
 * AlterColumnSize builds a provider-specific ALTER TABLE statement, runs it through SetData and
 * drops the table's cached schema.
 */
using System;
using System.Data;
using System.Data.Common;
using System.Reflection;
using DataLibrary.DataAccess.DataBaseSchema;
using DataLibrary.DataAccess.Internal;
using DataLibrary.DataAccess.Utility;
using DataLibrary.HelperClasses;
using CoreLibrary.Logging;
using CoreLibrary.Interfaces.Logging;

namespace DataLibrary.DataAccess
{
  public class SetUtility
  {
    /// <summary>
    /// Returns 0 without executing anything when the connection is null. Parameters are attached
    /// and the command is logged before the connection is opened, so a failed open still leaves a
    /// log entry.
    /// </summary>
    static int DoSetData(string commandText, CommandType commandType, DbParameter[] parameters, DbCommand databaseCommand, DbConnection databaseConnection)
    {
      int returnValue = 0;

      DataBaseUtility.ArrangeCommandRemovingStringParameters(parameters, databaseCommand);
      databaseCommand.CommandType = commandType;
      databaseCommand.CommandText = commandText;
      SetUtilityLogger.DoLogCommand(commandText, commandType, parameters);
      
      if (null != databaseConnection)
      {
        if (databaseConnection.State != ConnectionState.Open)
        {
          try
          {
            databaseConnection.Open();
          }
          catch (Exception ex)
          {
            DataBase.DbError = ex;
            throw ExceptionThrower.CreateException("Error opening Connection", ex);
          }

          // The InitializeOnOpen hook runs only when this call opened the connection, not when the
          // connection was already open.
          if (null != DataBase.InitializeOnOpen)
            DataBase.InitializeOnOpen(databaseConnection);
        }

        try
        {
          // DbError is cleared first, so after a successful run it holds null rather than an
          // earlier failure.
          DataBase.DbError = null;
          // The filtered text is written back to the command, so the failure description below
          // shows the text that actually ran.
          databaseCommand.CommandText = DataLibrary.DataAccess.Internal.InternalDataBaseUtility.FilterCommandInternal(databaseCommand.CommandText);
          // ExecuteNonQuery gives the number of rows affected, which becomes the result.
          returnValue = databaseCommand.ExecuteNonQuery();
          if (DataBase.CloseConnectionWhenDataReaderCloses && databaseConnection.State != ConnectionState.Closed)
          {
            DataLibrary.DataAccess.Internal.InternalDataBaseUtility.CloseOrDisposeConnectionInternal(databaseConnection);
          }

          if (DataBase.IsCommandTracingEnabled)
          {
            Logger.Info(CommandDescriber.GetCommandDescription(databaseCommand));
          }
        }
        catch (Exception ex)
        {
          if (DataBase.CloseConnectionWhenDataReaderCloses && databaseConnection.State != ConnectionState.Closed)
          {
            DataLibrary.DataAccess.Internal.InternalDataBaseUtility.CloseOrDisposeConnectionInternal(databaseConnection);
          }

          DataBase.DbError = ex;
          // The rethrown exception carries the method name, the full command description with
          // parameter values, and the original message.
          throw ExceptionThrower.CreateException("Error in " + MethodInfo.GetCurrentMethod().Name + "\n" + CommandDescriber.GetCommandDescription(databaseCommand) + "\n" + ex.Message);
        }
        finally
        {
          if (DataBase.CloseConnectionWhenDataReaderCloses)
          {
            DataLibrary.DataAccess.Internal.InternalDataBaseUtility.CloseOrDisposeConnectionInternal(databaseConnection);
          }
        }
      }

      return returnValue;
    }

    public static string AlterColumnSize(string tableName, string columnName, Type fieldType, int maxLength)
    {
      string sql;
      // Oracle needs "MODIFY (col type(n))", MySql "MODIFY col type(n)". Other providers get
      // "ALTER COLUMN col type(n)". For example, a string column with maxLength 50 on Oracle gives
      // "ALTER TABLE T MODIFY (C <type>(50))".
      if (DataBase.ProviderName.Contains("OracleClient"))
      {
        bool throwIfNotDecodable;
        // If DotNetToDbType returns null, the ?. leaves the type name empty in the statement.
        // Oracle is matched by any provider name containing OracleClient, while MySql needs the
        // exact name.
        sql = "ALTER TABLE " + tableName + " MODIFY (" + columnName + " " + DataLibrary.DataAccess.Types.DatabaseTypes.DotNetToDbType(fieldType, out throwIfNotDecodable)?.ToString() + "(" + maxLength.ToString() + "))";
      }
      else if (DataBase.ProviderName == "MySql.Data.MySqlClient")
      {
        bool throwIfNotDecodable;
        sql = "ALTER TABLE " + tableName + " MODIFY " + columnName + " " + DataLibrary.DataAccess.Types.DatabaseTypes.DotNetToDbType(fieldType, out throwIfNotDecodable)?.ToString() + "(" + maxLength.ToString() + ")";
      }
      else
      {
        bool throwIfNotDecodable;
        sql = "ALTER TABLE " + tableName + " ALTER COLUMN " + columnName + " " + DataLibrary.DataAccess.Types.DatabaseTypes.DotNetToDbType(fieldType, out throwIfNotDecodable)?.ToString() + "(" + maxLength.ToString() + ")";
      }
      SetData(sql);
      // Drops the cached schema so that a later schema lookup for this table sees the new size.
      SchemaUtility.RemoveSchemaFromCache(tableName);
      return sql;
    }

    public static int SetDataWithDbParameters(string commandText, params DbParameter[] parameters)
    {
      return SetDataWithDbParameters(commandText, CommandType.Text, parameters);
    }

    public static int SetData(string commandText, params object[] parameterValues)
    {
      return SetData(commandText, CommandType.Text, parameterValues);
    }

    public static int SetDataWithDbParameters(string commandText, CommandType commandType, params DbParameter[] parameters)
    {
      DbCommand databaseCommand;
      DbConnection databaseConnection;

      int returnValue = 0;
      DataLibrary.DataAccess.Internal.InternalDataBaseUtility.InitializeConnectionCommandInternal(out databaseConnection, out databaseCommand);
      if (null != databaseConnection)
      {
        returnValue = DoSetData(commandText, commandType, parameters, databaseCommand, databaseConnection);
      }
      return returnValue;
    }

    /// <summary>
    /// Includes the parameters as strings in the parameter
    /// </summary>
    public static int SetData(string commandText, CommandType commandType, params object[] parameterValues)
    {
      // CreateParameters receives commandText by ref, and the possibly changed text is the one
      // that gets executed.
      DbParameter[] parameters = DataLibrary.DataAccess.Utility.ParameterReplacer.CreateParameters<DbParameter>(ref commandText, parameterValues);
      return SetDataWithDbParameters(commandText, commandType, parameters);
    }

    /// <summary>
    /// Used only to write command descriptions when command tracing is enabled.
    /// </summary>
    static readonly ILogger Logger = LoggerFactory.Instance.GetLogger();
  }
}
