/*
 * Creates a DbDataAdapter for one table from a select statement. The statement's WHERE clause is
 * cut off and replaced by WHERE 0=1, which reads the column types without fetching rows. When the
 * caller passes no command, a new command and connection are created to run the full select. The
 * adapter's other commands are generated from the table schema, and the caller's command or the
 * new one becomes its select command.
 */
namespace DataLibrary.DataAccess.Utility
{
  using System;

  using System.Data;
  using System.Data.Common;

  using DataLibrary.DataAccess.CommandBuilders;
  using DataLibrary.DataAccess.DataBaseSchema;
  using DataLibrary.DataAccess.Internal;

  public class DataAdapterBuilder
  {
    public static DbDataAdapter BuildDataAdapter(string sqlSelect, string tableName, ConflictOption conflictOption, ref DbCommand databaseCommand)
    {
      return BuildDataAdapterInternal(sqlSelect, tableName, conflictOption, ref databaseCommand);
    }
    private static DbDataAdapter BuildDataAdapterInternal(string sqlSelect, string tableName, ConflictOption conflictOption, ref DbCommand databaseCommand)
    {
      // The WHERE test ignores case and cuts at the first " WHERE "; e.g. "select * from T where
      // id=1" becomes "select * from T WHERE 0=1 ".
      string sql = (sqlSelect.ToUpper().Contains(" WHERE ")) ? sqlSelect.Substring(0, sqlSelect.IndexOf(" WHERE ", StringComparison.OrdinalIgnoreCase)) : sqlSelect;
      sql = sql + " WHERE 0=1 ";
      DataTable tableDataTypes = DataTableUtility.GetDataTableFromSelect(sql, false, false);
      DbConnection databaseConnection = null;
      if (databaseCommand == null)
      {
        // The new command keeps the full original select, including its WHERE clause, and the ref
        // parameter hands it back to the caller.
        InternalDataBaseUtility.InitializeConnectionCommandInternal(out databaseConnection, out databaseCommand);
        databaseCommand.CommandText = sqlSelect;
      }
      DbDataAdapter dataAdapter = null;
      if (databaseCommand != null)
      {
        dataAdapter = BuildDataAdapter(tableDataTypes, tableName, conflictOption, databaseCommand);
      }
      return dataAdapter;
    }
    public static DbDataAdapter BuildDataAdapter(DataTable dataTableToSave, string tableName, ConflictOption conflictOption, DbCommand databaseCommand)
    {
      return BuildDataAdapterInternal(tableName, databaseCommand);
    }
    private static DbDataAdapter BuildDataAdapterInternal(string tableName, DbCommand databaseCommand)
    {
      string[] fieldNames;
      Type[] fieldTypes;
      string[] pkNames;
      int[] fieldLengths;
      string[] pks;
      bool[] pkAutoNumbers, isFieldAutoNumber;
      SchemaUtility.GetSchema(tableName, out fieldNames, out fieldTypes, out pkNames, out fieldLengths, out pks, out pkAutoNumbers, out isFieldAutoNumber);
      DbDataAdapter dataAdapter = DataBase.Factory.CreateDataAdapter();
      // The adapter commands are built from field names, types and autonumber flags, without
      // primary-key information.
      DataAdapterHelper.CreateDataAdapterCommandsWithoutPrimaryKey(tableName, dataAdapter, fieldNames, fieldTypes, isFieldAutoNumber);
      if (dataAdapter != null)
      {
        dataAdapter.SelectCommand = databaseCommand;
      }
      return dataAdapter;
    }
  }

}
