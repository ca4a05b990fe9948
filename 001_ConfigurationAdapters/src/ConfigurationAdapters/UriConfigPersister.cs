/*
 * Saves a URI-based configuration by writing its entries into a URI's query string instead of a
 * file. The interface Save accepts only UriConfigBase instances; SaveToUri builds a scratch
 * UriConfig on the current URI, merges the given entries into it, rebuilds the query from every
 * key and escaped value, and writes the resulting URI text to the stream when one is given.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using ConfigurationLibrary.Configuration.Uri.Extenders;
using CoreLibrary.Interfaces.Configuration.BaseTypes;
using CoreLibrary.Interfaces.Configuration.Persister;
using Resources;

namespace ConfigurationAdapters
{
    internal class UriConfigPersister : IConfigPersister
    {
        private readonly bool _IsCaseSensitiveConfiguration;

        public UriConfigPersister(bool isCaseSensitive)
        {
            _IsCaseSensitiveConfiguration = isCaseSensitive;
        }

        bool IConfigPersister.Save(IConfigurationBase config, Stream writeStream)
        {
            // Any other configuration type returns false without writing anything.
            return config is UriConfigBase uriConfig && SaveUriConfig(uriConfig, writeStream);
        }

        public bool SaveUriConfig(UriConfigBase config, Stream writeStream)
        {
            return SaveToUri(config.CurrentUri, config, writeStream);
        }

        public bool SaveToUri(Uri currentUri, IConfigurationBase config, Stream writeStream)
        {
            IConfigurationBase passingConfig = config;

            Uri uri = currentUri;
            UriConfig uriConfig = new UriConfig(_IsCaseSensitiveConfiguration) { CurrentUri = currentUri };
            uriConfig.AddConfiguration(passingConfig, false);

            // uri is passed by ref so a null current URI is replaced by the default URI from
            // StringLookup.
            Uri actualUri = CreateUri(ref uri);
            EnsureActualUri(uriConfig, actualUri);

            // Each key is joined to its escaped value with GetString12; the keys themselves are
            // not escaped.
            string[] keyValuePairs =
                passingConfig.InstanceDictionary.Keys.Select(key =>
                        key + StringLookup.GetString12() +
                        Uri.EscapeDataString(Convert.ToString(passingConfig.InstanceDictionary[key])))
                    .ToArray();
            // The old query is discarded and the new one lists exactly the entries of
            // passingConfig, in dictionary order, joined by GetString13.
            uriConfig.CurrentUri =
                new Uri(UriExtender.GetUriWithoutQueryString(uriConfig.CurrentUri)?.ToString() +
                        StringLookup.GetString14() +
                        string.Join(StringLookup.GetString13(), keyValuePairs));

            // Without a stream the new URI stays only on the scratch UriConfig, and true is still
            // returned.
            if (writeStream != null)
            {
                var writer = new StreamWriter(writeStream);
                writer.Write(uriConfig.CurrentUri.ToString());
                writer.Close();
            }

            return true;
        }

        private static Uri CreateUri(ref  Uri currentUri)
        {
            string query;
            if (currentUri == null)
            {
                currentUri = new Uri(StringLookup.GetString15());
                query = StringLookup.GetString11();
            }
            else
            {
                query = currentUri.Query;
            }

            // A non-empty query that lacks the leading GetString14 gets it prepended; otherwise
            // the query is appended as it is.
            return
                new Uri(UriExtender.GetUriWithoutQueryString(currentUri)?.ToString() +
                        (!string.IsNullOrEmpty(query) && !query.StartsWith(StringLookup.GetString14())
                            ? StringLookup.GetString14() + query
                            : query));
        }

        private void EnsureActualUri(UriConfigBase uriConfig, Uri actualUri)
        {
            var actualUriConfig = new UriConfig(_IsCaseSensitiveConfiguration) { CurrentUri = actualUri };
            string[] keys = actualUriConfig.InstanceDictionary.Keys.ToArray();
            string[] removeKeys = keys.Where(key => key == null || !uriConfig.InstanceDictionary.ContainsKey(key)).ToArray();
            foreach (string removeKey in removeKeys)
            {
                uriConfig.InstanceDictionary.Remove(removeKey);
            }
        }
    }
}
