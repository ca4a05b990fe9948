using System.IO;
using System.Reflection;
using DataLibrary.HelperClasses;

namespace DataLibrary.EmbeddedResources
{
    /// <summary>
    /// Copies embedded resources of LoadedAssembly into streams.
    /// </summary>
    public static class ResourcesHelper
    {
        /// <summary>
        /// The assembly SaveResource reads from (this library when not set).
        /// </summary>
        public static Assembly LoadedAssembly { get; set; }

        /// <summary>
        /// Copies the resource whose manifest name is resourceName or ends with "." + resourceName
        /// into the stream, which is left open.
        /// </summary>
        public static void SaveResource(string resourceName, Stream outputStream)
        {
            Assembly assembly = LoadedAssembly ?? typeof(ResourcesHelper).Assembly;
            string manifestName = ResourceHelper.FindResourceName(resourceName, assembly);
            if (manifestName == null)
            {
                throw ExceptionThrower.CreateException("Resource not found: " + resourceName);
            }
            using (Stream resourceStream = assembly.GetManifestResourceStream(manifestName))
            {
                resourceStream.CopyTo(outputStream);
            }
        }
    }
}
