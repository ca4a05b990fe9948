/*
 * Runs generated DDL only when the schema calls for it. Table names are located in the statement
 * text with SchemaUtility.SearchTableName, and the existence of tables and keys is checked. The
 * cached schema (DbSchema.TablesInDatabase and the HTTP cache) is cleared so that the checks see
 * fresh data, and SetUtility.SetData executes the statement. A null name list skips the checks and
 * executes the statement directly.
 */
using System.Collections.Generic;
using DataLibrary.DataAccess.DataBaseSchema;
using DataLibrary.WebForms;

namespace DataLibrary.DataAccess.DDL
  {
  internal class ExecuteUtilityInternal
    {
    internal static void ExecuteCreateForeignKeyInternal(
      List<string> databaseTableNames , string foreignKeyStatement)
      {
      // Splits at the last "REFERENCES": the part before it names the referencing table and the
      // rest names the target. A statement without that word makes Substring throw.
      string tableNameFK = foreignKeyStatement.Substring(0 , foreignKeyStatement.LastIndexOf("REFERENCES"));
      string tableNameTarget = foreignKeyStatement.Substring(foreignKeyStatement.LastIndexOf("REFERENCES"));
      int PusScriptFromDatabase0 = SchemaUtility.SearchTableName(databaseTableNames , tableNameFK);
      if (databaseTableNames == null)
        {
        SetUtility.SetData(foreignKeyStatement);
        }
      if (PusScriptFromDatabase0 >= 0)
        {
        int PusScriptFromDatabase1 = 0;
        if (databaseTableNames != null)
          {
          // Uses the list's spelling of the referencing table for the later foreign-key existence
          // check.
          tableNameFK = databaseTableNames[PusScriptFromDatabase0];

          PusScriptFromDatabase1 = SchemaUtility.SearchTableName(databaseTableNames , tableNameTarget);
          if (PusScriptFromDatabase1 >= 0)
            {
            DbSchema.TablesInDatabase = null;
            HttpContextInternal.Cache.Clear();
            }
          }
        // CONSTRAINT FK_Slave_Master1Id_vLocationAreaId 
        int i = foreignKeyStatement.ToLower().LastIndexOf("constraint ") + 11;
        // The name runs from just after "constraint " (11 characters) to the space before "foreign
        // key", matched case-insensitively. For example, "... ADD CONSTRAINT FK_AB FOREIGN KEY
        // (x)" yields "FK_AB".
        string foreignKeyName =
          foreignKeyStatement.Substring(i , foreignKeyStatement.ToLower().LastIndexOf("foreign key") - i - 1);

        if (databaseTableNames != null && PusScriptFromDatabase0 >= 0 && SchemaUtility.CheckTableExistance(databaseTableNames[PusScriptFromDatabase0]) &&
            PusScriptFromDatabase1 >= 0 && SchemaUtility.CheckTableExistance(databaseTableNames[PusScriptFromDatabase1])
            && !SchemaUtility.CheckForeignKeyExistance(tableNameFK , foreignKeyName))
          {
          SetUtility.SetData(foreignKeyStatement);
          }
        }
      }

    internal static void ExecuteCreatePrimaryKeyInternal(
      List<string> databaseTableNames , string primaryKeyStatement)
      {
      int PusScriptFromDatabase0 = -1;
      if (databaseTableNames != null)
        {
        PusScriptFromDatabase0 = SchemaUtility.SearchTableName(databaseTableNames , primaryKeyStatement);
        }
      if (databaseTableNames == null || PusScriptFromDatabase0 >= 0)
        {
        DbSchema.TablesInDatabase = null;
        HttpContextInternal.Cache.Clear();
        }
      // Because && binds tighter than ||, a null list executes at once. Otherwise the table must
      // be found, must exist and must not yet have a primary key.
      if (databaseTableNames == null ||
          PusScriptFromDatabase0 >= 0 &&
          SchemaUtility.CheckTableExistance(databaseTableNames[PusScriptFromDatabase0]) &&
          !SchemaUtility.CheckPrimaryKeyExistance(databaseTableNames[PusScriptFromDatabase0]))
        {
        SetUtility.SetData(primaryKeyStatement);
        }
      }

    internal static void ExecuteCreateTableInternal(
      List<string> databaseTableNames , string createTableStatement)
      {
      int PusScriptFromDatabase0 = -1;
      if (databaseTableNames != null)
        {
        PusScriptFromDatabase0 = SchemaUtility.SearchTableName(databaseTableNames , createTableStatement);
        }
      if (databaseTableNames == null || PusScriptFromDatabase0 >= 0)
        {
        DbSchema.TablesInDatabase = null;
        HttpContextInternal.Cache.Clear();
        }

      // A CREATE runs only for a table not already in the database, so repeated runs do not
      // recreate it.
      if (databaseTableNames == null || PusScriptFromDatabase0 >= 0)
        {
        if (databaseTableNames == null ||
            !SchemaUtility.CheckTableExistance(databaseTableNames[PusScriptFromDatabase0]))
          {
          SetUtility.SetData(createTableStatement);
          }
        }
      }
    }
  }
