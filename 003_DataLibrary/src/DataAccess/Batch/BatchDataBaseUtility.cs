/*
 * Splits SQL script text into chunks at a batch separator, rewrites each chunk, and then scripts,
 * executes or queries it, with separators chosen by the current provider name. Text comes from a
 * file or an embedded resource with carriage returns stripped, then passes through the overloads
 * into ExecuteScriptStepByStep. Each chunk goes through DoReplaceParts, then patching of
 * delimiter-bounded identifiers, then DoWorkWithSqlPart, which acts on the WhatToDo flags. In
 * script mode, statements build up in a StringBuilder kept in session state unless the provider is
 * registered in DataBase.AddedProviders, and GetCreatedScript hands the text back and starts a new
 * builder.
 */
using System;
using System.IO;
using System.Reflection;
using System.Text;
using DataLibrary.DataAccess.DataBaseSchema;
using DataLibrary.DataAccess.SimpleDataAccess.Utility;
using DataLibrary.DataAccess.Utility;
using DataLibrary.HelperClasses;
using DataLibrary.StringHelpers;
using DataLibrary.WebForms;

namespace DataLibrary.DataAccess.Batch
{
    public class BatchDataBaseUtility
    {
        /// <summary>
        /// Splits scripts into chunks: "\nGO\n" for System.Data.SqlClient and ";\n" for any other
        /// provider name.
        /// </summary>
        public static string LongSeparatorString
        {
            get
            {
                if (DataBase.ProviderName == "System.Data.SqlClient")
                {
                    return "\nGO\n";
                }
                return ";\n";
            }
        }

        /// <summary>
        /// Kept in session state under one key, so each session builds its own script across calls;
        /// the getter creates the builder on first use.
        /// </summary>
        private static StringBuilder m_StringBuilder
        {
            get
            {
                if (HttpContextInternal.Session["m_StringBuilder"]==null)
                    HttpContextInternal.Session["m_StringBuilder"]=new StringBuilder();
                return (StringBuilder) HttpContextInternal.Session["m_StringBuilder"];
            }
            set { HttpContextInternal.Session["m_StringBuilder"]=value; }
        }

        /// <summary>
        /// Appended after each scripted statement and cut off the end of the final chunk; for
        /// SqlClient it equals LongSeparatorString.
        /// </summary>
        public static string ShortSeparatorString
        {
            get
            {
                if (DataBase.ProviderName == "System.Data.SqlClient")
                {
                    return "\nGO\n";
                }
                return ";";
            }
        }
        /// <summary>
        /// Patches a local copy through DataBase.PatchIdentifier and returns it, so callers get the
        /// result without passing a ref argument.
        /// </summary>
        public static string GetPatchedIdentifier(string identifier, int skipPrefixLength = 0, bool addcounter = false)
        {
            string returnValue = identifier;
            DataBase.PatchIdentifier(ref returnValue, skipPrefixLength, addcounter);

            return returnValue;
        }

        /// <summary>
        /// Returns "\nGO" for SqlClient and ";" otherwise, with "\n" appended when addCrToEnd is
        /// set, giving for example "\nGO\n" or ";\n".
        /// </summary>
        public static string GetShortSeparatorString(string providerName, bool addCrToEnd)
        {
            string addString = "";
            if (addCrToEnd)
            {
                addString = "\n";
            }
            if (providerName == "System.Data.SqlClient")
            {
                return "\nGO" + addString;
            }
            return ";" + addString;
        }

        /// <summary>
        /// Registered providers build scripts with their own DatabaseScriptCreator; any other
        /// provider appends to the session builder.
        /// </summary>
        public static void CreateScript(string sqlText, object[] parameters)
        {
            if (DataBase.AddedProviders.ContainsKey(DataBase.ProviderName))
            {
                DataBase.AddedProviders[DataBase.ProviderName].DatabaseScriptCreator.CreateScript(sqlText, parameters);
            }
            else
            {
                    // Each statement ends up followed by one blank line: with ";" as separator,
                    // "select 1" becomes "select 1;\n\n", while "\nGO\n" already ends in a
                    // newline, so only one more "\n" is added.
                    if (ShortSeparatorString[ShortSeparatorString.Length - 1] != '\n')
                    {
                        m_StringBuilder.Append(sqlText + ShortSeparatorString + "\n" + "\n");
                    }
                    else
                    {
                        m_StringBuilder.Append(sqlText + ShortSeparatorString + "\n");
                    }
            }
        }
        /// <summary>
        /// Returns the text scripted so far; for the session builder it then swaps in a new
        /// builder, so a second call returns "" until more is scripted.
        /// </summary>
        public static string GetCreatedScript()
        {
            if (DataBase.AddedProviders.ContainsKey(DataBase.ProviderName))
            {
                return DataBase.AddedProviders[DataBase.ProviderName].DatabaseScriptCreator.GetCreatedScript();
            }
            else
            {
                string returnValue = m_StringBuilder.ToString();
                m_StringBuilder = new StringBuilder();
                return returnValue;
            }
        }
        /// <summary>
        /// Reads the whole file and drops every '\r', so Windows line ends such as "\r\nGO\r\n"
        /// match the "\n"-based separators.
        /// </summary>
        private static string PrepareScriptForExecution(string fileToOpen)
        {
            StreamReader sr = File.OpenText(fileToOpen);
            string fileContent = sr.ReadToEnd().Replace("\r", "");
            sr.Close();
            return fileContent;
        }
        /// <summary>
        /// Resource text gets the same '\r' removal as files before it is split.
        /// </summary>
        public static string PrepareScriptResourceForExecution(string resourceName, Assembly assembly, bool isUnicode)
        {
            string fileContent = ResourceHelper.GetQueryFromResource(resourceName, assembly).Replace("\r", "");
            return fileContent;
        }
        /// <summary>
        /// Uses the current provider's separators and passes an empty parameter array.
        /// </summary>
        public static void ExecuteResourceFileStepByStep(
            Assembly assembly,
            WhatToDo whatToDo,
            bool isUnicode,
            string fileToOpen,
            string beginDelimiter,
            string endDelimiter,
            params WritableTuplet<string, string, bool>[] replaceParts)
        {
            ExecuteResourceFileStepByStep(assembly, whatToDo, isUnicode, fileToOpen, beginDelimiter, endDelimiter,
                                          LongSeparatorString, ShortSeparatorString,
                                          replaceParts);
        }
            /// <summary>
            /// Loads the resource named by fileToOpen from the given assembly, then runs it like
            /// any other script text.
            /// </summary>
            public static void ExecuteResourceFileStepByStep(
            Assembly assembly,
            WhatToDo whatToDo,
            bool isUnicode,
            string fileToOpen,
            string beginDelimiter,
            string endDelimiter,
            string longSeparatorString, string shortSeparatorString,
            WritableTuplet<string, string, bool>[] replaceParts,
            params object[] parameterValues)
        {
            string fileContent = PrepareScriptResourceForExecution(fileToOpen, assembly, isUnicode);

            ExecuteScriptStepByStep(whatToDo, beginDelimiter, endDelimiter, fileContent, longSeparatorString, shortSeparatorString, replaceParts,
                                    parameterValues);
        }

        /// <summary>
        /// Reads the script from disk using the current provider's separators and no parameter
        /// values.
        /// </summary>
        public static void ExecuteScriptFileStepByStep(
            WhatToDo whatToDo,
            string fileToOpen,
            string beginDelimiter,
            string endDelimiter,
            params WritableTuplet<string, string, bool>[] replaceParts)
        {
            ExecuteScriptFileStepByStep(whatToDo, fileToOpen, beginDelimiter, endDelimiter, LongSeparatorString, ShortSeparatorString,
                                        replaceParts);
        }
        /// <summary>
        /// Reads a script from disk and runs it with the separators given by the caller.
        /// </summary>
        public static void ExecuteScriptFileStepByStep(
            WhatToDo whatToDo,
            string fileToOpen,
            string beginDelimiter,
            string endDelimiter,
            string longSeparatorString, string shortSeparatorString,
            WritableTuplet<string, string, bool>[] replaceParts,
            params object[] parameterValues)
        {
            string fileContent = PrepareScriptForExecution(fileToOpen);
            ExecuteScriptStepByStep(whatToDo, beginDelimiter, endDelimiter, fileContent, longSeparatorString, shortSeparatorString, replaceParts,
                                    parameterValues);
        }
        /// <summary>
        /// Fills in the current provider's separators.
        /// </summary>
        public static System.Data.DataTable GetDataTableFromScriptFile(
          string fileToOpen,
          string beginDelimiter,
          string endDelimiter,
          WritableTuplet<string, string, bool>[] replaceParts,
          params object[] parameterValues
            )
        {
            return GetDataTableFromScriptFile(fileToOpen, beginDelimiter, endDelimiter, LongSeparatorString,
                ShortSeparatorString,
                replaceParts, parameterValues);
        }

        /// <summary>
        /// Forces ReturnDataTable, so the first chunk that yields a table is returned and later
        /// chunks are not run.
        /// </summary>
        public static System.Data.DataTable GetDataTableFromScriptFile(
            string fileToOpen,
            string beginDelimiter,
            string endDelimiter,
            string longSeparatorString, string shortSeparatorString,
            WritableTuplet<string, string, bool>[] replaceParts,
            params object[] parameterValues)
        {
            string fileContent = PrepareScriptForExecution(fileToOpen);
            return ExecuteScriptStepByStep(WhatToDo.ReturnDataTable, beginDelimiter, endDelimiter, fileContent, longSeparatorString, shortSeparatorString,
                                    replaceParts, parameterValues);
        }

    /// <summary>
    /// Fills in the current provider's separators.
    /// </summary>
    public static System.Data.DataTable ExecuteScriptStepByStep(WhatToDo whatToDo,
            string beginDelimiter, string endDelimiter,
            string fileContent,
            WritableTuplet<string, string, bool>[] replaceParts, params object[] parameterValues)
        {
            return
                ExecuteScriptStepByStep(whatToDo, beginDelimiter, endDelimiter, fileContent, LongSeparatorString,
                                        ShortSeparatorString, replaceParts,
                                        parameterValues);
            }
        /// <summary>
        /// Walks the text chunk by chunk, where start holds the length of the next chunk measured
        /// from prevStart rather than an absolute index. For "A\nGO\nB\nGO\nC" with "\nGO\n", the
        /// first chunk is Substring(0, 1) = "A"; then prevStart 5 and start 1 give "B"; then
        /// prevStart becomes 10 and IndexOf returns -1, so start is -11, the loop ends, and "C" is
        /// the final chunk. Any chunk whose handling returns a table ends the whole call.
        /// </summary>
        public static System.Data.DataTable ExecuteScriptStepByStep(WhatToDo whatToDo,
            string beginDelimiter, string endDelimiter,
            string fileContent, string longSeparatorString, string shortSeparatorString,
            WritableTuplet<string, string, bool>[] replaceParts, params object[] parameterValues)
        {
            int prevStart = 0;
            int start = fileContent.IndexOf(longSeparatorString);
            string part = null;
            while (start >= 0)
            {
                part = fileContent.Substring(prevStart, start);
                // Moves past the separator; the next IndexOf is made relative by subtracting
                // prevStart, so a miss always gives a negative start.
                prevStart = start + prevStart + longSeparatorString.Length;
                start = fileContent.IndexOf(longSeparatorString, prevStart) - prevStart;

                // Comments are stripped and replacements applied before the blank check, so a
                // chunk this step leaves blank is skipped by DoWorkWithSqlPart.
                part = DoReplaceParts(replaceParts, part);
                if (part != null && part != "" && part != "\n")
                {
                    if (beginDelimiter != "")
                    {
                        int delimiterStart;
                        // Replaces each beginDelimiter…endDelimiter token with its patched name
                        // and searches again from the start; an unmatched begin delimiter stops
                        // the loop and leaves the rest of the chunk as written.
                        while ((delimiterStart = part.IndexOf(beginDelimiter)) >= 0)
                        {
                            int delmiterEnd = part.IndexOf(endDelimiter, (delimiterStart + beginDelimiter.Length));
                            if (delmiterEnd >= 0)
                            {
                                string identifier = part.Substring((delimiterStart + beginDelimiter.Length), delmiterEnd - delimiterStart - beginDelimiter.Length);
                                string patchedIdentifier = identifier;
                                // Chunks in this loop are patched through IdentifierPatcher with
                                // DataBase.MaxFieldLenght and DataBase.FirstPartLenght, while the
                                // final chunk below uses DataBase.PatchIdentifier instead.
                                IdentifierPatcher.PatchIdentifier(ref patchedIdentifier, 0, false, DataBase.MaxFieldLenght, DataBase.FirstPartLenght);
                                // Replace covers every occurrence of the same token, so both
                                // "[[T]]" in "select [[T]].a from [[T]]" are changed in one pass.
                                part = part.Replace((beginDelimiter + identifier + endDelimiter), patchedIdentifier);
                            }
                            else
                            {
                                break;
                            }
                        }
                    }
                }

                // Only the ReturnDataTable flag can produce a table here; in the other modes the
                // loop continues with the next chunk.
                var resultTable = DoWorkWithSqlPart(whatToDo, parameterValues, part);

                if (resultTable != null)
                {
                    return resultTable;
                }
            }
            // The loop exits only with start negative, so this runs for the text after the last
            // separator whenever no earlier chunk returned a table.
            if (start < 0)
            {
                part = fileContent.Substring(prevStart);
                if (part.Trim() != "")
                {
                    // A trailing short separator is cut, so "C;" is passed on as "C".
                    if (part.EndsWith(shortSeparatorString))
                    {
                        part = part.Substring(0, part.Length - shortSeparatorString.Length);
                    }
                    if (part.Trim() != "")
                    {
                        part = DoReplaceParts(replaceParts, part);
                    }
                }
            }
            // Needs both delimiters non-null and non-empty, and searches ordinally; each token is
            // swapped for the name DataBase.PatchIdentifier gives, and an unclosed begin delimiter
            // ends the loop.
            if (beginDelimiter != null && endDelimiter != null && beginDelimiter != "" && endDelimiter != "" && part != null)
            {
                int startDelimiterPosition = part.IndexOf(beginDelimiter, StringComparison.Ordinal);
                while (startDelimiterPosition >= 0)
                {
                    int endDelimiterPosition = part.IndexOf(endDelimiter, startDelimiterPosition + beginDelimiter.Length, StringComparison.Ordinal);
                    string replaceString = null;
                    string identifierReplace = null;

                    if (endDelimiterPosition < 0)
                    {
                        break;
                    }
                    if (endDelimiterPosition >= 0)
                    {
                        // The substring runs through the end delimiter, so the removed text
                        // includes it and the renamed name leaves both delimiters out.
                        replaceString = part.Substring(startDelimiterPosition, endDelimiterPosition + endDelimiter.Length - startDelimiterPosition);
                        identifierReplace = replaceString.Substring(beginDelimiter.Length, replaceString.Length - (beginDelimiter.Length + endDelimiter.Length));
                        DataBase.PatchIdentifier(ref identifierReplace);
                    }
                    if (replaceString != null)
                    {
                        part = part.Replace(replaceString, identifierReplace);
                    }
                    // Searching restarts at index 0 because Replace has changed the text.
                    startDelimiterPosition = part.IndexOf(beginDelimiter, StringComparison.Ordinal);
                }
            }
            // The final chunk is acted on like the others, and its table, if any, becomes the
            // return value; a blank or null chunk gives null.
            return DoWorkWithSqlPart(whatToDo, parameterValues, part);
        }

        /// <summary>
        /// Checks the flags in a fixed order: scripting, then SetUtility.SetData, then the select.
        /// Flags can be combined, so one chunk may be both scripted and executed, but a select
        /// returns at once.
        /// </summary>
        private static System.Data.DataTable DoWorkWithSqlPart(WhatToDo whatToDo, object[] parameterValues, string part)
        {
            if (part != null && part.Trim() != "" && part.Trim() != "\n")
            {
                if ((whatToDo & WhatToDo.CreateScript) == WhatToDo.CreateScript)
                {
                    CreateScript(part, parameterValues);
                }
                if ((whatToDo & WhatToDo.DoSetData) == WhatToDo.DoSetData)
                {
                    SetUtility.SetData(part, parameterValues);
                }
                if ((whatToDo & WhatToDo.ReturnDataTable) == WhatToDo.ReturnDataTable)
                {
                    return DataTableUtility.GetDataTableFromSelect(part, parameterValues);
                }
            }
            return null;
        }

        /// <summary>
        /// Strips SQL comments, then applies each replacement in array order to the result of the
        /// one before. Entries with Item3 true go to StringHelper.ReplaceUsingRegularExpression.
        /// Plain entries may use stars: "*x*" replaces the whole text with Item2 when x is present,
        /// "x*" keeps the text before the first x and appends Item2, and "*x" puts Item2 before the
        /// text after the first x. For example, "where*" with " where 1=1" turns "select a from t
        /// where b=2" into "select a from t  where 1=1". A star pattern whose inner text is absent
        /// falls through to a literal Replace, stars included.
        /// </summary>
        private static string DoReplaceParts(WritableTuplet<string, string, bool>[] replaceParts, string sourceString)
        {
            sourceString = RegExReplacer.RemoveSqlComment(sourceString);
            foreach (var replacePart in replaceParts)
            {
                if (replacePart.Item3)
                {
                    sourceString = StringHelper.ReplaceUsingRegularExpression(sourceString, replacePart.Item1, replacePart.Item2);
                }
                else
                {
                    if(replacePart.Item1[0] =='*' && replacePart.Item1[replacePart.Item1.Length-1] =='*' && sourceString.Contains(replacePart.Item1.Substring(1, replacePart.Item1.Length-2)))
                    {
                        sourceString = replacePart.Item2;
                        continue;
                    }
                    if(replacePart.Item1[0] !='*' && replacePart.Item1[replacePart.Item1.Length-1] =='*' && sourceString.Contains(replacePart.Item1.Substring(0, replacePart.Item1.Length-1)))
                    {
                        sourceString = sourceString.Substring(0, sourceString.IndexOf(replacePart.Item1.Substring(0, replacePart.Item1.Length - 1), StringComparison.Ordinal)) + replacePart.Item2;
                        continue;
                    }
                    if(replacePart.Item1[0] =='*' && replacePart.Item1[replacePart.Item1.Length-1] !='*' && sourceString.Contains(replacePart.Item1.Substring(1, replacePart.Item1.Length-1)))
                    {
                        sourceString = replacePart.Item2 + sourceString.Substring((sourceString.IndexOf(replacePart.Item1.Substring(1, replacePart.Item1.Length - 1), StringComparison.Ordinal) + replacePart.Item1.Length - 1));
                        continue;
                    }
                    sourceString = sourceString.Replace(replacePart.Item1, replacePart.Item2);
                }
            }
            return sourceString;
        }
    }
}
