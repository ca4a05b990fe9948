/*
 * Chooses the script that creates a database or user for the current provider, together with the
 * long and short batch separators that split it. For System.Data.SqlClient the script is generated
 * for the named database. Any other provider gets an embedded script resource whose {0} and {1}
 * placeholders are mapped to user and password through pairs appended to replaceParts.
 */
namespace DataLibrary.DataAccess.Utility
{
  using System.Collections.Generic;

  using DataLibrary.DataAccess.Batch;
  using DataLibrary.DataAccess.SimpleDataAccess.Utility;
  using DataLibrary.DataAccess.ToFromDatabase;

  public class CreateUserUtility
  {

    public static string BuildCreateUserStatement(List<WritableTuplet<string, string, bool>> replaceParts, string resourceName, string user, string password, string databaseNameToCreate, out string longSeparatorString, out string shortSeparatorString)
    {
      string query;
      if (DataBase.ProviderName == "System.Data.SqlClient")
      {
        query = SqlClientUtility.BuildCreateDatabaseScript(databaseNameToCreate);
        // Both separators come from GetShortSeparatorString and differ only in the boolean flag.
        longSeparatorString = BatchDataBaseUtility.GetShortSeparatorString("System.Data.SqlClient", true);
        shortSeparatorString = BatchDataBaseUtility.GetShortSeparatorString("System.Data.SqlClient", false);
      }
      else
      {
        query = BatchDataBaseUtility.PrepareScriptResourceForExecution(resourceName, typeof(ImportExportUtility).Assembly, false);
        longSeparatorString = "$" + BatchDataBaseUtility.LongSeparatorString;
        shortSeparatorString = "$" + BatchDataBaseUtility.ShortSeparatorString;
        // replaceParts must be non-null on this branch; on the SqlClient branch it is left
        // untouched and user and password go unused.
        replaceParts.Add(WritableTuplet<string, string, bool>.Create("{0}", user, false));
        replaceParts.Add(WritableTuplet<string, string, bool>.Create("{1}", password, false));
      }

      return query;
    }




  }
}
