using System;
using System.ComponentModel;
using System.Runtime.InteropServices;

namespace DataLibrary.Utility.Win32
{
    /// <summary>
    /// Maps and unmapps drives
    /// </summary>
    public class NetworkDrive
    {
        /// <summary>
        /// Struct NETRESOURCE
        /// </summary>
        private struct StructNetResource
        {
            /// <summary>
            /// The i scope
            /// </summary>
            public int iScope;

            /// <summary>
            /// The i type
            /// </summary>
            public int iType;

            /// <summary>
            /// The i display type
            /// </summary>
            public int iDisplayType;

            /// <summary>
            /// The i usage
            /// </summary>
            public int iUsage;

            /// <summary>
            /// The s local name
            /// </summary>
            public string sLocalName;

            /// <summary>
            /// The s remote name
            /// </summary>
            public string sRemoteName;

            /// <summary>
            /// The s comment
            /// </summary>
            private readonly string sComment;

            /// <summary>
            /// The s provider
            /// </summary>
            private readonly string sProvider;
        }

        /// <summary>
        /// The m_ resourcetype disk
        /// </summary>
        private const int m_ResourcetypeDisk = 1;

        /// <summary>
        /// The m_ connect interactive
        /// </summary>
        private const int m_ConnectInteractive = 8;

        /// <summary>
        /// The m_ connect prompt
        /// </summary>
        private const int m_ConnectPrompt = 16;

        /// <summary>
        /// The m_ connect update profile
        /// </summary>
        private const int m_ConnectUpdateProfile = 1;

        /// <summary>
        /// The m_ connect redirect
        /// </summary>
        internal const int m_ConnectRedirect = 128;

        /// <summary>
        /// The m_ connect commandline
        /// </summary>
        internal const int m_ConnectCommandline = 2048;

        /// <summary>
        /// The m_ connect CMD savecred
        /// </summary>
        internal const int m_ConnectCmdSavecred = 4096;

        /// <summary>
        /// Wnets the add connection2 a.
        /// </summary>
        /// <param name="pstNetRes">The pst net res.</param>
        /// <param name="psPassword">The ps password.</param>
        /// <param name="psUsername">The ps username.</param>
        /// <param name="piFlags">The pi flags.</param>
        /// <returns></returns>
        [DllImport("mpr.dll", EntryPoint = "WNetAddConnection2A")]
        private static extern int WNetAddConnection2A(ref StructNetResource pstNetRes, string psPassword, string psUsername, int piFlags);

        /// <summary>
        /// Wnets the cancel connection2 a.
        /// </summary>
        /// <param name="psName">Name of the ps.</param>
        /// <param name="piFlags">The pi flags.</param>
        /// <param name="pfForce">The pf force.</param>
        /// <returns></returns>
        [DllImport("mpr.dll", EntryPoint = "WNetCancelConnection2A")]
        private static extern int WNetCancelConnection2A(string psName, int piFlags, int pfForce);

        /// <summary>
        /// Wnets the restore connection w.
        /// </summary>
        /// <param name="phWnd">The ph WND.</param>
        /// <param name="psLocalDrive">The ps local drive.</param>
        /// <returns></returns>
        [DllImport("mpr.dll", EntryPoint = "WNetRestoreConnectionW")]
        private static extern int WNetRestoreConnectionW(int phWnd, string psLocalDrive);

        /// <summary>
        /// Gets or sets the share name.
        /// </summary>
        /// <value>The name of the share.</value>
        protected string ShareName { get; set; } = @"\\Computer\C$";

        /// <summary>
        /// Gets or sets a value indicating whether [save credentials].
        /// </summary>
        /// <value><c>true</c> if [save credentials]; otherwise, <c>false</c>.</value>
        protected bool SaveCredentials { get; set; } = false;
        /// <summary>
        /// Gets or sets a value indicating whether this <see cref="NetworkDrive" /> is persistent.
        /// </summary>
        /// <value><c>true</c> if persistent; otherwise, <c>false</c>.</value>
        protected bool Persistent { get; set; } = false;
        /// <summary>
        /// Gets or sets a value indicating whether this <see cref="NetworkDrive" /> is force.
        /// </summary>
        /// <value><c>true</c> if force; otherwise, <c>false</c>.</value>
        protected bool Force { get; set; } = false;
        /// <summary>
        /// Gets or sets a value indicating whether [prompt for credentials].
        /// </summary>
        /// <value><c>true</c> if [prompt for credentials]; otherwise, <c>false</c>.</value>
        protected bool PromptForCredentials { get; set; } = false;
        /// <summary>
        /// The m_ LS drive
        /// </summary>
        private string m_LsDrive = "s:";

        /// <summary>
        /// Gets or sets the local drive.
        /// </summary>
        /// <value>The local drive.</value>
        protected string LocalDrive
        {
            // The drive is always kept as one letter plus ":", so "z:\" becomes "z:" and an empty
            // value becomes "".
            get
            {
                return m_LsDrive;
            }
            set
            {
                if (value.Length >= 1)
                    m_LsDrive = value.Substring(0, 1) + ":";
                else
                    m_LsDrive = "";
            }
        }

        /// <summary>
        /// Maps the drive.
        /// </summary>
        protected void MapDrive()
        {
            // Null user and password make Windows use the current credentials.
            zMapDrive(null, null);
        }

        /// <summary>
        /// Maps the drive.
        /// </summary>
        /// <param name="password">The password.</param>
        protected void MapDrive(string password)
        {
            zMapDrive(null, password);
        }

        /// <summary>
        /// Maps the drive.
        /// </summary>
        /// <param name="username">The username.</param>
        /// <param name="password">The password.</param>
        protected void MapDrive(string username, string password)
        {
            zMapDrive(username, password);
        }

        /// <summary>
        /// Uns the map drive.
        /// </summary>
        protected void UnMapDrive()
        {
            zUnMapDrive(Force);
        }

        /// <summary>
        /// Restores the drives.
        /// </summary>
        public static void RestoreDrives()
        {
            zRestoreDrive();
        }

        #region "Helper subs"

        /// <summary>
        /// Zs the map drive.
        /// </summary>
        /// <param name="psUsername">The ps username.</param>
        /// <param name="psPassword">The ps password.</param>
        private void zMapDrive(string psUsername, string psPassword)
        {

            StructNetResource structNetResource = new StructNetResource();
            int iFlags;

            //// Use NETRESOURCE to supply the name of the disk resource 
            //// you want to use, unless you want to use a UNC name and let 
            //// Windows choose the drive letter for you.

            structNetResource.iScope = 2; // RESOURCE_GLOBALNET
            structNetResource.iType = m_ResourcetypeDisk;
            structNetResource.iDisplayType = 3; // RESOURCEDISPLAYTYPE_SHARE
            structNetResource.iUsage = 1; // RESOURCEUSAGE_CONNECTABLE
            structNetResource.sRemoteName = ShareName;
            structNetResource.sLocalName = m_LsDrive;

            //==========================================================
            // iFlags holds the value to set in the dwFlags parameter. 
            // You can use More than one.
            //==========================================================
            iFlags = 0;
            // Flags are added as sums, so each must be a separate bit and added once.
            if (SaveCredentials)
                iFlags += m_ConnectCmdSavecred;
            if (Persistent)
                iFlags++; // CONNECT_UPDATE_PROFILE
            // Prompt for username/password if network location is not found.
            if (PromptForCredentials)
                iFlags += m_ConnectInteractive + m_ConnectPrompt;
            //==========================================================
            // Set up the five parameters to supply to the API function
            //==========================================================
            if (psUsername == "") psUsername = null;
            if (psPassword == "") psPassword = null;
            //If Force is True then call UnMapDrive first.
            if (Force)
                zUnMapDrive(true);
            int miError = WNetAddConnection2A(ref structNetResource, psPassword, psUsername, iFlags);
            // 0 means success; any positive system error code is thrown as Win32Exception.
            if (miError > 0)
                throw new Win32Exception(miError);
        }

        /// <summary>
        /// Zs the un map drive.
        /// </summary>
        /// <param name="pfForce">if set to <c>true</c> [pf force].</param>
        private void zUnMapDrive(bool pfForce)
        {
            uint iFlags;

            //Do not remember this connection.
            iFlags = 0;
            if (Persistent)
                iFlags++; // CONNECT_UPDATE_PROFILE
            // Cancelling by drive letter is tried first; if it fails, the share name is tried,
            // which covers connections made without a letter.
            int miError = WNetCancelConnection2A(m_LsDrive, (int)iFlags, Convert.ToInt32(pfForce));
            //Also try unmapping by the ShareName.
            if (miError != 0)
                miError = WNetCancelConnection2A(ShareName, (int)iFlags, Convert.ToInt32(pfForce));
            if (miError > 0)
                throw new Win32Exception(miError);
        }

        /// <summary>
        /// Zs the restore drive.
        /// </summary>
        private static void zRestoreDrive()
        {
            // A null drive restores all remembered connections.
            int miError = WNetRestoreConnectionW(0, null);
            if (miError > 0)
                throw new Win32Exception(miError);
        }
        #endregion

        /// <summary>
        /// Maps the network drive.
        /// </summary>
        /// <param name="letter">The letter.</param>
        /// <param name="shareName">Name of the share.</param>
        /// <param name="userName">Name of the user.</param>
        /// <param name="password">The password.</param>
        /// <returns></returns>
        public static bool MapNetworkDrive(string letter, string shareName, string userName, string password)
        {
            // Any failure, including a bad letter or a Win32 error, is turned into false with the
            // reason lost.
            NetworkDrive drive = new NetworkDrive { LocalDrive = letter, ShareName = shareName };
            try
            {
                drive.MapDrive(userName, password);
                return true;
            }
            // ReSharper disable EmptyGeneralCatchClause
            catch { return false; }
            // ReSharper restore EmptyGeneralCatchClause
        }

        /// <summary>
        /// Uns the map network drive.
        /// </summary>
        /// <param name="letter">The letter.</param>
        /// <param name="shareName">Name of the share.</param>
        /// <param name="userName">Name of the user.</param>
        /// <param name="password">The password.</param>
        /// <returns></returns>
        public static bool UnMapNetworkDrive(string letter, string shareName, string userName, string password)
        {
            // The user name and password are not used when unmapping.
            NetworkDrive drive = new NetworkDrive { LocalDrive = letter, ShareName = shareName, Force = true };
            try
            {
                drive.UnMapDrive();
                return true;
            }
            // ReSharper disable EmptyGeneralCatchClause
            catch { return false; }
            // ReSharper restore EmptyGeneralCatchClause
        }
    }
}
