/*
 * Converts between long and 8.3 short forms of Windows paths through kernel32. When an API call
 * reports failure by returning zero, the input is handed back unchanged.
 */
using System;
using System.Linq;
using System.Text;
using System.Runtime.InteropServices;
using System.Security.AccessControl;

namespace DataLibrary.UtilityLibrary
{
    public class PathConverter
    {
        [DllImport("kernel32.dll", CharSet = CharSet.Auto, SetLastError = true)]
        private static extern int GetShortPathName(String path, StringBuilder shortPath, int shortPathLength);

        [DllImport("kernel32.dll", CharSet = CharSet.Auto, SetLastError = true)]
        private static extern int GetLongPathName(String shortPath, StringBuilder longPath, int longPathLength);

        /// <summary>
        /// Get short path for long path.
        /// </summary>
        /// <param name="longPath"></param>
        /// <returns></returns>
        public static string GetShortPathName(string longPath)
        {
            // The buffer is sized one past the long path's length, since a short form is not
            // expected to be longer; the extra slot holds the terminating null.
            StringBuilder shortPath = new StringBuilder(longPath.Length + 1);
            int wew = GetShortPathName(longPath, shortPath, shortPath.Capacity);
            if (wew == 0)
            {
                // Zero means the call failed, for example when the path does not exist, so the
                // caller still gets a usable path.
                return longPath;
            }

            return shortPath.ToString();
        }
        
        /// <summary>
        /// Get long path from short one.
        /// </summary>
        /// <param name="shortPath"></param>
        /// <returns></returns>
        public static string GetLongPathName(string shortPath)
        {
            // A fixed 1024-character buffer is passed for the expanded path.
            StringBuilder longPath = new StringBuilder(1024);
            int wew = GetLongPathName(shortPath, longPath, longPath.Capacity);
            if (wew == 0)
            {
                return shortPath;
            }

            return longPath.ToString();
        }
    }
}
