using ConfigurationLibrary.Interfaces.Configuration.BaseTypes;
using CoreLibrary.Interfaces.Configuration.BaseTypes;

namespace ConfigurationLibrary.Interfaces.Configuration
{
    /// <summary>
    ///   The XML application configuration (appSettings of the config file).
    /// </summary>
    public interface IAppConfig : IWritableConfigurationBase, IFileConfig
    {
    }
}
