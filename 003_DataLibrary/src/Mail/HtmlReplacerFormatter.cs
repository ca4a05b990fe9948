/*
 * Fills placeholders in a text body. Each dictionary key found in the body is replaced by its
 * value. When the value is null or empty and removal is requested, every line containing the key
 * is dropped instead. CreateHtmlReplacingKeywords only forwards to ReplaceKeywords.
 */
using System.Collections.Generic;

namespace DataLibrary.Mail
{
    public static class HtmlReplacerFormatter
    {
    
        public static string CreateHtmlReplacingKeywords(string body, Dictionary<string, string> keywordsToReplaceWithValues, bool removeLinesWithEmptyReplaceValue)
        {
            body = ReplaceKeywords(body,keywordsToReplaceWithValues, removeLinesWithEmptyReplaceValue);
            return body;
        }

        public static string ReplaceKeywords(string body, Dictionary<string, string> keywordsToReplaceWithValues, bool removeLinesWithEmptyReplaceValue)
        {
            // A null dictionary returns the body unchanged.
            if (keywordsToReplaceWithValues != null)
            {
                // Keys are applied one after another, so a later key also matches text inserted by
                // an earlier value.
                foreach (string key in keywordsToReplaceWithValues.Keys)
                {
                    string value = keywordsToReplaceWithValues[key];
                    if (string.IsNullOrEmpty(value) && removeLinesWithEmptyReplaceValue)
                    {
                        // Splitting on '\n' and stripping '\r' leaves the rebuilt body with bare
                        // '\n' line endings.
                        List<string> lines = new List<string>(body.Split('\n'));
                        for (int i = 0; i < lines.Count; i++)
                        {
                            lines[i] = lines[i].Replace("\r", "");
                            if (lines[i].Contains(key))
                            {
                                lines.RemoveAt(i);
                                // Stepping back after RemoveAt makes sure the line that shifted
                                // into index i is checked too.
                                i--;
                            }
                        }
                        body = string.Join("\n", lines);
                    }
                    else
                    {
                        body = body.Replace(key, value);
                    }
                    
                }
            }
            return body;

        }
    }
}
