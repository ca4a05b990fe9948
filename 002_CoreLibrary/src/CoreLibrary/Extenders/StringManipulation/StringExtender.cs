using System.Globalization;
using System.Text;
using System.Text.RegularExpressions;

namespace CoreLibrary.Extenders.StringManipulation
{
  public static class StringExtender
  {
    /// <summary>
    /// Removes accents: "é" becomes "e".
    /// </summary>
    public static string ReplaceDiacritics(this string source)
    {
      string formD = source.Normalize(NormalizationForm.FormD);
      StringBuilder builder = new StringBuilder();
      foreach (char c in formD)
        if (CharUnicodeInfo.GetUnicodeCategory(c) != UnicodeCategory.NonSpacingMark)
          builder.Append(c);
      return builder.ToString().Normalize(NormalizationForm.FormC);
    }

    /// <summary>
    /// Splits before every upper-case letter except one at the start: "ABCd" gives "A", "B", "Cd".
    /// </summary>
    public static string[] SplitCamelCase(this string source)
    {
      return Regex.Split(source, @"(?<!^)(?=[A-Z])");
    }

    public static string UpperCaseFirstLetter(this string stringValue)
    {
      return stringValue[0].ToString().ToUpper() + stringValue.Substring(1);
    }
  }
}
