/*
 * Turns table, column and constraint names into SQL DDL text. Names are optionally prefix-stripped
 * by RemoveNamePrefix and adjusted by DataBase.PatchIdentifier or
 * BatchDataBaseUtility.GetPatchedIdentifier. They are then concatenated into statements, which are
 * returned rather than executed.
 */
using System.Collections.Generic;
using System.Linq;
using DataLibrary.StatementBuilder;

namespace DataLibrary.DataAccess.DDL
  {
  internal class DdlUtilityInternal
    {
    /// <summary>
    /// With the session flag on, drops everything up to and including the first underscore:
    /// "dbo_Orders" gives "Orders" and "a_b_c" gives "b_c". Names without an underscore come back
    /// unchanged, as does any name when the flag is off.
    /// </summary>
    internal static string RemoveNamePrefix(string tableNameOrField)
      {
      string tableName = tableNameOrField;
      if (DdlUtility.DoRemovePrefix)
        {
        if (tableNameOrField.Contains("_"))
          {
          tableName = tableName.Substring(tableName.IndexOf("_") + 1);
          }
        }
      return tableName;
      }

    internal static string BuildCreateStatementInternal(
      string tableName , List<TableField> fields)
      {
      string tableName1 = RemoveNamePrefix(tableName);
      DataBase.PatchIdentifier(ref tableName1);
      string StatementString = "CREATE TABLE " + tableName1 + "\n";
      StatementString += "(\n";
      // Each field is written through its string form. Fields are separated by a comma and
      // newline, with no comma after the last one. An empty list leaves nothing between the
      // parentheses.
      for (int i = 0; i < fields.Count; i++)
        {
        StatementString += " " + fields[i];
        if (i < fields.Count - 1)
          {
          StatementString += ", \n";
          }
        else
          {
          StatementString += "\n";
          }
        }
      StatementString += ")";
      return StatementString;
      }

    internal static string BuildForeignKeyInternal(
      string tableName , string sourceField , string targetTableName , string targetTableField)
      {
      const string preFix = "FK_";
      // The constraint name joins the four stripped names with no separator. With the flag off,
      // Orders, CustomerId, Customers and Id give "FK_OrdersCustomerIdCustomersId" before
      // patching.
      string constraintName = preFix + RemoveNamePrefix(tableName) + RemoveNamePrefix(sourceField) + RemoveNamePrefix(targetTableName) + RemoveNamePrefix(targetTableField);
      string targetTableName1 = RemoveNamePrefix(targetTableName);
      string targetTableField1 = RemoveNamePrefix(targetTableField);
      DataBase.PatchIdentifier(ref constraintName , 3 , true);
      DataBase.PatchIdentifier(ref targetTableName1);
      DataBase.PatchIdentifier(ref targetTableField1);
      string StatementString =
             "ALTER TABLE " + RemoveNamePrefix(tableName) + " ADD CONSTRAINT "+ constraintName+" FOREIGN KEY (" + RemoveNamePrefix(sourceField) + ")" +
             " REFERENCES " + targetTableName1 + "(" + targetTableField1 + ")";
      return StatementString;
      }

    internal static string BuildPrimaryKeyInternal(string tableName , string primaryKeyColumn)
      {
      string tableName1 = RemoveNamePrefix(tableName);
      DataBase.PatchIdentifier(ref tableName1);
      string constraintName = "PK_" + RemoveNamePrefix(tableName);
      DataBase.PatchIdentifier(ref constraintName , 3);
      // The column list is split on commas, and each part is trimmed, stripped and patched
      // separately, then rejoined with ", ". So "A,B" and "A, B" give the same list.
      string primaryKeyColumn1 = string.Join(", ", primaryKeyColumn.Split(',').Select(c => Batch.BatchDataBaseUtility.GetPatchedIdentifier(RemoveNamePrefix(c.Trim()))));
      string Statement = "ALTER TABLE " + tableName1 + " ADD CONSTRAINT "+constraintName+" PRIMARY KEY (" + primaryKeyColumn1 + ")";
      return Statement;
      }

    internal static string BuildUniqueConstraintInternal(string tableName,string primaryKeyColumns)
      {
      string tableName1 = RemoveNamePrefix(tableName);
      DataBase.PatchIdentifier(ref tableName1);
      // The prefix is stripped from the table name and columns combined, so only the first
      // underscore in that whole string is affected. Orders with "Code, Region" gives
      // "UN_OrdersCodeRegion" when no underscore is present.
      string constraintName = "UN_" + RemoveNamePrefix(tableName+ primaryKeyColumns.Replace(", ",""));
      DataBase.PatchIdentifier(ref constraintName , 3);
      string primaryKeyColumns1 = string.Join(", ", primaryKeyColumns.Split(',').Select(c => Batch.BatchDataBaseUtility.GetPatchedIdentifier(RemoveNamePrefix(c.Trim()))));
      string Statement = "ALTER TABLE " + tableName1 + " ADD CONSTRAINT " + constraintName + " UNIQUE (" + primaryKeyColumns1 + ")";
      return Statement;
      }
    }
  }
