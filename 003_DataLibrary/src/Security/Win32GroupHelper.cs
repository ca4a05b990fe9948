/*
 * Lists the Windows groups an account belongs to by querying WMI Win32_GroupUser associations on a
 * local or remote machine. It turns each group's object path into a 'Domain\Group' string. The
 * two-argument overload targets the local machine.
 */
using System;
using System.Collections.Generic;
using System.Management;

namespace DataLibrary.Security
{
    public class Win32GroupHelper
    {

        /// <summary>
        /// Gets the Win32Group of a user
        /// </summary>
        /// <param name="domainName"></param>
        /// <param name="userName"></param>
        /// <returns></returns>
        public static List<string> GetGroupsByUser(string domainName, string userName)
        {
            // '.' denotes the local computer in a WMI path.
            return GetGroupsByUser(".", domainName, userName);
        }
        /// <summary>
        /// Gets the WIn32Group of a User
        /// </summary>
        /// <param name="servername"></param>
        /// <param name="domainName"></param>
        /// <param name="userName"></param>
        /// <returns></returns>
        public static List<string> GetGroupsByUser(string servername, string domainName, string userName)
        {
            List<string> lst = new List<string>();

            // Create connection
            ConnectionOptions conn = new ConnectionOptions();
            // The scope targets the root\cimv2 namespace on servername.
            ManagementScope scope = new ManagementScope(@"\\" + servername + @"\root\cimv2");

            // Query
            ObjectQuery query = new ObjectQuery("SELECT * FROM Win32_GroupUser WHERE (PartComponent = \"Win32_Account.Domain=\\\"" + domainName + "\\\",Name=\\\"" + userName + "\\\"\" )");

            // Matches associations whose PartComponent is exactly the account path built from
            // domainName and userName.
            ManagementObjectSearcher searcher = new ManagementObjectSearcher(scope, query);

            // Enumerate Results
            ManagementObjectCollection objectCollection = searcher.Get();
            foreach (ManagementObject item in objectCollection)
            {
                string s = (item["GroupComponent"].ToString());

                // Example: a GroupComponent ending in Win32_Group.Domain="CORP",Name="Staff"
                // leaves CORP",Name="Staff" after the 20-character prefix, giving struser 'CORP\'.
                // Skipping the 7-character ,Name=" leaves Staff", which is cut at the quote, so
                // 'CORP\Staff' is added.
                s = s.Substring(s.LastIndexOf("Win32_Group.Domain=\"") + 20);
                string struser = s.Substring(0, s.LastIndexOf("\",Name")) + "\\";
                s = s.Substring(s.LastIndexOf(",Name=\"") + 7);
                for (int i = 0; i < s.Length; i++)
                {
                    if (s[i] == '"')
                    {
                        s = s.Substring(0, i);
                        break;
                    }
                }
                s = struser + s;
                lst.Add(s);
            }
            return lst;
        }
    }
}
