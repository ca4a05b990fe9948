#region Using directives

using ConfigurationAdapters;
using ConfigurationLibrary.Configuration.Cipher;
using ConfigurationLibrary.Interfaces.Configuration.Cipher;

#endregion

namespace ConfigurationLibrary.Configuration.Cipher
{
    /// <summary>
    ///   Creates configuration cipher instance
    /// </summary>
    public class ConfigurationCipher
    {
        /// <summary>
        /// Creates a new instance of a configuration cipher.
        /// </summary>
        /// <returns>Returns the configuration cipher instance.</returns>
        public static IConfigurationCipher CreateInstance()
        {
            // Each call returns a new cipher; no instance is shared.
            return new ConfigurationEncryptor();
        }
    }
}
