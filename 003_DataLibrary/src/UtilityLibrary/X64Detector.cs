using System;

namespace DataLibrary.UtilityLibrary
{
    /// <summary>
    /// Tells whether the operating system and the process are 64-bit.
    /// </summary>
    public static class X64Detector
    {
        public static bool Is64BitOperatingSystem
        {
            get { return Environment.Is64BitOperatingSystem; }
        }

        public static bool Is64BitProcess
        {
            get { return Environment.Is64BitProcess; }
        }
    }
}
