using System;
using System.Text.RegularExpressions;

namespace DataLibrary.DataAccess.Utility
{
    /// <summary>
    /// Static class for parsing Guid formats of all kinds, instead of only the '{' (StartCurlyBrace) or
    /// "NNNNNNN-NNNNNNN..." format.
    /// </summary>
    public static class GuidParser
{
      /// <summary>
      /// Converts a string to a Guid instance.
      /// </summary>
      /// <param name="s">The strtring to convert.  Acceptable formats are:
      /// 
      ///	"dddddddddddddddddddddddddddddddd"
      /// "dddddddd-dddd-dddd-dddd-dddddddddddd"
      /// "{dddddddd-dddd-dddd-dddd-dddddddddddd}"
      /// "(dddddddd-dddd-dddd-dddd-dddddddddddd)"
      /// "{0xdddddddd, 0xdddd, 0xdddd,{ 0xdd,0xdd,0xdd,0xdd,0xdd,0xdd,0xdd,0xdd}}"
      /// </param>
      /// <param name="result">The result or empty if a Guid conversion wasn't possible</param>
      /// <returns>True if a Guid was successfully created or false if
      /// one could not be parsed from the string passed in</returns>
      public static bool TryParse(string s, out Guid result)
      {
          // Unlike the usual TryParse pattern, null input throws rather than returning false.
          if (s == null)
          {
              throw new ArgumentNullException("s");
          }

          // The regex is built on every call. It only checks the shape of the string, and new
          // Guid(s) below does the actual parse.
          Regex format = new Regex(
              "^[A-Fa-f0-9]{32}$|" +
              "^({|\\()?[A-Fa-f0-9]{8}-([A-Fa-f0-9]{4}-){3}[A-Fa-f0-9]{12}(}|\\))?$|" +
              "^({)?[0xA-Fa-f0-9]{3,10}(, {0,1}[0xA-Fa-f0-9]{3,6}){2}, {0,1}({)([0xA-Fa-f0-9]{3,4}, {0,1}){7}[0xA-Fa-f0-9]{3,4}(}})$");
          Match match = format.Match(s);
          if (match.Success)
          {
              try
              {
                  result = new Guid(s);
                  return true;
              }
              catch (FormatException)
              {
              }
          }
          result = Guid.Empty;
          return false;
      }
  }
}
