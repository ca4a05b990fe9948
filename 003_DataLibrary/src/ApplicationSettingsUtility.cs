/*
 * Opens an executable's configuration, replaces or adds one appSettings key, optionally saves it,
 * and hands back both the Configuration and the key's previous value.
 */
using System.Configuration;

public static class ApplicationSettingsUtility
{
    public static Configuration SetSettingsValue(string configPath, string keyName, string value, out string settingsValue)
    {
        // Never saves; the caller must call Save on the returned Configuration to keep the change.
        return SetSettingsValue(configPath, keyName, value, false, out settingsValue);
    }

    public static Configuration SetSettingsValue(string configPath, string keyName, string value, bool doSave, out string settingsValue)
    {
        var config = ConfigurationManager.OpenExeConfiguration(configPath);
        
        settingsValue = SetSettingsValue(config, keyName, value, doSave);
        return config;
    }

    /// <summary>
    /// Returns the replaced value, or null when the key was newly added.
    /// </summary>
    public static string SetSettingsValue(Configuration config, string keyName, string value, bool doSave)
    {
        var settings = config.AppSettings.Settings[keyName];
        string oldValue = null;
        if (settings != null)
        {
            oldValue = settings.Value;
            settings.Value = value;
        }
        else
        {
            config.AppSettings.Settings.Add(keyName, value);
        }
        if (doSave)
        {
            // Modified mode writes only the settings that changed.
            config.Save(ConfigurationSaveMode.Modified);
        }
        return oldValue;
    }
}
