using ConfigurationLibrary.Interfaces.Utility;
using ConfigurationAdapters;

namespace ConfigurationLibrary.Utility
{
    /// <summary>
    ///     Class Environment Variables Utility.
    /// </summary>
    public static class EnvironmentVariableUtility
    {
        private static readonly IEnvironmentVariableUtility instance = new EnvironmentVariableExpander();

        /// <summary>
        ///     Gets the instance.
        /// </summary>
        /// <value>The instance.</value>
        public static IEnvironmentVariableUtility Instance => instance;
    }
}
