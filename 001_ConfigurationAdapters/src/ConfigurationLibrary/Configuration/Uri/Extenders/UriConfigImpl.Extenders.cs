#region Using directives

using System;
using System.Runtime.CompilerServices;

#endregion

namespace ConfigurationLibrary.Configuration.Uri.Extenders
{
    /// <summary>
    ///   Defines extender methods for URIs.
    /// </summary>
    public static class UriExtender
    {
        /// <summary>
        ///   Returns a URI object which doesn't contain a query string, useful usually for POST operations.
        /// </summary>
        /// <param name="uri">The URI to remove the query string from.</param>
        /// <returns>Returns a URI object without query string, returning the same if there is no query string on the original URI.</returns>
        public static System.Uri GetUriWithoutQueryString(this System.Uri uri)
        {
            // Clearing Query keeps the scheme, host, port, path and fragment. A default port can
            // show up explicitly in the result.
            var uriBuilder
                = new UriBuilder(uri)
                {
                    Query = String.Empty
                };

            return uriBuilder.Uri;
        }
    }
}
