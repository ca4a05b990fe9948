using CoreLibrary.Interfaces.Configuration.BaseTypes;
using CoreLibrary.Interfaces.Configuration.Persister;

namespace ConfigurationLibrary.Interfaces.Configuration.Persister
{
    /// <summary>
    ///   Reads and saves a JSON configuration.
    /// </summary>
    public interface IJsonFileConfigPersister : IConfigPersister
    {
        /// <summary>
        ///   Reads the JSON document of the configuration, null when there is none.
        /// </summary>
        Model.Json.Configuration ReadAppConfig<T>(T config) where T : IConfigurationBase;
    }
}
