using System;
using System.Data;
using DataLibrary.DataAccess;

namespace DataLibrary.Security
{
    /// <summary>
    /// Authenticator class.
    /// </summary>
    public class Authenticator
    {
        /// <summary>
        /// Does the authentication on the specified user and password.
        /// </summary>
        /// <param name="userName">User's name</param>
        /// <param name="password">User's password</param>
        public static bool DoAuthenticate(string userName, string password)
        {
            try
            {
                const string query = "SELECT count(*) FROM Usr_Users WHERE Usr_Name={0} AND Usr_Password={1}";
                if (Convert.ToInt32(ScalarUtility.GetScalar<object>(query, CommandType.Text, userName, password)) == 1)
                {
                    return true;
                }
                return false;
            }
            catch (Exception)
            {
                return false;
            }
        }
    }
}
