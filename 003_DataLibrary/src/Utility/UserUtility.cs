using System;
using System.Collections.Generic;
using System.DirectoryServices.AccountManagement;
using System.Linq;
using System.Management;
using DataLibrary.ObjectDumper;

namespace DataLibrary.Utility
{
    /// <summary>
    /// Provides user related data
    /// </summary>
    public class UserUtility
    {
        /// <summary>
        /// Gets the user and groups for the current user.
        /// </summary>
        /// <returns></returns>
        public static List<string> GetUserAndGroups()
        {
            // The user name always sits at index 0 ahead of its groups.
            return GetUserAndGroups(Environment.UserDomainName, UserNameUtility.GetUserName());
        }

        /// <summary>
        /// Gets the user and groups 
        /// </summary>
        /// <param name="userDomainName">Domain name of the user.</param>
        /// <param name="identityValue">The indentity value.</param>
        /// <returns></returns>
        public static List<string> GetUserAndGroups(string userDomainName, string identityValue)
        {
            List<string> groups = GetUserGroups(userDomainName, identityValue);
            groups.Insert(0, identityValue);
            return groups;
        }

        /// <summary>
        /// Gets the user groups.
        /// </summary>
        /// <returns></returns>
        public static List<string> GetUserGroups()
        {
            return GetUserGroups(Environment.UserDomainName, UserNameUtility.GetUserName());
        }

        /// <summary>
        /// Gets the name of the work group for this machine.
        /// </summary>
        /// <returns></returns>
        public static string GetWorkGroup()
        {
            // The machine name is placed inside a WMI object path between single quotes.
            ManagementObject objComputerSystem = new ManagementObject("Win32_ComputerSystem.Name='" + Environment.MachineName + "'");
            return Convert.ToString(objComputerSystem["Workgroup"]);
        }

        /// <summary>
        /// Gets the user groups.
        /// </summary>
        /// <param name="userDomainName">Domain name of the user.</param>
        /// <param name="identityValue">The identity value.</param>
        /// <returns></returns>
        public static List<string> GetUserGroups(string userDomainName, string identityValue)
        {
            List<string> groups = new List<string>();
            UserPrincipal user = null;
            // "SYSTEM" is replaced with the USERNAME variable before either lookup.
            if (identityValue == "SYSTEM") identityValue = Environment.GetEnvironmentVariable("USERNAME");
            // try Domain Lookup
            try
            {
                //if it is a domain user, let's try
                if (userDomainName.ToUpper() != Environment.MachineName.ToUpper() &&
                    userDomainName.ToUpper() != GetWorkGroup())
                {
                    var principalContext = new PrincipalContext(ContextType.Domain, userDomainName);
                    user = UserPrincipal.FindByIdentity(principalContext, IdentityType.SamAccountName, identityValue);
                    if (user != null)
                        AddRange(user, groups);
                }
            }
            catch (Exception exception) { ObjectDumper.Logger.LogMessage(exception.ToString()); }
            // assuming we're on Machine Context we add those user details
            try
            {
                using (PrincipalContext principalContext = new PrincipalContext(ContextType.Machine))
                {
                    // If the domain lookup found the user, that principal is used here too, so its
                    // groups are added a second time with duplicates removed.
                    if (user == null) user = UserPrincipal.FindByIdentity(principalContext, IdentityType.SamAccountName, identityValue);
                    AddRange(user, groups);
                }
            }
            catch (Exception exception) { ObjectDumper.Logger.LogMessage(exception.ToString()); }
            return groups;
        }

        /// <summary>
        /// Adds the range.
        /// </summary>
        /// <param name="user">The user.</param>
        /// <param name="groups">The groups.</param>
        private static void AddRange(UserPrincipal user, List<string> groups)
        {
            if (user != null)
            {
                // Group names already in the list are removed in place; index is stepped back so
                // the next name is not skipped.
                List<string> names = new List<string>(from g in user.GetGroups().OfType<GroupPrincipal>()
                                                      select g.Name);
                for (int index = 0; index < names.Count; index++)
                {
                    // ReSharper disable PossibleMultipleEnumeration
                    string name = names[index];
                    if (groups.Contains(name))
                    {
                        names.Remove(name);
                        index--;
                    }
                    // ReSharper restore PossibleMultipleEnumeration
                }
                groups.AddRange(names);
            }
        }
    }
}
