using System;
using System.Threading;
using DataLibrary.StringHelpers;
using DataLibrary.Utility.PropertyValues;

namespace DataLibrary.Utility
{
    /// <summary>
    /// Gets resources from config files.
    /// </summary>
    public class StringResource
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="StringResource" /> class.
        /// </summary>
        private StringResource()
        {
            // The file name follows the UI culture display name of the first thread that reaches
            // the loader; later culture changes do not reload it.
            m_Resources = new PropertyValueAsker();
            m_Resources.SetExeConfigurationFileName_NonStatic(
                "Strings." + Thread.CurrentThread.CurrentUICulture.DisplayName + ".config", true);
        }

        /// <summary>
        /// The s_ internal sync object
        /// </summary>
        private static object m_SInternalSyncObject = "s_InternalSyncObject";

        /// <summary>
        /// Gets the m_ s_ internal sync object.
        /// </summary>
        /// <value>The m_ s_ internal sync object.</value>
        private static object InternalSyncObject
        {
            get
            {
                // The field starts as a non-null string, so this branch only runs if the field is
                // ever set to null.
                if (m_SInternalSyncObject == null)
                {
                    object newObject = new object();
                    Interlocked.CompareExchange(ref m_SInternalSyncObject, newObject, null);
                }
                return m_SInternalSyncObject;
            }
        }

        /// <summary>
        /// Gets the loader.
        /// </summary>
        /// <value>The loader.</value>
        private static StringResource m_Loader;

        /// <summary>
        /// Gets the resources.
        /// </summary>
        /// <value>The resources.</value>
        public static PropertyValueAsker Resources
        {
            get { return GetLoader().m_Resources; }
        }

        /// <summary>
        /// The m_ resources
        /// </summary>
        private readonly PropertyValueAsker m_Resources;

        /// <summary>
        /// Gets the loader.
        /// </summary>
        /// <returns>StringResource.</returns>
        private static StringResource GetLoader()
        {
            // Double-checked creation: the lock is taken only while no loader exists, and the
            // second check inside keeps a single instance when threads race.
            if (m_Loader == null)
            {
                Monitor.Enter(InternalSyncObject);
                try
                {
                    if (m_Loader == null) m_Loader = new StringResource();
                }
                finally { Monitor.Exit(InternalSyncObject); }
            }
            return m_Loader;
        }

        /// <summary>
        /// Gets the string.
        /// </summary>
        /// <param name="name">The name.</param>
        /// <returns></returns>
        public static string GetString(string name)
        {
            return GetStringInternal(name);
        }

        /// <summary>
        /// Gets the string internal.
        /// </summary>
        /// <param name="name">The name.</param>
        /// <returns></returns>
        private static string GetStringInternal(string name)
        {
            string value = null;
            StringResource loader = GetLoader();
            if (loader != null)
            {
                try
                {
                    // The cleaned name is the key and the raw name is passed as the default value.
                    string stringValue =
                        loader.m_Resources.Items_NonStatic.GetPropertyValue(StringHelper.CleanString(name), name);
                    if (stringValue != null) value = stringValue;
                }
                catch (Exception) { value = null; }
                // A missing entry falls back to the name with underscores turned into spaces, so
                // "Save_File" shows as "Save File"; a null name throws here.
                if (value == null) value = name.Replace('_', ' ');
            }
            return value;
        }
    }
}
