/*
 * Classifies a text SQL command as a select, delete, insert or update by matching its leading
 * keyword, and returns the table name that follows that keyword. The public method hands off to
 * DiscoverCommandTypeInternal, which clears every flag and then tries keyword patterns in a fixed
 * order through ExtractTableNameFromCommandText, stopping at the first one that yields a name. Any
 * command type other than Text leaves every flag false and returns null.
 */
namespace DataLibrary.DataAccess.Utility
{
  using System;
  using System.Data;
  using System.Data.Common;

  public class CommandTypeDiscoverer
  {
    /// <summary>
    /// Returns null when no pattern matches, and at most one of the four out flags is set to true.
    /// </summary>
    public static string DiscoverCommandType(string commandText, CommandType commandType, out bool isSelect, out bool isInsert, out bool isUpdate, out bool isDelete)
    {
      string tableName;
      DiscoverCommandTypeInternal(commandText, commandType, out isSelect, out isInsert, out isUpdate, out isDelete, out tableName);
      return tableName;
    }
    private static void DiscoverCommandTypeInternal(string commandText, CommandType commandType, out bool isSelect, out bool isInsert, out bool isUpdate, out bool isDelete, out string tableName)
    {
      tableName = null;
      isInsert = false;
      isUpdate = false;
      isDelete = false;
      isSelect = false;
      // Order matters here: "insert into" is tried before a bare "insert", so the into keyword is
      // skipped rather than returned as the table name.
      if (commandType == CommandType.Text)
      {
        //select from
        string part1 = "select ";
        string part2 = "from ";
        tableName = ExtractTableNameFromCommandText(commandText, part1, part2);
        if (tableName != null)
        {
          isSelect = true;
          return;
        }
        //delete from
        part1 = "delete ";
        part2 = "from ";
        tableName = ExtractTableNameFromCommandText(commandText, part1, part2);
        if (tableName != null)
        {
          isDelete = true;
          return;
        }
        //insert into
        part1 = "insert ";
        part2 = "into ";
        tableName = ExtractTableNameFromCommandText(commandText, part1, part2);
        if (tableName != null)
        {
          isInsert = true;
          return;
        }
        //insert xxxxxxx
        part1 = "insert ";
        tableName = ExtractTableNameFromCommandText(commandText, part1, null);
        if (tableName != null)
        {
          isInsert = true;
          return;
        }
        // delete from
        part1 = "delete ";
        part2 = "from ";
        tableName = ExtractTableNameFromCommandText(commandText, part1, part2);
        if (tableName != null)
        {
          isDelete = true;
          return;
        }
        // update
        part1 = "update ";
        tableName = ExtractTableNameFromCommandText(commandText, part1, null);
        if (tableName != null)
        {
          isUpdate = true;
          return;
        }
      }
    }
    private static string ExtractTableNameFromCommandText(string commandText, string part1, string part2)
    {
      // Leading opening parentheses are stripped so that "(select ..." still matches; reading the
      // first character requires a non-empty commandText.
      while (commandText[0] == '(')
      {
        commandText = commandText.Substring(1);
      }
      string tableName;
      if (commandText.ToLower().Trim().StartsWith(part1))
      {
        // The keyword test runs on lowered text, but the remainder is cut from the original text,
        // so the table name keeps its case.
        string commandPart = commandText.Trim().Substring(part1.Length).Trim();
        if (part2 != null && commandPart.ToLower().StartsWith(part2))
        {
          commandPart = commandPart.Substring(part2.Length).Trim();
        }
        else if (part2 != null && part1 == "select ")
        {
          // For a select, the column list sits between the two keywords, so the first " from " is
          // searched for; e.g. "select a, b from [dbo].[T] where x=1" leaves "[dbo].[T] where
          // x=1".
          int part2Index = commandPart.ToLower().IndexOf(" " + part2);
          if (part2Index >= 0)
          {
            commandPart = commandPart.Substring(part2Index + 1 + part2.Length).Trim();
          }
        }
        // The name ends at the first space, so anything after the table, such as an alias or a
        // where clause, is dropped.
        int spaceIndex = commandPart.IndexOf(' ');
        tableName = spaceIndex < 0 ? commandPart : commandPart.Substring(0, spaceIndex);
        if (tableName.StartsWith(DataBase.BeginDelimiter))
        {
          tableName = tableName.Substring(DataBase.BeginDelimiter.Length);
        }
        if (tableName.EndsWith(DataBase.EndDelimiter))
        {
          tableName = tableName.Substring(0, tableName.Length - DataBase.EndDelimiter.Length);
        }
        // Delimiters are trimmed from the outer ends and an inner end-dot-begin sequence collapses
        // to a dot; with [ and ] as delimiters, "[dbo].[T]" becomes "dbo.T".
        tableName = tableName.Replace(DataBase.EndDelimiter + "." + DataBase.BeginDelimiter, ".");
      }
      else
      {
        tableName = null;
      }
      return tableName;
    }
  }
}
