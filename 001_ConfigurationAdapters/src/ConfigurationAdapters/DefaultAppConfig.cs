/*
 * Gives an XML-backed application configuration whose reading and saving go through
 * XmlAppConfigPersister. The constructor can register the new instance with the factory as the
 * IAppConfig instance. GetKeyValuePairs reads the document, takes the matching child elements of
 * one section under the root, and turns two attributes of each element into a key/value pair.
 * EnsureInstanceDictionary creates the dictionary the first time it is needed and fills it from
 * that read.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml.Linq;
using ConfigurationLibrary.Configuration;
using ConfigurationLibrary.Interfaces.Configuration;
using ConfigurationLibrary.Interfaces.Configuration.Persister;
using CoreLibrary.Collections;
using CoreLibrary.Interfaces.Collections;
using CoreLibrary.Interfaces.Configuration.BaseTypes;
using CoreLibrary.Interfaces.Configuration.Persister;
using CoreLibrary.Interfaces.Logging;
using CoreLibrary.Logging;

using Resources;

namespace ConfigurationAdapters
{
    /// <inheritdoc />
    /// <summary>
    ///     This class is what gets called by the factory to create in instance.
    /// </summary>
    /// <seealso cref="T:ConfigurationAdapters.AppConfigFileBase" />
    /// <seealso cref="T:ConfigurationLibrary.Interfaces.Configuration.IAppConfig" />
    /// <seealso cref="T:ConfigurationLibrary.Interfaces.Configuration.BaseTypes.IWritableConfigurationBase" />
    internal class DefaultAppConfig : AppConfigFileBase, IAppConfig
    {
        /// <summary>
        /// Persister instance
        /// </summary>
        private readonly IConfigurationPersister ConfigurationPersister;

        /// <summary>
        ///     INITIALIZES a new instance of the <see cref="DefaultAppConfig" /> class.
        /// </summary>
        /// <param name="register">if set to <c>true</c> [register].</param>
        /// <param name="isCaseSensitive">if set to <c>true</c> [is case sensitive].</param>
        public DefaultAppConfig(bool register, bool isCaseSensitive)
            : base(isCaseSensitive)
        {
            // The persister is assigned before registration, so the instance is fully set up when
            // it is shared.
            ConfigurationPersister = new XmlAppConfigPersister();
            // FileName uses this extension when useSuffix is false.
            fallbackExtension = StringLookup.GetString33();
            if (register) ConfigurationLibrary.Configuration.AppConfigFactory.Instance.SetInstance(
                typeof(IAppConfig), this);
        }

        /// <summary>
        /// This is the constructor the factory calls, and it always registers.
        /// </summary>
        public DefaultAppConfig(bool isCaseSensitive)
            : this(true, isCaseSensitive) { }


        public override KeyValuePair<string, string>[] GetKeyValuePairs(bool clearActualValues)
        {
            
            var lAppConfig = ConfigurationPersister.ReadAppConfig(this);
            // Gives null if there is no document, no root, or no section element; otherwise it
            // gives the array of matching children.
            var lStingdValue = lAppConfig?.Root?.Element(lAppConfig.Root == null
                                       ? null
                                       : StringLookup.GetString46())?.Elements(
                                      lAppConfig.Root.Element(lAppConfig.Root == null
                                          ? null
                                          : StringLookup.GetString46()) == null
                                          ? null
                                          : StringLookup.GetString38())
                .ToArray();

            // Clearing happens after the document has been read and before the pairs are built.
            if (clearActualValues) ClearInstanceDictionary(EqualityComparer);

            var lResult = new List<KeyValuePair<string, string>>();
            if (lStingdValue != null)
                foreach (var item in lStingdValue)
                {
                    // An element without either attribute still adds a pair with a null key or
                    // value. Duplicate keys are returned in document order.
                    var lKey = item.Attribute(StringLookup.GetString39())?.Value;
                    var lValue = item.Attribute(StringLookup.GetString40())?.Value;
                    lResult.Add(new KeyValuePair<string, string>(lKey, lValue));
                }

            return lResult.ToArray();
        }

        public override bool Save(IConfigPersister persister = null, Stream writeStream = null)
        {
            // With no persister passed, saving uses this instance's XML persister; writeStream is
            // passed on unchanged, even when it is null.
            if (persister == null) persister = ConfigurationPersister;
            return persister.Save(this, writeStream);
        }

        protected override IInstanceDictionary<string, string> EnsureInstanceDictionary(
            IEqualityComparer<string> equalityComparer)
        {
            // The dictionary is built only once; later calls return the same one without reading
            // the file again.
            if (BaseInstanceDictionary == null)
            {
                BaseInstanceDictionary =
                    InstanceDictionary<string, string>.CreateDictionary(equalityComparer);
                RefreshDictionary(GetKeyValuePairs(ClearActualValues));
            }

            return BaseInstanceDictionary;
        }
    }
}
