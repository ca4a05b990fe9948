/*
 * Collects column names into new arrays from a name array, a DbDataReader, or a DataRow or
 * DataTable schema, always in column-ordinal order. The DataRow overloads defer to the row's
 * Table. The DataTable overloads build their array and then pass it through the matching array
 * overload, which copies it element by element into a fresh array. The Duet variant pairs each
 * name with a null value.
 */
using System.Data;
using System.Data.Common;
using DataLibrary.DataAccess.SimpleDataAccess.Utility;

namespace DataLibrary.StatementBuilder
{
  public class ColumnNamesExtractor
  {
    /// <summary>
    /// Returns a new array with the same elements in the same order, so reassigning slots in the
    /// result leaves the input array untouched; an empty input yields an empty array.
    /// </summary>
    public static string[] ExtractDefaultColumnNames(string[] tableContainingNamesColumnNames)
    {
      var mergedColumnNames = new string[tableContainingNamesColumnNames.Length];
      for (int i = 0; i < tableContainingNamesColumnNames.Length; i++)
      {
        mergedColumnNames[i] = tableContainingNamesColumnNames[i];
      }
      return mergedColumnNames;
    }

    public static WritableTuplet<string, object>[] ExtractDefaultColumnNames(WritableTuplet<string, object>[] tableContainingNamesColumnNames)
    {
      var mergedColumnNames = new WritableTuplet<string, object>[tableContainingNamesColumnNames.Length];
      for (int i = 0; i < tableContainingNamesColumnNames.Length; i++)
      {
        mergedColumnNames[i] = tableContainingNamesColumnNames[i];
      }
      return mergedColumnNames;
    }

    /// <summary>
    /// Names come from the reader's field ordinals 0 to FieldCount-1; no rows are read.
    /// </summary>
    public static string[] ExtractDefaultColumnNames(DbDataReader tableContainingNames)
    {
      var mergedColumnNames = new string[tableContainingNames.FieldCount];
      for (int i = 0; i < tableContainingNames.FieldCount; i++)
      {
        mergedColumnNames[i] = tableContainingNames.GetName(i);
      }
      return mergedColumnNames;
    }

    public static string[] ExtractDefaultColumnNames(DataRow rowContainingNames)
    {
      return ExtractDefaultColumnNames(rowContainingNames.Table);
    }

    public static string[] ExtractDefaultColumnNames(DataTable tableContainingNames)
    {
      var returnVal = new string[tableContainingNames.Columns.Count];
      for (int i = 0; i < tableContainingNames.Columns.Count; i++)
      {
        returnVal[i] = tableContainingNames.Columns[i].ColumnName;
      }
      return ExtractDefaultColumnNames(returnVal);
    }

    public static WritableTuplet<string, object>[] ExtractDefaultColumnNamesAsDuet(DataRow rowContainingNames)
    {
      return ExtractDefaultColumnNamesAsDuet(rowContainingNames.Table);
    }

    public static WritableTuplet<string, object>[] ExtractDefaultColumnNamesAsDuet(DataTable tableContainingNames)
    {
      var returnVal = new WritableTuplet<string, object>[tableContainingNames.Columns.Count];
      for (int i = 0; i < tableContainingNames.Columns.Count; i++)
      {
        // Each entry starts with the column name and a null value.
        returnVal[i] = WritableTuplet<string, object>.Create(tableContainingNames.Columns[i].ColumnName, null);
      }
      return ExtractDefaultColumnNames(returnVal);
    }
  }
}
