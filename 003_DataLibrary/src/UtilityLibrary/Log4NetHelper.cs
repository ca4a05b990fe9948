/*
 * Prepares an executable's folder for log4net. It opens up permissions on the exe's .config file
 * and drops a default log4.config from an embedded resource when none exists yet. It then writes
 * three log4net settings into the exe's configuration and saves it.
 */
using System.Security.AccessControl;
using System.Diagnostics;
using System.IO;
using System.Configuration;

namespace DataLibrary.UtilityLibrary
{
    public class Log4NetHelper
    {
        /// <summary>
        /// Sets up the log4net configuration file. Needs administrator rights.
        /// </summary>
        /// <param name="exePath"></param>
        /// <returns></returns>
        public static string SetLog4NetConfguration(string exePath)
        {
            // Splits a path such as C:\App\Tool.exe into C:\App and Tool.exe for the overload
            // below.
            return SetLog4NetConfguration(Path.GetDirectoryName(exePath), Path.GetFileName(exePath));
        }


        /// <summary>
        /// Sets up the log4net configuration file. Needs administrator rights.
        /// </summary>
        /// <param name="location"></param>
        /// <returns></returns>
        public static string SetLog4NetConfguration(string location, string exeFileName)
        {
            // A file path is reduced to its folder; IsDirectory throws when location does not
            // exist.
            string directory = PathChecker.IsDirectory(location) ? location : Path.GetDirectoryName(location);
            string configFilePath = null;

            // Path.GetDirectoryName gives null for a root path, in which case nothing is touched
            // and null is returned.
            if (directory != null)
            {
                configFilePath = Path.Combine(directory, exeFileName);

                PermissionHelper.SetFilePermission(configFilePath + ".config", null, AccessControlType.Allow, FileSystemRights.FullControl);

                string log4NetFileLocation = Path.Combine(directory, "log4.config");
                // An existing log4.config is kept as it is, so repeated calls do not overwrite
                // local edits.
                if (!File.Exists(log4NetFileLocation))
                {
                    PermissionHelper.SetDirectoryPermission(directory, null, AccessControlType.Allow, FileSystemRights.FullControl);

                    EmbeddedResourceSaver.SaveEmbeddedResource("DataLibrary.Resources.log4.config", log4NetFileLocation);
                }

                string iniFileName;
                // configFilePath is the exe path without .config. The returned Configuration is
                // reused for the next two values, so all three settings are saved together below.
                Configuration cfg = ApplicationSettingsUtility.SetSettingsValue(configFilePath, "log4net.Config", "log4.config", false, out iniFileName);

                ApplicationSettingsUtility.SetSettingsValue(cfg, "log4net.Config.Watch", "True", false);
                ApplicationSettingsUtility.SetSettingsValue(cfg, "log4net.Internal.Debug", "False", false);

                cfg.Save(ConfigurationSaveMode.Modified);
            }

            return configFilePath;
        }
    }
}
