/*
 * Adds an access rule for a user to a directory's or file's security descriptor and writes it
 * back. When no user is given, both methods fall back to the account name that a fixed well-known
 * SID translates to on the local machine.
 */
using System.Security.AccessControl;
using System.Security.Principal;
using System.IO;

namespace DataLibrary.UtilityLibrary
{
    public class PermissionHelper
    {
        /// <summary>
        /// Sets the permission for a specific directory.
        /// </summary>
        /// <param name="directoryName"></param>
        /// <param name="user"></param>
        /// <param name="accessControlType"></param>
        /// <param name="fileSystemRights"></param>
        public static void SetDirectoryPermission(string directoryName, string user = null, AccessControlType accessControlType = AccessControlType.Allow, FileSystemRights fileSystemRights = FileSystemRights.Read)
        {
            DirectoryInfo directory = new DirectoryInfo(directoryName);
            // The current ACL is read first, so the new rule is added to the existing entries
            // rather than replacing them.
            DirectorySecurity directorySecurity = directory.GetAccessControl();

            if (user == null)
            {
                // Translating the SID yields a localized account name, which the rule constructor
                // accepts as a string.
                user = new SecurityIdentifier("S-1-1-0").Translate(typeof(NTAccount)).ToString();
            }

            // Both inheritance flags make the rule also apply to files and subfolders created
            // inside the directory.
            directorySecurity.AddAccessRule(new FileSystemAccessRule(user, fileSystemRights,
                                                    InheritanceFlags.ObjectInherit | InheritanceFlags.ContainerInherit,
                                                    PropagationFlags.None,
                                                    accessControlType));
            directory.SetAccessControl(directorySecurity);
        }


        /// <summary>
        /// Sets the permission for a specific file.
        /// </summary>
        /// <param name="fileName"></param>
        /// <param name="user"></param>
        /// <param name="accessControlType"></param>
        /// <param name="fileSystemRights"></param>
        public static void SetFilePermission(string fileName, string user = null, AccessControlType accessControlType = AccessControlType.Allow, FileSystemRights fileSystemRights = FileSystemRights.Read)
        {
            FileInfo file = new FileInfo(fileName);
            FileSecurity fileSecurity = file.GetAccessControl();

            if (user == null)
            {
                user = new SecurityIdentifier("S-1-1-0").Translate(typeof(NTAccount)).ToString();
            }

            // A file cannot pass permissions on to children, so this rule has no inheritance
            // flags.
            fileSecurity.AddAccessRule(new FileSystemAccessRule(user, fileSystemRights, accessControlType));
            file.SetAccessControl(fileSecurity);
        }
    }
}
