/*
 * Moves URI arguments into the shared base configuration and rebuilds the URI's query from that
 * configuration. ToUri copies each argument found in the URI into ArgumentGetter's base
 * configuration, then replaces the query with one encoded from the whole instance dictionary, so
 * entries already held there appear too. SplitUri, also used by UriConfig, repeatedly cuts the URI
 * text at the earliest argument prefix and URL-decodes each piece.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Text;
using ConfigurationLibrary.Arguments;
using ConfigurationLibrary.Conversion;
using ConfigurationLibrary.Utility;
using CoreLibrary.Interfaces.Uris;
using Resources;

namespace ConfigurationAdapters
{
    internal class UriConverter : IUriConverter
    {
        /// <inheritdoc />
        public Uri ToUri(Uri baseUri)
        {
            string[] arguments = SplitUri(baseUri);
            string[] keys = KeysGetter.Instance.GetKeys(arguments, ArgumentGetter.Instance.UriPrefixes,
                ArgumentGetter.Instance.UriSeparators);
            foreach (var variable in keys)
            {
                // Writing through the indexer lets any value setter installed on the base
                // configuration, such as ConfigurationEncryptor's, apply to the stored value.
                ArgumentGetter.Instance.BaseConfig[variable] = ArgumentGetter.Instance.GetValueFromArguments(
                    baseUri, variable, StringLookup.GetString11());
            }

            // The cast requires the instance dictionary to be a Dictionary<string, string>; any
            // other type throws InvalidCastException here.
            var uri = new UriBuilder(baseUri)
            {
                Query = GetQuery((Dictionary<string, string>)ArgumentGetter.Instance.BaseConfig.InstanceDictionary)
            }.Uri;
            return uri;
        }

        private string GetQuery(Dictionary<string, string> instanceDictionary)
        {
            string returnValue = StringLookup.GetString11();
            foreach (KeyValuePair<string, string> keyValuePair in instanceDictionary)
            {
                // Keys and values are URL-encoded, and each pair is followed by the GetString13
                // separator.
                returnValue += WebUtility.UrlEncode(keyValuePair.Key) + StringLookup.GetString12() +
                               WebUtility.UrlEncode(keyValuePair.Value) +
                               StringLookup.GetString13();
            }

            // With at least one pair the final character, the trailing separator, is cut; an empty
            // dictionary returns the starting GetString11 text untouched.
            return instanceDictionary.Count == 0 ? returnValue : returnValue.Substring(0, returnValue.Length - 1);
        }

        internal static string[] SplitUri(Uri baseUri)
        {
            var value = baseUri.ToString();
            var valueList = new List<string>();

            while (!string.IsNullOrEmpty(value))
            {
                // Each pass takes the text before the earliest prefix as one piece; with no prefix
                // left the rest becomes the last piece.
                Tuple<int, string> tuple = FindPrefixIndex(value);
                if (tuple != null)
                {
                    valueList.Add(HttpUtility.Instance.UrlDecode(value.Substring(0, tuple.Item1), Encoding.UTF8));
                    // The remainder starts at the prefix's last character. Example: a
                    // one-character prefix at index 10 leaves the rest starting with that prefix,
                    // and the next search, which starts at index 1, skips it.
                    value = value.Substring(tuple.Item1 + tuple.Item2.Length - 1);
                }
                else if (!string.IsNullOrEmpty(value))
                {
                    valueList.Add(HttpUtility.Instance.UrlDecode(value, Encoding.UTF8));
                    value = null;
                }
            }

            string[] values = valueList.ToArray();
            return values;
        }
        
        /// <summary>
        /// Finds the next Uri prefix.
        /// </summary>
        /// <param name="uriAsString"></param>
        /// <returns>
        /// Index and Uri argument prefix as <see cref="Tuple"/>, if no argument prefix is found, <c>null</c>
        /// is returned.
        /// </returns>
        private static Tuple<int, string> FindPrefixIndex(string uriAsString)
        {
            var tupleAndPrefix = new List<Tuple<int, string>>();
            for (var i = 0; i < ArgumentGetter.Instance.UriPrefixes.Length; i++)
            {
                string prefix = ArgumentGetter.Instance.UriPrefixes[i];
                // Searching from index 1 ignores a prefix at the very start, so each cut piece is
                // at least one character long.
                var index = uriAsString.IndexOf(prefix, 1, StringComparison.Ordinal);
                if (index >= 0)
                {
                    tupleAndPrefix.Add(new Tuple<int, string>(index, prefix));
                }
            }

            // Keeps the earliest match; when two prefixes match at the same index, the one listed
            // first in UriPrefixes wins.
            var firstOrDefault = tupleAndPrefix.FirstOrDefault(i => i != null && i.Item1 == tupleAndPrefix.Min(j => j?.Item1 ?? int.MaxValue));
            return firstOrDefault;
        }
    }
}
