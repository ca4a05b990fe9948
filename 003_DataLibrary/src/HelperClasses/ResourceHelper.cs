using System;
using System.IO;
using System.Reflection;

namespace DataLibrary.HelperClasses
{
    /// <summary>
    /// Reads text (queries, scripts) from the embedded resources of an assembly.
    /// </summary>
    public static class ResourceHelper
    {
        /// <summary>
        /// Returns the text of the resource whose manifest name is resourceName or ends with
        /// "." + resourceName.
        /// </summary>
        public static string GetQueryFromResource(string resourceName, Assembly assembly)
        {
            string manifestName = FindResourceName(resourceName, assembly);
            if (manifestName == null)
            {
                throw ExceptionThrower.CreateException("Resource not found: " + resourceName);
            }
            using (Stream stream = assembly.GetManifestResourceStream(manifestName))
            using (StreamReader reader = new StreamReader(stream, true))
            {
                return reader.ReadToEnd();
            }
        }

        internal static string FindResourceName(string resourceName, Assembly assembly)
        {
            foreach (string name in assembly.GetManifestResourceNames())
            {
                if (string.Equals(name, resourceName, StringComparison.OrdinalIgnoreCase) ||
                    name.EndsWith("." + resourceName, StringComparison.OrdinalIgnoreCase))
                {
                    return name;
                }
            }
            return null;
        }
    }
}
