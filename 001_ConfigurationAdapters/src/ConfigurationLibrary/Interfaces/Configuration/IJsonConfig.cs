using ConfigurationLibrary.Interfaces.Configuration.BaseTypes;
using CoreLibrary.Interfaces.Configuration.BaseTypes;

namespace ConfigurationLibrary.Interfaces.Configuration
{
    /// <summary>
    ///   The JSON application configuration (appSettings of the JSON file).
    /// </summary>
    public interface IJsonConfig : IWritableConfigurationBase, IFileConfig
    {
    }
}
