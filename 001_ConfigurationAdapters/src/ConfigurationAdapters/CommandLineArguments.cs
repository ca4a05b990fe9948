using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Text;
using ConfigurationLibrary.Arguments;
using ConfigurationLibrary.Configuration;
using CoreLibrary.Interfaces.Arguments;
using CoreLibrary.Interfaces.Configuration.BaseTypes;
using CoreLibrary.Interfaces.Uris;
using CoreLibrary.Utility;
using Resources;

// ReSharper disable once CheckNamespace
namespace ConfigurationAdapters
{
    /// <summary>Implementation of <see cref="IArgumentGetter" /></summary>
    /// <inherited />
    internal class CommandLineArguments : IArgumentGetter
    {
        /// <summary>Type of the config.</summary>
        private Type _baseConfigType;

        /// <summary>Flag to indicate if the access is case-sensitive.</summary>
        private bool _isCaseSensitive;

        /// <inheritdoc />
        public void AddConfiguration(IConfigurationBase appConfigBase, bool clearConfig)
        {
            // A null configuration is ignored. Otherwise the merged configuration is registered
            // back with the factory, so later BaseConfig reads see the merge.
            if (appConfigBase != null)
            {
                var config = BaseConfig;
                config.AddConfiguration(appConfigBase, clearConfig);
                AppConfigFactory.Instance.SetInstance(config);
            }
        }

        /// <inheritdoc />
        public bool IsCaseSensitive { get => _isCaseSensitive; set => _isCaseSensitive = value; }

        /// <inheritdoc />
        public IConfigurationBase BaseConfig =>
            AppConfigFactory.Instance.GetInstance(BaseConfigType, IsCaseSensitive);

        /// <inheritdoc />
        public IEqualityComparer<string> EqualityComparer => BaseConfig.EqualityComparer;

        /// <inheritdoc />
        public Type BaseConfigType
        {
            get
            {
                // Resolved lazily from the factory on first use, unless a type was set explicitly.
                if (_baseConfigType == null)
                    _baseConfigType = AppConfigFactory.Instance.AppConfigBaseType;

                return _baseConfigType;
            }
            set => _baseConfigType = value;
        }

        /// <inheritdoc />
        public bool ClearActualValues { get => BaseConfig.ClearActualValues; set => BaseConfig.ClearActualValues = value; }

        /// <inheritdoc />
        public string FileName => (BaseConfig as AppConfigFileBase)?.FileName;

        /// <inheritdoc />
        public bool? GetBooleanFromArguments(string parameterToSearch)
        {
            return GetBooleanFromArguments(GetCommandLineArgs(), parameterToSearch);
        }

        /// <inheritdoc />
        public decimal? GetDecimalFromArguments(string parameterToSearch)
        {
            return GetDecimalFromArguments(GetCommandLineArgs(), parameterToSearch);
        }

        /// <inheritdoc />
        public void GetDecimalFromArguments(string parameterToSearch, decimal? value)
        {
            SetDecimalFromArguments(GetCommandLineArgs(), parameterToSearch, value);
        }

        /// <inheritdoc />
        public int? GetIntegerFromArguments(string parameterToSearch)
        {
            return GetIntegerFromArguments(GetCommandLineArgs(), parameterToSearch);
        }

        /// <inheritdoc />
        public string[] GetPartsFromArguments(string parameterToSearch, char? separator = null)
        {
            return GetPartsFromArguments(GetCommandLineArgs(), parameterToSearch, separator);
        }

        /// <inheritdoc />
        public string GetValueFromArguments(string parameterToSearch, string defaultValue = "")
        {
            return GetValueFromArguments(GetCommandLineArgs(), parameterToSearch, defaultValue);
        }

        /// <inheritdoc />
        public string Location
        {
            get => (BaseConfig as AppConfigFileBase)?.Location;
            set
            {
                var appConfigBase = BaseConfig as AppConfigFileBase;

                if (appConfigBase != null)
                    appConfigBase.Location = value;
            }
        }

        /// <inheritdoc />
        public char Separator
        {
            get => BaseConfig.Separator;
            set => BaseConfig.Separator = value;
        }

        /// <inheritdoc />
        public void SetBooleanFromArguments(string parameterToSearch, bool? value)
        {
            // The string[] setters never read args, so null is passed here. Only the Uri overloads
            // check their args for null.
            SetBooleanFromArguments((string[])null, parameterToSearch, value);
        }

        /// <inheritdoc />
        public void SetDecimalFromArguments(string parameterToSearch, decimal? value)
        {
            SetDecimalFromArguments((string[])null, parameterToSearch, value);
        }

        /// <inheritdoc />
        public void SetIntegerFromArguments(string parameterToSearch, int? value)
        {
            SetIntegerFromArguments((string[])null,parameterToSearch, value);
        }

        /// <inheritdoc />
        public void SetValueFromArguments(string parameterToSearch, string value)
        {
            SetValueFromArguments((string[])null, parameterToSearch, value);
        }

        /// <inheritdoc />
        public void Dispose()
        {
            // Rebuilds the shared instance's dictionary from its own pairs, using its current
            // ClearActualValues flag.
            ArgumentGetter.Instance.BaseConfig.RefreshDictionary(
                ArgumentGetter.Instance.BaseConfig.GetKeyValuePairs(ArgumentGetter.Instance.BaseConfig.ClearActualValues));
        }

        /// <summary>List for storing all no cachable keys.</summary>
        private readonly List<string> _nonCachableKeys = new List<string>();

        /// <summary>Default keys which are not written to the generated command line.</summary>
        private readonly string[] _argsToExclude = {
                                                       StringLookup.GetString24(),
                                                       StringLookup.GetString25(),
                                                       StringLookup.GetString28(),
                                                       StringLookup.GetString29(),
                                                       StringLookup.GetString20(),
                                                       StringLookup.GetString20(),
                                                       StringLookup.GetString26()
                                                   };

        /// <summary>List for storing all keys which are currently getting searched to avoid infinite recursions.</summary>
        private readonly List<string> _searchedKeysOnGet = new List<string>();

        /// <summary>Default prefixes which mark a key at the arguments.</summary>
        private readonly string[] _prefixArguments =
            {StringLookup.GetString30(), StringLookup.GetString31()};

        /// <summary>Default separators between key and value at the arguments.</summary>
        private readonly string[] _prefixesToUse = {StringLookup.GetString32(), StringLookup.GetString12()};

        /// <summary>Default prefixes which mark a key at an URI.</summary>
        private readonly string[] _uriPrefixes = {StringLookup.GetString14(), StringLookup.GetString13()};

        /// <summary>Default separators between key and value at an URI.</summary>
        private readonly string[] _uriSeparators = { StringLookup.GetString12() };

        /// <summary>Converter for URIs.</summary>
        private readonly IUriConverter _converter = new ConfigurationLibrary.Conversion.UriConverter();

        /// <summary>Checks if key is not excluded from the generated command line.</summary>
        /// <param name="key">key to proof</param>
        /// <returns>True if the key is not excluded, otherwise false.</returns>
        private bool KeyIsToSearch(string key)
        {
            // Exclusion is an exact match against the configured list, so the check is
            // case-sensitive.
            return ArgumentsToExclude.Contains(key).Equals(false);
        }

        /// <summary>Searches the key in the config parts.</summary>
        /// <param name="args">The passed arguments</param>
        /// <param name="parameterToSearch">The key to search.</param>
        /// <param name="defaultValue">The default value if search yields no results.</param>
        /// <param name="prefixArguments">The prefixes to add to the key at arguments.</param>
        /// <param name="prefixesToUse">The separators between key and value.</param>
        /// <returns>The found value in the config.</returns>
        private string SearchKeyInConfig(string[] args, string parameterToSearch, string defaultValue, string[] prefixArguments, string[] prefixesToUse)
        {
            // The stored value is read before searching, so it can serve as the fallback when the
            // arguments give nothing.
            var dictionaryValue = BaseConfig[parameterToSearch];

            // no cachable key - return last read value
            if (_nonCachableKeys.Contains(parameterToSearch)) return dictionaryValue;

            string returnValue = null;

            // The key stays in the list while it is being searched. A nested lookup of the same
            // key, for example through the separator or prefix getters, skips the search and
            // returns null instead of recursing without end.
            lock (_searchedKeysOnGet)
            {
                // already searched keys will be avoid to check again. So no recursion is to expect
                if (!_searchedKeysOnGet.Contains(parameterToSearch))
                {
                    _searchedKeysOnGet.Add(parameterToSearch);

                    // Splits the value apart here after argument pieces that were split at blanks
                    // have been put back together.
                    args = RemoveOrphanedPairs(prefixArguments, prefixesToUse, ArgumentGetter.Instance.Separator.ToString(), args);

                    // Order of precedence: a prefix+key+separator+value argument, then a bare
                    // prefix+key flag or the default value, then the stored value.
                    var result = FindValue(args, parameterToSearch, prefixArguments, prefixesToUse);

                    if (string.IsNullOrEmpty(result))
                        result = FindValue(args, parameterToSearch, defaultValue, prefixArguments);

                    // if we couldn't find any value, we use the value from app.config
                    if (string.IsNullOrEmpty(result) && !string.IsNullOrEmpty(dictionaryValue)) result = dictionaryValue;

                    // save config to dictionary
                    if (!string.IsNullOrEmpty(result)) BaseConfig[parameterToSearch] = result;
                    else result = BaseConfig[parameterToSearch];

                    returnValue = result;
                }

                _searchedKeysOnGet.Remove(parameterToSearch);
            }

            // Surrounding double quotes are trimmed from the result, for example "\"a b\"" becomes
            // "a b".
            return returnValue?.Trim('"');
        }

        /// <summary>Returns all arguments as array.</summary>
        /// <returns>Array of arguments</returns>
        private string[] GetCommandLineArgs()
        {
            // Splits the raw command line into pieces. A piece normally ends at the delimiter, but
            // when a quote starts before the next delimiter, the piece runs to the closing quote
            // so that quoted blanks stay inside.
            var args = new List<string>();

            var arguments = Environment.CommandLine;
            int number;
            do
            {
                number = arguments.IndexOf(StringLookup.GetString21(), StringComparison.Ordinal);
                // the first argument can contain a "Quotation Mark", so we must check to ignore it.
                var indexQuotation = arguments.IndexOf(StringLookup.GetString22(), StringComparison.Ordinal);

                // With no further delimiter, the rest of the line is the last piece.
                if (number < 0)
                    number = arguments.Length;

                if (indexQuotation < 0 || number < indexQuotation)
                {
                    args.Add(arguments.Substring(0, number));
                    arguments = arguments.Substring(Math.Min(number + 1, arguments.Length)).TrimStart();
                }
                else
                {
                    // Here we must to proof that "QuotationMark" could be inside the "removal process".
                    var quotationMark = arguments.IndexOf(StringLookup.GetString23(), indexQuotation + 1, StringComparison.Ordinal) + 1;

                    // With no closing quote, the piece runs to the end of the line, and the loop
                    // stops below.
                    if (quotationMark == 0)
                        quotationMark = arguments.Length;

                    var temp = arguments.Substring(0, quotationMark);
                    args.Add(temp);

                    quotationMark = arguments.IndexOf(StringLookup.GetString23(), indexQuotation + 1, StringComparison.Ordinal);

                    if (quotationMark < 0)
                        break;

                    // Skips the closing quote and the character after it before parsing the rest.
                    arguments = arguments.Substring(Math.Min(quotationMark + 2, arguments.Length)).TrimStart();
                }
            }
            while (number > 0 && arguments.Length > 0);

            return args.ToArray();
        }

        /// <summary>Reads the key out of a pair by removing its prefix and everything from the first separator on.</summary>
        /// <param name="separators">The separators between key and value.</param>
        /// <param name="prefixes">The possible prefixes.</param>
        /// <param name="pair">The pair with the key.</param>
        /// <returns>The key read out from the pair, or null if no prefix matches.</returns>
        private static string FindPair(string[] separators, string[] prefixes, string pair)
        {
            // Returns the key part of a pair. For a pair made of prefix p, key k, separator s and
            // value v, it returns k. Without a matching prefix it returns null. Without a
            // separator it returns everything after the prefix.
            string value = null;
            var specialArg = prefixes.FirstOrDefault(p => pair.StartsWith(p));

            if (!string.IsNullOrEmpty(specialArg))
            {
                // Remove prefix from value for later comparison.
                value = pair.Substring(specialArg.Length);

                // find the first separator which occurs in the value.
                specialArg = separators.Where(s => value.Contains(s))
                                       .OrderBy(s => value.IndexOf(s)).FirstOrDefault();

                if (!string.IsNullOrEmpty(specialArg))
                    value = value.Substring(0, value.IndexOf(specialArg, StringComparison.Ordinal));
            }

            return value;
        }

        /// <summary>Joins orphaned parts to the preceding entry with the same key, so that values split at blanks are together again.</summary>
        /// <param name="args">The prefixes which mark a key.</param>
        /// <param name="pairs">The separators between key and value.</param>
        /// <param name="separator">The separator.</param>
        /// <param name="values">The values for which we must join all orphaned values.</param>
        /// <returns>Array without orphaned entries.</returns>
        private string[] RemoveOrphanedPairs(string[] args, string[] pairs, string separator, string[] values)
        {
            var valueArgs = new List<string>(values);
            for (var i = 0; i < valueArgs.Count; i++)
            {
                // Moves i on to the next entry that starts with a key prefix.
                for (; i < valueArgs.Count; i++)
                    if (args.Any(valueArgs[i].StartsWith))
                        break;

                if (i + 1 < valueArgs.Count && !(args.Any(valueArgs[i + 1].StartsWith)))
                {
                    var prefix = FindPair(pairs, args, valueArgs[i]);
                    if (!string.IsNullOrEmpty(prefix))
                    {
                        if (string.Compare(prefix, FindPair(pairs, args, valueArgs[i + 1]),
                                           StringComparison.Ordinal) == 0)
                        {
                            // we must delete the second entry
                            if (!string.IsNullOrEmpty(valueArgs[i + 1].Trim('"')))
                                valueArgs[i] += separator + valueArgs[i + 1];

                            valueArgs.RemoveAt(i + 1);
                        }
                    }
                }
            }

            return valueArgs.ToArray();
        }

        /// <summary>Finds the value of the specified parameter, given as prefix, key, separator and value.</summary>
        /// <param name="argsArray">The arguments.</param>
        /// <param name="parameterToSearch">The parameter to search.</param>
        /// <param name="prefixArguments">The prefixes of the key.</param>
        /// <param name="prefixesToUse">The separators between key and value.</param>
        /// <returns>The value of the parameter.</returns>
        private static string FindValue(string[] argsArray, string parameterToSearch, string[] prefixArguments, string[] prefixesToUse)
        {
            // Prefixes are tried in order, and for each prefix the separators are tried in order.
            // The first non-empty match wins. The key and the argument are both lower-cased, so
            // the key match ignores case, but the value is returned in its original case.
            var keyValue = StringLookup.GetString11();
            foreach (var prefixArg in prefixArguments)
            {
                foreach (var prefixIdentifier in prefixesToUse)
                {
                    // upper and lower case is allowed
                    var firstPart = prefixArg + parameterToSearch?.ToLower() + prefixIdentifier;

                    keyValue = argsArray.FirstOrDefault(pair => pair.ToLower().StartsWith(firstPart))?.Substring(firstPart.Length);

                    if (!string.IsNullOrEmpty(keyValue))
                        return keyValue;
                }
            }

            return keyValue;
        }

        /// <summary>Checks if the parameter is given as a single key without value.</summary>
        /// <param name="argsArray">The arguments.</param>
        /// <param name="parameterToSearch">The parameter to search.</param>
        /// <param name="defaultValue">The default value.</param>
        /// <param name="prefixArguments">The prefixes of the key.</param>
        /// <returns>The value for a given key, otherwise the default value.</returns>
        private static string FindValue(string[] argsArray, string parameterToSearch, string defaultValue, string[] prefixArguments)
        {
            foreach (var prefixArg in prefixArguments)
            {
                var pair = prefixArg + parameterToSearch?.ToLower();
                // Only an argument equal to prefix+key, with no value attached, counts as a flag,
                // and it yields a fixed flag value. Otherwise the default value is returned.
                var value = argsArray.Any(arg => arg.ToLower().Equals(pair)) ? StringLookup.GetString17() : null;

                if (value != null)
                    return value;
            }

            return defaultValue;
        }

        /// <summary>Gets the prefixes which mark a key at the arguments.</summary>
        /// <returns>The prefixes.</returns>
        public string[] GetArguments()
        {
            // When nothing is stored, the built-in prefixes are joined with Separator and stored
            // through SetValueFromArguments. That marks them as non-cachable, so later reads
            // return the stored list directly. The same pattern is used by the other list getters
            // below.
            var value = BaseConfig[StringLookup.GetString24()];

            if (string.IsNullOrEmpty(value))
            {
                var prefixArgument = string.Join(Separator.ToString(), _prefixArguments);
                SetValueFromArguments(StringLookup.GetString24(), prefixArgument);
                value = prefixArgument;
            }

            return value.Split(Separator);
        }

        /// <summary>Sets the prefixes which mark a key at the arguments.</summary>
        /// <param name="value">The prefixes.</param>
        public void SetArguments(string[] value)
        {
            SetValueFromArguments(StringLookup.GetString24(), string.Join(Separator.ToString(), value ?? new string[0]));
        }

        /// <summary>Gets the separators between key and value at the arguments.</summary>
        /// <returns>The separators.</returns>
        public string[] GetAlternateArguments()
        {
            var value = BaseConfig[StringLookup.GetString25()];

            if (string.IsNullOrEmpty(value))
            {
                var prefixToUse = string.Join(Separator.ToString(), _prefixesToUse);
                SetValueFromArguments(StringLookup.GetString25(), prefixToUse);
                value = prefixToUse;
            }

            return value.Split(Separator);
        }

        /// <summary>Sets the separators between key and value at the arguments.</summary>
        /// <param name="value">The separators.</param>
        public void SetAlternateArguments(string[] value)
        {
            SetValueFromArguments(StringLookup.GetString25(), string.Join(Separator.ToString(), value ?? new string[0]));
        }

        /// <inheritdoc />
        public string[] ArgumentsToExclude
        {
            get
            {
                var value = BaseConfig[StringLookup.GetString26()];

                if (string.IsNullOrEmpty(value))
                {
                    var argsToExclude = string.Join(Separator.ToString(), _argsToExclude);
                    SetValueFromArguments(StringLookup.GetString26(), argsToExclude);
                    value = argsToExclude;
                }

                return value.Split(Separator);
            }

            set => SetValueFromArguments(StringLookup.GetString26(), string.Join(Separator.ToString(), value ?? new string[0]));
        }

        /// <inheritdoc />
        public string[] UriPrefixes
        {
            get
            {
                var value = GetValueFromArguments(StringLookup.GetString28(), StringLookup.GetString11());

                if (string.IsNullOrEmpty(value))
                {
                    var uriPrefix = string.Join(Separator.ToString(), _uriPrefixes);
                    SetValueFromArguments(StringLookup.GetString28(), uriPrefix);
                    value = uriPrefix;
                }

                return value.Split(Separator);
            }

            set => SetValueFromArguments(StringLookup.GetString28(), string.Join(Separator.ToString(), value ?? new string[0]));
        }

        /// <inheritdoc />
        public string[] UriSeparators
        {
            get
            {
                var value = GetValueFromArguments(StringLookup.GetString29(), StringLookup.GetString11());

                if (string.IsNullOrEmpty(value))
                {
                    var uriSeparator = string.Join(Separator.ToString(), _uriSeparators);
                    SetValueFromArguments(StringLookup.GetString29(), uriSeparator);
                    value = uriSeparator;
                }

                return value.Split(Separator);
            }

            set => SetValueFromArguments(StringLookup.GetString29(), string.Join(Separator.ToString(), value ?? new string[0]));
        }

        /// <inheritdoc />
        public string this[string key]
        {
            get => GetValueFromArguments(key, StringLookup.GetString11());
            set => SetValueFromArguments(key, value);
        }

        /// <inheritdoc />
        public string GenerateCommandLine()
        {
            // Keys on the exclusion list, such as the prefix and separator settings themselves,
            // are not written to the generated command line.
            // The keys are copied first: the exclusion list stores its default on first use.
            var keys = BaseConfig.InstanceDictionary.Keys.ToArray().Where(KeyIsToSearch).ToArray();

            // Starts with the entry assembly path. When there is no entry assembly, the calling
            // assembly found from the stack trace is used instead.
            var command = new StringBuilder(
                Assembly.GetEntryAssembly()?.Location ??
                CallingAssemblyHelper.Instance.CallingAssemblyByStackTrace().Location);

            for (var i = 0; i < keys.Length; i++)
            {
                var key = keys[i];
                var value = BaseConfig.InstanceDictionary[key];
                // Only the first configured separator and the first configured prefix are used
                // when writing pairs.
                var separator = GetAlternateArguments().FirstOrDefault();

                Boolean boolValue;
                // A bool must contains a value, otherwise it is false, so we must add the value to the command line
                if (bool.TryParse(value, out boolValue))
                {
                    // do not add boolean values which are false
                    if (!boolValue) continue;
                    // A true boolean is written as the key alone, without separator or value, so
                    // it reads back through the bare-flag form. False booleans are left out
                    // entirely.
                    value = StringLookup.GetString11();
                    separator = StringLookup.GetString11();
                }

                command.AppendFormat(StringLookup.GetString27(), GetArguments().FirstOrDefault(),
                                     key, separator, value);
            }

            return command.ToString();
        }

        /// <inheritdoc />
        public bool? GetBooleanFromArguments(string[] args, string parameterToSearch)
        {
            Boolean valueParse;
            var value = GetValueFromArguments(args, parameterToSearch, StringLookup.GetString11());

            return Boolean.TryParse(value, out valueParse) ? valueParse : (bool?) null;
        }

        /// <inheritdoc />
        public decimal? GetDecimalFromArguments(string[] args, string parameterToSearch)
        {
            decimal valueParse;
            var value = GetValueFromArguments(args, parameterToSearch, StringLookup.GetString11());

            return decimal.TryParse(value, out valueParse) ? valueParse : (decimal?) null;
        }

        /// <inheritdoc />
        public int? GetIntegerFromArguments(string[] args, string parameterToSearch)
        {
            int valueParse;
            var value = GetValueFromArguments(args, parameterToSearch, StringLookup.GetString11());

            return int.TryParse(value, out valueParse) ? valueParse : (int?) null;
        }

        /// <inheritdoc />
        public string[] GetPartsFromArguments(string[] args, string parameterToSearch, char? separator = null)
        {
            // A null separator falls back to the configuration's Separator. An empty or missing
            // value gives null, not an empty array.
            separator = separator ?? Separator;

            var value = GetValueFromArguments(args, parameterToSearch, null);

            return string.IsNullOrEmpty(value) ? null : value.Split(separator.Value);
        }

        /// <inheritdoc />
        public string GetValueFromArguments(string[] args, string parameterToSearch, string defaultValue = "")
        {
            // Get Prefixes from application startup parameters and from app.config or use default instead
            var prefixArguments = GetArguments();

            // Get separators from app.config or use default instead
            var prefixesToUse = GetAlternateArguments();

            // search for solution
            return SearchKeyInConfig(args, parameterToSearch, defaultValue, prefixArguments, prefixesToUse);
        }

        /// <inheritdoc />
        public void SetBooleanFromArguments(string[] args, string parameterToSearch, bool? value)
        {
            // Null on a key that was set explicitly removes it entirely. Null on any other key
            // stores value.ToString(), which is an empty string, and marks the key as set.
            if (value == null && _nonCachableKeys.Contains(parameterToSearch))
            {
                _nonCachableKeys.Remove(parameterToSearch);
                BaseConfig.InstanceDictionary.Remove(parameterToSearch);
                return;
            }
            // Explicitly set keys become non-cachable. Later reads then return the stored value
            // directly instead of parsing the arguments again.
            if (_nonCachableKeys.Contains(parameterToSearch) == false) _nonCachableKeys.Add(parameterToSearch);

            BaseConfig[parameterToSearch] = value.ToString();
        }

        /// <inheritdoc />
        public void SetDecimalFromArguments(string[] args, string parameterToSearch, decimal? value)
        {
            if (value == null && _nonCachableKeys.Contains(parameterToSearch))
            {
                _nonCachableKeys.Remove(parameterToSearch);
                BaseConfig.InstanceDictionary.Remove(parameterToSearch);
                return;
            }
            if (_nonCachableKeys.Contains(parameterToSearch) == false) _nonCachableKeys.Add(parameterToSearch);

            BaseConfig[parameterToSearch] = value.ToString();
        }

        /// <inheritdoc />
        public void SetIntegerFromArguments(string[] args, string parameterToSearch, int? value)
        {
            if (value == null && _nonCachableKeys.Contains(parameterToSearch))
            {
                _nonCachableKeys.Remove(parameterToSearch);
                BaseConfig.InstanceDictionary.Remove(parameterToSearch);
                return;
            }
            if (_nonCachableKeys.Contains(parameterToSearch) == false) _nonCachableKeys.Add(parameterToSearch);

            BaseConfig[parameterToSearch] = value.ToString();
        }

        /// <inheritdoc />
        public void SetValueFromArguments(string[] args, string parameterToSearch, string value)
        {
            // A null value always removes the key and drops its non-cachable mark.
            if (value == null)
            {
                if (_nonCachableKeys.Contains(parameterToSearch)) _nonCachableKeys.Remove(parameterToSearch);
                BaseConfig.InstanceDictionary.Remove(parameterToSearch);
            }
            else
            {
                if (_nonCachableKeys.Contains(parameterToSearch) == false) _nonCachableKeys.Add(parameterToSearch);

                BaseConfig[parameterToSearch] = value;
            }

            // Clears any search marker for the key, so the next lookup for it is not skipped.
            lock (_searchedKeysOnGet)
            {
                _searchedKeysOnGet.Remove(parameterToSearch);
            }
        }

        /// <summary>Sets the boolean from arguments, based on <see cref="SetValueFromArguments(string[],string,string)" />.</summary>
        /// <param name="args">The arguments.</param>
        /// <param name="parameterToSearch">The parameter to search.</param>
        /// <param name="value">The value.</param>
        public void SetBooleanFromArguments(Uri args, string parameterToSearch, bool? value)
        {
            // With a null Uri nothing is stored or removed.
            if (args == null)
                return;

            if (value == null && _nonCachableKeys.Contains(parameterToSearch))
            {
                _nonCachableKeys.Remove(parameterToSearch);
                BaseConfig.InstanceDictionary.Remove(parameterToSearch);
                return;
            }
            if (_nonCachableKeys.Contains(parameterToSearch) == false) _nonCachableKeys.Add(parameterToSearch);

            BaseConfig[parameterToSearch] = value.ToString();
        }

        /// <summary>Sets the decimal from arguments, based on <see cref="SetValueFromArguments(string[],string,string)" />.</summary>
        /// <param name="args">The arguments.</param>
        /// <param name="parameterToSearch">The parameter to search.</param>
        /// <param name="value">The value.</param>
        public void SetDecimalFromArguments(Uri args, string parameterToSearch, decimal? value)
        {
            if (args == null)
                return;

            if (value == null && _nonCachableKeys.Contains(parameterToSearch))
            {
                _nonCachableKeys.Remove(parameterToSearch);
                BaseConfig.InstanceDictionary.Remove(parameterToSearch);
                return;
            }
            if (_nonCachableKeys.Contains(parameterToSearch) == false) _nonCachableKeys.Add(parameterToSearch);

            BaseConfig[parameterToSearch] = value.ToString();
        }

        /// <summary>Sets the integer from arguments, based on <see cref="SetValueFromArguments(string[],string,string)" />.</summary>
        /// <param name="args">The arguments.</param>
        /// <param name="parameterToSearch">The parameter to search.</param>
        /// <param name="value">The value.</param>
        public void SetIntegerFromArguments(Uri args, string parameterToSearch, int? value)
        {
            if (args == null)
                return;

            if (value == null && _nonCachableKeys.Contains(parameterToSearch))
            {
                _nonCachableKeys.Remove(parameterToSearch);
                BaseConfig.InstanceDictionary.Remove(parameterToSearch);
                return;
            }
            if (_nonCachableKeys.Contains(parameterToSearch) == false) _nonCachableKeys.Add(parameterToSearch);

            BaseConfig[parameterToSearch] = value.ToString();
        }

        /// <summary>Sets the value from arguments.</summary>
        /// <param name="args">The arguments.</param>
        /// <param name="parameterToSearch">The parameter to search.</param>
        /// <param name="value">The value.</param>
        public void SetValueFromArguments(Uri args, string parameterToSearch, string value)
        {
            if (args == null)
                return;

            if (value == null)
            {
                if (_nonCachableKeys.Contains(parameterToSearch)) _nonCachableKeys.Remove(parameterToSearch);
                BaseConfig.InstanceDictionary.Remove(parameterToSearch);
                return;
            }
            if (_nonCachableKeys.Contains(parameterToSearch) == false) _nonCachableKeys.Add(parameterToSearch);

            BaseConfig[parameterToSearch] = value;
        }

        /// <inheritdoc />
        public IUriConverter UriConverter => _converter;

        /// <inheritdoc />
        public bool? GetBooleanFromArguments(Uri args, string parameterToSearch)
        {
            bool valueParse;
            var value = GetValueFromArguments(args, parameterToSearch, StringLookup.GetString11());

            return bool.TryParse(value, out valueParse) ? valueParse : (bool?) null;
        }

        /// <inheritdoc />
        public decimal? GetDecimalFromArguments(Uri args, string parameterToSearch)
        {
            decimal valueParse;
            var value = GetValueFromArguments(args, parameterToSearch, StringLookup.GetString11());

            return decimal.TryParse(value, out valueParse) ? valueParse : (decimal?) null;
        }

        /// <inheritdoc />
        public int? GetIntegerFromArguments(Uri args, string parameterToSearch)
        {
            int valueParse;
            var value = GetValueFromArguments(args, parameterToSearch, StringLookup.GetString11());

            return int.TryParse(value, out valueParse) ? valueParse : (int?) null;
        }

        /// <inheritdoc />
        public string[] GetPartsFromArguments(Uri args, string parameterToSearch, char? separator = null)
        {
            separator = separator ?? Separator;

            var value = GetValueFromArguments(args, parameterToSearch, null);

            return string.IsNullOrEmpty(value) ? null : value.Split(separator.Value);
        }

        /// <inheritdoc />
        public string GetValueFromArguments(Uri args, string parameterToSearch, string defaultValue = "")
        {
            // Explicitly set keys return their stored value before the Uri is even split.
            var dictionaryValue = BaseConfig[parameterToSearch];

            // no cachable key - return last read value
            if (_nonCachableKeys.Contains(parameterToSearch)) return dictionaryValue;

            // The Uri is split into pieces and searched with the URI prefixes and separators
            // instead of the command-line ones.
            var argsArray = global::ConfigurationAdapters.UriConverter.SplitUri(args);

            return SearchKeyInConfig(argsArray, parameterToSearch, defaultValue, UriPrefixes,
                                     UriSeparators);
        }
    }
}
