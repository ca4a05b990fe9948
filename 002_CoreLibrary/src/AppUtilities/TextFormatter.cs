/*
 * String helpers for identifiers and delimited text: replacing non-alphanumeric characters,
 * splitting camel case into merged and re-cased words, trimming quotes, splitting on a literal
 * delimiter and building Pascal case. Most methods stand alone; JoinCasedWords relies on
 * MergeShortWords, and ToPascalCase recurses through ToPascalCaseAll for the parts after each
 * separator.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using CoreLibrary.Extenders.StringManipulation;

namespace AppUtilities
{
    static class TextFormatter
    {
        public static string ReplaceNonAlphanumeric(string text)
        {
            char[] chars = text.ToCharArray();

            // Length is kept: "a-b c" becomes "a_b_c"; each half of a surrogate pair is replaced
            // too, since neither half counts as a letter.
            for (int index = 0; index < text.Length; index++)
            {
                if (!char.IsLetterOrDigit(text[index]))
                    chars[index] = '_';
            }
            return new string(chars);
        }

        public static string JoinCasedWords(string text, int maxWordLength, bool applyCasing)
        {
            int callCount = 0;
            var words = text.SplitCamelCase().ToList();

            MergeShortWords(words, maxWordLength);

            if (applyCasing)
                words = words.Select(word =>
                {
                    // All-uppercase words, the empty word included, are returned unchanged and not
                    // counted; the first other word gets an uppercase first letter and later ones
                    // a lowercase one, so words get, Value, ID become Get, value, ID.
                    if (word == word.ToUpper()) return word;
                    if (callCount == 0 && word.Length > 0)
                    {
                        callCount++;
                        return word[0].ToString().ToUpper() + (word.Length > 1
                        ?
                        word.Substring(1)
                        :
                        App.Text.StringTable.GetText08());
                    }
                    else if (callCount > 0 && word.Length > 0)
                    {
                        callCount++;
                        return word[0].ToString().ToLower() + (word.Length > 1
                        ?
                        word.Substring(1)
                        :
                        App.Text.StringTable.GetText08());
                    }
                    else
                    {
                        callCount++;
                        return word;
                    }
                }).ToList();

            return string.Join(App.Text.StringTable.GetText07(), words);
        }

        public static string TrimQuotes(string text)
        {
            // Expects non-blank text, since text[0] throws on an empty trimmed string; one leading
            // and one trailing quote are removed independently, so "abc without its closing quote
            // gives abc.
            text = text.Trim();

            if (text[0] == '"')
            {
                text = text.Substring(1);
            }
            if (text[text.Length - 1] == '"')
            {
                text = text.Substring(0, text.Length - 1);
            }
            return text;
        }

        public static string[] SplitByDelimiter(string text, string delimiter)
        {
            var parts = new List<string>();
            int position = 0;
            // The delimiter must be non-empty, since IndexOf of an empty string returns 0 and the
            // text would never shrink; empty pieces between delimiters are kept but an empty tail
            // is not, so "a,,b," split on "," gives a, an empty piece, and b.
            while ((position = text.IndexOf(delimiter, System.StringComparison.Ordinal)) >= 0)
            {
                parts.Add(text.Substring(0, position));
                text = text.Substring(position + delimiter.Length);
            }

            if (text.Length > 0)
                parts.Add(text);

            return parts.ToArray();
        }

        public static string ToPascalCase(string text, char[] separators)
        {
            if (separators == null || separators.Length == 0)
                separators = new char[] { '_', ' ' };

            if (string.IsNullOrEmpty(text)) return App.Text.StringTable.GetText08();

            // Single-case text only has its first letter raised; mixed-case text is lowercased
            // first, so helloWorld with no separator becomes Helloworld.
            if (text == text.ToUpper() || text == text.ToLower()) return text.UpperCaseFirstLetter();

            text = text.ToLower();

            var rest = text.Substring(1);
            foreach (var separator in separators)
            {
                var splitChars = new char[] { separator };

                if (rest.Contains(separator.ToString()))
                {
                    // The first piece continues the word already begun and is kept as is; it is
                    // nulled so the recursive pass leaves it alone, while each later piece,
                    // already lowercase, has its first letter raised by UpperCaseFirstLetter
                    // before the pieces are rejoined with GetText08.
                    var pieces = rest.Split(splitChars);
                    var first = pieces[0];
                    pieces[0] = null;
                    pieces = ToPascalCaseAll(pieces, separators);
                    pieces[0] = first;
                    rest = String.Join(App.Text.StringTable.GetText08(), pieces);
                }
            }

            return (char.ToUpper(text[0]).ToString() + rest);
        }

        /// <summary>
        /// Works on the list in place: a word ending with GetText09 loses its last character, then
        /// following words are appended while the current word is under the limit and the combined
        /// length, measured before the next word is cut, fits. With limit 4 and no such endings, a,
        /// b, cd, efg becomes abcd, efg.
        /// </summary>
        private static void MergeShortWords(List<string> words, int maxWordLength)
        {
            for (int index = 0; index < words.Count; index++)
            {
                if (words[index].EndsWith(App.Text.StringTable.GetText09()))
                {
                    words[index] = words[index].Substring(0, words[index].Length - 1);
                }

                while (words[index].Length < maxWordLength && (index + 1) < words.Count && (words[index].Length + words[index + 1].Length) <= maxWordLength)
                {
                    if (words[index + 1].EndsWith(App.Text.StringTable.GetText09()))
                    {
                        words[index + 1] = words[index + 1].Substring(0, words[index + 1].Length - 1);
                    }
                    words[index] = words[index] + words[index + 1];
                    words.RemoveAt(index + 1);
                }
            }
        }

        /// <summary>
        /// Rewrites the array in place and returns the same array.
        /// </summary>
        private static string[] ToPascalCaseAll(this string[] words, char[] separators)
        {
            for (int index = 0; index < words.Length; index++)
            {
                words[index] = ToPascalCase(words[index], separators);
            }
            return words;
        }
    }
}
