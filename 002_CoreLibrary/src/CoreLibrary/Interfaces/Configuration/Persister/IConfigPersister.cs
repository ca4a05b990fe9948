using System.IO;
using CoreLibrary.Interfaces.Configuration.BaseTypes;

namespace CoreLibrary.Interfaces.Configuration.Persister
{
    /// <summary>
    ///   Saves a configuration.
    /// </summary>
    public interface IConfigPersister
    {
        /// <summary>Saves the configuration to the stream, or to its file when the stream is null.</summary>
        bool Save(IConfigurationBase config, Stream writeStream);
    }
}
