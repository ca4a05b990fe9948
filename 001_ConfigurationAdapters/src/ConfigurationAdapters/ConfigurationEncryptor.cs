/*
 * Switches the shared base configuration held by ArgumentGetter between an encrypted and a plain
 * stored form. Both public methods first make sure the base configuration is a
 * ConfigurationWrapper registered with AppConfigFactory, then install Encrypt and Decrypt as the
 * wrapper's value setter and getter hooks. A marker entry under the key GetString16 records the
 * stored state: encryption writes GetString17 and decryption writes GetString18, and the state
 * checks compare against these so a switch already done is skipped. When a switch does happen,
 * each raw entry is rewritten through the hooks, the wrapped file is deleted and the configuration
 * is saved again.
 */
using System.IO;
using System.Linq;
using System.Reflection;
using ConfigurationLibrary.Arguments;
using ConfigurationLibrary.Configuration;
using ConfigurationLibrary.Interfaces.Configuration.Cipher;
using ConfigurationLibrary.Utility;
using CoreLibrary.Interfaces.Configuration.BaseTypes;
using Resources;

namespace ConfigurationAdapters
{
    internal class ConfigurationEncryptor : IConfigurationCipher
    {
        /// <summary>
        /// Encrypt and Decrypt pass the executing assembly's file name as the key argument, so
        /// renaming the assembly changes the key used for stored values.
        /// </summary>
        private readonly StringCipher _Cipher = new StringCipher();

        /// <inheritdoc />
        public void EncryptConfiguration()
        {
            // Wraps the current base configuration so the getter and setter hooks exist; the type
            // check keeps a later call from wrapping the wrapper again.
            if (ArgumentGetter.Instance.BaseConfigType != typeof(ConfigurationWrapper))
            {
                AppConfigFactory.Instance.SetInstance(new ConfigurationWrapper(ArgumentGetter.Instance.BaseConfig));
                ArgumentGetter.Instance.BaseConfigType = typeof(ConfigurationWrapper);
            }

            // config is null when the base configuration is not an IConfigurationBaseEx; the
            // hooks, file delete and save are then skipped, though the marker is still written.
            IConfigurationBaseEx config = ArgumentGetter.Instance.BaseConfig as IConfigurationBaseEx;
            // Only the setter is installed at this point, so indexer writes are encrypted while
            // raw dictionary reads still return the stored text.
            SetValueSetter(config);

            if (EncryptedStateIsActive())
            {
                // Keys are copied to an array because the loop writes back into the same
                // dictionary.
                var keys = ArgumentGetter.Instance.BaseConfig.InstanceDictionary.Keys.ToArray();
                foreach (var key in keys)
                {
                    var value = ArgumentGetter.Instance.BaseConfig.InstanceDictionary[key];
                    // Assigning the raw value through the indexer passes it through Encrypt,
                    // replacing the plain value with cipher text.
                    ArgumentGetter.Instance.BaseConfig[key] = value;
                }

                // The marker also goes through the setter and is stored encrypted, which is why
                // the state checks also try decrypting it.
                ArgumentGetter.Instance.BaseConfig[StringLookup.GetString16()] =
                    StringLookup.GetString17();

                if (config != null)
                {
                    SetValueGetter(config);
                    File.Delete(((IFileConfig)((ConfigurationWrapper)config).WrappedConfiguration).FileName);
                    ArgumentGetter.Instance.BaseConfig.Save();
                }
            }

            // The getter stays installed, so later indexer reads return plain text from the
            // encrypted store.
            SetValueGetter(config);
        }

        /// <inheritdoc />
        public void DecryptConfiguration()
        {
            if (ArgumentGetter.Instance.BaseConfigType != typeof(ConfigurationWrapper))
            {
                AppConfigFactory.Instance.SetInstance(new ConfigurationWrapper(ArgumentGetter.Instance.BaseConfig));
                ArgumentGetter.Instance.BaseConfigType = typeof(ConfigurationWrapper);
            }

            IConfigurationBaseEx config = ArgumentGetter.Instance.BaseConfig as IConfigurationBaseEx;
            // The getter is installed and the setter cleared, so indexer reads decrypt while
            // writes are stored as given.
            SetValueGetter(config);

            if (config != null)
            {
                config.ValueSetter = null;

                if (DecryptedStateIsActive())
                {
                    var keys = ArgumentGetter.Instance.BaseConfig.InstanceDictionary.Keys.ToArray();
                    foreach (var key in keys)
                    {
                        // The indexer read decrypts the value and the raw write stores it as plain
                        // text.
                        var value = ArgumentGetter.Instance.BaseConfig[key];
                        ArgumentGetter.Instance.BaseConfig.InstanceDictionary[key] = value;
                    }

                    // With the setter cleared, the marker is stored as plain GetString18,
                    // recording the decrypted state.
                    ArgumentGetter.Instance.BaseConfig[StringLookup.GetString16()] =
                        StringLookup.GetString18();
                    config.ValueGetter = null;
                    File.Delete(((IFileConfig)((ConfigurationWrapper)config).WrappedConfiguration).FileName);
                    ArgumentGetter.Instance.BaseConfig.Save();
                }

                // Both hooks end up cleared whenever config is not null, so later reads and writes
                // bypass the cipher.
                config.ValueGetter = null;
                config.ValueSetter = null;
            }
        }

        #region Private methods

        /// <summary>
        /// True only when the marker shows the encrypted state, either as plain GetString17 or as
        /// cipher text that decrypts to it; a plain GetString18 returns false at once. Example: a
        /// marker stored as Encrypt(GetString17) fails the plain compare, then decrypts to
        /// GetString17 and yields true.
        /// </summary>
        private bool DecryptedStateIsActive()
        {
            if (ArgumentGetter.Instance.BaseConfig.InstanceDictionary[StringLookup.GetString16()] ==
                StringLookup.GetString18())
            {
                return false;
            }

            return ArgumentGetter.Instance.BaseConfig.InstanceDictionary[
                       StringLookup.GetString16()] ==
                   StringLookup.GetString17()
                   ||
                   Decrypt(ArgumentGetter.Instance.BaseConfig.InstanceDictionary[
                       StringLookup.GetString16()]) ==
                   StringLookup.GetString17();
        }

        private bool EncryptedStateIsActive()
        {
            // A null marker is set to the decrypted state first, so a configuration without a
            // marker can still be encrypted.
            if (ArgumentGetter.Instance.BaseConfig.InstanceDictionary[StringLookup.GetString16()] ==
                null)
            {
                ArgumentGetter.Instance.BaseConfig.InstanceDictionary[
                    StringLookup.GetString16()] = StringLookup.GetString18();
            }

            if (ArgumentGetter.Instance.BaseConfig.InstanceDictionary[StringLookup.GetString16()] ==
                StringLookup.GetString17())
            {
                return false;
            }

            return ArgumentGetter.Instance.BaseConfig.InstanceDictionary[
                       StringLookup.GetString16()] ==
                   StringLookup.GetString18()
                   ||
                   Decrypt(ArgumentGetter.Instance.BaseConfig.InstanceDictionary[
                       StringLookup.GetString16()]) ==
                   StringLookup.GetString18();
        }

        private void SetValueGetter(IConfigurationBaseEx config)
        {
            if (config != null)
            {
                config.ValueGetter = Decrypt;
            }
        }

        private void SetValueSetter(IConfigurationBaseEx config)
        {
            if (config != null)
            {
                config.ValueSetter = Encrypt;
            }
        }

        private string Decrypt(string s)
        {
            // Null and empty strings pass through unchanged and never reach the cipher; the same
            // holds in Encrypt.
            var returnValue = string.IsNullOrEmpty(s)
                ? s
                : _Cipher.Decrypt(s, Path.GetFileName(Assembly.GetExecutingAssembly().Location));
            return returnValue;
        }

        private string Encrypt(string s)
        {
            var returnValue = string.IsNullOrEmpty(s)
                ? s
                : _Cipher.Encrypt(s, Path.GetFileName(Assembly.GetExecutingAssembly().Location));
            return returnValue;
        }

        #endregion
    }
}
