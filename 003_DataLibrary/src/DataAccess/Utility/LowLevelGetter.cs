using System;
using System.ComponentModel;
using System.Configuration;
using System.Data;
using System.Data.Common;
using System.Data.Odbc;
using System.Data.OleDb;
using System.Data.SqlClient;
using System.Reflection;
using DataLibrary.DataAccess.Internal;
using DataLibrary.HelperClasses;
using DataLibrary.WebForms;

namespace DataLibrary.DataAccess.Utility
{
    /// <summary>
    /// This class has only one purpose of getting low level 
    /// objects for other projects. Please don't use this class.
    /// 
    /// You can use methods inside this class to receive
    /// low level objects, however this class is 
    /// written with managing low-level work with 
    /// database in mind.
    /// </summary>
    public class LowLevelGetter
    {
        /// <summary>
        /// The handler list is kept per session, so RowUpdated subscribers from one session are not
        /// raised for another session's adapters.
        /// </summary>
        protected static EventHandlerList Events
        {
            get
            {

                // Created on first access, so the first subscriber in a session starts an empty
                // list.
                if (HttpContextInternal.Session["Events"] == null)
                {
                    HttpContextInternal.Session["Events"] = new EventHandlerList();
                }

                return (EventHandlerList)HttpContextInternal.Session["Events"];

            }
        }

        /// <summary>
        /// Key used to find RowUpdated handlers in the session list; it must stay the same instance
        /// for add, remove and raise to match.
        /// </summary>
        private static readonly object m_EventRowUpdated = new object();

        public delegate void RowUpdatedHandler(object sender, RowUpdatedEventArgs e);

        /// <summary>
        /// Gets a new parameter object
        /// </summary>
        public static DbParameter GetParameter()
        {
            return DataBase.Factory.CreateParameter();
        }

        /// <summary>
        /// Gets a new parameter object with a specified parameter name
        /// </summary>
        /// <param name="parameterName">The name of the parameter to get</param>
        public static DbParameter GetParameter(string parameterName)
        {
            DbParameter parameter = GetParameter();
            parameter.ParameterName = parameterName;
            return parameter;
        }

        /// <summary>
        /// Gets a new parameter object with a specified parameter name, 
        /// populating it with the specified value
        /// </summary>
        /// <param name="parameterName">The name of the parameter to get</param>
        /// <param name="value">The value of the parameter</param>
        public static DbParameter GetParameter(string parameterName, object value)
        {
            DbParameter parameter = GetParameter(parameterName);
            parameter.Value = value;
            return parameter;
        }

        /// <summary>
        /// Gets a new command object using a specified connection
        /// </summary>
        /// <param name="connection">The connection to use to create the command</param>
        public static DbCommand GetCommand(DbConnection connection)
        {
            // The provider factory may return null; callers must handle a null command.
            DbCommand command = DataBase.Factory.CreateCommand();

            if (command != null)
            {
                command.Connection = connection;
                command.CommandType = CommandType.Text;
                // Only this overload applies the configured timeout; the overload taking
                // commandText and a connection leaves the provider default.
                command.CommandTimeout = DataBase.CommandTimeOut;
                return command;
            }

            return null;
        }

        /// <summary>
        /// Gets a new command object for a given commandText and commandType.
        /// </summary>
        /// <param name="commandText">The text of the given command</param>
        /// <param name="commandType">The type of the given command</param>
        public static DbCommand GetCommand(string commandText, CommandType commandType)
        {
            DbConnection connection;
            DbCommand command;

            // The connection and command come from the internal helper; the connection is not
            // assigned to the command here.
            InternalDataBaseUtility.InitializeConnectionCommandInternal(out connection, out command);

            command.CommandText = commandText;
            command.CommandType = commandType;

            return command;
        }

        /// <summary>
        /// Gets a new command object for a given commandText using a specified connection.
        /// </summary>
        /// <param name="commandText">The text of the given command</param>
        /// <param name="connection">The connection with which to get the command object</param>
        public static DbCommand GetCommand(string commandText, DbConnection connection)
        {
            DbCommand command = DataBase.Factory.CreateCommand();

            if (command != null)
            {
                command.CommandText = commandText;
                command.Connection = connection;
                return command;
            }

            return null;
        }

        /// <summary>
        /// Gets a new command object for a given commandText, commandType, and parameters.
        /// </summary>
        /// <param name="commandText">The text of the given command</param>
        /// <param name="commandType">The type of the given command</param>
        /// <param name="parameters">The parameters of the given command</param>
        public static DbCommand GetCommand(string commandText, CommandType commandType, DbParameter[] parameters)
        {
            DbConnection connection;
            DbCommand command;

            InternalDataBaseUtility.InitializeConnectionCommandInternal(out connection, out command);

            command.CommandText = commandText;
            command.CommandType = commandType;

            if (parameters != null)
            {
                foreach (DbParameter parameter in parameters)
                {
                    command.Parameters.Add(parameter);
                }
            }

            // Set after the parameters so the returned command is bound to the connection made
            // alongside it.
            command.Connection = connection;

            return command;
        }

        /// <summary>
        /// Gets a new data adapter object
        /// </summary>
        public static DbDataAdapter GetDataAdapter()
        {
            DbDataAdapter dataAdapter = DataBase.Factory.CreateDataAdapter();

            // Known providers use their typed RowUpdated events; any other provider is hooked by
            // reflection below.
            if (dataAdapter != null && dataAdapter is SqlDataAdapter)
            {
                ((SqlDataAdapter)dataAdapter).RowUpdated += new SqlRowUpdatedEventHandler(LowLevelGetter_RowUpdated);
            }
            else
            if (dataAdapter != null && dataAdapter is OleDbDataAdapter)
            {
                ((OleDbDataAdapter)dataAdapter).RowUpdated += new OleDbRowUpdatedEventHandler(LowLevelGetter_RowUpdated);
            }
            else
            if (dataAdapter != null && dataAdapter is OdbcDataAdapter)
            {
                ((OdbcDataAdapter)dataAdapter).RowUpdated += new OdbcRowUpdatedEventHandler(LowLevelGetter_RowUpdated);
            }
            else
            {
                // When the factory returns no adapter, this line throws NullReferenceException
                // instead of returning null.
                Type dataAdapterType = dataAdapter.GetType();

                // Only providers registered by namespace are hooked; adapters from other providers
                // are returned with no RowUpdated forwarding.
                if (DataBase.AddedProviders.ContainsKey(dataAdapterType.Namespace))
                {
#pragma warning disable 0618
                    EventInfo eventInfo = dataAdapterType.GetEvent("RowUpdated");
#pragma warning restore 0618

                    if (eventInfo != null)
                    {
                        // Builds the delegate from the public static handler by name, so renaming
                        // or changing the signature of LowLevelGetter_RowUpdated stops this
                        // binding.
                        Delegate eh = Delegate.CreateDelegate(eventInfo.EventHandlerType, typeof(LowLevelGetter).GetMethod("LowLevelGetter_RowUpdated"));
                        eventInfo.AddEventHandler(dataAdapter, eh);
                    }
                }
            }

            return dataAdapter;
        }

        /// <summary>
        /// Subscriptions are stored in the current session's list, so a subscriber needs an active
        /// session.
        /// </summary>
        public static event RowUpdatedHandler RowUpdated
        {
            add
            {
                Events.AddHandler(m_EventRowUpdated, value);
            }
            remove
            {
                Events.RemoveHandler(m_EventRowUpdated, value);
            }
        }

        public static void LowLevelGetter_RowUpdated(object sender, RowUpdatedEventArgs e)
        {
            // The sender passed on is the LowLevelGetter type, not the adapter that raised the
            // event.
            if (Events[m_EventRowUpdated] != null)
            {
                ((RowUpdatedHandler)Events[m_EventRowUpdated])(typeof(LowLevelGetter), e);
            }
        }

        /// <summary>
        /// Gets a new data adapter object with a specified commandText and using a specified connection.
        /// </summary>
        /// <param name="commandText">The text of the given command</param>
        /// <param name="connection">The connection with which to get the data adapter</param>
        public static DbDataAdapter GetDataAdapter(string commandText, DbConnection connection)
        {
            DbDataAdapter dataAdapter = GetDataAdapter();

            DbCommand selectCommand = DataBase.Factory.CreateCommand();

            if (selectCommand != null)
            {
                selectCommand.CommandText = commandText;
                selectCommand.Connection = connection;
                // If no select command can be made, the adapter is returned without one.
                dataAdapter.SelectCommand = selectCommand;
            }

            return dataAdapter;
        }

        /// <summary>
        /// Gets a new data adapter object with a specified command and using a specified connection.
        /// </summary>
        /// <param name="command">Command which will act as SelectCommand</param>
        /// <param name="connection">Conenction to be used</param>
        public static DbDataAdapter GetDataAdapter(DbCommand command, DbConnection connection)
        {
            DbDataAdapter dataAdapter = GetDataAdapter();

            command.Connection = connection;
            dataAdapter.SelectCommand = command;

            return dataAdapter;
        }

        /// <summary>
        /// Gets a new connection object using the connection string for the database that is specified in the web.config
        /// </summary>
        public static DbConnection GetNewConnection()
        {
            // Runs before any connection is created, so a failing check stops the connection.
            InternalDataBaseUtility.CheckLicense();

            DbProviderFactory factory = DataBase.Factory;

            if (factory == null)
            {
                return null;
            }

            DbConnection connection = factory.CreateConnection();
            string connectionString = InternalDataBaseUtility.GetActualConnectionString();
            if (connection != null)
            {
                connection.ConnectionString = connectionString;
            }

            // The returned connection comes from the allocation registry and may differ from the
            // one just created.
            connection = InternalDataBaseUtility.AllocatedConnectionsAddOrSet(connection, null, connectionString);

            return connection;
        }

        /// <summary>
        /// Get the connection string for the database
        /// </summary>
        public static string GetConnectionString(string connectionStringToRead)
        {
            // Put this piece of code here so local projects don't need to include web.config
            // before configure the data access by using DB.Configure
            if (DataBase.ConnectionString != null)
            {
                return DataBase.ConnectionString.ConnectionString;
            }

            // A string stored in the session under this name comes before the configuration file.
            if (HttpContextInternal.Session[connectionStringToRead] != null)
            {
                return (string)HttpContextInternal.Session[connectionStringToRead];
            }

            ConnectionStringSettings connectionStringSetting = ConfigurationManager.ConnectionStrings[connectionStringToRead];

            if (connectionStringSetting == null)
            {
                return null;
            }

            string s = connectionStringSetting.ConnectionString;
            try
            {
                // {APP_PATH} becomes the application path; if resolving it throws, the string is
                // returned with the token left in place.
                s = s.Replace("{APP_PATH}", PathHelper.ApplicationPath);
            }
            catch
            {
                // ignore
            }

            return s;
        }
    }
}
