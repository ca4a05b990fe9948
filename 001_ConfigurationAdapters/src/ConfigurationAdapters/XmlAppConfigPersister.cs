/*
 * Reads and writes the XML app-config form of a configuration. ReadAppConfig loads the
 * configuration's stream into an XDocument with DTD processing prohibited; SaveCore reloads the
 * file at the same location through a fresh DefaultAppConfig, ensures the root and settings
 * element exist, removes entries whose key is gone from the in-memory dictionary, updates or adds
 * one element per key and saves the document. Entries with empty values are removed, so the file
 * mirrors the dictionary, and write failures are logged and reported as false.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml;
using System.Xml.Linq;
using ConfigurationLibrary.Exceptions;
using ConfigurationLibrary.Interfaces.Configuration.Persister;
using CoreLibrary.Interfaces.Configuration.BaseTypes;
using Resources;
using Exception = System.Exception;

namespace ConfigurationAdapters
{
    internal class XmlAppConfigPersister : ConfigPersisterBase, IConfigurationPersister
    {
        public XDocument ReadAppConfig(IConfigurationBase config)
        {
            var readStream = config.GetStreamReader();
            if (readStream == null)
            {
                return null;
            }

            XDocument xDocument = null;
            // The whole text is read and the reader closed before parsing, so parsing works on a
            // string copy.
            var result = readStream.ReadToEnd();
            readStream.Close();
            // Prohibiting DTDs and clearing the resolver stops the parser from expanding or
            // fetching external content; whitespace nodes are dropped while loading.
            var readerSettings = new XmlReaderSettings
            {
                DtdProcessing = DtdProcessing.Prohibit,
                XmlResolver = null,
                IgnoreWhitespace = true
            };
            using (var reader = XmlReader.Create(new StringReader(result), readerSettings))
            {
                xDocument = XDocument.Load(reader);
            }

            return xDocument;
        }

        protected override bool SaveCore(IConfigurationBase config, Stream writeStream)
        {
            // DefaultAppConfig is pointed at the same location so the existing file becomes the
            // base for the update.
            var xConfig = new DefaultAppConfig(config.IsCaseSensitive);
            if (config is IFileConfig fileConfig)
            {
                xConfig.Location = fileConfig.Location;
            }

            XDocument xDocument = ReadAppConfig(xConfig);
            var appSettings = EnsureAppSettingsExist(ref xDocument);

            // Trimming first means the loop below only updates remaining elements or appends new
            // ones.
            TrimList(config, appSettings);

            // Snapshot of the entries left after trimming; each key is matched by exact value of
            // its key attribute.
            var addKeys = appSettings.Elements(StringLookup.GetString38()).ToArray();
            foreach (var variable in config.InstanceDictionary.Keys)
            {
                var addKey = addKeys.FirstOrDefault(element => element.Attribute(StringLookup.GetString39())?.Value == variable);
                if (addKey == null)
                {
                    addKey = new XElement(StringLookup.GetString38());
                    appSettings.Add(addKey);
                }

                var keyAttribute = addKey.Attribute(StringLookup.GetString39());
                if (keyAttribute == null)
                {
                    // A new element always receives a key attribute, and a null key throws
                    // InvalidOperationException here.
                    keyAttribute = new XAttribute(StringLookup.GetString39(), variable ?? throw new InvalidOperationException());
                    addKey.Add(keyAttribute);
                }
                else
                {
                    if (variable != null)
                    {
                        keyAttribute.Value = variable;
                    }
                }

                var valueAttribute = addKey.Attribute(StringLookup.GetString40());
                if (valueAttribute == null)
                {
                    valueAttribute = new XAttribute(StringLookup.GetString40(),
                        config.InstanceDictionary[variable]);
                    addKey.Add(valueAttribute);
                }
                else
                {
                    valueAttribute.Value = config.InstanceDictionary[variable];
                }

                // An empty value removes the whole element, so clearing a setting deletes it from
                // the file.
                if (string.IsNullOrEmpty(valueAttribute.Value))
                {
                    addKey.Remove();
                }
            }

            try
            {
                // Without a caller stream the file at SaveLocation is opened; the stream is closed
                // after saving in either case.
                writeStream ??= OpenFileForWrite(xConfig.SaveLocation);
                xDocument.Save(writeStream);
                writeStream.Close();
            }
            catch (Exception e)
            {
                logger.Fatal(e, StringLookup.GetString41());
                return false;
            }

            return true;
        }

        private static XElement EnsureAppSettingsExist(ref XDocument xDocument)
        {
            XElement xRoot;
            if (xDocument == null)
            {
                // A missing file starts from the template XML in StringLookup, handed back to
                // SaveCore through ref.
                var doc = XDocument.Parse(StringLookup.GetString42());
                xDocument = doc;
                xRoot = doc.Root;
            }
            else
            {
                xRoot = xDocument.Root;
            }

            // A document with no root or with a root not named GetString44 throws
            // AppConfigException before anything is written.
            if (xRoot == null)
            {
                throw new AppConfigException(StringLookup.GetString43());
            }

            if (xRoot.Name != StringLookup.GetString44())
            {
                throw new AppConfigException(StringLookup.GetString45());
            }

            // The settings element is added from a template when absent, so the caller always gets
            // an element to edit.
            var appSettings = xRoot.Element(StringLookup.GetString46());
            if (appSettings == null)
            {
                appSettings = XElement.Parse(StringLookup.GetString47());
                xRoot.Add(appSettings);
            }

            return appSettings;
        }

        #region Private methods

        private void TrimList(IConfigurationBase config, XElement appSettings)
        {
            XElement[] addKeys = appSettings.Elements(StringLookup.GetString38()).ToArray();
            // Elements with no key attribute are removed along with those whose key has left the
            // dictionary; the array is built first so the tree does not change during the query.
            XElement[] removeKeys = addKeys.Where(element =>
                 {
                     var value = element.Attribute(StringLookup.GetString39())?.Value;
                     return value == null || !config.InstanceDictionary.ContainsKey(value);
                 }
                ).ToArray();
            foreach (XElement removeKey in removeKeys)
            {
                removeKey.Remove();
            }
        }

        #endregion
    }
}
