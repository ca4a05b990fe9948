/*
 * Turns a DbCommand into readable text for logs and error messages. GetCommandDescription lists
 * the command text, each parameter with its value, and the connection's data source and database,
 * while GetCommandDescriptionReplacingParametersWithValues instead inlines the formatted values
 * into the command text.
 */
using System.Data.Common;

using DataLibrary.DataAccess.Internal;

namespace DataLibrary.DataAccess.Utility
{
  public class CommandDescriber
  {
    /// <summary>
    /// Lists the text, each parameter and the connection's data source and database. A null
    /// Connection throws.
    /// </summary>
    public static string GetCommandDescription(DbCommand databaseCommand)
    {
      string returnValue = "Command Text: \n" + "    " + databaseCommand.CommandText + "\n";
      for (int i = 0; i < databaseCommand.Parameters.Count; i++)
      {
        if (i == 0)
          returnValue += "Parameters:\n";
        string valueFormatted;
        object value = databaseCommand.Parameters[i].Value;
        // Values are told apart by form: null prints as null, DBNull as [NULL], dates inside #...#
        // and strings in single quotes; anything else uses ToString.
        if (value == null)
          valueFormatted = "null";
        else if (value == System.DBNull.Value)
          valueFormatted = "[NULL]";
        else if (value is System.DateTime)
          valueFormatted = string.Format("#{0}#", value);
        else if (value is string)
          valueFormatted = string.Format("'{0}'", value);
        else
          valueFormatted = value.ToString();
        string sourceColumnAndNullMapping;
        // A parameter @p with source column Id, null mapping set and value 5 gives the line "
        // @p(Id) - [SourceColumnNullMapping]:5".
        if (!string.IsNullOrEmpty(databaseCommand.Parameters[i].SourceColumn))
          sourceColumnAndNullMapping = "(" + databaseCommand.Parameters[i].SourceColumn + ")";
        else
          sourceColumnAndNullMapping = "";
        if (databaseCommand.Parameters[i].SourceColumnNullMapping)
          sourceColumnAndNullMapping += " - [SourceColumnNullMapping]";
        returnValue += "    " + databaseCommand.Parameters[i].ParameterName + sourceColumnAndNullMapping + ":" + valueFormatted + "\n";
      }
      returnValue += "Connection String:\n";
      returnValue += ("    Data Source=" + databaseCommand.Connection.DataSource + ";Database=" + databaseCommand.Connection.Database);
      return returnValue;
    }

    public static string GetCommandDescriptionReplacingParametersWithValues(DbCommand databaseCommand)
    {
      string returnValue = databaseCommand.CommandText + "\n";
      int questionMarkSearchStart = 0;

      for (int i = 0; i < databaseCommand.Parameters.Count; i++)
      {
        string valueFormatted;
        object value = databaseCommand.Parameters[i].Value;
        if (value == null)
          valueFormatted = "null";
        else if (value == System.DBNull.Value)
          valueFormatted = " NULL";
        else if (databaseCommand.Parameters[i].DbType == System.Data.DbType.Date || databaseCommand.Parameters[i].DbType == System.Data.DbType.DateTime || databaseCommand.Parameters[i].DbType == System.Data.DbType.DateTime2)
          valueFormatted = InternalDataBaseUtility.ToDateInternal(value);
        else
          valueFormatted = InternalDataBaseUtility.ToCharInternal(value);

        // Positional "?" parameters are filled in order, each replacing the next "?" after the
        // previously inlined value.
        if (databaseCommand.Parameters[i].ParameterName == "?")
        {
          int questionMarkPosition = returnValue.IndexOf("?", questionMarkSearchStart);
          returnValue = returnValue.Substring(0, questionMarkPosition) + valueFormatted + returnValue.Substring(questionMarkPosition + 1);
          // The search resumes after the inlined value, so a ? inside a value is not taken as the
          // next placeholder. For "a=? AND b=?" with values rendered as X? and 2, the first ?
          // becomes X?, and the next search starts after it, so the last ? receives 2.
          questionMarkSearchStart = questionMarkPosition + valueFormatted.Length;
        }
        else
          returnValue = returnValue.Replace(databaseCommand.Parameters[i].ParameterName, valueFormatted);
      }

      return returnValue;
    }    
  }
}
