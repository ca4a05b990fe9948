using System;
using Microsoft.Win32;

namespace DataLibrary.UtilityLibrary
{
    /// <summary>
    /// Opens registry keys given by full path ("HKEY_LOCAL_MACHINE\SOFTWARE\...").
    /// </summary>
    public static class RegistryUtility
    {
        /// <summary>
        /// Opens the parent key of fullPath and gives back the last part in restParentPath; with
        /// createIfMissing a missing parent is created, else null is returned for it.
        /// </summary>
        public static RegistryKey GetParentRegistryKey(string fullPath, bool writable, out string restParentPath, bool createIfMissing)
        {
            int lastSeparator = fullPath.LastIndexOf('\\');
            restParentPath = fullPath.Substring(lastSeparator + 1);
            string parentPath = fullPath.Substring(0, Math.Max(lastSeparator, 0));
            int firstSeparator = parentPath.IndexOf('\\');
            RegistryKey root = GetRootKey(firstSeparator < 0 ? parentPath : parentPath.Substring(0, firstSeparator));
            if (firstSeparator < 0)
            {
                return root;
            }
            string subKeyPath = parentPath.Substring(firstSeparator + 1);
            RegistryKey key = root.OpenSubKey(subKeyPath, writable);
            if (key == null && createIfMissing)
            {
                key = root.CreateSubKey(subKeyPath);
            }
            return key;
        }

        public static RegistryKey GetRootKey(string rootName)
        {
            switch (rootName.ToUpperInvariant())
            {
                case "HKEY_LOCAL_MACHINE":
                case "HKLM":
                    return Registry.LocalMachine;
                case "HKEY_CURRENT_USER":
                case "HKCU":
                    return Registry.CurrentUser;
                case "HKEY_CLASSES_ROOT":
                case "HKCR":
                    return Registry.ClassesRoot;
                case "HKEY_USERS":
                case "HKU":
                    return Registry.Users;
                case "HKEY_CURRENT_CONFIG":
                    return Registry.CurrentConfig;
                default:
                    throw new ArgumentException("Unknown registry root: " + rootName);
            }
        }
    }
}
