using System;

namespace ConfigurationLibrary.Exceptions
{
    /// <summary>Exception to throw on errors of the application configuration.</summary>
    /// <example>This sample shows how to call the <see cref="AppConfigException(string)" /> constructor.</example>
    /// <code>
    /// throw new AppConfigException("MyItem is not allowed to be null!");
    ///</code>
    /// <inherited />
    public class AppConfigException : Exception
    {
        /// <summary>Exception to throw on errors of the application configuration.</summary>
        /// <param name="message">The message to put inside the error description</param>
        public AppConfigException(string message) : base(message)
        {
        }

        /// <summary>Exception to throw on errors of the application configuration.</summary>
        /// <param name="message">The message to put inside the error description</param>
        /// <param name="innerException">The inner exception</param>
        public AppConfigException(string message, Exception innerException) : base(message,
                                                                                   innerException)
        {
        }
    }
}
