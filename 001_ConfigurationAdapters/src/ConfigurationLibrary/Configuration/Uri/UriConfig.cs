#region Using directives

using System;
using ConfigurationLibrary.Configuration.Uri;
using CoreLibrary.Interfaces.Configuration;
using CoreLibrary.Interfaces.Configuration.BaseTypes;
using configFact = ConfigurationLibrary.Configuration.AppConfigFactory;

#endregion

namespace ConfigurationLibrary.Configuration.Uri
{
    /// <summary>
    ///   Returns an implementation of IUriConfig from configuration factory.
    /// </summary>
    public class UriConfig
    {
        /// <summary>
        /// Gets the instance of the URI configuration.
        /// </summary>
        public static IUriConfig Instance
        {
            // The instance is looked up by the interface type, the key the adapter registers under.
            get { return configFact.Instance.GetInstance(typeof(IUriConfig)) as IUriConfig; }
        }
    }
}
