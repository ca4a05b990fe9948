/*
 * Pulls key names out of command-line style arguments. For each argument and each prefix it starts
 * with, the key is the text after the prefix, cut at the suffix that gives the shortest key. If
 * there is no suffix match, the key is the rest of the argument. Example: "-name=val" with prefix
 * "-" and suffixes "=" and ":" gives "name". An argument that matches two prefixes adds two keys.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using ConfigurationLibrary.Interfaces.Conversion;

namespace ConfigurationLibrary.Internals.Conversion
{
    /// <summary>
    ///     Class KeysGetterInternal.
    /// </summary>
    /// <seealso cref="T:ConfigurationLibrary.Interfaces.Conversion.IKeysGetter" />
    public class KeysGetterInternal : IKeysGetter
    {
        /// <summary>
        ///     Gets the keys.
        /// </summary>
        /// <param name="args">The arguments.</param>
        /// <param name="prefixes">The prefixes.</param>
        /// <param name="suffexes">The suffexes.</param>
        /// <returns>System.String[].</returns>
        public string[] GetKeys(string[] args, string[] prefixes, string[] suffexes)
        {
            var lList = new List<string>();
            for (var deepRunning = 0; deepRunning < args.Length; deepRunning++)
            {
                foreach (var lPrefix in prefixes)
                    if (args[deepRunning].StartsWith(lPrefix))
                    {
                        // For each suffix found in the argument, the key is cut at that suffix's
                        // first occurrence, and the shortest result wins. If suffixes is null, no
                        // cut is made.
                        var lKey = suffexes == null
                            ? null
                            : suffexes
                                .Where(item => args[deepRunning].Contains(item))
                                .Select(item => args[deepRunning].Substring(lPrefix.Length, args[deepRunning].IndexOf(item, StringComparison.Ordinal) - lPrefix.Length))
                                .OrderBy(pItem => pItem.Length)
                                .FirstOrDefault();
                        if (lKey != null) lList.Add(lKey);
                        else lList.Add(args[deepRunning].Substring(lPrefix.Length));
                    }
            }

            return lList.ToArray();
        }
    }
}
