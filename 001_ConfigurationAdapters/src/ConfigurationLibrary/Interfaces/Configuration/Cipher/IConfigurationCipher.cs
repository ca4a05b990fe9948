namespace ConfigurationLibrary.Interfaces.Configuration.Cipher
{
    /// <summary>
    ///   Encrypts and decrypts the values of the configuration in place.
    /// </summary>
    public interface IConfigurationCipher
    {
        /// <summary>
        ///   Encrypts every value of the configuration and saves it.
        /// </summary>
        void EncryptConfiguration();

        /// <summary>
        ///   Decrypts every value of the configuration and saves it.
        /// </summary>
        void DecryptConfiguration();
    }
}
