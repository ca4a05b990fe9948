/*
 * Tries a login with a given server, user and password by rewriting the configured connection
 * string, installing it globally and reading the table list. The string named
 * DataBase.ConnectionStringToRead is split on ';', only existing Data Source, User Id and Password
 * entries are replaced, and the result is passed through the patch delegate when one is set.
 * Success returns null; failure records a "Login Failed" exception in DataBase.DbError and throws
 * it.
 */
namespace DataLibrary.DataAccess.Utility
{
  using System;
  using System.Configuration;

  using DataLibrary.DataAccess;
  using DataLibrary.DataAccess.DataBaseSchema;

  public class ConnectionStringTester
  {
    
    public static Exception TestConnect(string dataSource, string userName, string password)
    {
      string connectionStringToRead = DataBase.ConnectionStringToRead;
      ConnectionStringSettings cn = DataAccess.ConfigurationManager.ConnectionStrings[connectionStringToRead];
      string connectionString = cn.ConnectionString;
      string[] elements = connectionString.Split(';');
      for (int i = 0; i < elements.Length; i++)
      {
        // Keys that are absent are not added, so a configured string without a user id still has
        // none after the rewrite.
        if (elements[i].Split('=')[0].ToLower().Trim() == "data source")
        {
          elements[i] = "Data Source=" + dataSource;
        }
        else
        {
          if (elements[i].Split('=')[0].ToLower().Trim() == "user id")
          {
            elements[i] = "User Id=" + userName;
          }
          else
          {
            if (elements[i].Split('=')[0].ToLower().Trim() == "password")
            {
              elements[i] = "password=" + password;
            }
          }
        }
      }
      string newConnectionString = string.Join(";", elements);
      if (ConnectionStringPatcher.PatchConnectionString != null)
      {
        newConnectionString = ConnectionStringPatcher.PatchConnectionString(newConnectionString);
      }

      // This replaces DataBase.ConnectionString for the whole application, and it stays replaced
      // when the login then fails.
      DataBase.ConnectionString = new ConnectionStringSettings(DataBase.ConnectionStringToRead, newConnectionString, DataBase.ProviderName);
      if (DbSchema.GetTables() != null)
      {
        return null;
      }
      else
      {
        DataBase.DbError = new Exception("Login Failed");
        throw DataBase.DbError;
      }
    }
  }
}
