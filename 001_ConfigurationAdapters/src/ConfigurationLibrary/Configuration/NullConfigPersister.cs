#region Using directives

using System.IO;
using CoreLibrary.Interfaces.Configuration.BaseTypes;
using CoreLibrary.Interfaces.Configuration.Persister;

#endregion

namespace ConfigurationLibrary.Configuration
{
    /// <summary>
    ///   Doesn't perform any save, but returns always true. Can be used to test config files.
    /// </summary>
    public class NullConfigPersister : IConfigPersister
    {
        #region Save(config, writeStream)

        /// <summary>
        ///   Does not save any data, but returns always true.
        /// </summary>
        public bool Save(IConfigurationBase config, Stream writeStream)
        {
            // Writes nothing and ignores both arguments, so a save always reports success.
            return true;
        }

        #endregion // Save
    }
}
