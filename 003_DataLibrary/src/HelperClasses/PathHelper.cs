using System;
using System.IO;

namespace DataLibrary.HelperClasses
{
    /// <summary>
    /// Paths of the running application.
    /// </summary>
    public static class PathHelper
    {
        /// <summary>
        /// The folder the application runs from, without a trailing separator.
        /// </summary>
        public static string ApplicationPath
        {
            get { return AppDomain.CurrentDomain.BaseDirectory.TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar); }
        }
    }
}
