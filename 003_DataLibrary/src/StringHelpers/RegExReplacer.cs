/*
 * Strips comments from C#, JavaScript or SQL text while leaving string literals and preprocessor
 * lines in place. Preprocessing stores directive lines, XML comments and literals in the static
 * m_Strings and puts numbered placeholders in their place, dropping ordinary comments.
 * StringRemoved handlers may then edit the masked text. Postprocessing turns the placeholders into
 * format items and refills them with string.Format. Each preprocess resets m_Strings, so a
 * postprocess must follow the preprocess whose list it needs.
 */
using System.Collections.Generic;
using System.Text.RegularExpressions;

namespace DataLibrary.StringHelpers
{
  public class RegExReplacer
  {
    public const string m_StandardBeginDelimiter = "{";
    public const string m_StandardEndDelimiter = "}";
    private const string m_Cr = "§Cr§";
    /// <summary>
    /// Matches only one-character literals such as 'a' or '\n', so other apostrophes in C# text are
    /// left alone when JavaScript processing is off.
    /// </summary>
    private const string m_OtherStringNoJsRegExp = @"'[^'\\]'|'\\.'";
    private static List<string> m_StringContainedInComments;
    private static List<string> m_Strings;

    public static event System.EventHandler<StringEventArgs> StringRemoved;

    public static string PreProcessorDirectivesRegExp { get; set; } = "\\n[ \\t]*[#](if|endif|region)[^\\n]*\\n";

    public static string XmlComment { get; set; } = "§XmlComment§";

    public static string XmlCommentRegExp { get; set; } = @"(///[^/].*\n)|(///\n)";

    public static string StringRegExp { get; set; } = @"""([^""\\]|\\.)*""";

    public static string OtherStringRegExp { get; set; } = @"'([^'\\]|\\.)*'";

    public static string CommentRegExp { get; set; } = @"(//[^/].*\n)|(/[*]([^/*]|[*]+[^/*])*[*]+/)[\n]?";

    public static string SqlCommentRegExp { get; set; } = @"(--.*\n)|(/[*]([^/*]|[*]+[^/*])*[*]+/)[\n]?";

    public static string BeginDelimiter { get; set; } = "§BeginDelimiter§";

    public static string EndDelimiter { get; set; } = "§EndDelimiter§";

    public static List<string> StringContainedInComments => m_StringContainedInComments ?? (m_StringContainedInComments = new List<string>());

    public static bool RemoveAlsoXmlComments { get; set; } = false;

    private static string RemoveText(Match m)
    {
      string cmtFound = m.ToString();
      // When StringContainedInComments has entries, comments containing any of them are dropped
      // and every other comment is kept as a placeholder, with its line breaks masked as m_Cr.
      if (StringContainedInComments.Count > 0)
      {
        foreach (string stringToLookAt in m_StringContainedInComments)
        {
          if (cmtFound.Contains(stringToLookAt))
            return "";
        }
        string maskedStr = cmtFound.Replace("\r\n", m_Cr).Replace("\n", m_Cr).Replace("\n", m_Cr);
        m_Strings.Add(maskedStr);
        return BeginDelimiter + (m_Strings.Count - 1) + EndDelimiter;
      }
      else if (cmtFound[0] == '/' && cmtFound[1] == '*' && cmtFound[cmtFound.Length - 1] != '\n')
        return m_Cr;
      return "";
    }

    private static string ReplaceString(Match m)
    {
      string strFound = m.ToString();
      m_Strings.Add(strFound);
      return BeginDelimiter + (m_Strings.Count - 1) + EndDelimiter;
    }

    private static string ReplaceStringCr(Match m)
    {
      string strFound = m.ToString();
      m_Strings.Add(strFound);
      // The m_Cr marker becomes a newline during postprocessing, after the restored directive
      // text.
      return BeginDelimiter + (m_Strings.Count - 1) + EndDelimiter + m_Cr;
    }

    private static string MaskXmlComment(Match m)
    {
      string xmlFound = m.ToString();
      m_Strings.Add(xmlFound);
      return BeginDelimiter + (m_Strings.Count - 1) + EndDelimiter;
    }

    public static string RemoveComments(string stringToProcess, bool processJs)
    {
      stringToProcess = RemoveCommentsInternal(stringToProcess, processJs);
      return stringToProcess;
    }

    private static string RemoveCommentsInternal(string stringToProcess, bool processJs)
    {
      stringToProcess = PreProcessForImpagination(stringToProcess, processJs);
      // Handlers see and may replace the masked text through StringEventArgs.String; any
      // placeholders they keep are refilled afterwards.
      if (StringRemoved != null)
      {
        StringEventArgs eventArgs = StringEventArgs.Create(stringToProcess);
        StringRemoved(typeof(RegExReplacer), eventArgs);
        stringToProcess = eventArgs.String;
      }
      stringToProcess = PostProcessImpagination(stringToProcess);
      return stringToProcess;
    }

    public static string PostProcessImpagination(string textToProcess)
    {
      return PostProcessImpaginationInternal(ref textToProcess);
    }

    private static string PostProcessImpaginationInternal(ref string textToProcess)
    {
      // Custom delimiters become real braces so the placeholders turn into format items such as
      // {0}. Literal braces elsewhere must be carried as BracketUtility markers, since
      // string.Format would read a bare brace as a format item.
      if (BeginDelimiter != "{")
        textToProcess = textToProcess.Replace(BeginDelimiter, "{");
      if (EndDelimiter != "}")
        textToProcess = textToProcess.Replace(EndDelimiter, "}");
      string template = textToProcess;
      string result = string.Format(template, m_Strings.ToArray());
      // A second format pass resolves placeholders that came back inside restored text, such as a
      // masked comment holding earlier placeholders, before the bracket markers become braces.
      if (BeginDelimiter != "{")
        result = result.Replace(BeginDelimiter, "{");
      if (EndDelimiter != "}")
        result = result.Replace(EndDelimiter, "}");
      result = string.Format(result, m_Strings.ToArray()).Replace(BracketUtility.OpenBracket, "{").Replace(BracketUtility.CloseBracket, "}");
      result = result.Replace(XmlComment, "\n").Replace(m_Cr, "\n");
      return result;
    }

    /// <summary>
    ///   Pre process of a source file, masking preprocessor directives, comments and strings
    /// </summary>
    /// <param name="textToProcess">Source</param>
    /// <param name="processJavaScript">Whether to process javascript or not</param>
    /// <returns>Pre processed file</returns>
    public static string PreProcessForImpagination(string textToProcess, bool processJavaScript)
    {
      textToProcess = PreProcessForImpaginationInternal(textToProcess, processJavaScript);
      return textToProcess;
    }

    private static string PreProcessForImpaginationInternal(string textToProcess, bool processJavaScript)
    {
      // Order matters. Directives go first. XML comments are masked before CommentRegExp runs,
      // because its //[^/] part would otherwise match a /// comment from its second slash.
      // Comments go before strings, so quote characters inside comments don't start a string
      // match.
      m_Strings = new List<string>();
      textToProcess = Regex.Replace(textToProcess, PreProcessorDirectivesRegExp, ReplaceStringCr);
      if (!RemoveAlsoXmlComments)
        textToProcess = Regex.Replace(textToProcess, XmlCommentRegExp, MaskXmlComment);
      else
        textToProcess = Regex.Replace(textToProcess, XmlCommentRegExp, RemoveText);
      textToProcess = RemoveCsComment(textToProcess);
      textToProcess = Regex.Replace(textToProcess, StringRegExp, ReplaceString);
      textToProcess = Regex.Replace(textToProcess, processJavaScript ? OtherStringRegExp : m_OtherStringNoJsRegExp, ReplaceString);
      return textToProcess;
    }

    public static string RemoveCsComment(string textToProcess)
    {
      textToProcess = Regex.Replace(textToProcess, CommentRegExp, RemoveText);
      return textToProcess;
    }

    public static string RemoveSqlComment(string textToProcess)
    {
      textToProcess = RemoveSqlCommentInternal(textToProcess);
      return textToProcess;
    }

    private static string RemoveSqlCommentInternal(string textToProcess)
    {
      int idx;
      while ((idx = textToProcess.IndexOf("/*")) >= 0)
      {
        int idx2 = textToProcess.IndexOf("*/", idx + 2);
        if (idx2 >= 0)
        {
          textToProcess = textToProcess.Replace(textToProcess.Substring(idx, idx2 - idx + 2), "");
        }
        else
        {
          textToProcess = textToProcess.Substring(0, idx);
        }
      }
      // Line comments are removed up to, but not including, the newline, so line breaks remain.
      while ((idx = textToProcess.IndexOf("--")) >= 0)
      {
        int idx2 = textToProcess.IndexOf("\n", idx + 2);
        if (idx2 >= 0)
        {
          textToProcess = textToProcess.Replace(textToProcess.Substring(idx, idx2 - idx), "");
        }
        else
        {
          textToProcess = textToProcess.Substring(0, idx);
        }
      }
      return textToProcess;
    }
  }
}
