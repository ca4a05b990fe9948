using System;
using CoreLibrary.Interfaces.Configuration.BaseTypes;

namespace CoreLibrary.Interfaces.Configuration
{
    /// <summary>
    ///   A configuration read from the query string of a URI.
    /// </summary>
    public interface IUriConfig : IConfigurationBase
    {
        /// <summary>Gets or sets the URI the values are read from.</summary>
        Uri CurrentUri { get; set; }

        /// <summary>Adds the values of the URI.</summary>
        void AddUri(Uri uri);
    }
}
