using System.IO;
using DataLibrary.EmbeddedResources;

namespace DataLibrary.UtilityLibrary
{
    /// <summary>
    /// Writes an embedded resource of this library to a file.
    /// </summary>
    public static class EmbeddedResourceSaver
    {
        public static void SaveEmbeddedResource(string resourceName, string fileName)
        {
            using (FileStream fileStream = File.Create(fileName))
            {
                ResourcesHelper.LoadedAssembly = typeof(EmbeddedResourceSaver).Assembly;
                ResourcesHelper.SaveResource(resourceName, fileStream);
            }
        }
    }
}
