/*
 * Builds a sortable key: optional diacritic removal and lowercasing, then every dot, dash or
 * underscore separated segment that parses as a long is zero-padded, and the segments are rejoined
 * with a string-table text.
 */
using System;
using System.Linq;
using CoreLibrary.Extenders.StringManipulation;

namespace AppUtilities
{
    static class KeyNormalizer
    {
        public static string NormalizeKey(string key, bool replaceDiacritics, bool toLower)
        {
            if (replaceDiacritics) key = key.ReplaceDiacritics();
            if (toLower) key = key.ToLower();

            var parts = key.Split(new char[] { '.', '-', '_' });
            for (int index = 0; index < parts.Length; index++)
            {
                long number;
                if (Int64.TryParse(parts[index], out number))
                {
                    // Int64.MaxValue has 19 digits, so "10" becomes seventeen zeros then 10 and
                    // sorts after "9" padded the same way.
                    int width = Int64.MaxValue.ToString().Length;
                    parts[index] = number.ToString().PadLeft(width, '0');
                }
            }
            return string.Join(App.Text.StringTable.GetText09(), parts);
        }
    }
}
