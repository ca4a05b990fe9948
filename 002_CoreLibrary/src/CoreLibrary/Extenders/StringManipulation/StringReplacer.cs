using System.Text.RegularExpressions;

namespace CoreLibrary.Extenders.StringManipulation
{
  public static class StringReplacer
  {
    /// <summary>
    /// Replaces every occurrence of search, ignoring case. Search and replacement are taken
    /// literally.
    /// </summary>
    public static string ReplaceCaseInsensitive(this string stringToLookInto, string search, string replacement)
    {
      return Regex.Replace(stringToLookInto, Regex.Escape(search), replacement.Replace("$", "$$"), RegexOptions.IgnoreCase);
    }
  }
}
