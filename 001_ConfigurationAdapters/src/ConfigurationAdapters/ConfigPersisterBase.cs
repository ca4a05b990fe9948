using System.IO;
using System.Threading;
using CoreLibrary.Interfaces.Configuration.BaseTypes;
using CoreLibrary.Interfaces.Configuration.Persister;
using CoreLibrary.Interfaces.Logging;
using CoreLibrary.Logging;

namespace ConfigurationAdapters
{
    /// <summary>
    /// Class ConfigPersisterBase.
    /// </summary>
    /// <seealso cref="IConfigPersister" />
    internal abstract class ConfigPersisterBase : IConfigPersister
    {
        /// <summary>
        /// The logger
        /// </summary>
        protected readonly ILogger logger =
            LoggerFactory.Instance.GetLogger(Thread.CurrentThread);

        /// <inheritdoc />
        /// <summary>
        /// Saves the specified application configuration.
        /// </summary>
        /// <param name="appConfig">The application configuration.</param>
        /// <param name="writeStream">The write stream.</param>
        /// <returns>True Saves booleaned true when action taken fine</returns>
        bool IConfigPersister.Save(IConfigurationBase appConfig, Stream writeStream)
        {
            return SaveCore(appConfig, writeStream);
        }

        /// <summary>
        /// Saves the specified application configuration.
        /// </summary>
        /// <param name="appConfig">The application configuration.</param>
        /// <param name="writeStream">The write stream.</param>
        /// <returns>
        /// True Saves booleaned true when action taken fine
        /// </returns>
        protected abstract bool SaveCore(IConfigurationBase appConfig, Stream writeStream);

        /// <summary>
        /// Gets the path file write stream.
        /// </summary>
        /// <param name="path">The file path.</param>
        /// <returns>Stream.</returns>
        protected Stream OpenFileForWrite(string path)
        {
            Stream lresult;
            var lDir = Path.GetDirectoryName(path);
                if (!string.IsNullOrEmpty(lDir)) Directory.CreateDirectory(lDir);

                if (File.Exists(path)) File.Delete(path);
                lresult = File.OpenWrite(path);
                
            return lresult;
        }

    }
}
