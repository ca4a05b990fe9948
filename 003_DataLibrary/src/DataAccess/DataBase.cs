/*
 * Static facade for database access in which nearly every setting lives in the current session
 * through HttpContextInternal.Session. A default is written into the session on its first read.
 * The connection settings, looked up by name or set directly, determine the provider name. The
 * provider name in turn selects identifier delimiters, the concat operator, length limits and the
 * factory. It checks AddedProviders entries first, then the built-in SqlClient, OleDb and Odbc
 * cases. Connection lifecycle work is forwarded to InternalDataBaseUtility, keyed by SessionId.
 * The table of allocated connections lives in application state, so all sessions share it.
 */
using System;
using System.Configuration;
using System.Data;
using System.Data.Common;
using System.Collections.Generic;
using System.Globalization;
using System.Data.SqlClient;
using DataLibrary.WebForms;
using DataLibrary.Utility.Security;
using DataLibrary.Utility.Checksum;
using DataLibrary.Utility.Win32;
using DataLibrary.DataAccess.Internal;
using DataLibrary.Delegates;
using DataLibrary.DataAccess.Providers;
using DataLibrary.DataAccess.SimpleDataAccess.Utility;
using DataLibrary.Utility.PropertyValues;
using DataLibrary.DataAccess.Types;
using static DataLibrary.DataAccess.Types.DatabaseTypes;
using DataLibrary.DataAccess.Utility;


namespace DataLibrary.DataAccess
{
    public class DataBase
    {
        /// <summary>
        /// Static and therefore process-wide, unlike the session-held settings. It is created on
        /// first access through AddedProviders.
        /// </summary>
        private static Dictionary<string, AddedProvider> m_AddedProviders;
        private static object m_DataLibraryKey;

        #region Internal

        static internal readonly CultureInfo m_DateCulture;

        #endregion

        /// <summary>
        /// Runs once per process. The CRC of the machine name combined with the account lookup
        /// result becomes the key, which is also written into the session active during type
        /// initialisation.
        /// </summary>
        static DataBase()
        {
            m_DateCulture = new CultureInfo("ja-JP");
            string machineName = Environment.MachineName;
            string referencedomainName;
            SidHelper.SidNameUse use;
            string str = String.Format("{0}: {1}", machineName, SidHelper.LookupAccountName(null, machineName, out referencedomainName, out use));
            m_DataLibraryKey = Crc32.Compute(str);
            HttpContextInternal.Session["DataLibraryKey"] = m_DataLibraryKey;
        }

        static public void AddConnectionStringToReadToConfigFile(string configFilePath, string connectionStringToRead, string connectionString,
                                                                 string providerName)
        {
            InternalDataBaseUtility.AddConnectionStringToReadToConfigFileInternal(configFilePath, connectionStringToRead, connectionString, providerName);
        }

        static public void DoPatchConnectionString(DbConnection databaseConnection)
        {
            InternalDataBaseUtility.DoPatchConnectionStringInternal(databaseConnection);
        }

        static public string ToChar(object value)
        {
            return InternalDataBaseUtility.ToCharInternal(value);
        }

        static public string ToDate(object value)
        {
            return InternalDataBaseUtility.ToDateInternal(value);
        }

        static public DataTable GetDatabaseSchema(string schemaName)
        {
            return InternalDataBaseUtility.DatabaseSchema(schemaName);
        }

        static public void CloseAllOpenedDataReaders(DbConnection databaseConnection)
        {
            InternalDataBaseUtility.CloseAllOpenedDataReadersInternal(databaseConnection);
        }

        static public void CloseAllOpenedDataReaders()
        {
            InternalDataBaseUtility.DoCloseAllOpenedDataReaders();
        }

        static public void CloseConnectionAssociatedWithDataReader(DbDataReader dataReader)
        {
            InternalDataBaseUtility.CloseConnectionAssociatedWithDataReaderInternal(dataReader);
        }

        static public void CloseSavedConnections()
        {
            InternalDataBaseUtility.CloseSavedConnectionsInternal(DataBase.SessionId);
        }

        static public void CloseSavedConnections(string sessionId)
        {
            InternalDataBaseUtility.CloseSavedConnectionsInternal(sessionId);
        }

        static public void CloseAllSavedConnections()
        {
            InternalDataBaseUtility.CloseAllSavedConnectionsInternal();
        }

        /// <summary>
        /// Does nothing while CloseConnectionWhenDataReaderCloses is true, leaving the one-time
        /// connection to be closed together with its reader.
        /// </summary>
        static public void CloseOneTimeConnection()
        {
            if (CloseConnectionWhenDataReaderCloses)
            {
                return;
            }

            InternalDataBaseUtility.CloseOneTimeConnectionInternal();
        }

        #region Static Properties

        /// <summary>
        /// Gives 128 for SqlClient and 64 for OleDb or Odbc. Any other provider uses the value from
        /// its AddedProviders entry. The provider name is taken from ConnectionString.
        /// </summary>
        static public int MaxFieldLenght
        {
            get
            {

                if (ConnectionString.ProviderName == "System.Data.SqlClient")
                    return 128;
                else if (ConnectionString.ProviderName == "System.Data.OleDb" ||
                         ConnectionString.ProviderName == "System.Data.Odbc")
                    return 64;
                else
                    return m_AddedProviders[ConnectionString.ProviderName].MaxFieldLenght;
            }
        }

        /// <summary>
        /// The same provider switch as MaxFieldLenght, giving 40 or 20. Both values are passed to
        /// IdentifierPatcher by PatchIdentifier.
        /// </summary>
        static public int FirstPartLenght 
        {
            get
            {

                if (ConnectionString.ProviderName == "System.Data.SqlClient")
                    return 40;
                else if (ConnectionString.ProviderName == "System.Data.OleDb" ||
                        ConnectionString.ProviderName == "System.Data.Odbc")
                    return 20;
                else
                    return m_AddedProviders[ConnectionString.ProviderName].FirstPartLenght;
            }
        }

        /// <summary>
        /// A resolver is created per session on first read. Assigning null makes the next read
        /// create a fresh one.
        /// </summary>
        static public DataSetConflictResolver DataSetConflictResolver
        {
            get
            {
                if (HttpContextInternal.Session["DataSetConflictResolver"] == null)
                {
                    HttpContextInternal.Session["DataSetConflictResolver"] = new DataSetConflictResolver();
                }

                return (DataSetConflictResolver)HttpContextInternal.Session["DataSetConflictResolver"];
            }

            set
            {
                HttpContextInternal.Session["DataSetConflictResolver"] = value;
            }
        }

        static public ProcessActionIfNeededDelegate ProcessActionIfNeeded
        {
            get
            {
                return
                    (ProcessActionIfNeededDelegate)
                    HttpContextInternal.Session["ProcessActionIfNeededDelegate"];
            }
            set { HttpContextInternal.Session["ProcessActionIfNeededDelegate"] = value; }
        }

        /// <summary>
        /// Returns 0 when the session has no allocated-connection list, otherwise the list's count.
        /// </summary>
        static public int AllocatedConnectionsCount
        {
            get
            {
                if (InternalDataBaseUtility.GetAllocatedConnections(DataBase.SessionId) == null)
                {
                    return 0;
                }

                return InternalDataBaseUtility.GetAllocatedConnections(DataBase.SessionId).Count;
            }
        }

        /// <summary>
        /// Lazily creates the shared dictionary on first read.
        /// </summary>
        static public Dictionary<string, AddedProvider> AddedProviders
        {
            get
            {
                return m_AddedProviders ?? (m_AddedProviders = new Dictionary<string, AddedProvider>());
            }
        }

        static public string PatchedConnectionString
        {
            get { return DataBase.PatchConnectionString(DataBase.ConnectionStringToRead); }
        }

        /// <summary>
        /// Resolves the named connection string through LowLevelGetter and then applies the
        /// ConnectionStringPatcher delegate if one is set. With no delegate, the resolved string is
        /// returned unchanged.
        /// </summary>
        static public string PatchConnectionString(string connectionStringToRead)
        {
            string connectionString = LowLevelGetter.GetConnectionString(connectionStringToRead);
            if (ConnectionStringPatcher.PatchConnectionString != null)
            {
                connectionString = ConnectionStringPatcher.PatchConnectionString(connectionString);
            }

            return connectionString;
        }

        /// <summary>
        /// Same patch step as PatchConnectionString but applied to a literal connection string
        /// instead of a name. ConfigurationManager.ConnectionStrings uses it for each non-blank
        /// entry.
        /// </summary>
        static public string PatchConnectionStringValue(string connectionStringValue)
        {
            string connectionString = connectionStringValue;
            if (ConnectionStringPatcher.PatchConnectionString != null)
            {
                connectionString = ConnectionStringPatcher.PatchConnectionString(connectionStringValue);
            }

            return connectionString;
        }

        static public DbTransaction CurrentTransaction
        {
            get { return (DbTransaction)HttpContextInternal.Session["CurrentTransaction"]; }
            set { HttpContextInternal.Session["CurrentTransaction"] = value; }
        }

        /// <summary>
        /// Defaults to 5*60*1000 = 300000 on first read in a session.
        /// </summary>
        static public int DefaultTimeToCache
        {
            get
            {
                if (HttpContextInternal.Session["DefaultTimeToCache"] == null)
                {
                    HttpContextInternal.Session["DefaultTimeToCache"] = 5*60*1000;
                }

                return DbConvert.ToInt32(HttpContextInternal.Session["DefaultTimeToCache"]);
            }
            set { HttpContextInternal.Session["DefaultTimeToCache"] = value; }
        }

        /// <summary>
        /// Secure filtering counts as enabled exactly when an AddWhereToCommandText delegate is set
        /// for the session.
        /// </summary>
        static public bool IsSecureFilteringEnabled
        {
            get { return DataBase.AddWhereToCommandText != null; }
        }

        /// <summary>
        /// This flag and the similar ones below store no default in the session. Their value
        /// depends on DbConvert.ToBoolean of whatever is stored.
        /// </summary>
        static public bool ConvertNamesToUpperCase
        {
            get
            {
                return DbConvert.ToBoolean(HttpContextInternal.Session["ConvertNamesToUpperCase"]);
            }
            set { HttpContextInternal.Session["ConvertNamesToUpperCase"] = value; }
        }

        static public bool IsDataSetCachingEnabled
        {
            get
            {
                return DbConvert.ToBoolean(HttpContextInternal.Session["IsDataSetCachingEnabled"]);
            }
            set { HttpContextInternal.Session["IsDataSetCachingEnabled"] = value; }
        }

        /// <summary>
        /// On first read, caches true when there is no current context, no session getter, or the
        /// getter returns null.
        /// </summary>
        static public bool DisposeConnectionOnClosingWhenSessionIsNull
        {
            get
            {
                if (HttpContextInternal.Session["DisposeConnectionOnClosingWhenSessionIsNull"] == null)
                {
                    HttpContextInternal.Session["DisposeConnectionOnClosingWhenSessionIsNull"] = HttpContextInternal.Current == null || HttpContext.GetSession == null || HttpContext.GetSession() == null;
                }

                return DbConvert.ToBoolean(HttpContextInternal.Session["DisposeConnectionOnClosingWhenSessionIsNull"]);
            }
            set { HttpContextInternal.Session["DisposeConnectionOnClosingWhenSessionIsNull"] = value; }
        }

        /// <summary>
        /// Defaults to true and is cached in the session.
        /// </summary>
        static public bool HandleSurplusConnections
        {
            get
            {
                if (HttpContextInternal.Session["HandleSurplusConnections"] == null)
                {
                    HttpContextInternal.Session["HandleSurplusConnections"] = true;
                }

                return DbConvert.ToBoolean(HttpContextInternal.Session["HandleSurplusConnections"]);
            }

            set { HttpContextInternal.Session["HandleSurplusConnections"] = value; }
        }

        /// <summary>
        /// Defaults to true, like HandleSurplusConnections.
        /// </summary>
        static public bool DoResolveConflicts
        {
            get
            {
                if (HttpContextInternal.Session["DoResolveConflicts"] == null)
                {
                    HttpContextInternal.Session["DoResolveConflicts"] = true;
                }

                return DbConvert.ToBoolean(HttpContextInternal.Session["DoResolveConflicts"]);
            }

            set { HttpContextInternal.Session["DoResolveConflicts"] = value; }
        }

        static public bool DumpExceptionsToLog
        {
            get
            {
                return DbConvert.ToBoolean(HttpContextInternal.Session["DumpExceptionsToLog"]);
            }

            set { HttpContextInternal.Session["DumpExceptionsToLog"] = value; }
        }

        static public bool IncludeTimeInToCharToDate
        {
            get
            {

                return DbConvert.ToBoolean(HttpContextInternal.Session["IncludeTimeInToCharToDate"]);
            }
            set { HttpContextInternal.Session["IncludeTimeInToCharToDate"] = value; }
        }

        static public bool IsLoggingEnabled
        {
            get
            {
                return DbConvert.ToBoolean(HttpContextInternal.Session["IsLoggingEnabled"]);
            }
            set { HttpContextInternal.Session["IsLoggingEnabled"] = value; }
        }

        static public bool IsSaveTracingEnabled
        {
            get
            {
                return DbConvert.ToBoolean(HttpContextInternal.Session["IsSaveTracingEnabled"]);
            }
            set { HttpContextInternal.Session["IsSaveTracingEnabled"] = value; }
        }

        static public bool IsCommandTracingEnabled
        {
            get
            {
                return DbConvert.ToBoolean(HttpContextInternal.Session["IsCommandTracingEnabled"]);
            }
            set { HttpContextInternal.Session["IsCommandTracingEnabled"] = value; }
        }

        /// <summary>
        /// Created empty per session on first read. Items are mutable tuples of a string and three
        /// flags.
        /// </summary>
        static public List<WritableTuplet<string, bool, bool, bool>> LoggedTables
        {
            get
            {
                if (HttpContextInternal.Session["LoggedTables"] == null)
                {
                    HttpContextInternal.Session["LoggedTables"] = new List<WritableTuplet<string, bool, bool, bool>>();
                }
                return
                    (List<WritableTuplet<string, bool, bool, bool>>)HttpContextInternal.Session["LoggedTables"];
            }
            set { HttpContextInternal.Session["LoggedTables"] = value; }
        }

        /// <summary>
        /// Can be null when nothing is allocated for this session. AllocatedConnectionsCount
        /// handles that case.
        /// </summary>
        static public List<WritableTuplet<DbConnection, DbDataReader, string>> AllocatedConnections
        {
            get { return InternalDataBaseUtility.GetAllocatedConnections(DataBase.SessionId); }
        }

        /// <summary>
        /// Defaults to true, set through the setter. Both delimiter properties return "" when this
        /// is false.
        /// </summary>
        static public bool UseDelemiters
        {
            get
            {
                if (HttpContextInternal.Session["UseDelemiters"] == null)
                {
                    UseDelemiters = true;
                }
                return (bool)HttpContextInternal.Session["UseDelemiters"];
            }
            set { HttpContextInternal.Session["UseDelemiters"] = value; }
        }

        /// <summary>
        /// An AddedProviders entry takes precedence, so registering one under a built-in name
        /// replaces that name's delimiter. OleDb and SqlClient give "[". Odbc and unknown providers
        /// give "".
        /// </summary>
        static public string BeginDelimiter
        {
            get
            {
                if (UseDelemiters == false)
                {
                    return "";
                }

                if (ProviderName is string && AddedProviders.ContainsKey(ProviderName))
                {
                    return AddedProviders[ProviderName].BeginDelimiter;    
                }
                else if (ProviderName == "System.Data.OleDb")
                {
                    return "[";
                }
                else if (ProviderName == "System.Data.SqlClient")
                {
                    return "[";
                }
                else
                {
                    return "";
                }
            }
        }

        /// <summary>
        /// Defaults to false. While true, CloseOneTimeConnection and the OneTimeConnection setter
        /// do nothing.
        /// </summary>
        static public bool CloseConnectionWhenDataReaderCloses
        {
            get
            {
                if (HttpContextInternal.Session["CloseConnectionWhenDataReaderCloses"] == null)
                {
                    HttpContextInternal.Session["CloseConnectionWhenDataReaderCloses"] = false;
                }

                return (bool)HttpContextInternal.Session["CloseConnectionWhenDataReaderCloses"];
            }
            set { HttpContextInternal.Session["CloseConnectionWhenDataReaderCloses"] = value; }
        }

        /// <summary>
        /// The value is unboxed with a direct (int) cast, so any value assigned must be an int.
        /// </summary>
        static public int CommandTimeOut
        {
            get
            {
                if (HttpContextInternal.Session["CommandTimeOut"] == null)
                {
                    HttpContextInternal.Session["CommandTimeOut"] = 60 * 60; //An hour
                }

                return (int)HttpContextInternal.Session["CommandTimeOut"];
            }
            set { HttpContextInternal.Session["CommandTimeOut"] = value; }
        }


        /// <summary>
        /// Setting it clears OneTimeConnectionStringToRead. When only a name is set, the getter
        /// looks it up in System.Configuration directly, without the patching done by
        /// ConfigurationManager.
        /// </summary>
        static public ConnectionStringSettings OneTimeConnectionString
        {
            get
            {
                if (HttpContextInternal.Session["OneTimeConnectionString"] == null && DataBase.OneTimeConnectionStringToRead != null)
                    return System.Configuration.ConfigurationManager.ConnectionStrings[DataBase.OneTimeConnectionStringToRead];

                return
                    (ConnectionStringSettings)
                    HttpContextInternal.Session["OneTimeConnectionString"];
            }
            set
            {
                HttpContextInternal.Session["OneTimeConnectionStringToRead"] = null;
                HttpContextInternal.Session["OneTimeConnectionString"] = value;
            }
        }

        /// <summary>
        /// Setting it clears OneTimeConnectionString. Only one of the pair is ever stored in the
        /// session at a time.
        /// </summary>
        static public string OneTimeConnectionStringToRead
        {
            get { return (string)HttpContextInternal.Session["OneTimeConnectionStringToRead"]; }
            set
            {
                HttpContextInternal.Session["OneTimeConnectionString"] = null;
                HttpContextInternal.Session["OneTimeConnectionStringToRead"] = value;
            }
        }

        /// <summary>
        /// An explicitly set value wins. Otherwise the entry named by ConnectionStringToRead is
        /// taken from the patched ConfigurationManager.ConnectionStrings. That lookup is rebuilt on
        /// every call, and the result is not cached.
        /// </summary>
        static public ConnectionStringSettings ConnectionString
        {
            get
            {
                object o = HttpContextInternal.Session["ConnectionString"];
                if (o == null)
                {
                    o = ConfigurationManager.ConnectionStrings[DataBase.ConnectionStringToRead];
                }
                return
                    (ConnectionStringSettings)o;
            }
            set { HttpContextInternal.Session["ConnectionString"] = value; }
        }

        /// <summary>
        /// The name defaults to "ConnectionString", possibly overridden by PropertyValueAsker, and
        /// the result is cached in the session.
        /// </summary>
        static public string ConnectionStringToRead
        {
            get
            {
                try
                {
                    if (HttpContextInternal.Session["ConnectionStringToRead"] == null)
                    {
                        string value = "ConnectionString";
                        value = PropertyValueAsker.Items["ConnectionStringToRead", value, false];
                        HttpContextInternal.Session["ConnectionStringToRead"] = value;
                    }
                    return
                        (string)HttpContextInternal.Session["ConnectionStringToRead"];
                }
                catch
                {
                    // Any failure, including a missing session, yields the default name without
                    // caching it, so the lookup is retried on the next read.
                    return "ConnectionString";
                }
                
            }
            set { HttpContextInternal.Session["ConnectionStringToRead"] = value; }
        }

        /// <summary>
        /// Maps the provider to the enum type describing its column types, or null for an unknown
        /// provider.
        /// </summary>
        static public Type DatabaseTypes 
        {
            get
            {
                if (ProviderName is string && AddedProviders.ContainsKey(ProviderName))
                {
                    return AddedProviders[ProviderName].DateType.GetType();
                }
                else if (ProviderName == "System.Data.Odbc")
                {
                    return typeof(System.Data.Odbc.OdbcType);
                }
                else if (ProviderName == "System.Data.OleDb")
                {
                    return typeof(System.Data.OleDb.OleDbType) ;
                }
                else if (ProviderName == "System.Data.SqlClient")
                {
                    return typeof(SqlDataType);
                }
                else
                {
                    return null;
                }
            }
        }

        /// <summary>
        /// When both are set, FriendlyDbError is returned in place of the stored error. With no
        /// stored error, null is returned even if a friendly error exists.
        /// </summary>
        static public Exception DbError
        {
            get
            {
                Exception error = (Exception)HttpContextInternal.Session["DbError"];
                if (error != null && DataBase.FriendlyDbError != null)
                {
                    return DataBase.FriendlyDbError;
                }
                else
                {
                    return error;
                }

            }
            set { HttpContextInternal.Session["DbError"] = value; }
        }

        /// <summary>
        /// Uppercase hex of the CRC computed by the static constructor; copied into the session
        /// when the session has no key yet.
        /// </summary>
        static public string DataLibraryKey
        {
            get
            {
                if (HttpContextInternal.Session["DataLibraryKey"] == null)
                {
                    HttpContextInternal.Session["DataLibraryKey"] = m_DataLibraryKey;
                }
                return String.Format("{0:X}", HttpContextInternal.Session["DataLibraryKey"]);
            }
        }

        /// <summary>
        /// Uses "+" for SqlClient and "||" for OleDb. Odbc and unknown providers give "" unless
        /// registered in AddedProviders.
        /// </summary>
        static public string StringConcatOperator 
        {
            get
            {
                if (ProviderName is string && AddedProviders.ContainsKey(ProviderName))
                {
                    return AddedProviders[ProviderName].StringConcatOperator;
                }
                else if (DataBase.ProviderName == "System.Data.SqlClient")
                {
                    return "+";
                }
                else if (DataBase.ProviderName == "System.Data.OleDb")
                {
                    return "||";
                }
                else
                {
                    return "";
                }
            }
        }

        /// <summary>
        /// Mirrors BeginDelimiter with "]" for SqlClient and OleDb.
        /// </summary>
        static public string EndDelimiter
        {
            get
            {
                if (UseDelemiters == false)
                {
                    return "";
                }

                if (ProviderName is string && AddedProviders.ContainsKey(ProviderName))
                {
                    return AddedProviders[ProviderName].EndDelimiter;
                }
                else if (DataBase.ProviderName == "System.Data.SqlClient")
                {
                    return "]";
                }
                else if (DataBase.ProviderName == "System.Data.OleDb")
                {
                    return "]";
                }
                else
                {
                    return "";
                }
            }
        }

        #endregion

        #region Internal Properties

        /// <summary>
        /// Picks ConnectionString, or the configured entry named by ConnectionStringToRead, and
        /// resolves a factory from its provider name through InternalDataBaseUtility.
        /// </summary>
        static public DbProviderFactory Factory
        {
            get
            {

                ConnectionStringSettings connectionString;
                if (DataBase.ConnectionString != null)
                {
                    connectionString = DataBase.ConnectionString;
                }
                else
                {
                    connectionString = ConfigurationManager.ConnectionStrings[DataBase.ConnectionStringToRead];
                }

                return InternalDataBaseUtility.FactoryByProviderName(connectionString.ProviderName);
            }
        }

        /// <summary>
        /// Stored per session. IsSecureFilteringEnabled reports whether one is present.
        /// </summary>
        static public AddWhereToCommandTextDelegate AddWhereToCommandText
        {
            get
            {
                return
                    (AddWhereToCommandTextDelegate)
                    HttpContextInternal.Session["AddWhereToCommandText"];
            }
            set { HttpContextInternal.Session["AddWhereToCommandText"] = value; }
        }

        static public Exception FriendlyDbError
        {
            get
            {
                return (Exception)HttpContextInternal.Session["FriendlyDbError"];

            }
            set { HttpContextInternal.Session["FriendlyDbError"] = value; }
        }

        static public InitializeOnOpenHandler InitializeOnOpen
        {
            get { return (InitializeOnOpenHandler)HttpContextInternal.Session["InitializeOnOpen"]; }
            set { HttpContextInternal.Session["InitializeOnOpen"] = value; }
        }

        /// <summary>
        /// Kept in application state, so every session shares this one dictionary. The getter
        /// creates it through the setter when absent.
        /// </summary>
        static internal Dictionary<string, List<WritableTuplet<DbConnection, DbDataReader, string>>> m_AllAllocatedConnections
        {
            get
            {

                if (HttpContextInternal.Application["AllAllocatedConnections"] == null)
                {
                    m_AllAllocatedConnections = new Dictionary<string, List<WritableTuplet<DbConnection, DbDataReader, string>>>();
                }

                return (Dictionary<string, List<WritableTuplet<DbConnection, DbDataReader, string>>>)HttpContextInternal.Application["AllAllocatedConnections"];
            }

            set { HttpContextInternal.Application["AllAllocatedConnections"] = value; }
        }

        /// <summary>
        /// The key under which InternalDataBaseUtility tracks this session's allocated and saved
        /// connections.
        /// </summary>
        static public string SessionId 
        {
            get
            {
                return HttpContextInternal.Session.SessionID;
            }
        }

        /// <summary>
        /// A per-session dictionary created on first read and keyed by string.
        /// </summary>
        static internal Dictionary<string, DbProviderFactory> m_Factories
        {
            get
            {
                if (HttpContextInternal.Session["Factory"] == null)
                {
                    HttpContextInternal.Session["Factory"] = new Dictionary<string, DbProviderFactory>();
                }

                return (Dictionary<string, DbProviderFactory>)HttpContextInternal.Session["Factory"];
            }


            set { HttpContextInternal.Session["Factory"] = value; }

        }

        /// <summary>
        /// Defaults to false on first read in a session.
        /// </summary>
        static public bool DoDisposeClosingConnections
        {
            get
            {
                if (HttpContextInternal.Session["DoDisposeClosingConnections"] == null)
                {
                    HttpContextInternal.Session["DoDisposeClosingConnections"] = false;
                }
                return (bool)HttpContextInternal.Session["DoDisposeClosingConnections"];
            }
            set { HttpContextInternal.Session["DoDisposeClosingConnections"] = value; }
        }

        /// <summary>
        /// Uses ConnectionString's provider when available. Otherwise it reads the raw
        /// configuration entry named by ConnectionStringToRead. If that is missing, it uses the
        /// DefaultProviderName property value, defaulting to "System.Data.SqlClient".
        /// </summary>
        static public string ProviderName
        {
            get
            {
                string providerName;
                if (DataBase.ConnectionString != null)
                {
                    providerName = DataBase.ConnectionString.ProviderName;
                }
                else
                {
                    //Try defaults
                    if (System.Configuration.ConfigurationManager.ConnectionStrings[DataBase.ConnectionStringToRead] == null)
                    {
                        providerName = PropertyValueAsker.Items["DefaultProviderName", "System.Data.SqlClient", false]; //At this stage, suppress the exception!
                    }
                    else
                    {
                        providerName = System.Configuration.ConfigurationManager.ConnectionStrings[DataBase.ConnectionStringToRead].ProviderName;
                    }
                }
                return providerName;
            }
        }

        static public bool ReplaceStringParametersWithValue
        {
            get
            {
                return DbConvert.ToBoolean(HttpContextInternal.Session["ReplaceStringParametersWithValue"]);
            }
            set
            {
                HttpContextInternal.Session["ReplaceStringParametersWithValue"] = value;

            }
        }

        /// <summary>
        /// Stored under the session key "DoPatch".
        /// </summary>
        static public bool IsPatchingConnectionString
        {
            get { return DbConvert.ToBoolean(HttpContextInternal.Session["DoPatch"]); }
            set { HttpContextInternal.Session["DoPatch"] = value; }
        }

        /// <summary>
        /// While CloseConnectionWhenDataReaderCloses is true the setter ignores the new value.
        /// Otherwise it first closes the current one-time connection and then stores the
        /// replacement.
        /// </summary>
        static internal DbConnection OneTimeConnection
        {
            get { return (DbConnection)HttpContextInternal.Session["OneTimeConnection"]; }
            set
            {
                if (CloseConnectionWhenDataReaderCloses)
                    return;

                InternalDataBaseUtility.CloseOneTimeConnectionInternal();
                HttpContextInternal.Session["OneTimeConnection"] = value;
            }
        }

        /// <summary>
        /// Defaults to 4 on first read and is unboxed with an (int) cast.
        /// </summary>
        static public int DesiredOpenConnectionNumber
        {
            get
            {
                if (HttpContextInternal.Session["DesiredOpenConnectionNumber"] == null)
                {
                    HttpContextInternal.Session["DesiredOpenConnectionNumber"] = 4;
                }
                return (int)HttpContextInternal.Session["DesiredOpenConnectionNumber"];
            }
            set { HttpContextInternal.Session["DesiredOpenConnectionNumber"] = value; }
        }


        #endregion

        /// <summary>
        /// Supplies the current provider's limits to IdentifierPatcher. For SqlClient, for example,
        /// it passes 128 and 40.
        /// </summary>
        static public void PatchIdentifier(ref string value, int skipPrefixLenght = 0,
                bool addCounter = false)
        {
            IdentifierPatcher.PatchIdentifier(ref value, skipPrefixLenght, addCounter, DataBase.MaxFieldLenght, DataBase.FirstPartLenght);
        }
    }//end class

}//end namespace
