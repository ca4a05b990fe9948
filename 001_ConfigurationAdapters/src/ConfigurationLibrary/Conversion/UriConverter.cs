#region Using directives

using System;
using CoreLibrary.Interfaces.Uris;

#endregion

namespace ConfigurationLibrary.Conversion
{

    /// <summary>
    ///   Converts URIs from one format to another.
    /// </summary>
    public class UriConverter : IUriConverter
    {
        /// <summary>
        ///   Contains the reference to the core URI converter object, which performs the low-level jobs
        /// </summary>
        private readonly ConfigurationAdapters.UriConverter _uriConverterCore;

        #region P:ToUri:Uri

        /// <summary>
        ///   Creates the object instance.
        /// </summary>
        public UriConverter()
        {
            // Every call goes to this inner converter, so this class adds no conversion rules of
            // its own.
            _uriConverterCore = new ConfigurationAdapters.UriConverter();
        }

        #endregion // P:ToUri:Uri

        #region M:ToUri(baseUri):Uri

        /// <summary>
        ///   Converter the specified URI into another format.
        /// </summary>
        /// <param name="baseUri">The URI to convert.</param>
        /// <returns>The converted URI.</returns>
        public Uri ToUri(Uri baseUri)
        {
            // The argument is passed on unchanged; null handling is left to the inner converter.
            return _uriConverterCore.ToUri(baseUri);
        }

        #endregion // M:ToUri(baseUri):Uri

        #region M:ExtractArgsFromUri(args):string[]

        /// <summary>
        ///   Splits the query string separated by an "&" character and
        ///   each variable and its value separated by a "=" char.
        /// </summary>
        /// <param name="args">The URI which contains the query string to split.</param>
        /// <returns>Returns a string array with each variable separated.</returns>
        public static string[] ExtractArgsFromUri(Uri args)
        {
            // Static, so callers can split a query string without creating a converter instance.
            return ConfigurationAdapters.UriConverter.SplitUri(args);
        }

        #endregion // M:ExtractArgsFromUri(args):string[] 
    }
}
