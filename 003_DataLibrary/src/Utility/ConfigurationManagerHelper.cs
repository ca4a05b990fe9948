using System.Configuration;

namespace DataLibrary.Utility
{
    /// <summary>
    /// A helper class to facilitate using the ConfigurationManager (<see cref="System.Configuration.ConfigurationManager"/>).
    /// </summary>
    public class ConfigurationManagerHelper
    {
        /// <summary>
        /// Checks if a configuration key is defined in the app.config or web.config.
        /// </summary>
        /// <param name="key">A configuration key.</param>
        public static bool IsKeyDefined(string key)
        {
            // The values "", "false" and "0" count as not defined. The comparison is
            // case-sensitive, so "False" counts as defined.
            return ConfigurationManager.AppSettings[key] != null 
                   && ConfigurationManager.AppSettings[key] != "" 
                   && ConfigurationManager.AppSettings[key] != "false" 
                   && ConfigurationManager.AppSettings[key] != "0";
        }

        /// <summary>
        /// Checks if a configuration key is defined, gets its value if so.
        /// </summary>
        /// <param name="name">Name of the key.</param>
        /// <param name="defaultValue">If not defined, the value of <paramref name="defaultValue"/>.</param>
        /// <returns></returns>
        public static string GetValueIfDefined(string name, string defaultValue)
        {
            if (IsKeyDefined(name))
            {
                defaultValue = ConfigurationManager.AppSettings[name];
            }
            
            return defaultValue;
        }

        /// <summary>
        /// Checks if a configuration key is defined, gets its value if so.
        /// False = do not use this feature; values: "", "false", or "0".
        /// </summary>
        /// <param name="name">Name of the key.</param>
        /// <param name="defaultValue">If not defined, the value of <paramref name="defaultValue"/>.</param>
        /// <returns></returns>
        public static bool GetValueIfDefined(string name, bool defaultValue)
        {
            string value = ConfigurationManager.AppSettings[name];
            if (value == "false" || value == "0")
            {
                return false;
            }

            // bool.Parse throws for a defined value that is not true or false, such as "1" or
            // "yes".
            return bool.Parse(GetValueIfDefined(name, defaultValue ? "true" : "false"));
        }

        /// <summary>
        /// Checks if a configuration key is defined, gets its value if so.
        /// False = do not use this feature; values: "", "false", or "0".
        /// </summary>
        /// <param name="name">Name of the key.</param>
        /// <param name="defaultValue">If not defined, the value of <paramref name="defaultValue"/>.</param>
        /// <returns></returns>
        public static int GetValueIfDefined(string name, int defaultValue)
        {
            // int.Parse throws for a defined value that is not an integer.
            return int.Parse(GetValueIfDefined(name, defaultValue.ToString()));
        }
    }
}
