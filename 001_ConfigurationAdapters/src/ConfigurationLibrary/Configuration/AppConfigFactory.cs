#region Using directives

using System.Threading;
using ConfigurationAdapters;
using CoreLibrary.Interfaces.Configuration.Factory;
using CoreLibrary.Threads.Utility;
using Resources;

#endregion

namespace ConfigurationLibrary.Configuration
{
    /// <summary>
    ///   Contains the configuration template to read the config file from some
    ///   source, like XML, JSON, etc.
    /// </summary>
    /// <remarks>
    ///   Will make things easier when working with libraries that do not depend 
    ///   on linq to xml or json specific libraries.
    /// </remarks>
    public class AppConfigFactory
    {
        #region P:Instance:IAppConfigFactory

        /// <summary>
        ///   Gets/sets the factory which returns IAppConfig instances.
        /// </summary>
        public static IAppConfigFactory Instance
        {
            get
            {
                // Each thread has its own factory, so configurations are shared within one thread
                // only; a new thread starts with a fresh factory.
                IAppConfigFactory factory =
                    ThreadProperty.Instance.GetThreadProperty<ConfigurationFactory>(StringLookup.GetString34(), null, true);

                if (factory == null)
                {
                    // The factory is stored first and then read back, so the caller gets the
                    // instance that the thread property store actually holds.
                    ThreadProperty.Instance.SetThreadProperty(StringLookup.GetString34(), new ConfigurationFactory(), Thread.CurrentThread);
                    factory = ThreadProperty.Instance.GetThreadProperty<ConfigurationFactory>(StringLookup.GetString34(), null, true);
                }

                return factory;
            }
            // Setting null here makes the next get create a new factory for this thread.
            set { ThreadProperty.Instance.SetThreadProperty(StringLookup.GetString34(), value, Thread.CurrentThread); }
        }

        #endregion // P:Instance:IAppConfigFactory
    }
}
