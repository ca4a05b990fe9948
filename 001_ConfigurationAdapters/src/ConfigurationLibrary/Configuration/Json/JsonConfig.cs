/*
 * GetInstance and the Instance shortcut ask the thread's configuration factory for an IJsonConfig.
 * CreateNewInstance instead builds a fresh adapter directly, bypassing the factory. The
 * parameterless forms pass case sensitive true.
 */
#region Using directives

using ConfigurationLibrary.Configuration.Json;
using ConfigurationLibrary.Interfaces.Configuration;
using configFact = ConfigurationLibrary.Configuration.AppConfigFactory;

#endregion

namespace ConfigurationLibrary.Configuration.Json
{
    /// <summary>
    ///   Returns an implementation of IJsonConfig from configuration factory.
    /// </summary>
    public class JsonConfig
    {
        /// <summary>
        /// Gets the case sensitive instance of the IJsonConfig.
        /// </summary>
        public static IJsonConfig Instance
        {
            get { return GetInstance(true); }
        }

        public static IJsonConfig CreateNewInstance()
        {
            bool isCaseSensitive = true;
            return CreateNewInstance(isCaseSensitive);
        }

        public static IJsonConfig CreateNewInstance(bool isCaseSensitive)
        {
            // The name is fully qualified because inside this namespace the bare name JsonConfig
            // resolves to this class itself.
            return new ConfigurationAdapters.JsonConfig(isCaseSensitive);
        }

        public static IJsonConfig GetInstance(bool isCaseSensitive)
        {
            // The as cast gives null when the factory returns something that is not an
            // IJsonConfig.
            return configFact.Instance.GetInstance(typeof(IJsonConfig), isCaseSensitive) as IJsonConfig;
        }
    }
}
