using System.Data.Common;
using System.Security.Permissions;
using System.Security;
using CoreLibrary.Logging;
using CoreLibrary.Interfaces.Logging;

namespace DataLibrary.DataAccess.Utility
{
    /// <summary>
    /// This factory template allows wrapping of another provider, allowing you to quickly create
    /// new database provider factories without having to duplicate a lot of tedious routing code.
    /// </summary>
    /// <typeparam name="T">The database provider factory to wrap</typeparam>
    public class LoggerProviderFactory<T> : DbProviderFactory where T : DbProviderFactory
    {
        /// <summary>
        /// A single logger is shared by all closed generic types of this factory, since each T gets
        /// its own static field.
        /// </summary>
        private static readonly ILogger Logger = LoggerFactory.Instance.GetLogger((System.Threading.Thread)null);

        /// <summary>
        /// The underlying database provider factory to wrap.
        /// </summary>
        protected T m_FactoryToWrap;

        /// <summary>
        /// Returns an instance of the type of database provider factory that was
        /// passed in to this template.
        /// </summary>
        public LoggerProviderFactory()
        {
            // T must have a public parameterless constructor; otherwise GetConstructor returns
            // null and this throws NullReferenceException.
            m_FactoryToWrap = (T) typeof(T).GetConstructor(new System.Type[] { }).Invoke(new object[] { });
        }

        public override bool CanCreateDataSourceEnumerator
        {
            get { return m_FactoryToWrap.CanCreateDataSourceEnumerator; }
        }
        public override DbCommand CreateCommand()
        {
            // Only commands are wrapped for logging. Connections, adapters and command builders
            // come straight from the wrapped factory, so commands they create themselves are not
            // logged.
            return new LoggerDbCommand(m_FactoryToWrap.CreateCommand());
        }
        public override DbCommandBuilder CreateCommandBuilder()
        {
            return m_FactoryToWrap.CreateCommandBuilder();
        }
        public override DbConnection CreateConnection()
        {
            return m_FactoryToWrap.CreateConnection();
        }
        public override DbConnectionStringBuilder CreateConnectionStringBuilder()
        {
            return m_FactoryToWrap.CreateConnectionStringBuilder();
        }
        public override DbDataAdapter CreateDataAdapter()
        {
            return m_FactoryToWrap.CreateDataAdapter();
        }
        public override DbDataSourceEnumerator CreateDataSourceEnumerator()
        {
            return m_FactoryToWrap.CreateDataSourceEnumerator();
        }
        public override DbParameter CreateParameter()
        {
            return m_FactoryToWrap.CreateParameter();
        }
        public override CodeAccessPermission CreatePermission(PermissionState state)
        {
            return m_FactoryToWrap.CreatePermission(state);
        }
    }
}
