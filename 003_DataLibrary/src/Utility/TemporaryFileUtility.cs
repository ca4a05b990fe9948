using System;
using System.IO;

namespace DataLibrary.Utility
{
    /// <summary>
    /// Returns a temporary file, without checking they really exists
    /// </summary>
    public class TemporaryFileUtility
    {
        /// <summary>
        /// Gets the name of the temporary file.
        /// </summary>
        /// <param name="fileExtension">The file extension.</param>
        /// <returns></returns>
        public static string GetTemporaryFileName(string fileExtension)
        {
            // An extension without a leading dot gets one; a null or empty extension yields a name
            // with no extension.
            if (!string.IsNullOrEmpty(fileExtension) && !fileExtension.StartsWith("."))
                fileExtension = "." + fileExtension;
            // The GUID makes the name unique in practice; no file is created or checked.
            return Path.GetTempPath() + Guid.NewGuid() + fileExtension;
        }
    }
}
