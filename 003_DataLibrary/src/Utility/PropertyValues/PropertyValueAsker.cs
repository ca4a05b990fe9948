using System;
using System.IO;
using DataLibrary.HelperClasses;

namespace DataLibrary.Utility.PropertyValues
{
    /// <summary>
    /// Asks for key/value settings: the static Items read the application's own config file
    /// (appSettings), an instance reads and writes the appSettings of the .config file it is
    /// given.
    /// </summary>
    public class PropertyValueAsker
    {
        private static readonly PropertyValueItems m_Items = new PropertyValueItems(null);
        private PropertyValueItems m_ItemsNonStatic;

        /// <summary>
        /// Uses the application's own config file.
        /// </summary>
        public PropertyValueAsker()
        {
            m_ItemsNonStatic = m_Items;
        }

        /// <summary>
        /// Uses the given .config file (relative names are taken from the application folder).
        /// </summary>
        public PropertyValueAsker(string configFileName)
        {
            SetExeConfigurationFileName_NonStatic(configFileName, true);
        }

        /// <summary>
        /// The settings of the application's own config file.
        /// </summary>
        public static PropertyValueItems Items
        {
            get { return m_Items; }
        }

        /// <summary>
        /// The settings of this asker's file.
        /// </summary>
        public PropertyValueItems Items_NonStatic
        {
            get { return m_ItemsNonStatic; }
        }

        /// <summary>
        /// Points this asker at another .config file; with relativeToApplicationPath a relative
        /// name is taken from the application folder.
        /// </summary>
        public void SetExeConfigurationFileName_NonStatic(string fileName, bool relativeToApplicationPath)
        {
            if (relativeToApplicationPath && !Path.IsPathRooted(fileName))
            {
                fileName = Path.Combine(PathHelper.ApplicationPath, fileName);
            }
            m_ItemsNonStatic = new PropertyValueItems(fileName);
        }
    }
}
