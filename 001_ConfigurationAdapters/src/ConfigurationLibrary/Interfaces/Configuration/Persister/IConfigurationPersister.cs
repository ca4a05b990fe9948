using System.Xml.Linq;
using CoreLibrary.Interfaces.Configuration.BaseTypes;
using CoreLibrary.Interfaces.Configuration.Persister;

namespace ConfigurationLibrary.Interfaces.Configuration.Persister
{
    /// <summary>
    ///   Reads and saves an XML configuration.
    /// </summary>
    public interface IConfigurationPersister : IConfigPersister
    {
        /// <summary>
        ///   Reads the XML document of the configuration, null when there is none.
        /// </summary>
        XDocument ReadAppConfig(IConfigurationBase config);
    }
}
