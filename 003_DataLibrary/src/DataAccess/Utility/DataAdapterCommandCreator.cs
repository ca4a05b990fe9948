/*
 * Builds SQL text for delete, update and insert statements on one table, filling each field with
 * either a fixed value or a numbered placeholder such as {0}. Callers list the table's fields in
 * fieldNames and pass the fields with known values as name/value pairs. ReplaceFieldNameWithValue
 * inlines a matched value through DbConvert.ToString. Otherwise it numbers the field by its
 * position minus the count of fields already replaced, which keeps the placeholders consecutive.
 * The where clause compares every field with its original value and treats two nulls as equal.
 */
namespace DataLibrary.DataAccess.Utility
{
  using System.Data.Common;
  using DataLibrary.DataAccess;
  using DataLibrary.DataAccess.SimpleDataAccess.Utility;

  public class DataAdapterCommandCreator
  {
    public static string GetDeleteCommand(string tableName, string where)
    {
      return "delete from " + tableName + " " + where;
    }
    public static string GetDeleteCommand(string tableName, string[] fieldNames, WritableTuplet<string, object>[] originalFieldsToReplace)
    {
      // A starting count of 0 numbers the where placeholders from {0}.
      return "delete from " + tableName + " " + CreateWhere(fieldNames, originalFieldsToReplace, 0);
    }
    public static string GetUpdateCommand(string tableName, string[] fieldNames, WritableTuplet<string, object>[] fieldsToReplace, WritableTuplet<string, object>[] originalFieldsToReplace)
    {
      int replaced;
      // The where numbering continues after the set list by starting the count at replaced minus
      // the field count. E.g. with fields A and B and no fixed values, the set clause uses {0} and
      // {1}, the count starts at -2, and the where clause uses {2} and {3}.
      return DataAdapterCommandCreatorInternal.DoGetUpdateCommand(tableName, fieldNames, fieldsToReplace, out replaced) + CreateWhere(fieldNames, originalFieldsToReplace, replaced - fieldNames.Length);
    }
    public static string GetUpdateCommand(string tableName, string[] fieldNames, WritableTuplet<string, object>[] fieldsToReplace, string where)
    {
      int replaced;
      return DataAdapterCommandCreatorInternal.DoGetUpdateCommand(tableName, fieldNames, fieldsToReplace, out replaced) + where;
    }
    public static string CreateWhere(string[] fieldNames, WritableTuplet<string, object>[] originalFieldsToReplace, int replaced)
    {
      string where = " where ";
      for (int i = 0; i < fieldNames.Length; i++)
      {
        if (i != 0)
        {
          where = where + " AND";
        }
        // Each field becomes "((F is null and V is null) or F = V)", so the same placeholder or
        // value appears twice within one condition.
        string original = DataAdapterCommandCreatorInternal.ReplaceFieldNameWithValue(fieldNames, originalFieldsToReplace, i, ref replaced);
        where = where + " ((" + fieldNames[i] + " is null and " + original + " is null) or " + fieldNames[i] + " = " + original + ")";
      }
      return where;
    }
    public static string GetInsertCommand(string tableName, string[] fieldNames, WritableTuplet<string, object>[] fieldsToReplace)
    {
      string insertCommand = "insert into ";
      insertCommand = insertCommand + tableName + " (";
      for (int i = 0; i < fieldNames.Length; i++)
      {
        if (i != 0)
        {
          insertCommand = insertCommand + ", ";
        }
        insertCommand = insertCommand + fieldNames[i];
      }
      string values = ") values (";
      int replaced = 0;
      for (int i = 0; i < fieldNames.Length; i++)
      {
        if (i != 0)
        {
          values = values + ", ";
        }
        // E.g. with fields A, B and C where only B is fixed to 5, the values become {0}, the
        // DbConvert text of 5, and {1}.
        string bindVariable = DataAdapterCommandCreatorInternal.ReplaceFieldNameWithValue(fieldNames, fieldsToReplace, i, ref replaced);
        values = values + bindVariable;
      }
      values = values + ")";
      return insertCommand + values;
    }
  }
  internal class DataAdapterCommandCreatorInternal
  {
    internal static string DoGetUpdateCommand(string tableName, string[] fieldNames, WritableTuplet<string, object>[] fieldsToReplace, out int replaced)
    {
      replaced = 0;
      string updateCommand = "update " + tableName + " set ";
      for (int i = 0; i < fieldNames.Length; i++)
      {
        if (i != 0)
        {
          updateCommand = updateCommand + ", ";
        }
        updateCommand = updateCommand + fieldNames[i] + " = " + DataAdapterCommandCreatorInternal.ReplaceFieldNameWithValue(fieldNames, fieldsToReplace, i, ref replaced);
      }
      return updateCommand;
    }
    /// <summary>
    /// Names are matched exactly and with case, and only the first matching pair is used. The count
    /// rises only on a match, so within one statement it carries over from earlier calls.
    /// </summary>
    internal static string ReplaceFieldNameWithValue(string[] fieldNames, WritableTuplet<string, object>[] fieldsToReplace, int fieldNameIndex, ref int replaced)
    {
      int nameToReplaceIndex = -1;
      for (int i = 0; i < fieldsToReplace.Length; i++)
      {
        if (fieldNames[fieldNameIndex] == fieldsToReplace[i].Item1)
        {
          nameToReplaceIndex = i;
          replaced++;
          break;
        }
      }
      string bindVariable;
      if (nameToReplaceIndex < 0)
      {
        bindVariable = "{" + (fieldNameIndex - replaced) + "}";
      }
      else
      {
        bindVariable = DbConvert.ToString(fieldsToReplace[nameToReplaceIndex].Item2);
      }
      return bindVariable;
    }
  }
}
