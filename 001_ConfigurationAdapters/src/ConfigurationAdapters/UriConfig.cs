/*
 * Configuration whose entries come from the arguments in CurrentUri. GetKeyValuePairs splits the
 * URI at the argument prefixes known to ArgumentGetter, extracts the keys, then looks up and
 * URL-decodes each value; the dictionary is built lazily from those pairs on first access. Saving
 * goes through UriConfigPersister, which rebuilds the URI rather than writing a file, and each new
 * instance registers itself in AppConfigFactory as IUriConfig.
 */
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using ConfigurationLibrary.Arguments;
using ConfigurationLibrary.Configuration;
using ConfigurationLibrary.Conversion;
using ConfigurationLibrary.Utility;
using CoreLibrary.Collections;
using CoreLibrary.Interfaces.Collections;
using CoreLibrary.Interfaces.Configuration;
using CoreLibrary.Interfaces.Configuration.BaseTypes;
using CoreLibrary.Interfaces.Configuration.Persister;
using Resources;

namespace ConfigurationAdapters
{
    internal class UriConfig : UriConfigBase
    {
        private readonly IConfigPersister _Persister;

        public UriConfig(bool isCaseSensitive)
            : base(isCaseSensitive)
        {
            _Persister = new UriConfigPersister(isCaseSensitive);
            AppConfigFactory.Instance.SetInstance(typeof(IUriConfig), this);
        }

        public override KeyValuePair<string, string>[] GetKeyValuePairs(bool clearActualValues)
        {
            string[] arguments = UriConverter.SplitUri(CurrentUri);
            string[] keys = KeysGetter.Instance.GetKeys(arguments, ArgumentGetter.Instance.UriPrefixes,
                ArgumentGetter.Instance.UriSeparators);

            var keyValuePairs = new List<KeyValuePair<string, string>>();
            // Clearing before the pairs are built means the dictionary is repopulated from the URI
            // alone.
            if (clearActualValues)
            {
                ClearInstanceDictionary(EqualityComparer);
            }

            for (var i = 0; i < keys.Length; i++)
            {
                // Each value is looked up in the raw URI by the still-encoded key, and only then
                // are key and value decoded as UTF-8.
                keyValuePairs.Add(new KeyValuePair<string, string>(HttpUtility.Instance.UrlDecode(keys[i], Encoding.UTF8),
                    HttpUtility.Instance.UrlDecode(ArgumentGetter.Instance.GetValueFromArguments(
                        CurrentUri, keys[i], StringLookup.GetString11()), Encoding.UTF8))
                );
            }

            return keyValuePairs.ToArray();
        }

        public override bool Save(IConfigPersister persister = null, Stream writeStream = null)
        {
            persister ??= _Persister;
            return persister.Save(this, writeStream);
        }

        protected override IInstanceDictionary<string, string> EnsureInstanceDictionary(
            IEqualityComparer<string> equalityComparer)
        {
            // Built once on first access; later calls return the same dictionary without parsing
            // CurrentUri again.
            if (BaseInstanceDictionary == null)
            {
                BaseInstanceDictionary = InstanceDictionary<string, string>.CreateDictionary(equalityComparer);
                RefreshDictionary(GetKeyValuePairs(ClearActualValues));
            }

            return BaseInstanceDictionary;
        }
    }
}
