/*
 * Public entry points for running generated DDL. Each passes the statement, together with the list
 * of table names known to be in the database, on to ExecuteUtilityInternal, which decides whether
 * to execute it.
 */
using System.Collections.Generic;

namespace DataLibrary.DataAccess.DDL
  {
  public class ExecuteUtility
    {
    public static void ExecuteCreateForeignKey(
      List<string> databaseTableNames , string foreignKeyStatement)
      {
      ExecuteUtilityInternal.ExecuteCreateForeignKeyInternal(databaseTableNames , foreignKeyStatement);
      }

    public static void ExecuteCreatePrimaryKey(
      List<string> databaseTableNames , string primaryKeyStatement)
      {
      ExecuteUtilityInternal.ExecuteCreatePrimaryKeyInternal(databaseTableNames , primaryKeyStatement);
      }


    public static void ExecuteCreateTable(
      List<string> databaseTableNames , string createTableStatement)
      {
      ExecuteUtilityInternal.ExecuteCreateTableInternal(databaseTableNames , createTableStatement);
      }
    }
  }
