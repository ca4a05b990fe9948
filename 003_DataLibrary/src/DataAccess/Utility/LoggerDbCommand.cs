using CoreLibrary.Interfaces.Logging;
using CoreLibrary.Logging;

// ReSharper disable once CheckNamespace
namespace DataLibrary.DataAccess.Utility
{
    using System.Data;
    using System.Data.Common;
    using System.ComponentModel;

    /// <summary>
    /// Wrapper which allows to log the reading commands to a writable place accessible
    /// through the Logger object
    /// </summary>
    public class LoggerDbCommand : DbCommand
    {
        /// <summary>
        /// One logger shared by every wrapped command; each execute call writes the command
        /// description at Info level before running it.
        /// </summary>
        private static readonly ILogger Logger = LoggerFactory.Instance.GetLogger();

        /// <summary>
        /// Every property, parameter and execute call is forwarded to this command, so state lives
        /// only here and not in the base class.
        /// </summary>
        private readonly DbCommand m_WrappedCommand;

        /// <summary>
        /// Default constructor
        /// </summary>
        /// <param name="wrappedCommand">Command in which to log</param>
        internal LoggerDbCommand(DbCommand wrappedCommand)
        {
            // No null check: a null command fails on first use, not here.
            m_WrappedCommand = wrappedCommand;
        }

        /// <summary>
        /// Gets or sets the command text
        /// </summary>
        public override string CommandText
        {
            get 
            {
                return m_WrappedCommand.CommandText;
            }
            set 
            {
                m_WrappedCommand.CommandText = value;
            }
        }

        /// <summary>
        /// Gets or sets the command timeout
        /// </summary>
        public override int CommandTimeout
        {
            get
            {
                return m_WrappedCommand.CommandTimeout;
            }
            set
            {
                m_WrappedCommand.CommandTimeout = value;
            }
        }

        /// <summary>
        /// Gets or sets the command type
        /// </summary>
        public override CommandType CommandType
        {
            get
            {
                return m_WrappedCommand.CommandType;
            }
            set
            {
                m_WrappedCommand.CommandType = value;
            }
        }

        /// <summary>
        /// Gets the underlying connection
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DefaultValue(null)]
        [Browsable(false)]
        public new DbConnection Connection 
        {
            get
            {
                return m_WrappedCommand.Connection;
            }
            set 
            {
                m_WrappedCommand.Connection = value;
            }
        }

        /// <summary>
        /// Gets or sets the underlying connection
        /// </summary>
        protected override DbConnection DbConnection
        {
            get
            {
                return m_WrappedCommand.Connection;
            }
            set
            {
                m_WrappedCommand.Connection = value;
            }
        }

        /// <summary>
        /// Gets the parameter collection
        /// </summary>
        protected override DbParameterCollection DbParameterCollection
        {
            get
            {
                return m_WrappedCommand.Parameters;
            }
        }

        /// <summary>
        /// Gets or sets the underlying transaction
        /// </summary>
        protected override DbTransaction DbTransaction
        {
            get
            {
                return m_WrappedCommand.Transaction;
            }
            set
            {
                m_WrappedCommand.Transaction = value;
            }
        }

        /// <summary>
        /// Gets or sets a value indicating whether or not DbCommand is visible in the Visual Studio Windows Form designer controls
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        [DefaultValue(true)]
        [DesignOnly(true)]
        [Browsable(false)]
        public override bool DesignTimeVisible
        {
            // Kept only in the wrapper and never passed to the wrapped command.
            get; set;
        }

        /// <summary>
        /// Gets the parameter collection
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public new DbParameterCollection Parameters
        {
            get
            {
                return m_WrappedCommand.Parameters;
            }
        }

        /// <summary>
        /// Gets or sets the underlying transaction
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DefaultValue(null)]
        [Browsable(false)]
        public new DbTransaction Transaction 
        { 
            get
            {
                return m_WrappedCommand.Transaction;
            }
            set 
            {
                m_WrappedCommand.Transaction = value;
            }
        }

        /// <summary>
        /// Gets or sets how command results are applied to the <see cref="DataRow"/> 
        /// when used by the <see cref="DbDataAdapter.Update(DataSet)"/> 
        /// method of a <see cref="DbDataAdapter"/>
        /// </summary>
        public override UpdateRowSource UpdatedRowSource
        {
            get
            {
                return m_WrappedCommand.UpdatedRowSource;
            }
            set
            {
                m_WrappedCommand.UpdatedRowSource = value;
            }
        }

        /// <summary>
        /// As in <see cref="IDbCommand"/>, cancel the execution.
        /// </summary>
        public override void Cancel()
        {
            m_WrappedCommand.Cancel();
        }

        /// <summary>
        /// Creates a new DbParameter object
        /// </summary>
        /// <returns>
        /// A DbParameter object.
        /// </returns>
        public new DbParameter CreateParameter()
        {
            return m_WrappedCommand.CreateParameter();
        }

        /// <summary>
        /// Creates a new DbParameter object
        /// </summary>
        /// <returns>
        /// A DbParameter object.
        /// </returns>
        protected override DbParameter CreateDbParameter()
        {
            return m_WrappedCommand.CreateParameter();
        }

        /// <summary>
        /// Runs the command and returns a data reader
        /// </summary>
        /// <param name="behavior">The desired behavior of the data reader</param>
        /// <returns>
        /// The data reader of the executed command
        /// </returns>
        protected override DbDataReader ExecuteDbDataReader(CommandBehavior behavior)
        {
            // Logged before execution, so a command that throws still leaves its text and
            // parameters in the log.
            Logger.Info(CommandDescriber.GetCommandDescription(m_WrappedCommand));
            return m_WrappedCommand.ExecuteReader(behavior);
        }

        /// <summary>
        /// Runs the command without returning any result
        /// </summary>
        /// <returns>
        /// The result of the executed command
        /// </returns>
        public override int ExecuteNonQuery()
        {
            Logger.Info(CommandDescriber.GetCommandDescription(m_WrappedCommand));
            return m_WrappedCommand.ExecuteNonQuery();
        }

        /// <summary>
        /// Runs the command and returns a data reader
        /// </summary>
        /// <returns>
        /// The data reader of the executed command
        /// </returns>
        public new DbDataReader ExecuteReader()
        {
            Logger.Info(CommandDescriber.GetCommandDescription(m_WrappedCommand));
            // Same as calling ExecuteReader with CommandBehavior.Default; logging happens here
            // because this method hides the base version and does not go through
            // ExecuteDbDataReader.
            return m_WrappedCommand.ExecuteReader(CommandBehavior.Default);
        }

        /// <summary>
        /// Runs the command and returns a data reader
        /// </summary>
        /// <param name="behavior">The desired behavior of the data reader</param>
        /// <returns>
        /// The data reader of the executed command
        /// </returns>
        public new DbDataReader ExecuteReader(CommandBehavior behavior)
        {
            Logger.Info(CommandDescriber.GetCommandDescription(m_WrappedCommand));
            return m_WrappedCommand.ExecuteReader(behavior);
        }

        /// <summary>
        /// Runs the command and returns a single value
        /// </summary>
        /// <returns>
        /// The result of the executed command
        /// </returns>
        public override object ExecuteScalar()
        {
            Logger.Info(CommandDescriber.GetCommandDescription(m_WrappedCommand));
            return m_WrappedCommand.ExecuteScalar();
        }

        /// <summary>
        /// Creates a prepared (or compiled) version of the command on the data source
        /// </summary>
        public override void Prepare()
        {
            // Prepare and Cancel are not logged; only the execute paths are.
            m_WrappedCommand.Prepare();
        }
    }
}
