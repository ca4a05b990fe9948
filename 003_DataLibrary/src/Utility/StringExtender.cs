using System;
using System.Collections.Generic;
using System.Globalization;
using System.Text;
using System.Text.RegularExpressions;
using DataLibrary.StringHelpers;

namespace DataLibrary.Utility
{
    /// <summary>
    /// Provides String extension methods.
    /// </summary>
    public static class StringExtender
    {
        /// <summary>
        /// Replaces all 'search's in 'stringToLookInto' with 'replacement' casing insensitive.
        /// </summary>
        /// <param name="stringToLookInto">The string to look into.</param>
        /// <param name="search">The string to search.</param>
        /// <param name="replacement">The replacement.</param>
        /// <returns></returns>
        public static string ReplaceCaseInsensitive(this string stringToLookInto, string search, string replacement)
        {
            // The search text is escaped so it matches literally, and each "$" in the replacement
            // is doubled so Regex.Replace does not read it as a group reference; "a$1" is inserted
            // as written.
            return Regex.Replace(stringToLookInto, Regex.Escape(search), replacement.Replace("$", "$$"), RegexOptions.IgnoreCase);
        }

        /// <summary>
        /// Removes the string delimiters.
        /// </summary>
        /// <param name="textToProcess">The text to process.</param>
        /// <returns></returns>
        public static string RemoveStringDelimitersInternal(this string textToProcess)
        {
            // The input must hold at least one character, and after the leading quote is removed
            // at least one more, or the index reads throw; an all-space input also throws once the
            // trailing-space loop empties it.
            if (textToProcess[0] == '"') textToProcess = textToProcess.Substring(1);
            while (textToProcess[textToProcess.Length - 1] == ' ') textToProcess = textToProcess.Substring(0, textToProcess.Length - 1);
            // Trailing spaces are removed before the closing quote is checked, so "\"abc\"  "
            // becomes "abc"; spaces inside the quotes stay.
            if (textToProcess[textToProcess.Length - 1] == '"') textToProcess = textToProcess.Substring(0, textToProcess.Length - 1);
            return textToProcess;
        }

        /// <summary>
        /// Splits the specified string.
        /// </summary>
        /// <param name="textToFind">The text to find.</param>
        /// <param name="splitString">The split string.</param>
        /// <returns></returns>
        public static string[] Split(this string textToFind, string splitString)
        {
            // Unlike string.Split, a trailing empty piece is dropped but leading and inner empty
            // pieces are kept: "a,,b," split on "," gives "a", "", "b".
            List<string> resultList = new List<string>();
            int index;
            // An empty splitString is found at index 0 every time and never shortens the text, so
            // this loop never ends.
            while ((index = textToFind.IndexOf(splitString, StringComparison.Ordinal)) >= 0)
            {
                resultList.Add(textToFind.Substring(0, index));
                textToFind = textToFind.Substring(index + splitString.Length);
            }
            if (textToFind.Length > 0) resultList.Add(textToFind);
            return resultList.ToArray();
        }

        /// <summary>
        /// Converts the specified string to the camel case format.
        /// </summary>
        /// <param name="stringToConvert">The string to convert.</param>
        /// <returns></returns>
        public static string ToCamelCase(this string stringToConvert)
        {
            if (string.IsNullOrEmpty(stringToConvert)) return string.Empty;
            // A string that is already all upper or all lower case is returned unchanged, so
            // "HELLO_WORLD" keeps its underscore.
            if (stringToConvert == stringToConvert.ToUpper() || stringToConvert == stringToConvert.ToLower()) return stringToConvert;
            // Only the part after the first character is split, so a leading separator is kept as
            // the first character of the result.
            stringToConvert = stringToConvert.ToLower();
            string substring = stringToConvert.Substring(1);
            if (substring.Contains("_"))
            {
                string[] split = substring.Split('_');
                string firstWord = split[0];
                // The first word is set aside and the slot nulled so the shared helper capitalizes
                // only the later words; the first word then goes back in lower case.
                split[0] = null;
                split = DataLibrary.StringHelpers.StringHelper.ToCamelCase(split);
                split[0] = firstWord;
                substring = string.Join(string.Empty, split);
            }
            else if (substring.Contains(" "))
            {
                string[] split = substring.Split(' ');
                string firstWord = split[0];
                split[0] = null;
                split = DataLibrary.StringHelpers.StringHelper.ToCamelCase(split);
                split[0] = firstWord;
                substring = string.Join(string.Empty, split);
            }
            // Example: "heLLo_world" becomes "Hello" + "World" = "HelloWorld".
            return char.ToUpper(stringToConvert[0]) + substring;
        }

        /// <summary>
        /// Splits the camel case string.
        /// </summary>
        /// <param name="source">The source.</param>
        /// <returns></returns>
        public static string[] SplitCamelCase(this string source)
        {
            // The split happens before every upper-case letter except one at the start, so "ABCd"
            // gives "A", "B", "Cd".
            return Regex.Split(source, @"(?<!^)(?=[A-Z])");
        }

        /// <summary>
        /// Makes the first letter of the specified string to uppercase.
        /// </summary>
        /// <param name="stringValue">The string value.</param>
        /// <returns></returns>
        public static string UpperCaseFirstLetter(this string stringValue)
        {
            // Throws on an empty string; only the first character changes.
            stringValue = stringValue[0].ToString().ToUpper() + stringValue.Substring(1);
            return stringValue;
        }

        /// <summary>
        /// Replaces the string using regular expression.
        /// </summary>
        /// <param name="sourceString">The source string.</param>
        /// <param name="regularExpression">The regular expression.</param>
        /// <param name="replaceWith">The replace with.</param>
        /// <returns></returns>
        public static string ReplaceUsingRegularExpression(this string sourceString, string regularExpression,
                                                           string replaceWith)
        {
            // Both the pattern and the replacement use regex syntax, so "$1" in replaceWith refers
            // to a group.
            return Regex.Replace(sourceString, regularExpression, replaceWith);
        }

        /// <summary>
        /// Divides the camel case.
        /// </summary>
        /// <param name="source">The source string.</param>
        /// <returns></returns>
        public static string DivideCamelCase(this string source)
        {
            return string.Join(" ", SplitCamelCase(source));
        }

        /// <summary>
        /// Removes the diacritics from the specified source.
        /// </summary>
        /// <param name="source">The source.</param>
        /// <returns></returns>
        public static string ReplaceDiacritics(this string source)
        {
            // This is designed to strip Diacritics
            string stFormD = source.Normalize(NormalizationForm.FormD);
            // FormD splits accented letters into a base letter plus combining marks; removing the
            // NonSpacingMark characters leaves the base letters, e.g. "é" becomes "e".
            StringBuilder sb = new StringBuilder();
            foreach (char c in stFormD)
            {
                UnicodeCategory uc = CharUnicodeInfo.GetUnicodeCategory(c);
                if (uc != UnicodeCategory.NonSpacingMark) sb.Append(c);
            }
            return (sb.ToString().Normalize(NormalizationForm.FormC));
        }

        /// <summary>
        /// Cleans the string so that it has only letters and digits.
        /// </summary>
        /// <param name="name">The name.</param>
        /// <returns></returns>
        public static string CleanString(this string name)
        {
            char[] characters = name.ToCharArray();
            // Every character that is not a letter or digit becomes "_", so the length stays the
            // same: "a-b c" becomes "a_b_c".
            for (int i = 0; i < name.Length; i++) if (!char.IsLetterOrDigit(name[i])) characters[i] = '_';
            return new string(characters);
        }

        /// <summary>
        /// Replaces tabs with spaces.
        /// </summary>
        /// <param name="textWithTabs">The text with tabs.</param>
        /// <returns></returns>
        public static string ReplaceTabsWithSpaces(this string textWithTabs)
        {
            // replace tabs in the text with spaces keeping to 8-column tabs
            // "A\tc" has length 3 but becomes "A       c" in a text editor
            string fixedText = string.Empty;
            // Each tab pads up to the next multiple of 8 counted only within its own piece; this
            // equals the editor column only when the string has no line breaks before the tab.
            string[] textLines = textWithTabs.Split('\t');
            for (int i = 0; i < textLines.Length; i++)
                fixedText += textLines[i] + (i < textLines.Length - 1 ? new string(' ', 8 - textLines[i].Length % 8) : string.Empty);
            return fixedText;
        }
    }
}
