/*
 * Works out which file a file-backed configuration reads and where it is saved. FileName starts
 * from Location, or from the executing class's assembly path without its extension, then adds a
 * suffix and Extension, trying candidates that exist on disk. SaveLocation takes a path from the
 * argument getter or builds one from an expanded base folder, a company or assembly name, and the
 * file name, then writes the result back. Setting Location reloads the values and then overlays
 * any values from a separate save file by swapping Stream for a moment. GetStreamReader opens
 * FileName only when no Stream is set.
 */
using System;
using System.Linq;
using System.Reflection;
using ConfigurationLibrary.Arguments;
using ConfigurationLibrary.Configuration;
using ConfigurationLibrary.Interfaces.Configuration.BaseTypes;
using ConfigurationLibrary.Utility;
using CoreLibrary.Interfaces.Arguments;
using CoreLibrary.Interfaces.Configuration.BaseTypes;
using CoreLibrary.Interfaces.Logging;
using CoreLibrary.Logging;
using Resources;
using Directory = System.IO.Directory;
using File = System.IO.File;
using Path = System.IO.Path;
using Stream = System.IO.Stream;
using StreamReader = System.IO.StreamReader;

namespace ConfigurationAdapters
{
    /// <inheritdoc />
    /// <summary>
    ///     Class AppConfigFileBase.
    /// </summary>
    internal abstract class AppConfigFileBase : AppConfigBase, IWritableConfigurationBase, IFileConfig
    {
        /// <summary>
        /// The location
        /// </summary>
        private string mLocation = Assembly.GetEntryAssembly()?.Location;

        /// <summary>
        /// Whether the configuration suffix is used to build the file name
        /// </summary>
        protected bool useSuffix = true;

        /// <summary>
        /// The extension used when the configuration suffix is not used
        /// </summary>
        protected string fallbackExtension;

        /// <summary>
        /// Initializes a new instance of the <see cref="AppConfigFileBase"/> class.
        /// </summary>
        /// <param name="isCaseSensitive">if set to <c>true</c> [is case sensitive].</param>
        protected AppConfigFileBase(bool isCaseSensitive) : base(isCaseSensitive)
        {
        }

        /// <summary>
        /// Gets the save location.
        /// </summary>
        /// <value>The save location.</value>
        public string SaveLocation
        {
            get
            {
                // If ArgumentGetter.Instance is null, the cast and the null-conditional index give
                // null, so the path is built in the else branch.
                var lArgumentsSaveLocation = ((IArgumentGetterBase) ArgumentGetter.Instance)?.BaseConfig[StringLookup.GetString36()];
                string lResult;
                if (!string.IsNullOrEmpty(lArgumentsSaveLocation))
                {
                    lResult = lArgumentsSaveLocation;
                }
                else
                {
                    lResult = StringLookup.GetString37();
                    var lAssembly = Assembly.GetEntryAssembly();
                    // GetEntryAssembly can return null when no managed entry point exists, so the
                    // executing assembly is used instead.
                    if (lAssembly == null) lAssembly = Assembly.GetExecutingAssembly();
                    var lAttrCompany =
                        (AssemblyCompanyAttribute) lAssembly
                            .GetCustomAttributes(typeof(AssemblyCompanyAttribute), false).FirstOrDefault();
                    // Uses the assembly's company attribute if one is present, otherwise the
                    // assembly's simple name.
                    var lCompanyName = lAttrCompany != null ? lAttrCompany.Company : lAssembly.GetName().Name;
                    // Example: with base folder B, company X and Location "D:\app\Tool", the
                    // result is B\X\Tool.
                    lResult = Path.Combine(EnvironmentVariableUtility.Instance.ExpandEnvironmentVariables(lResult),
                        lCompanyName,
                        Path.GetFileName(Location ?? FileName));
                }

                // The getter stores the path it returns back into the argument getter under the
                // same key, so each read has this side effect.
                if (ArgumentGetter.Instance != null)
                    ((IArgumentGetterBase) ArgumentGetter.Instance).SetValueFromArguments(StringLookup.GetString36(), lResult);
                // If the result is still empty, the read path from FileName is used.
                if (string.IsNullOrEmpty(lResult)) lResult = FileName;
                return lResult;
            }

            set
            {
                // If there is no argument getter, the assigned value is dropped.
                if (ArgumentGetter.Instance != null) ((IArgumentGetterBase) ArgumentGetter.Instance).SetValueFromArguments(StringLookup.GetString36(), value);
            }
        }

        /// <summary>
        /// Gets the name of the file.
        /// </summary>
        /// <value>The name of the file.</value>
        public string FileName
        {
            get
            {
                // Once ConfigSuffix has been non-empty, useSuffix stays true even if the suffix is
                // cleared later.
                useSuffix |= !string.IsNullOrEmpty(ConfigSuffix);
                string lBaseFileName = (Location ?? Path.Combine(Path.GetDirectoryName(GetType().Assembly.Location),
                                            Path.GetFileNameWithoutExtension(GetType().Assembly.Location)))
                                       ?? throw new InvalidOperationException();
                if (useSuffix)
                {
                    string lDotDotConfigSuffix =
                        string.IsNullOrEmpty(ConfigSuffix)
                            ? StringLookup.GetString11()
                            : ConfigSuffix;
                    // Candidates are tried in order and the last one is returned even if it does
                    // not exist. Example: base "D:\app\Tool", ConfigSuffix "Dev", Extension
                    // ".config" gives "D:\app\ToolDev.config" for the first two tries, then
                    // "D:\app\Tool.config".
                    string lFile = lBaseFileName + lDotDotConfigSuffix + Extension;
                    if (!File.Exists(lFile)) lFile = lBaseFileName + ConfigSuffix + Extension;
                    if (!File.Exists(lFile)) lFile = lBaseFileName + Extension;
                    return lFile;
                }

                // Used only when a subclass has set useSuffix to false and ConfigSuffix is empty.
                // No check is made that this file exists.
                string lResult = lBaseFileName + fallbackExtension;
                return lResult;
            }
        }

        public string Location
        {
            get
            {
                return mLocation;
            }

            set
            {
                // A non-empty location drops Stream so reads come from the file; a null or empty
                // location keeps the current Stream.
                if (!string.IsNullOrEmpty(value))
                    Stream = null;

                mLocation = value;
                RefreshDictionary(GetKeyValuePairs(ClearActualValues));
                // The overlay runs only when a distinct save file exists. Its values are read with
                // clearing off, so they go on top of the values just loaded from FileName.
                if ((SaveLocation != FileName) && File.Exists(SaveLocation))
                {
                    // Stream is pointed at the save file only for this one read, then restored to
                    // what it was before.
                    var lOldAppConfig = Stream;
                    Stream = File.OpenRead(SaveLocation);
                    RefreshDictionary(GetKeyValuePairs(false));
                    Stream.Close();
                    Stream = lOldAppConfig;
                }
            }
        }

        /// <summary>
        /// Adds the additional location.
        /// </summary>
        /// <param name="location">The location that is added to the already existing Location.</param>
        public void AddLocation(string location)
        {
            // Assigns over the previous location and reloads. Unlike the Location setter, it does
            // not reset Stream and does not overlay the save file.
            mLocation = location;
            RefreshDictionary(GetKeyValuePairs(ClearActualValues));
        }

        /// <summary>
        /// Gets the stream reader.
        /// </summary>
        /// <returns>StreamReader.</returns>
        public override StreamReader GetStreamReader()
        {
            StreamReader lResult;
            if (Stream == null)
            {
                var lFile = FileName;
                // Returns null when the file is missing, so callers must handle a null reader.
                if (!File.Exists(lFile)) return null;
                lResult = File.OpenText(lFile);
            }
            else
            {
                lResult = base.GetStreamReader();
            }

            return lResult;
        }
    }
}
