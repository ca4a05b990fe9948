/*
 * Configuration backed by a JSON file whose appSettings object supplies the key/value pairs. The
 * dictionary is built lazily on first access from GetKeyValuePairs, which reads the file through
 * JsonFileConfigPersister, and Save hands the current entries back to that persister unless
 * another one is passed in.
 */
using System.Collections.Generic;
using System.IO;
using ConfigurationLibrary.Configuration;
using ConfigurationLibrary.Interfaces.Configuration;
using ConfigurationLibrary.Interfaces.Configuration.Persister;
using ConfigurationLibrary.Model.Json;
using CoreLibrary.Collections;
using CoreLibrary.Interfaces.Collections;
using CoreLibrary.Interfaces.Configuration.BaseTypes;
using CoreLibrary.Interfaces.Configuration.Persister;
using Resources;

namespace ConfigurationAdapters
{
    internal class JsonConfig : AppConfigFileBase, IJsonConfig
    {
        private readonly IJsonFileConfigPersister _Persister;

        /// <summary>
        /// Uses autoAdd true, so the new instance registers itself in AppConfigFactory as
        /// IJsonConfig.
        /// </summary>
        public JsonConfig(bool isCaseSensitive) :
            this(true, isCaseSensitive)
        {
        }

        public JsonConfig(bool autoAdd, bool isCaseSensitive)
            : base(isCaseSensitive)
        {
            Extension = StringLookup.GetString50();
            _Persister = new JsonFileConfigPersister();
            if (autoAdd)
            {
                AppConfigFactory.Instance.SetInstance(typeof(IJsonConfig), this);
            }
        }

        public override KeyValuePair<string, string>[] GetKeyValuePairs(bool clearActualValues)
        {
            // A missing reader or a null appSettings gives an empty array rather than an error.
            Configuration configuration = _Persister.ReadAppConfig(this);
            Dictionary<string, string> appSettings = configuration?.AppSettings;
            
            // Clearing happens before the pairs are returned, so the caller refills the dictionary
            // from the file alone.
            if (clearActualValues)
            {
                ClearInstanceDictionary(EqualityComparer);
            }

            var keyValuePairs = new List<KeyValuePair<string, string>>();
            if (appSettings != null)
            {
                foreach (string variable in appSettings.Keys)
                {
                    string value = appSettings[variable];
                    keyValuePairs.Add(new KeyValuePair<string, string>(variable, value));
                }
            }

            KeyValuePair<string, string>[] keyValuePairList = keyValuePairs.ToArray();
            return keyValuePairList;
        }

        public override bool Save(IConfigPersister persister = null, Stream writeStream = null)
        {
            persister ??= _Persister;
            return persister.Save(this, writeStream);
        }

        protected override IInstanceDictionary<string, string> EnsureInstanceDictionary(
            IEqualityComparer<string> equalityComparer)
        {
            // The dictionary is created and filled from the file once; later calls return the same
            // instance without rereading.
            if (BaseInstanceDictionary == null)
            {
                BaseInstanceDictionary = InstanceDictionary<string, string>.CreateDictionary(equalityComparer);
                RefreshDictionary(GetKeyValuePairs(ClearActualValues));
            }

            return BaseInstanceDictionary;
        }
    }
}
