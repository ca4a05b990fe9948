using System;
using ConfigurationLibrary.Configuration;
using CoreLibrary.Interfaces.Configuration;
using CoreLibrary.Interfaces.Configuration.BaseTypes;
using CoreLibrary.Interfaces.Collections;

using Resources;

namespace ConfigurationAdapters
{
    /// <summary>
    ///     This is the base class for all configuration, it can be used stand-alone, or you can use our provided ioc container
    ///     to dynamically generate the code at runtime for you.
    /// </summary>
    /// <seealso cref="T:ConfigurationLibrary.Configuration.AppConfigBase" />
    /// <seealso cref="T:CoreLibrary.Interfaces.Configuration.IUriConfig" />
    internal abstract class UriConfigBase : AppConfigBase, IUriConfig
    {

        /// <summary>
        ///     Initializes a new instance of the <see cref="UriConfigBase" /> class.
        /// </summary>
        /// <param name="isCaseSensitive">if set to <c>true</c> [is case sensitive].</param>
        protected UriConfigBase(bool isCaseSensitive) : base(isCaseSensitive)
        {
        }

        /// <summary>
        /// Gets the current URI.
        /// </summary>
        /// <value>The current URI.</value>
        private Uri mCurrentUri = new Uri(StringLookup.GetString15());

        /// <inheritdoc />
        /// <summary>
        ///     Adds the URI.
        /// </summary>
        /// <param name="uri">The URI.</param>
        public void AddUri(Uri uri)
        {
            mCurrentUri = uri;
            RefreshDictionary(GetKeyValuePairs(ClearActualValues));
        }

        /// <summary>
        /// Gets or sets the current URI.
        /// </summary>
        /// <value>
        /// The current URI.
        /// </value>
        public Uri CurrentUri
        {
            get { return mCurrentUri; }
            set
            {
                mCurrentUri = value;
                RefreshDictionary(GetKeyValuePairs(ClearActualValues));
            }
        }
    }
}
