/*
 * Wraps the configuration file's connection strings so that each lookup passes through an
 * application-wide rewrite delegate. The delegate lives in HttpContextInternal.Application state
 * under "PatchConnectionString", so it is shared across requests. The PatchChanged handlers go
 * into the shared EventsUtility.Events list, keyed by a private static object. ConnectionStrings
 * exposes the single instance, whose indexers read ConfigurationManager and pass each entry to
 * DoPatchConnectionStringSettings.
 */
namespace DataLibrary.DataAccess.Utility
{
  using System;
  using System.Configuration;
  using DataLibrary.WebForms;

  public class ConnectionStringPatcher
  {
    private static readonly ConnectionStringPatcher m_ConnectionStringPatcher = new ConnectionStringPatcher();
    private static object m_EventPatchChanged = new object();

    public static event EventHandler PatchChanged
    {
      add
      {
        // When no shared event list exists, subscribing and unsubscribing silently do nothing.
        if (EventsUtility.Events == null)
          return;

        EventsUtility.Events.AddHandler(EventPatchChanged, value);
      }
      remove
      {
        if (EventsUtility.Events == null)
          return;

        EventsUtility.Events.RemoveHandler(EventPatchChanged, value);
      }
    }
    public static PatchConnectionStringDelegate PatchConnectionString
    {
      get
      {
        return (PatchConnectionStringDelegate)HttpContextInternal.Application["PatchConnectionString"];
      }
      set
      {
        HttpContextInternal.Application["PatchConnectionString"] = value;
      }
    }
    public static object EventPatchChanged
    {
      get
      {
        return m_EventPatchChanged;
      }
    }
    private ConnectionStringPatcher()
    {
    }
    public static ConnectionStringPatcher ConnectionStrings
    {
      get
      {
        return m_ConnectionStringPatcher;
      }
    }
    public int Count
    {
      get
      {
        return ConfigurationManager.ConnectionStrings.Count;
      }
    }
    public ConnectionStringSettings this[int index]
    {
      get
      {
        return DoPatchConnectionStringSettings(ConfigurationManager.ConnectionStrings[index]);
      }
    }
    public ConnectionStringSettings this[string index]
    {
      get
      {
        return DoPatchConnectionStringSettings(ConfigurationManager.ConnectionStrings[index]);
      }
    }

    /// <summary>
    /// Returns the original settings unless a delegate is set, DataBase.IsPatchingConnectionString
    /// is on and the rewrite changed the string. In that case it returns a new settings object with
    /// the same name and provider. The delegate still runs when patching is off, but its result is
    /// discarded.
    /// </summary>
    public static ConnectionStringSettings DoPatchConnectionStringSettings(ConnectionStringSettings databaseConnection)
    {
      if (databaseConnection != null)
      {
        if (PatchConnectionString != null)
        {
          string neConnectionString = PatchConnectionString(databaseConnection.ConnectionString);
          if (DataBase.IsPatchingConnectionString && databaseConnection.ConnectionString != null && databaseConnection.ConnectionString != neConnectionString)
          {
            databaseConnection = new ConnectionStringSettings(databaseConnection.Name, neConnectionString, databaseConnection.ProviderName);
          }
        }
      }
      return databaseConnection;
    }
  }
}
