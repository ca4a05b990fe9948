using System;
using System.ComponentModel;
using System.Runtime.InteropServices;
using System.Security.Principal;
using System.Text;

namespace DataLibrary.Utility.Win32
{
    /// <summary>
    /// Class SidHelper.
    /// </summary>
    public class SidHelper
    {
        /// <summary>
        /// Look up account name as an access token.
        /// </summary>
        /// <param name="machineName">Name of the system.</param>
        /// <param name="accountName">Name of the account.</param>
        /// <param name="peUse">The pe use.</param>
        /// <returns></returns>
        [DllImport("advapi32.dll", CharSet = CharSet.Auto, SetLastError = true)]
        private static extern bool LookupAccountName(
            string machineName,
            string accountName,
            // use null for the local machine
            // name of the account to look for the SID
            byte[] sid,
            // buffer for the SID of the account account, passed into the routine as NULL if it
            // returns an error of incufficient buffer, or if the data already exists within the
            // buffer supplied.  This is data structured as a SID type object, and must be cast
            // when getting the data out of the buffer via the IntPtr class
            ref int sidLen,
            // this is a value that will be either updated to show the size of data within the
            // buffer, or will be returned with the size of a buffer required for the SID
            // returned
            StringBuilder domainName,
            // name of the domain the account was found on
            ref int domainNameLen,
            // the length of the buffer for the domain name, or an indicent for how large the buffer
            // should be made if it is too small.
            out SidNameUse peUse
        );

        /// <summary>
        /// Lookups the account name.
        /// </summary>
        /// <param name="systemName">Name of the system.</param>
        /// <param name="accountName">Name of the account.</param>
        /// <param name="refDomain">The ref domain.</param>
        /// <param name="use">The use.</param>
        /// <returns>SecurityIdentifier.</returns>
        /// <exception cref="System.ComponentModel.Win32Exception"></exception>
        public static SecurityIdentifier LookupAccountName(string systemName, string accountName, out string refDomain, out SidNameUse use)
        {
            // Both buffers start at 1024, and the call is made once; a longer SID or domain name
            // fails with insufficient buffer, which is thrown.
            int cbSid = 1024;
            // initial allocation attempt
            int cchReferencedDomainName = 1024;
            // initial allocation size

            byte[] Sid = new byte[cbSid];
            StringBuilder ReferencedDomainName = new StringBuilder(cchReferencedDomainName);

            // A null system name looks the account up on the local machine.
            if (LookupAccountName(systemName, accountName, Sid, ref cbSid, ReferencedDomainName, ref cchReferencedDomainName, out use))

            {
                refDomain = ReferencedDomainName.ToString();
                return new SecurityIdentifier(Sid, 0);
            }
            // Marshal.GetLastWin32Error works here because the import sets SetLastError.
            throw new Win32Exception(Marshal.GetLastWin32Error());
        }

        /// <summary>
        /// SID_NAME_USE enumerated type
        /// </summary>
        public enum SidNameUse
        {
            /// <summary>
            /// 
            /// </summary>
            SidTypeUser = 1,
            /// <summary>
            /// 
            /// </summary>
            SidTypeGroup,
            /// <summary>
            /// 
            /// </summary>
            SidTypeDomain,
            /// <summary>
            /// 
            /// </summary>
            SidTypeAlias,
            /// <summary>
            /// 
            /// </summary>
            SidTypeWellKnownGroup,
            /// <summary>
            /// 
            /// </summary>
            SidTypeDeletedAccount,
            /// <summary>
            /// 
            /// </summary>
            SidTypeInvalid,
            /// <summary>
            /// 
            /// </summary>
            SidTypeUnknown,
            /// <summary>
            /// 
            /// </summary>
            SidTypeComputer
        }
    }
}
