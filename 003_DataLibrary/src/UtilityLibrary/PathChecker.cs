using System.IO;
using System.ServiceModel;


namespace DataLibrary.UtilityLibrary
{
    public class PathChecker
    {
        /// <summary>
        /// Checks if a path is a directory. Throws exception if it does not exist.
        /// </summary>
        /// <param name="path"></param>
        /// <returns></returns>
        public static bool IsDirectory(string path)
        {
            FileAttributes attr = File.GetAttributes(path);
            if ((attr & FileAttributes.Directory) == FileAttributes.Directory)
                return true;
            else
                return false;
        }
    }
}
