using System;

namespace CoreLibrary.Interfaces.Uris
{
    /// <summary>
    ///   Converts URIs from one format to another.
    /// </summary>
    public interface IUriConverter
    {
        /// <summary>Converts the URI.</summary>
        Uri ToUri(Uri baseUri);
    }
}
