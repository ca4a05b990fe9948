/*
 * GetInstance and the Instance shortcut ask the thread's configuration factory for an IAppConfig.
 * CreateNewInstance instead builds a DefaultAppConfig directly, bypassing the factory. The
 * parameterless forms pass case sensitive true.
 */
#region Using directives

using ConfigurationAdapters;
using ConfigurationLibrary.Configuration.Xml;
using ConfigurationLibrary.Interfaces.Configuration;
using CoreLibrary.Interfaces.Configuration.BaseTypes;
using configFact = ConfigurationLibrary.Configuration.AppConfigFactory;

#endregion

namespace ConfigurationLibrary.Configuration.Xml
{
    /// <summary>
    ///   Returns an implementation of IAppConfig from configuration factory.
    /// </summary>
    public class AppConfig
    {
        /// <summary>
        /// Gets the case sensitive instance of the IAppConfig.
        /// </summary>
        public static IAppConfig Instance
        {
            get { return GetInstance(true); }
        }

        public static IAppConfig CreateNewInstance()
        {
            return CreateNewInstance(true);
        }

        public static IAppConfig CreateNewInstance(bool isCaseSensitive)
        {
            // A new object is created on each call, so separate calls return separate
            // configurations that share no values.
            return new DefaultAppConfig(isCaseSensitive);
        }

        public static IAppConfig GetInstance(bool isCaseSensitive)
        {
            // The as cast gives null when the factory returns something that is not an IAppConfig.
            return configFact.Instance.GetInstance(typeof(IAppConfig), isCaseSensitive) as IAppConfig;
        }
    }
}
