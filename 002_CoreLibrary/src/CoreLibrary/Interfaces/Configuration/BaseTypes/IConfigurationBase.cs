using System;
using System.Collections.Generic;
using System.IO;
using CoreLibrary.Interfaces.Collections;
using CoreLibrary.Interfaces.Configuration.Persister;

namespace CoreLibrary.Interfaces.Configuration.BaseTypes
{
    /// <summary>
    ///   A configuration of keys and string values, read from some source (file, stream, URI) and saved through a persister.
    /// </summary>
    public interface IConfigurationBase : IDisposable
    {
        /// <summary>Adds the values of the specified configuration, clearing actual values as ClearActualValues says.</summary>
        void AddConfiguration(IConfigurationBase configurationBase);

        /// <summary>Adds the values of the specified configuration.</summary>
        void AddConfiguration(IConfigurationBase configurationBase, bool clearActualValues);

        /// <summary>Gets the value as boolean, null when missing or not parsable.</summary>
        bool? GetBooleanValue(string key);

        /// <summary>Gets the value as date, null when missing or not parsable.</summary>
        DateTime? GetDateValue(string key);

        /// <summary>Gets the value as date in the specified format, null when missing or not parsable.</summary>
        DateTime? GetDateValue(string key, string format);

        /// <summary>Gets the value as integer, null when missing or not parsable.</summary>
        int? GetIntegerValue(string key);

        /// <summary>Gets the value as decimal, null when missing or not parsable.</summary>
        decimal? GetDecimalValue(string key);

        /// <summary>Gets the value as double, null when missing or not parsable.</summary>
        double? GetDoubleValue(string key);

        /// <summary>Reads the key value pairs from the source of the configuration.</summary>
        KeyValuePair<string, string>[] GetKeyValuePairs(bool clearActualValues);

        /// <summary>Gets a reader on the source of the configuration.</summary>
        StreamReader GetStreamReader();

        /// <summary>Adds the key value pairs to the values.</summary>
        void RefreshDictionary(KeyValuePair<string, string>[] keyValuePairs);

        /// <summary>Saves the configuration with the persister (the configuration's own when null) to the stream (its file when null).</summary>
        bool Save(IConfigPersister persister = null, Stream writeStream = null);

        /// <summary>Whether actual values are cleared when the configuration is read again.</summary>
        bool ClearActualValues { get; set; }

        /// <summary>The suffix used to build the file name.</summary>
        string ConfigSuffix { get; set; }

        /// <summary>The comparer of the keys.</summary>
        IEqualityComparer<string> EqualityComparer { get; }

        /// <summary>The values.</summary>
        IInstanceDictionary<string, string> InstanceDictionary { get; }

        /// <summary>The values split on the separator.</summary>
        IInstanceDictionaryParts InstanceDictionaryParts { get; }

        /// <summary>Gets or sets the value of the key.</summary>
        string this[string key] { get; set; }

        /// <summary>Whether keys are case sensitive.</summary>
        bool IsCaseSensitive { get; }

        /// <summary>The separator of value parts.</summary>
        char Separator { get; set; }

        /// <summary>The stream the configuration is read from, if any.</summary>
        Stream Stream { get; set; }
    }
}
