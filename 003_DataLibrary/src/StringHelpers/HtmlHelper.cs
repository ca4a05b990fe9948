/*
 * String-level helpers for HTML text: reading an option tag's value, collecting stylesheet link
 * and image tag matches with regular expressions, cutting out the body content, and wrapping body
 * content in a minimal page whose head repeats the stylesheet matches. All work is index searches,
 * substrings and regex matches on the raw text.
 */
using System.Collections.Generic;
using System.Text.RegularExpressions;

namespace DataLibrary.StringHelpers
{
  public class HtmlHelper
  {
    /// <summary>
    /// Takes the value after the first "value=": quoted with ' or ", or unquoted up to a space or
    /// '&gt;'. Without "value=" the value is the option's text, up to the next '&lt;'.
    /// </summary>
    public static string GetOptionValue(string outerHtml)
    {
      string optionValue;
      if (outerHtml.IndexOf("value=") < 0)
        return outerHtml.Substring(outerHtml.IndexOf('>') + 1).Split('<')[0].Trim();
      string valueContaining = outerHtml.Substring(outerHtml.IndexOf("value=") + 6).Trim();

      // Example: for <option value='7'>Seven</option> the text after "value=" is
      // '7'>Seven</option>, so the span up to the next quote gives 7.
      if (valueContaining[0] == '\'')
      {
        optionValue = valueContaining.Substring(1, (valueContaining.IndexOf('\'', 1) - 1));
      }
      else
      {
        if (valueContaining[0] == '"')
        {
          optionValue = valueContaining.Substring(1, (valueContaining.IndexOf('"', 1) - 1));
        }
        else
        {
          // Unquoted values end at the first space or '>', so value=7 selected gives 7; if neither
          // appears, the rest of the text is taken.
          var idx = 0;
          for (; idx < valueContaining.Length; idx++)
          {
            if (valueContaining[idx] == ' ' || valueContaining[idx] == '>')
              break;
          }
          optionValue = valueContaining.Substring(0, idx);
        }
      }
      return optionValue;
    }

    public static List<string> ExtractCssValues(string html)
    {
      // Each match includes the text before the tag, since the pattern opens with [^<]*.
      MatchCollection matches = Regex.Matches(html, "[^<]*[<link][^>]+?type=[\"']?text/css[^>]+[>]");
      var returnList = new List<string>();
      foreach (Match aMatch in matches)
      {
        returnList.Add(aMatch.Value);
      }
      return returnList;
    }

    public static List<string> ExtractImagesValues(string html)
    {
      MatchCollection matches = Regex.Matches(html, "[^<]*[<img][^>]+?src=[\"'][^>]+[>]");
      var returnList = new List<string>();
      foreach (Match aMatch in matches)
      {
        returnList.Add(aMatch.Value);
      }
      return returnList;
    }

    public static string ExtractBodyFromSource(string htmlSource)
    {
      // For <body class=x>Hi</body> the start moves to the tag's closing '>', and the text between
      // it and </body> gives Hi; if either tag is missing the input is returned unchanged.
      int indexOfOpenBracket = htmlSource.ToLower().IndexOf("<body");
      if (indexOfOpenBracket >= 0)
        indexOfOpenBracket = htmlSource.IndexOf('>', indexOfOpenBracket);
      int indexOfCloseBracket = htmlSource.ToLower().IndexOf("</body>");
      if (indexOfOpenBracket >= 0 && indexOfCloseBracket >= 0)
      {
        htmlSource = htmlSource.Substring(indexOfOpenBracket + 1, indexOfCloseBracket - indexOfOpenBracket - 1);
      }
      return htmlSource;
    }

    public static string BuildHtmlWithCssAndBody(string title, string htmlBodySource, bool saveToDisk)
    {
      List<string> cssStrings = ExtractCssValues(htmlBodySource);
      return @"<html><head>" + string.Join("", cssStrings) + "<title>" + title + @"</title></head><body>" + htmlBodySource +
             @"</body></html>";
    }
  }
}
