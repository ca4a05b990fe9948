/*
 * Turns plain values into provider parameters and rewrites the "{n}" format items in a SQL text
 * into the names of those parameters. CreateParameters picks the path from the provider's
 * parameter prefix: with a prefix, each value gets one named parameter that replaces every "{i}"
 * for it; with no prefix, each format item in the text, read left to right, gets its own
 * parameter. GetPatchedParameterName gives the text written into the command for each parameter.
 */
using System.Data.Common;
using System.Globalization;

namespace DataLibrary.DataAccess.Utility
{
    public class ParameterReplacer
    {
        public static T[] CreateParameters<T>(ref string commandText, params object[] parameterValues) where T : DbParameter
        {
            // With no values, null is returned and commandText is left as it was.
            if (parameterValues == null)
            {
                return null;
            }

            // Callers holding a DbParameter[] reach the params object[] overloads by array
            // covariance; those values already are the parameters, named in the command text.
            if (parameterValues is T[] parameters)
            {
                return parameters;
            }

            // GetParameterPrefix returns an empty prefix for OleDb and Odbc factories, whose
            // markers are positional, so every occurrence needs its own parameter in text order.
            return ParameterNamesUtility.GetParameterPrefix() == "" ? ReplaceAnonymousParameters<T>(ref commandText, parameterValues) : ReplaceNamedParameters<T>(ref commandText, parameterValues);
        }

        private static T[] ReplaceNamedParameters<T>(ref string commandText, object[] parameterValues) where T : DbParameter
        {
            T[] result = new T[parameterValues.Length];
            for (int i = 0; i <= parameterValues.Length - 1; i++)
            {
                object value = parameterValues[i];
                // A null value gives no type to infer from, so it stays AnsiString.
                System.Data.DbType dbType = System.Data.DbType.AnsiString;

                if (value != null)
                {
                    dbType = DbTypeMapper.ToDbType(value.GetType());
                }

                result[i] = ParameterUtility.GetParameter<T>("Par" + i.ToString(CultureInfo.InvariantCulture), dbType, value);
                // Replace hits every occurrence, so "a={0} OR b={0}" uses the single parameter
                // built for value 0 in both places.
                commandText = commandText.Replace("{" + i.ToString(CultureInfo.InvariantCulture) + "}",
                                                  GetPatchedParameterName(result[i]));
            }

            return result;
        }

        private static T[] ReplaceAnonymousParameters<T>(ref string commandText, object[] parameterValues) where T : DbParameter
        {
            System.Text.RegularExpressions.Regex getFormatItemIndex = new System.Text.RegularExpressions.Regex(@"\{[0-9]+\}");

            System.Text.RegularExpressions.MatchCollection matches = getFormatItemIndex.Matches(commandText);

            System.Collections.Generic.List<int> substringArgumentIndexes = new System.Collections.Generic.List<int>();

            for (int i = 0; i < matches.Count; i++)
            {
                // The braces are cut off: a match "{12}" has length 4, so the substring starts
                // after "{" and takes 2 characters, giving 12.
                substringArgumentIndexes.Add(int.Parse(commandText.Substring(matches[i].Index + 1, matches[i].Length - 2)));
            }

            T[] result = new T[substringArgumentIndexes.Count];

            for (int i = 0; i < substringArgumentIndexes.Count; i++)
            {
                // The first remaining match is taken each time, because the earlier ones were
                // already replaced; this holds only while inserted names contain no "{digits}".
                System.Text.RegularExpressions.Match match = getFormatItemIndex.Match(commandText);
                // Values are picked by the number inside the braces, so "{1} ... {0} ... {1}"
                // builds three parameters with values 1, 0 and 1.
                result[i] = ParameterUtility.GetParameter<T>("Par" + i.ToString(CultureInfo.InvariantCulture), System.Data.DbType.AnsiString, parameterValues[substringArgumentIndexes[i]]);

                commandText = commandText.Substring(0, match.Index) + GetPatchedParameterName(result[i]) + commandText.Substring(match.Index + match.Length);
            }

            return result;
        }

        public static string GetPatchedParameterName(DbParameter databaseParameter)
        {
            string returnValue;

            bool hasPrefix = true;
            string name = databaseParameter.GetType().Namespace;
            // Registered providers are looked up by the namespace of the parameter's type.
            bool isProvider = DataBase.AddedProviders.ContainsKey(name);
            if (isProvider)
            {
                hasPrefix = DataBase.AddedProviders[name].AddPrefixInParameterName;
            }

            if (isProvider && !hasPrefix)
            {
                // The provider keeps the prefix out of the parameter's own name, so it is added
                // only in the command text.
                returnValue = DataBase.AddedProviders[name].ParameterPrefix + databaseParameter.ParameterName;
            }
            else
            {
                returnValue = databaseParameter.ParameterName;
            }

            return returnValue;
        }
    }
}
