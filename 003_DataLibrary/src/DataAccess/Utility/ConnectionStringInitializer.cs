/*
 * Builds connection strings from separate parts and stores the result as the shared
 * DataBase.ConnectionString settings, named DataBase.ConnectionStringToRead. Every
 * InitializeConnectionString overload ends in the two-argument form, which falls back to
 * DataBase.ProviderName when no provider is given. The BuildConnectionString overloads all
 * delegate to the seven-argument form, which assembles the key/value pairs. An OLE DB provider and
 * extended properties can only be supplied through that full BuildConnectionString overload,
 * because every initializer passes null for them.
 */
namespace DataLibrary.DataAccess.Utility
{
  using System.Configuration;

  using DataLibrary.DataAccess;

  public class ConnectionStringInitializer
  {
    /// <summary>
    /// Replaces the shared settings object, so every later reader of DataBase.ConnectionString sees
    /// the new string.
    /// </summary>
    public static void InitializeConnectionString(string connectionString, string providerName)
    {
      if (providerName == null)
      {
        providerName = DataBase.ProviderName;
      }
      DataBase.ConnectionString = new ConnectionStringSettings(DataBase.ConnectionStringToRead, connectionString, providerName);
    }
    public static void InitializeConnectionString(string connectionString)
    {
      InitializeConnectionString(connectionString, null);
    }
    public static void InitializeConnectionString(string userName, string userPassword, string dataSourceName, string databaseName, bool usePersistSecurityInfo)
    {
      InitializeConnectionString(userName, userPassword, dataSourceName, databaseName, usePersistSecurityInfo, null);
    }
    /// <summary>
    /// The provider default resolved here is passed on unchanged; the two-argument overload would
    /// apply the same default on its own.
    /// </summary>
    public static void InitializeConnectionString(string userName, string userPassword, string dataSourceName, string databaseName, bool usePersistSecurityInfo, string providerName)
    {
      if (providerName == null)
      {
        providerName = DataBase.ProviderName;
      }
      InitializeConnectionString(BuildConnectionString(userName, userPassword, dataSourceName, databaseName, usePersistSecurityInfo, null, null), providerName);
    }
    public static void InitializeConnectionString(string userName, string userPassword, string dataSourceName, bool usePersistSecurityInfo)
    {
      InitializeConnectionString(userName, userPassword, dataSourceName, null, usePersistSecurityInfo, null);
    }
    public static void InitializeConnectionString(string userName, string userPassword, string dataSourceName, bool usePersistSecurityInfo, string providerName)
    {
      if (providerName == null)
      {
        providerName = DataBase.ProviderName;
      }
      InitializeConnectionString(BuildConnectionString(userName, userPassword, dataSourceName, null, usePersistSecurityInfo, null, null), providerName);
    }
    /// <summary>
    /// With no user name, the built string falls back to Trusted_Connection=True.
    /// </summary>
    public static void InitializeConnectionString(string dataSourceName, bool usePersistSecurityInfo)
    {
      InitializeConnectionString(null, null, dataSourceName, null, usePersistSecurityInfo, null);
    }
    public static void InitializeConnectionString(string dataSourceName, bool usePersistSecurityInfo, string providerName)
    {
      if (providerName == null)
      {
        providerName = DataBase.ProviderName;
      }
      InitializeConnectionString(BuildConnectionString(null, null, dataSourceName, null, usePersistSecurityInfo, null, null), providerName);
    }
    public static string BuildConnectionString(string userName, string userPassword, string dataSourceName, string databaseName, bool usePersistSecurityInfo)
    {
      return BuildConnectionString(userName, userPassword, dataSourceName, databaseName, usePersistSecurityInfo, null, null);
    }
    public static string BuildConnectionString(string userName, string userPassword, string dataSourceName, bool usePersistSecurityInfo)
    {
      return BuildConnectionString(userName, userPassword, dataSourceName, null, usePersistSecurityInfo, null, null);
    }
    public static string BuildConnectionString(string dataSourceName, bool usePersistSecurityInfo)
    {
      return BuildConnectionString(null, null, dataSourceName, null, usePersistSecurityInfo, null, null);
    }
    /// <summary>
    /// Values are concatenated as given, with no quoting. E.g. user "sa", password "p", source
    /// "srv", database "Db" and persist false give "User ID=sa;Password=p;Data Source=srv;Initial
    /// Catalog=Db;Persist Security Info=False;".
    /// </summary>
    public static string BuildConnectionString(string userName, string userPassword, string dataSourceName, string databaseName, bool usePersistSecurityInfo, string oleDbProviderName, string extendedProperties)
    {
      string security = "";
      string password = "";
      if (!string.IsNullOrEmpty(userName))
      {
        security = "User ID=" + userName + ";";
      }
      else
      {
        // A null or empty user name selects Trusted_Connection; a password given without a user
        // name is still appended.
        security = "Trusted_Connection=True;";
      }
      if (!string.IsNullOrEmpty(userPassword))
      {
        password = "Password=" + userPassword + ";";
      }
      string oleProvider = "";
      if (!string.IsNullOrEmpty(oleDbProviderName))
      {
        oleProvider = "Provider=" + oleDbProviderName + ";";
        // Extended Properties is written only when a Provider is also given.
        if (!string.IsNullOrEmpty(extendedProperties))
        {
          oleProvider = oleProvider + "Extended Properties=" + extendedProperties + ";";
        }
      }
      // Data Source is always written, even when dataSourceName is null, which gives "Data
      // Source=;".
      string dataSource = "Data Source=" + dataSourceName + ";";
      string initialCatalog = "";
      if (!string.IsNullOrEmpty(databaseName))
      {
        initialCatalog = "Initial Catalog=" + databaseName + ";";
      }
      string persistSecurityInfo = "Persist Security Info=";
      if (usePersistSecurityInfo)
      {
        persistSecurityInfo = persistSecurityInfo + "True;";
      }
      else
      {
        persistSecurityInfo = persistSecurityInfo + "False;";
      }
      return security + password + oleProvider + dataSource + initialCatalog + persistSecurityInfo;
    }
  }
}
