/*
 * Expands tokens in a path in a fixed order. A token for the common application data folder is
 * replaced first, then a token for the x86 program files folder, whose value comes from one
 * environment variable or a fallback variable, and finally standard %VAR% expansion is applied. It
 * also provides a helper that sorts a hashtable's entries by value length and then by value.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using ConfigurationLibrary.Interfaces.Utility;
using CoreLibrary.Extenders.StringManipulation;
using Resources;

namespace ConfigurationAdapters
{
    /// <inheritdoc />
    /// <summary>
    ///     Class EnvironmentVariableExpander.
    /// </summary>
    internal class EnvironmentVariableExpander : IEnvironmentVariableUtility
    {
        /// <summary>
        ///     Paths the environment variables.
        /// </summary>
        /// <param name="path">The path.</param>
        /// <returns>System.String.</returns>
        public string ExpandEnvironmentVariables(string path)
        {
            // The custom tokens are replaced before Environment.ExpandEnvironmentVariables, which
            // throws ArgumentNullException when given a null path.
            path = ExpandApplicationData(path);
            path = ReplaceProgramFilesX86(path);
            return Environment.ExpandEnvironmentVariables(path);
        }

        /// <summary>
        ///     Gets the program files x 86.
        /// </summary>
        /// <returns>System.String.</returns>
        public string GetProgramFilesX86()
        {
            var lResult = Environment.GetEnvironmentVariable(StringLookup.GetString04());
            // Falls back to the second variable when the first is unset or empty. The result can
            // still be null.
            if (string.IsNullOrEmpty(lResult)) lResult = Environment.GetEnvironmentVariable(StringLookup.GetString05());
            return lResult;
        }

        /// <summary>
        ///     Replaces the program files x 86.
        /// </summary>
        /// <param name="path">The path.</param>
        /// <returns>System.String.</returns>
        public string ReplaceProgramFilesX86(string path)
        {
            if ((path != null) && path.ToUpper().Contains(StringLookup.GetString06()))
                path = StringReplacer.ReplaceCaseInsensitive(path, StringLookup.GetString06(), GetProgramFilesX86());
            return path;
        }

        /// <summary>
        ///     Sorts the dictionary by lenght then value.
        /// </summary>
        /// <param name="aDictionary">A dictionary.</param>
        /// <param name="descending">if set to <c>true</c> [descending].</param>
        /// <returns>List&lt;KeyValuePair&lt;System.String, System.String&gt;&gt;.</returns>
        public List<KeyValuePair<string, string>> SortDictionaryByLenghtThenValue(Hashtable aDictionary,
            bool descending = false)
        {
            var lRetVal = new List<KeyValuePair<string, string>>();
            // All keys and values must be strings, or the cast throws. Values must also be
            // non-null, because the comparer reads their Length.
            foreach (var key in aDictionary.Keys)
                lRetVal.Add(new KeyValuePair<string, string>((string) key, (string) aDictionary[key]));
            lRetVal.Sort((pair1, pair2) =>
            {
                // Sorts by value length, then by ordinal value; descending reverses both. Example:
                // "ab","b","aa" sorts ascending to "b","aa","ab" and descending to "ab","aa","b".
                var retVal = (descending ? -1 : 1) * (pair1.Value.Length > pair2.Value.Length
                                 ? 1
                                 : pair2.Value.Length > pair1.Value.Length
                                     ? -1
                                     : 0);
                if (retVal == 0) retVal = (descending ? -1 : 1) * string.Compare(pair1.Value, pair2.Value, StringComparison.Ordinal);
                return retVal;
            });

            return lRetVal;
        }

        private string ExpandApplicationData(string aValue)
        {
            // The token is replaced without regard to case, using the machine-wide
            // CommonApplicationData folder.
            if ((aValue != null) && aValue.ToUpper().Contains(StringLookup.GetString09()))
                aValue = StringReplacer.ReplaceCaseInsensitive(aValue, StringLookup.GetString09(),
                    Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData));
            return aValue;
        }
    }
}
