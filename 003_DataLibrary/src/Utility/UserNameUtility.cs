using System;

namespace DataLibrary.Utility
{
    /// <summary>
    /// Retrieves the current user name trying several options
    /// </summary>
    public static class UserNameUtility
    {
        /// <summary>
        /// Gets the name of the current user.
        /// </summary>
        /// <returns></returns>
        public static string GetUserName()
        {
            // The USERNAME environment variable wins over Environment.UserName, and a process may
            // set it to any value.
            string userName = Environment.GetEnvironmentVariable("USERNAME");
            if (string.IsNullOrEmpty(userName))
                userName = Environment.UserName;
            return userName;
        }
    }
}
