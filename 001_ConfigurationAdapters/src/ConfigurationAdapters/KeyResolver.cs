using System.Linq;
using CoreLibrary.Interfaces.Collections;

namespace ConfigurationAdapters
{
    /// <summary>
    ///     Class KeyResolver.
    /// </summary>
    internal static class KeyResolver
    {
        /// <summary>
        /// Resolves the key against the camel and pascal case variants present in the key value pairs.
        /// </summary>
        /// <param name="aValue">The value.</param>
        /// <param name="aIgnoreCase">if set to <c>true</c> [ignore case].</param>
        /// <param name="aKeyValuePairs">The key value pairs.</param>
        /// <returns>System.String.</returns>
        internal static string ResolveKey(string aValue, bool aIgnoreCase, IInstanceDictionary<string, string> aKeyValuePairs)
        {
            if (!aIgnoreCase)
            {
                var lPossibles =
                    ConfigurationLibrary.Utility.StringsHelper.MakeCamelPascalCase(aValue);
                var lActual =
                    aKeyValuePairs.FirstOrDefault(pair => lPossibles.FirstOrDefault(s => pair.Key == s) != null)
                        .Key;
                if (!string.IsNullOrEmpty(lActual)) aValue = lActual;
            }
            return aValue;
        }
    }
}
