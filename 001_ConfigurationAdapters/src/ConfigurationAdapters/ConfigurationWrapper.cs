/*
 * Wraps another configuration and forwards almost every member to it, letting only the string
 * indexer pass values through two optional transform functions. A written value goes through
 * ValueSetter before it is stored in the wrapped configuration, and a read value goes through
 * ValueGetter. The typed getters all read through this indexer, so they see transformed text and
 * turn unparsable text into null. Pair listing, refresh, dictionaries, save and dispose act
 * directly on the wrapped configuration, so they see stored values that ValueGetter has not
 * transformed.
 */
using System;
using System.Collections.Generic;
using System.IO;
using ConfigurationLibrary.Interfaces.Configuration.Cipher;
using CoreLibrary.Interfaces.Collections;
using CoreLibrary.Interfaces.Configuration.BaseTypes;
using CoreLibrary.Interfaces.Configuration.Persister;
using Resources;

namespace ConfigurationAdapters
{
    /// <summary>
    /// A class wrapping a configuration, which can transform the values on reading and writing.
    /// </summary>
    internal class ConfigurationWrapper : IConfigurationBaseEx
    {
        /// <summary>
        /// Set once by the constructor and read only through WrappedConfiguration.
        /// </summary>
        private readonly IConfigurationBase ConfigurationBase;

        /// <summary>
        /// A function, that will be used by getting the values.
        /// </summary>
        private Func<string, string> _valueGetter;

        /// <summary>
        /// A function, that will be used by setting the values.
        /// </summary>
        private Func<string, string> _valueSetter;

        /// <summary>
        /// Default constructor that gets the wrapped implementation as parameter.
        /// </summary>
        /// <param name="configurationBase">The wrapped implementation.</param>
        public ConfigurationWrapper(IConfigurationBase configurationBase)
        {
            // No null check here, so a null argument only fails later, on the first forwarded
            // call.
            ConfigurationBase = configurationBase;
        }

        /// <summary>
        /// Returns the wrapped configuration.
        /// </summary>
        public IConfigurationBase WrappedConfiguration => ConfigurationBase;

        /// <inheritdoc />
        public void Dispose()
        {
            // Disposing the wrapper also disposes the wrapped configuration, so the wrapper owns
            // it.
            WrappedConfiguration.Dispose();
        }

        /// <inheritdoc />
        public void AddConfiguration(IConfigurationBase configurationBase)
        {
            WrappedConfiguration.AddConfiguration(configurationBase);
        }

        /// <inheritdoc />
        public void AddConfiguration(IConfigurationBase configurationBase, bool clearActualValues)
        {
            WrappedConfiguration.AddConfiguration(configurationBase, clearActualValues);
        }

        /// <inheritdoc />
        public bool? GetBooleanValue(string key)
        {
            bool result;
            // A missing or unparsable value yields null rather than false; for example "True"
            // gives true and "yes" gives null.
            return !bool.TryParse(this[key], out result) ? (bool?) null : result;
        }

        /// <inheritdoc />
        public DateTime? GetDateValue(string key)
        {
            DateTime result;
            return !DateTime.TryParse(this[key], out result) ? (DateTime?) null : result;
        }

        /// <inheritdoc />
        public DateTime? GetDateValue(string key, string format)
        {
            // A null format falls back to the lookup's default format; parsing then uses the
            // invariant culture and needs an exact match.
            format = format ?? StringLookup.GetString19();
            DateTime result;
            return !DateTime.TryParseExact(this[key], format, System.Globalization.CultureInfo.InvariantCulture,
                System.Globalization.DateTimeStyles.None, out result) ? (DateTime?) null : result;
        }

        /// <inheritdoc />
        public int? GetIntegerValue(string key)
        {
            int result;
            // int.TryParse uses the current culture and fails on values out of Int32 range, which
            // then return null.
            return !int.TryParse(this[key], out result) ? (int?) null : result;
        }

        /// <inheritdoc />
        public decimal? GetDecimalValue(string key)
        {
            decimal result;
            // The current culture decides the decimal mark here, so "1,5" can parse differently on
            // different machines.
            return !decimal.TryParse(this[key], out result) ? (decimal?) null : result;
        }

        /// <inheritdoc />
        public double? GetDoubleValue(string key)
        {
            double result;
            return !double.TryParse(this[key], out result) ? (double?) null : result;
        }

        /// <inheritdoc />
        public KeyValuePair<string, string>[] GetKeyValuePairs(bool clearActualValues)
        {
            // Values are returned as stored, without passing through ValueGetter.
            return WrappedConfiguration.GetKeyValuePairs(clearActualValues);
        }

        /// <inheritdoc />
        public StreamReader GetStreamReader()
        {
            return WrappedConfiguration.GetStreamReader();
        }

        /// <inheritdoc />
        public void RefreshDictionary(KeyValuePair<string, string>[] keyValuePairs)
        {
            WrappedConfiguration.RefreshDictionary(keyValuePairs);
        }

        /// <inheritdoc />
        public bool Save(IConfigPersister persister = null, Stream writeStream = null)
        {
            // The persister writes the stored (transformed) values; the transforms stay on, so
            // settings read during the save, such as the save location, read back as set.
            return WrappedConfiguration.Save(persister, writeStream);
        }

        /// <inheritdoc />
        public bool ClearActualValues
        {
            get => WrappedConfiguration.ClearActualValues;
            set => WrappedConfiguration.ClearActualValues = value;
        }

        /// <inheritdoc />
        public string ConfigSuffix
        {
            get => WrappedConfiguration.ConfigSuffix;
            set => WrappedConfiguration.ConfigSuffix = value;
        }

        /// <inheritdoc />
        public IEqualityComparer<string> EqualityComparer => WrappedConfiguration.EqualityComparer;

        /// <inheritdoc />
        public IInstanceDictionary<string, string> InstanceDictionary => WrappedConfiguration.InstanceDictionary;

        /// <inheritdoc />
        public IInstanceDictionaryParts InstanceDictionaryParts => WrappedConfiguration.InstanceDictionaryParts;

        /// <inheritdoc />
        public string this[string key]
        {
            // With a getter, the wrapped indexer's value is transformed; without one, the entry
            // comes straight from the wrapped configuration's instance dictionary.
            get => ValueGetter != null ? ValueGetter(WrappedConfiguration[key]) : InstanceDictionary[key];
            set
            {
                // The stored value is the transformed one; for example a setter that upper-cases
                // turns "abc" into "ABC", and only a matching ValueGetter reverses it on read.
                if (ValueSetter != null)
                    WrappedConfiguration[key] = ValueSetter(value);
                else
                    WrappedConfiguration[key] = value;
            }
        }

        /// <inheritdoc />
        public bool IsCaseSensitive => WrappedConfiguration.IsCaseSensitive;

        /// <inheritdoc />
        public char Separator
        {
            get => WrappedConfiguration.Separator;
            set => WrappedConfiguration.Separator = value;
        }

        /// <inheritdoc />
        public Stream Stream
        {
            get => WrappedConfiguration.Stream;
            set => WrappedConfiguration.Stream = value;
        }

        /// <inheritdoc />
        public Func<string, string> ValueGetter
        {
            // Null until assigned; assigning null later switches the transform off again.
            get => _valueGetter;
            set => _valueGetter = value;
        }

        /// <inheritdoc />
        public Func<string, string> ValueSetter
        {
            // Null until assigned, in which case values are stored unchanged.
            get => _valueSetter;
            set => _valueSetter = value;
        }
    }
}
