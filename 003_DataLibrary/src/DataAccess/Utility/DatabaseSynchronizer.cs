/*
 * Exposes a component whose settings and table lists live in a DatabaseSynchronizerInternal
 * helper, which is created with a reference back to the component. The list properties create an
 * empty list on first read, so they never return null, and DoWork hands control to the helper.
 * ReadDataFromSourceDatabase is static and therefore shared by every instance.
 */
namespace DataLibrary.DataAccess.Utility
{
  using System.Collections.Generic;
  using System.ComponentModel;
  using System.Data;

  using DataLibrary.Delegates;

  public class DatabaseSynchronizer : Component
  {
    private readonly DatabaseSynchronizerInternal m_DatabaseSynchronizerInternal;

    public DatabaseSynchronizer()
    {
      m_DatabaseSynchronizerInternal = new DatabaseSynchronizerInternal(this);
    }

    public List<DataTable> DiffSourceDatabaseTables
    {
      get
      {
        return m_DatabaseSynchronizerInternal.m_DiffSourceDatabaseTables ?? (m_DatabaseSynchronizerInternal.m_DiffSourceDatabaseTables = new List<DataTable>());
      }
      set
      {
        m_DatabaseSynchronizerInternal.m_DiffSourceDatabaseTables = value;
      }
    }
    public List<DataTable> OldSourceDatabaseTables
    {
      get
      {
        return m_DatabaseSynchronizerInternal.m_OldSourceDatabaseTables ?? (m_DatabaseSynchronizerInternal.m_OldSourceDatabaseTables = new List<DataTable>());
      }
    }
    public string SchemaName
    {
      get
      {
        return m_DatabaseSynchronizerInternal.m_SchemaName;
      }
      set
      {
        m_DatabaseSynchronizerInternal.m_SchemaName = value;
      }
    }
    /// <summary>
    /// The property is in minutes while the helper stores milliseconds: setting 2 stores 120000,
    /// and reading divides back to whole minutes; values above 35791 exceed the int range once
    /// converted.
    /// </summary>
    public int SleepTime
    {
      get
      {
        return m_DatabaseSynchronizerInternal.m_SleepTime / 60000;
      }
      set
      {
        m_DatabaseSynchronizerInternal.m_SleepTime = value * 60000;
      }
    }
    public List<DataTable> SourceDatabaseTables
    {
      get
      {
        return m_DatabaseSynchronizerInternal.m_SourceDatabaseTables ?? (m_DatabaseSynchronizerInternal.m_SourceDatabaseTables = new List<DataTable>());
      }
    }
    public static ReadDataFromSourceDatabaseDelegate ReadDataFromSourceDatabase { get; set; }

    /// <summary>
    /// Only spaces are replaced, e.g. "Order Details" becomes "Order_Details"; null stays null.
    /// </summary>
    public static string FixName(string sourceName)
    {
      if (sourceName == null)
      {
        return null;
      }
      return sourceName.Replace(@" ", "_");
    }

    public void DoWork(bool ignoreCounters)
    {
      m_DatabaseSynchronizerInternal.DoWorkInternal(ignoreCounters);
    }
  }
}
