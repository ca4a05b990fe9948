/*
 * Reads and writes the JSON form of a configuration. ReadAppConfig deserialises the
 * configuration's stream into a Configuration model; SaveCore reloads the file at the
 * configuration's location through a fresh JsonConfig, makes its appSettings match the in-memory
 * dictionary and writes the result as indented JSON. Keys missing from the dictionary and keys
 * with null or empty values are dropped, so the saved file mirrors the dictionary rather than
 * merging with it.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using ConfigurationLibrary.Interfaces.Configuration.Persister;
using ConfigurationLibrary.Model.Json;
using CoreLibrary.Interfaces.Configuration.BaseTypes;
using Newtonsoft.Json;
using Resources;

namespace ConfigurationAdapters
{
    internal class JsonFileConfigPersister : ConfigPersisterBase, IJsonFileConfigPersister
    {
        public Configuration ReadAppConfig<T>(T config) where T : IConfigurationBase
        {
            var readStream = config.GetStreamReader();
            if (readStream == null)
            {
                return null;
            }

            Configuration xDocument = null;
            var result = readStream.ReadToEnd();
            // A seekable stream on the configuration is rewound and left open for reuse; otherwise
            // the reader is closed.
            if (config.Stream != null && config.Stream.CanSeek)
            {
                config.Stream.Seek(0, SeekOrigin.Begin);
            }
            else
            {
                readStream.Close();
            }

            xDocument = JsonConvert.DeserializeObject<Configuration>(result);

            return xDocument;
        }

        protected override bool SaveCore(IConfigurationBase config, Stream writeStream)
        {
            // The temporary JsonConfig uses the same location so the existing file content is the
            // base document; its constructor also registers it in AppConfigFactory as IJsonConfig.
            var jsonConfig = new JsonConfig(config.IsCaseSensitive);
            if (config is IFileConfig fileConfig)
            {
                jsonConfig.Location = fileConfig.Location;
            }

            Configuration jsonDocument = ReadAppConfig(jsonConfig);
            Dictionary<string, string> appSettings = EnsureAppSettings(ref jsonDocument);
            // Trimming first removes keys no longer in the dictionary, so the loop below only
            // updates or adds.
            TrimList(config, appSettings);

            Dictionary<string, string>.KeyCollection settingKeys = appSettings.Keys;
            foreach (string variable in config.InstanceDictionary.Keys)
            {
                // Matching uses plain string equality, whatever the configuration's case setting.
                string found = settingKeys.FirstOrDefault(key => key == variable);
                if (found == null)
                {
                    Trace.Assert(variable != null, StringLookup.GetString48());
                    appSettings.Add(variable, config.InstanceDictionary[variable]);
                    found = config.InstanceDictionary[variable];
                }
                else
                {
                    appSettings[variable] = config.InstanceDictionary[variable];
                    found = appSettings[variable];
                }

                // Example: a key whose value is "" is first written and then removed, so empty
                // settings never reach the saved file.
                if (string.IsNullOrEmpty(found) && variable != null)
                {
                    appSettings.Remove(variable);
                }
            }

            try
            {
                // Without a caller stream the file at SaveLocation is opened; any failure while
                // opening or writing is logged and reported as false instead of thrown.
                writeStream ??= OpenFileForWrite(jsonConfig.SaveLocation);
                
                StreamWriter writer = new StreamWriter(writeStream);
                string output = JsonConvert.SerializeObject(jsonDocument, Formatting.Indented);
                writer.Write(output);
                writer.Close();
            }
            catch (Exception e)
            {
                logger.Fatal(e, StringLookup.GetString41());
                return false;
            }

            return true;
        }

        private static Dictionary<string, string> EnsureAppSettings(ref Configuration jsonDocument)
        {
            Dictionary<string, string> appSettings;
            // A missing file starts from the template JSON in StringLookup, and the ref parameter
            // hands that new document back to SaveCore for serialising.
            if (jsonDocument == null)
            {
                var doc = JsonConvert.DeserializeObject<Configuration>(StringLookup.GetString49());
                appSettings = doc.AppSettings;
                jsonDocument = doc;
            }
            else
            {
                appSettings = jsonDocument.AppSettings;
            }

            // Covers a document whose appSettings is null by attaching a new dictionary, so later
            // edits are serialised.
            appSettings ??= (jsonDocument.AppSettings = new Dictionary<string, string>());
            return appSettings;
        }

        private void TrimList<T>(T config, Dictionary<string, string> appSettings) where T: IConfigurationBase
        {
            var removeItems =  new List<string>();
            // Removal waits for a second pass because a dictionary cannot change while its keys
            // are being enumerated.
            foreach (string key in appSettings.Keys)
            {
                if (config.InstanceDictionary.ContainsKey(key))
                {
                    continue;
                }

                removeItems.Add(key);
            }

            foreach (var removeItem in removeItems)
            {
                appSettings.Remove(removeItem);
            }
        }
    }
}
