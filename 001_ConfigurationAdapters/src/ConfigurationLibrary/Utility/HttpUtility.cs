using ConfigurationLibrary.Interfaces.Utility;
using ConfigurationAdapters;

namespace ConfigurationLibrary.Utility
{
    /// <summary>
    ///     HTTP Util
    /// </summary>
    public static class HttpUtility
    {
        private static readonly IHttpUtility instance = new HttpUrlDecoder();

        /// <summary>
        /// Gets the instance.
        /// </summary>
        /// <value>The instance.</value>
        public static IHttpUtility Instance => instance;
    }
}
