using System.Collections.Specialized;
using System.Configuration;
using System.IO;
using System.Linq;
using System.Xml.Linq;
using DataLibrary.HelperClasses;

namespace DataLibrary.Utility.PropertyValues
{
    /// <summary>
    /// The appSettings key/value pairs of one .config file (or of the application's own config
    /// when no file is given). Setting a value writes the file at once.
    /// </summary>
    public class PropertyValueItems
    {
        private readonly string m_FileName;
        private readonly object m_SyncObject = new object();

        internal PropertyValueItems(string fileName)
        {
            m_FileName = fileName;
        }

        /// <summary>
        /// The config file, or null for the application's own config.
        /// </summary>
        public string FileName
        {
            get { return m_FileName; }
        }

        /// <summary>
        /// Gets the value of a key (null when missing); setting stores it in the file.
        /// </summary>
        public string this[string key]
        {
            get { return GetPropertyValue(key); }
            set { SetPropertyValue(key, value); }
        }

        /// <summary>
        /// Gets the value of a key, or defaultValue when missing.
        /// </summary>
        public string this[string key, string defaultValue]
        {
            get { return GetPropertyValue(key, defaultValue); }
        }

        /// <summary>
        /// Gets the value of a key, or defaultValue when missing; with throwException a missing
        /// key throws instead.
        /// </summary>
        public string this[string key, string defaultValue, bool throwException]
        {
            get
            {
                string value = GetPropertyValue(key);
                if (value != null)
                {
                    return value;
                }
                if (throwException)
                {
                    throw ExceptionThrower.CreateException("Property not found: " + key);
                }
                return defaultValue;
            }
        }

        public int AppSettingsCount
        {
            get { return ReadAll().Count; }
        }

        public string GetKey(int index)
        {
            return ReadAll().GetKey(index);
        }

        public string GetPropertyValue(int index)
        {
            return ReadAll().Get(index);
        }

        public string GetPropertyValue(string key)
        {
            return ReadAll()[key];
        }

        public string GetPropertyValue(string key, string defaultValue)
        {
            return GetPropertyValue(key) ?? defaultValue;
        }

        public void SetPropertyValue(string key, string value)
        {
            if (m_FileName == null)
            {
                System.Configuration.Configuration configuration = ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.None);
                configuration.AppSettings.Settings.Remove(key);
                configuration.AppSettings.Settings.Add(key, value);
                configuration.Save(ConfigurationSaveMode.Modified);
                ConfigurationManager.RefreshSection("appSettings");
                return;
            }
            lock (m_SyncObject)
            {
                XDocument document = File.Exists(m_FileName) ? XDocument.Load(m_FileName) : new XDocument(new XElement("configuration"));
                XElement appSettings = document.Root.Element("appSettings");
                if (appSettings == null)
                {
                    appSettings = new XElement("appSettings");
                    document.Root.Add(appSettings);
                }
                XElement entry = appSettings.Elements("add").FirstOrDefault(e => (string)e.Attribute("key") == key);
                if (entry == null)
                {
                    entry = new XElement("add", new XAttribute("key", key));
                    appSettings.Add(entry);
                }
                entry.SetAttributeValue("value", value ?? "");
                document.Save(m_FileName);
            }
        }

        private NameValueCollection ReadAll()
        {
            if (m_FileName == null)
            {
                return ConfigurationManager.AppSettings;
            }
            NameValueCollection values = new NameValueCollection();
            lock (m_SyncObject)
            {
                if (File.Exists(m_FileName))
                {
                    XElement appSettings = XDocument.Load(m_FileName).Root.Element("appSettings");
                    if (appSettings != null)
                    {
                        foreach (XElement entry in appSettings.Elements("add"))
                        {
                            values[(string)entry.Attribute("key")] = (string)entry.Attribute("value");
                        }
                    }
                }
            }
            return values;
        }
    }
}
