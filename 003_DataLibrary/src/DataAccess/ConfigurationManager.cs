/*
 * Hands out copies of the process configuration with per-application adjustments applied, leaving
 * the original System.Configuration data as it is. Each connection string is passed through
 * DataBase.PatchConnectionStringValue. Each app setting whose key has a delegate registered in the
 * session-scoped PatchAppSettingValues dictionary is rewritten by that delegate. GetSection is a
 * plain pass-through. Every read rebuilds its result, so a patch delegate registered or changed
 * mid-session takes effect on the next read.
 */
using System;
using System.Collections.Generic;
using System.Collections;
using System.Configuration;
using System.Collections.Specialized;
using DataLibrary.WebForms;

namespace DataLibrary.DataAccess
{
    public class ConfigurationManager
    {

        /// <summary>
        /// Builds a new collection on every read and keeps each entry's name and provider name.
        /// Only the connection string text is replaced by its patched form.
        /// </summary>
        static public ConnectionStringSettingsCollection ConnectionStrings
        {
            get
            {
                ConnectionStringSettingsCollection someConnectionStrings = System.Configuration.ConfigurationManager.ConnectionStrings;
                ConnectionStringSettingsCollection anotherConnectionStrings = new ConnectionStringSettingsCollection();
                foreach (ConnectionStringSettings someConnectionString in someConnectionStrings)
                {
                    string connectionStringValue = someConnectionString.ConnectionString;
                    // Null or whitespace-only values are copied unchanged, so the patcher only
                    // ever receives a non-blank string.
                    if (connectionStringValue != null && connectionStringValue.Trim() != "")
                    {
                        connectionStringValue = DataBase.PatchConnectionStringValue(someConnectionString.ConnectionString);
                    }

                    anotherConnectionStrings.Add(new ConnectionStringSettings(someConnectionString.Name,
                                                                              connectionStringValue,
                                                                              someConnectionString.ProviderName));
                }

                return anotherConnectionStrings;
            }
        }

        #region AppSettings Section

        /// <summary>
        /// Returns a copy of the app settings in which each key with a registered patch delegate
        /// holds the delegate's output. A setting with no delegate is left as it is. A delegate
        /// whose key is not in the config adds nothing. For example, with "Mode"="test" and a
        /// delegate returning "live", the result holds "live".
        /// </summary>
        static public NameValueCollection AppSettings
        {
            get
            {
                NameValueCollection outsAppSettings = new NameValueCollection(System.Configuration.ConfigurationManager.AppSettings);

                Dictionary<string, PatchAppSettingValue>.KeyCollection.Enumerator K = PatchAppSettingValues.Keys.GetEnumerator();
                for (int i = 0; i < PatchAppSettingValues.Count; ++i)
                {
                    K.MoveNext();
                    IEnumerator E = outsAppSettings.Keys.GetEnumerator();
                    for (int j = 0; j < outsAppSettings.Keys.Count; ++j)
                    {
                        E.MoveNext();

                        string key = K.Current;
                        if (key != null && key == (string)E.Current)
                        {
                            // Compares string forms, so the value is only written when the
                            // delegate actually changes it. The delegate is invoked here and again
                            // on the assignment, so it should return the same result for the same
                            // input.
                            if (DataAccess.Utility.DbConvert.ToString(outsAppSettings[key]) !=
                                DataAccess.Utility.DbConvert.ToString(PatchAppSettingValues[key](outsAppSettings[key])))
                            {
                                outsAppSettings[key] = PatchAppSettingValues[key](outsAppSettings[key]);
                                //Restore current position                               
                                E = outsAppSettings.Keys.GetEnumerator();
                                // After the write, the key enumerator is rebuilt and advanced j+1
                                // times so that the inner loop continues from the key just
                                // handled.
                                for (int k = 0; k <= j; ++k)
                                {
                                    E.MoveNext();
                                }
                            }

                        }
                    }

                }

                return outsAppSettings;
            }
        }


        #endregion

        /// <summary>
        /// Created lazily and stored in the session, so delegates registered here stay in force for
        /// the rest of that session and apply to no other session.
        /// </summary>
        public static Dictionary<string, PatchAppSettingValue> PatchAppSettingValues
        {
            get
            {
                if (HttpContextInternal.Session["PatchAppSettingValues"] == null)
                {
                    HttpContextInternal.Session["PatchAppSettingValues"] = new Dictionary<string, PatchAppSettingValue>();
                }
                return (Dictionary<string, PatchAppSettingValue>)HttpContextInternal.Session["PatchAppSettingValues"];
            }
        }

        static public object GetSection(string sectionName)
        {
            return System.Configuration.ConfigurationManager.GetSection(sectionName);
        }

    } //class

}
