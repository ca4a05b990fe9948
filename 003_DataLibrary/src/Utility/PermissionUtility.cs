using System;
using System.IO;
using System.Security.AccessControl;
using System.Security.Principal;

namespace DataLibrary.Utility
{
    /// <summary>
    /// Directory permissions. Where the platform keeps no ACLs (Mono on Unix) nothing is changed.
    /// </summary>
    public static class PermissionUtility
    {
        public static void AddEveryoneFullControlToDirectoryPermissions(string directory)
        {
            if (Environment.OSVersion.Platform != PlatformID.Win32NT)
            {
                return;
            }
            DirectoryInfo directoryInfo = new DirectoryInfo(directory);
            DirectorySecurity security = directoryInfo.GetAccessControl();
            security.AddAccessRule(new FileSystemAccessRule(new SecurityIdentifier(WellKnownSidType.WorldSid, null),
                FileSystemRights.FullControl, InheritanceFlags.ContainerInherit | InheritanceFlags.ObjectInherit,
                PropagationFlags.None, AccessControlType.Allow));
            directoryInfo.SetAccessControl(security);
        }
    }
}
