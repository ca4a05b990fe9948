/*
 * Simplifies a string by replacing the listed lowercase accented letters with plain ones and
 * deleting the listed punctuation and spaces; e.g. "Città-Nuova, 2" becomes "CittaNuova2".
 * Uppercase accented letters and characters not listed pass through unchanged.
 */
namespace DataLibrary.DataAccess.DatabaseHelpers
{
    public class Normalizer
    {
        public static string Normalize(string arg)
        {
            arg = NormalizeInternal(arg);

            return arg;
        }

        private static string NormalizeInternal(string arg)
        {
            // The replacements run in sequence on the whole string, and a null arg throws
            // NullReferenceException here.
            arg = arg.Replace("à", "a");
            arg = arg.Replace("è", "e");
            arg = arg.Replace("é", "e");
            arg = arg.Replace("ì", "i");
            arg = arg.Replace("ò", "o");
            arg = arg.Replace("ù", "u");
            arg = arg.Replace("ç", "c");
            arg = arg.Replace("-", "");
            arg = arg.Replace("\\", "");
            arg = arg.Replace("/", "");
            arg = arg.Replace(".", "");
            arg = arg.Replace(",", "");
            arg = arg.Replace("#", "");
            arg = arg.Replace("@", "");
            arg = arg.Replace("!", "");
            arg = arg.Replace("^", "");
            arg = arg.Replace("(", "");
            arg = arg.Replace(")", "");
            arg = arg.Replace(" ", "");

            return arg;
        }
    }
}
