using System.IO;
using System.Reflection;

namespace DataLibrary.Utility
{
    /// <summary>
    /// Loads asseblies temporarily in memory and optionally deleting them
    /// </summary>
    public static class TemporaryAssemblyLoader
    {
        /// <summary>
        /// Loads the temporary assembly, letting it be deleted after load reading the bytes and loading it
        /// </summary>
        /// <param name="assemblyFileName">Name of the assembly file.</param>
        /// <returns></returns>
        public static Assembly LoadTemporaryAssembly(string assemblyFileName)
        {
            // By default the file is deleted once its bytes are loaded.
            return LoadTemporaryAssembly(assemblyFileName, true);
        }

        /// <summary>
        /// Loads the temporary assembly reading the bytes and loading it
        /// </summary>
        /// <param name="assemblyFileName">Name of the assembly file.</param>
        /// <param name="deleteAssembly">if set to <c>true</c> [delete assembly].</param>
        /// <returns></returns>
        public static Assembly LoadTemporaryAssembly(string assemblyFileName, bool deleteAssembly)
        {
            // Loading from a byte array keeps no lock on the file, which is why it can be deleted
            // right after.
            Assembly assembly = Assembly.Load(File.ReadAllBytes(assemblyFileName));
            if (deleteAssembly) File.Delete(assemblyFileName);
            return assembly;
        }
    }
}
