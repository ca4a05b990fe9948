/*
 * Keeps a connection string in the "Persisted" section of ConnectionString.config through a shared
 * PropertyValueUtility, and caches its settings in HTTP application state. The static constructor
 * loads that file once, before any member is used. Setting ConnectionString stores the settings in
 * application state and writes the string back through SaveIfModified. Reading it returns the
 * cached settings, or builds them from the "Persisted-ConnectionString" application value with the
 * current DataBase provider. GetPartsFromConectionString separately splits any connection string
 * into its main parts.
 */
namespace DataLibrary.DataAccess.Utility
{
  using System;
  using System.Configuration;

  using DataLibrary.DataAccess.DataBaseSchema;
  using DataLibrary.DataAccess.SimpleDataAccess.Utility;

  using DataLibrary.WebForms;

  public class ConnectionStringPersister
  {
    internal static PropertyValueUtility _propertyValueUtility = new PropertyValueUtility("ConnectionStringPersister", @"ConnectionString.config");
    static ConnectionStringPersister()
    {
      LoadConnectionStringsSettings();
    }
    public static bool IsLoaded
    {
      get
      {
        return _propertyValueUtility.IsLoaded;
      }
      set
      {
        _propertyValueUtility.IsLoaded = value;
      }
    }
    public static void LoadConnectionStringsSettings()
    {
      // No typed properties are requested; only the "Persisted" filter name selects what is read.
      WritableTuplet<string, Type>[] propertyInfos = new WritableTuplet<string, Type>[0];
      string[] filterNames = new string[] { "Persisted" };
      _propertyValueUtility.LoadValuesFromConfigFile(propertyInfos, filterNames);
    }
    public static ConnectionStringSettings ConnectionString
    {
      get
      {
        if (PersistedConnectionString == null)
        {
          object value = HttpContext.Application["Persisted-ConnectionString"];
          if (value != null)
          {
            // The provider is taken from DataBase.ConnectionString, so that must already be set
            // when this branch runs.
            PersistedConnectionString = new ConnectionStringSettings("ConectionString", (string)value, DataBase.ConnectionString.ProviderName);
          }
        }
        return PersistedConnectionString;
      }
      set
      {
        // Assigning null clears the cached settings but writes nothing to the file.
        HttpContext.Application["ConnectionStringPersister-ConnectionString"] = value;
        if (value != null)
        {
          SaveConnectionString(value.ConnectionString);
        }
      }
    }
    private static ConnectionStringSettings PersistedConnectionString
    {
      get
      {
        return (ConnectionStringSettings)HttpContext.Application["ConnectionStringPersister-ConnectionString"];
      }
      set
      {
        HttpContext.Application["ConnectionStringPersister-ConnectionString"] = value;
      }
    }

    private static void SaveConnectionString(string connectionString)
    {
      WritableTuplet<string, string>[] simpleFields = new WritableTuplet<string, string>[] { WritableTuplet<string, string>.Create("ConnectionString", connectionString) };
      WritableTuplet<string, Array>[] arrays = new WritableTuplet<string, Array>[0];
      _propertyValueUtility.SaveIfModified("Persisted", simpleFields, arrays);
    }
    
    public static void GetPartsFromConectionString(ConnectionStringSettings connectionStringSettings, out string dataSource, out string initialCatalog, out string userId, out string password)
    {
      // Empty segments, such as the one after a trailing ';', leave null rows that match no key
      // below.
      string[] parts = connectionStringSettings.ConnectionString.Split(';');
      string[,] keyValuePair = new string[parts.Length, 2];
      for (int i = 0; i < parts.Length; i++)
      {
        if (!string.IsNullOrEmpty(parts[i]))
        {
          // Each non-empty segment is expected to contain '='. It splits only at the first '=', so
          // a password containing '=' keeps its full value; keys are trimmed and lowered, so
          // matching ignores case and surrounding spaces.
          string[] nameAndValue = parts[i].Split(new[] { '=' }, 2);
          keyValuePair[i, 0] = nameAndValue[0].Trim().ToLower();
          keyValuePair[i, 1] = nameAndValue[1].Trim();
        }
      }
      dataSource = null;
      initialCatalog = null;
      userId = null;
      password = null;
      // Keys other than these four are ignored, and a later duplicate overwrites an earlier one;
      // e.g. "Data Source=srv;User ID=u" gives dataSource "srv", userId "u" and null for the other
      // two.
      for (int i = 0; i < keyValuePair.GetLength(0); i++)
      {
        if (keyValuePair[i, 0] == "data source")
        {
          dataSource = keyValuePair[i, 1];
        }
        else if (keyValuePair[i, 0] == "initial catalog")
        {
          initialCatalog = keyValuePair[i, 1];
        }
        else if (keyValuePair[i, 0] == "user id")
        {
          userId = keyValuePair[i, 1];
        }
        else if (keyValuePair[i, 0] == "password")
        {
          password = keyValuePair[i, 1];
        }
      }
    }
  }
}
