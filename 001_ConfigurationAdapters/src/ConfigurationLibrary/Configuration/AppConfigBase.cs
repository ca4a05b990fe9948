#region Using directives

using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Threading;
using ConfigurationAdapters;
using ConfigurationLibrary.Interfaces.Configuration;
using CoreLibrary.Interfaces.Collections;
using CoreLibrary.Interfaces.Configuration;
using CoreLibrary.Interfaces.Configuration.BaseTypes;
using CoreLibrary.Interfaces.Configuration.Persister;
using CoreLibrary.Interfaces.Extenders;
using CoreLibrary.Interfaces.Logging;
using CoreLibrary.Logging;
using Resources;

#endregion

namespace ConfigurationLibrary.Configuration
{
    /// <summary>
    ///   Contains the configuration read from some file, stream, etc.
    /// </summary>
    public abstract class AppConfigBase : IConfigurationBase, IDisposable
    {
        /// <summary>
        ///   Contains the reference to the config object. Used for locking.
        /// </summary>
        private readonly object _configExists = new object();

        /// <summary>
        ///   Contains a reference to the logger.
        /// </summary>
        protected readonly ILogger Logger = LoggerFactory.Instance.GetLogger(Thread.CurrentThread);

        /// <summary>
        ///   Contains the reference to instance dictionary.
        /// </summary>
        public IInstanceDictionary<string, string> BaseInstanceDictionary;

        /// <summary>
        ///   Contains the reference to the dictionary parts.
        /// </summary>
        private IInstanceDictionaryParts _instanceDictionaryParts;

        /// <summary>
        ///   Contains the reference to the equality comparer.
        /// </summary>
        private readonly IEqualityComparer<string> _equalityComparer;

        /// <summary>
        ///   Contains the reference to the stream, if data was read from a stream.
        /// </summary>
        private Stream _readStream;

        /// <summary>
        ///   Indicates whether the configuration is case sensitive or not.
        /// </summary>
        private readonly bool _isCaseSensitive;

        /// <summary>
        ///   Contains the suffix used when reading a configuration file. Default is empty.
        /// </summary>
        private string _configSuffix = String.Empty;

        /// <summary>
        ///   Contains the reference to the extension of the file.
        /// </summary>
        private string _extension = StringLookup.GetString33();

        /// <summary>
        ///   Contains whether the actual value should be cleared when refreshing the configuration or not.
        /// </summary>
        private bool _clearActualValues = true;

        #region Disable default constructor

        /// <summary>
        /// The parameterless constructor produces a case-sensitive configuration.
        /// </summary>
        protected AppConfigBase() : this(true)
        {
        }

        #endregion // Disable default constructor

        #region SetDefaultValues(isCaseSensitve)

        /// <summary>
        ///   Sets the case sensitivity and the matching equality comparer.
        /// </summary>
        /// <param name="isCaseSensitive">Indicates whether the configuration is case sensitive or not.</param>
        protected AppConfigBase(bool isCaseSensitive)
        {
            _isCaseSensitive = isCaseSensitive;

            // The comparer is chosen once, here, and the field is readonly, so a configuration can
            // never switch case sensitivity after it is built.
            if (isCaseSensitive)
            {
                // Invariant-culture comparers keep key matching the same on every machine,
                // whatever the current culture.
                _equalityComparer = StringComparer.InvariantCulture;
            }
            else
            {
                _equalityComparer = StringComparer.InvariantCultureIgnoreCase;
            }
        }

        #endregion // SetDefaultValues(bool isCaseSensitve)

        #region P:InstanceDictionary:IDictionary<string, string>

        /// <summary>
        ///   Gets the dictionary parts of the instance dictionary, creating them when needed.
        /// </summary>
        public IInstanceDictionaryParts InstanceDictionaryParts
        {
            // Created lazily and cached, so the parts keep the dictionary and case flag that
            // existed on first access; a dictionary swapped in later is not picked up.
            get { return _instanceDictionaryParts ?? (_instanceDictionaryParts = new DelimitedDictionaryParts(InstanceDictionary, IsCaseSensitive)); }
        }

        /// <summary>
        ///   Gets the instance dictionary of values.
        /// </summary>
        /// <returns>Returns the string dictionary of keys and values.</returns>
        public IInstanceDictionary<string, string> InstanceDictionary
        {
            get
            {
                // The same lock as the add and clear methods, so a derived class can create the
                // dictionary in EnsureInstanceDictionary without two threads creating it at once.
                lock (_configExists)
                {
                    return EnsureInstanceDictionary(EqualityComparer);
                }
            }
        }

        #endregion

        #region P:ExtenderDictionary:IDictionary<string, string>

        /// <summary>
        ///   Gets the equality comparer used for the keys.
        /// </summary>
        public IEqualityComparer<string> EqualityComparer
        {
            get { return _equalityComparer; }
        }

        #endregion // P:ExtenderDictionary:IDictionary<string, string>

        #region P:ReadStream:Stream

        /// <summary>
        ///   Gets/sets the stream from which the configuration has been loaded.
        /// </summary>
        public Stream Stream
        {
            get { return _readStream; }
            set { _readStream = value; }
        }

        #endregion // P:ReadStream:Stream

        #region M:Item[key]:string

        /// <summary>
        ///   Gets or sets the value for the key.
        /// </summary>
        /// <param name="key">The key to look for</param>
        /// <returns>Returns the value for the key.</returns>
        public string this[string key]
        {
            get
            {
                // The key is first mapped to its stored form through KeyResolver, so the lookup
                // follows the configuration's case-sensitivity rule.
                key = KeyResolver.ResolveKey(key, IsCaseSensitive, InstanceDictionary);
                // A key the dictionary does not hold makes the indexer behave as the dictionary's
                // own indexer does, and the typed getters below inherit that behavior.
                return InstanceDictionary[key];
            }

            set
            {
                // Setting through the resolved key updates the existing entry instead of adding a
                // second entry that differs only by case.
                key = KeyResolver.ResolveKey(key, IsCaseSensitive, InstanceDictionary);
                InstanceDictionary[key] = value;
            }
        }

        #endregion // M:Item[key]:string

        #region M:GetStreamReader():StreamReader

        /// <summary>
        ///   Gets the reference to the stream reader, based in the read stream.
        /// </summary>
        /// <returns>Returns the reference to the stream reader.</returns>
        public virtual StreamReader GetStreamReader()
        {
            // Rewinding lets the configuration be read again from the start; a stream that cannot
            // seek is read from its current position.
            if (_readStream.CanSeek)
            {
                _readStream.Seek(0, SeekOrigin.Begin);
            }

            // Disposing the returned reader also closes the underlying read stream, so Stream
            // cannot be read again afterwards.
            return new StreamReader(_readStream);
        }

        #endregion // M:GetStreamReader():StreamReader

        #region P:Get[Boolean]:bool

        /// <summary>
        ///   Gets the value as a "boolean". Lower and uppercase doesn't matter, 
        ///   because only uses the framework parse function.
        /// </summary>
        public bool? GetBooleanValue(string key)
        {
            bool value;
            // A missing or unparseable value gives null rather than an exception. For example,
            // "TRUE" and "false" parse, but "1" and "yes" give null.
            if (!bool.TryParse(this[key], out value))
            {
                return null;
            }
            return value;
        }

        #endregion // P:Get[Boolean]:bool

        #region P:Get[DateTime]:DateTime

        /// <summary>
        ///   Tries to get the value as a "DateTime".
        /// </summary>
        /// <remarks>
        ///   If the value cannot be parsed, null is returned.
        /// </remarks>
        public DateTime? GetDateValue(string key)
        {
            DateTime date;
            // This uses the current thread culture, so the same text can parse differently on
            // different machines; the overload with a format parses with the invariant culture.
            if (!DateTime.TryParse(this[key], out date))
            {
                return null;
            }
            return date;
        }

        #endregion // P:Get[DateTime]:DateTime

        #region M:GetDateValue(key, format):DateTime?

        /// <summary>
        ///   Tries to get the value as a "DateTime" using the format specified.
        /// </summary>
        /// <remarks>
        ///   Null can be returned if the value is null, or if the value cannot be parsed.
        /// </remarks>
        public DateTime? GetDateValue(string key, string format)
        {
            DateTime date;
            if (format == null)
            {
                // When the caller gives no format, a built-in default format is used in its place.
                format = StringLookup.GetString19();
            }

            // The exact-format parse uses the invariant culture with no style flags, so
            // surrounding white space makes the parse fail and returns null.
            if (!DateTime.TryParseExact(this[key], format,
                CultureInfo.InvariantCulture,
                DateTimeStyles.None, out date))
            {
                return null;
            }
            return date;
        }

        #endregion // M:GetDateValue(key, format):DateTime?

        #region P:GetInt:int

        /// <summary>
        /// Gets the value as a "integer".
        /// </summary>
        public int? GetIntegerValue(string key)
        {
            int intValue;
            // Values outside the int range, such as "3000000000", fail to parse and give null.
            if (!int.TryParse(this[key], out intValue))
            {
                return null;
            }
            return intValue;
        }

        #endregion // P:GetInt:int

        #region P:GetDecimalValue:decimal

        /// <summary>
        ///   Gets the value as a "decimal".
        /// </summary>
        public decimal? GetDecimalValue(string key)
        {
            decimal decimalValue;
            // Parsing uses the current culture's decimal separator, so "1.5" can fail where the
            // separator is a comma.
            if (!decimal.TryParse(this[key], out decimalValue))
            {
                return null;
            }
            return decimalValue;
        }

        #endregion // P:GetDecimalValue:decimal

        #region P:GetDoubleValue:double?

        /// <summary>
        ///   Gets the value as a "double".
        /// </summary>
        public double? GetDoubleValue(string key)
        {
            double doubleValue;
            // Parsing uses the current culture, as the decimal getter does.
            if (!double.TryParse(this[key], out doubleValue))
            {
                return null;
            }
            return doubleValue;
        }

        #endregion // P:GetDoubleValue:double?

        #region P:Suffix:string

        /// <summary>
        ///   Gets/sets the suffix used to calculate the config file name.
        /// </summary>
        public string ConfigSuffix
        {
            get { return _configSuffix; }
            set { _configSuffix = value; }
        }

        #endregion // P:Suffix:string

        #region P:Extension:string

        /// <summary>
        ///   Gets/sets the extension of the config file.
        /// </summary>
        public string Extension
        {
            get { return _extension; }
            set { _extension = value; }
        }

        #endregion // P:Extension:string

        #region P:ClearActualValues:bool

        /// <summary>
        ///   Indicates whether the previous values should be cleared before refreshing the dictionary or not.
        /// </summary>
        public bool ClearActualValues
        {
            get { return _clearActualValues; }
            set { _clearActualValues = value; }
        }

        #endregion // P:ClearActualValues:bool

        #region P:Separator:char

        /// <summary>
        ///   Gets/sets the separator for nodes of the application configuration.
        /// </summary>
        public virtual char Separator
        {
            get
            {
                // The separator belongs to the thread's shared IAppConfig instance, not to this
                // object, so setting it on any configuration changes it for every configuration on
                // the thread that uses that instance.
                return AppConfigFactory.Instance
                    .GetInstance(typeof(IAppConfig))
                    .InstanceDictionaryParts.Separator;
            }
            set
            {
                AppConfigFactory.Instance
                    .GetInstance(typeof(IAppConfig))
                    .InstanceDictionaryParts.Separator = value;
            }
        }

        #endregion // P:Separator:char

        #region P:IsCaseSensitive:bool

        /// <summary>
        ///   Is this configuration case sensitive?
        /// </summary>
        public bool IsCaseSensitive
        {
            get { return _isCaseSensitive; }
        }

        #endregion // P:IsCaseSensitive:bool

        #region M:Dispose()

        /// <summary>
        ///   Disposes the resources used by this instance.
        /// </summary>
        public virtual void Dispose()
        {
            // This line removes the configuration from the factory
            AppConfigFactory.Instance.SetInstance(typeof(IAppConfig), (IConfigurationBase)null);
        }

        #endregion // M:Dispose()

        #region M:AddValuesToInstanceDictionary(key, value)

        /// <summary>
        ///   Adds the key and value to the instance dictionary, avoiding adding empty values.
        /// </summary>
        /// <remarks>
        ///   Only adds keys which have a value.
        /// </remarks>
        /// <param name="key">The key to add the value to.</param>
        /// <param name="value">The value of the key.</param>
        protected void AddValueToInstanceDictionary(string key, string value)
        {
            // The emptiness check and the add run under one lock, so ContainsKey and Add cannot be
            // split by another thread inserting the same key.
            lock (_configExists)
            {
                // Null or empty values are dropped, never stored; an existing value for that key
                // is kept, not cleared.
                if (!String.IsNullOrEmpty(value))
                {
                    // This branch overwrites an existing key; a plain Add would throw on a
                    // duplicate key.
                    if (InstanceDictionary.ContainsKey(key))
                    {
                        InstanceDictionary[key] = value;
                    }
                    else
                    {
                        InstanceDictionary.Add(key, value);
                    }
                }
            }
        }

        #endregion // M:AddValuesToInstanceDictionary(key, value)

        #region M:ClearInstanceDictionary(equalityComparer)

        /// <summary>
        ///   Clears the instance dictionary or ensures that it exists.
        /// </summary>
        protected void ClearInstanceDictionary(IEqualityComparer<string> equalityComparer)
        {
            lock (_configExists)
            {
                // The first call creates the dictionary with the comparer passed in, and later
                // calls only empty it; the comparer passed on later calls is then ignored.
                if (BaseInstanceDictionary == null)
                {
                    BaseInstanceDictionary = EnsureInstanceDictionary(equalityComparer);
                }
                else
                {
                    BaseInstanceDictionary.Clear();
                }
            }
        }

        #endregion // M:ClearInstanceDictionary(equalityComparer)

        #region M:RefreshDictionary(keyValuePairs)

        /// <summary>
        ///   Refreshes the instance dictionary, adding the new values to the instance dictionary.
        /// </summary>
        public virtual void RefreshDictionary(KeyValuePair<string, string>[] keyValuePairs)
        {
            // Adds to base dictionary
            foreach (KeyValuePair<string, string> keyValuePair in keyValuePairs)
            {
                // Checks whether the key is valid or not
                string key = keyValuePair.Key;
                // Null or empty values are dropped by AddValueToInstanceDictionary, so merging can
                // add or overwrite keys but never remove them.
                string value = keyValuePair.Value;
                // Pairs with a null key are skipped, because a null key cannot be stored in the
                // dictionary.
                if (key != null)
                {
                    AddValueToInstanceDictionary(key, String.IsNullOrEmpty(value) ? null : value);
                }
            }
        }

        #endregion // M:RefreshDictionary(keyValuePairs)

        #region AddConfiguration(IConfigurationBase)

        /// <summary>
        ///   Adds the specified configuration to the current dictionary, reading its values with ClearActualValues.
        /// </summary>
        /// <param name="appConfig">The configuration to add to this config</param>
        public void AddConfiguration(IConfigurationBase appConfig)
        {
            // Refresh
            RefreshDictionary(appConfig.GetKeyValuePairs(ClearActualValues));
        }

        #endregion // AddConfiguration(IConfigurationBase)

        #region AddConfiguration(IConfigurationBase, bool)

        /// <summary>
        ///   Adds the specified configuration to the current dictionary.
        /// </summary>
        /// <param name="appConfig">The configuration to add to this config</param>
        /// <param name="clearActualValues">Indicates whether to clear actual values or not.</param>
        public void AddConfiguration(IConfigurationBase appConfig, bool clearActualValues)
        {
            // Refresh
            RefreshDictionary(appConfig.GetKeyValuePairs(clearActualValues));
        }

        #endregion // AddConfiguration(IConfigurationBase, bool)

        #region M:SaveConfiguration([writeStream]):string

        /// <summary>
        ///   Saves a configuration from the dictionary, writing it in the right format.
        /// </summary>
        /// <param name="writeStream">The stream to write the configuration to.</param>
        /// <returns>Returns whether the configuration was saved.</returns>
        public bool Save(Stream writeStream = null)
        {
            // With a null persister, the derived class decides how the configuration is saved.
            return Save(null, writeStream);
        }

        #endregion // M:SaveConfiguration([writeStream]):string

        #region SaveConfiguration(persister, writeStream)

        /// <summary>
        ///   Saves a configuration from the dictionary, writing it in the right format.
        /// </summary>
        /// <param name="persister">The persister to use to save the configuration.</param>
        /// <param name="writeStream">The stream to write the configuration to.</param>
        /// <returns>Returns whether the configuration was saved.</returns>
        public abstract bool Save(IConfigPersister persister = null, Stream writeStream = null);

        #endregion // SaveConfiguration(persister, writeStream)

        /// <summary>
        ///   Ensures that the dictionary storing the instance values is defined.
        /// </summary>
        protected abstract IInstanceDictionary<string, string> EnsureInstanceDictionary(
            IEqualityComparer<string> equalityComparer);

        /// <summary>
        ///   Gets the key value pairs from the configuration, optionally clearing actual values, or not.
        /// </summary>
        /// <param name="clearActualValues">Indicates whether actual values should be cleared or not.</param>
        /// <returns>Returns an array of key value pairs from configuration.</returns>
        public abstract KeyValuePair<string, string>[] GetKeyValuePairs(bool clearActualValues);
    }
}
