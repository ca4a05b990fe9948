/*
 * Builds provider-specific SQL fragments for the current DataBase.ProviderName. The FromDual,
 * GetToChar and GetToDate properties return the delegate of a provider registered in
 * DataBase.AddedProviders when one matches. Otherwise they return the built-in versions here,
 * which only produce text for System.Data.SqlClient. GetTopSql rewrites a SELECT so it returns a
 * limited number of rows, and ArrangeCommandRemovingStringParameters moves parameters onto a
 * command, optionally inlining string values as literals.
 */
using System.Data;
using System.Data.Common;
using DataLibrary.DataAccess.SimpleDataAccess;
using System;

namespace DataLibrary.DataAccess.Utility
{
    public class DataBaseUtility
    {
        /// <summary>
        /// The lookup is repeated on every get, so a later change to ProviderName or AddedProviders
        /// changes which delegate callers receive.
        /// </summary>
        public static DataLibrary.Delegates.FromDualDelegate FromDual
        {
            get
            {
                if (DataBase.ProviderName != null && DataBase.AddedProviders.ContainsKey(DataBase.ProviderName))
                    return DataBase.AddedProviders[DataBase.ProviderName].FromDual;
                return FromDualInternal;
            }
        }
        public static DataLibrary.Delegates.GetToCharToDateDelegate GetToChar
        {
            get
            {
                if (DataBase.ProviderName != null && DataBase.AddedProviders.ContainsKey(DataBase.ProviderName))
                    return DataBase.AddedProviders[DataBase.ProviderName].GetToChar;
                return GetToCharInternal;
            }
        }
        public static DataLibrary.Delegates.GetToCharToDateDelegate GetToDate
        {
            get
            {
                if (DataBase.ProviderName != null && DataBase.AddedProviders.ContainsKey(DataBase.ProviderName))
                    return DataBase.AddedProviders[DataBase.ProviderName].GetToDate;
                return GetToDateInternal;
            }
        }
        /// <summary>
        /// Uses the built-in conversion pieces directly rather than going through GetToChar, so a
        /// registered provider's delegate is not consulted here. For SqlClient without time,
        /// "OrderDate" becomes "convert(varchar(10),OrderDate ,120)"; for other providers the field
        /// text comes back unchanged.
        /// </summary>
        public static string ToChar(string fieldToConvert)
        {
            string strtochar, strtocharend;
            GetToCharInternal(typeof(string), DataBase.IncludeTimeInToCharToDate, out strtochar, out strtocharend);
            return strtochar + fieldToConvert + strtocharend;
        }
        /// <summary>
        /// Inserts a row limit right after the first "SELECT". The search runs on an upper-cased
        /// copy so case doesn't matter, and the positions found there are used on the original
        /// text. By default, "select a from t where x=1" with 5 rows becomes "SELECT TOP 5 a from t
        /// where x=1".
        /// </summary>
        public static string GetTopSql(string strSelect, int numberOfRows)
        {
            string strFilter = "";
            string strCommandWithoutFilter = strSelect;
            string strUpCommand = strSelect.ToUpper();
            int indexOfWHERE = strUpCommand.IndexOf(" WHERE ");
            bool hasFilter = indexOfWHERE >= 0;
            if (hasFilter)
            {
                // The offset 7 is the length of " WHERE ", so strFilter holds only the condition
                // text.
                strFilter = strSelect.Substring(indexOfWHERE + 7);
                strCommandWithoutFilter = strSelect.Substring(0, indexOfWHERE);
            }
            int indexOfSELECT = strUpCommand.IndexOf("SELECT");

            if (DataBase.AddedProviders.ContainsKey(DataBase.ProviderName) && DataBase.AddedProviders[DataBase.ProviderName].CustomValue != null)
            {
                // A custom provider returns the text that replaces "SELECT" and may rewrite the
                // filter by reference, for syntaxes whose limit goes in the WHERE clause. The
                // filter is then re-prefixed with " WHERE " only when it is non-empty.
                string SQLAggiuntoDaCustom = DataBase.AddedProviders[DataBase.ProviderName].CustomValue.CustomTopSql(hasFilter, numberOfRows, ref strFilter);
                if (!string.IsNullOrEmpty(strFilter)) strFilter = " WHERE " + strFilter;
                strSelect = strCommandWithoutFilter.Substring(0, indexOfSELECT) + SQLAggiuntoDaCustom + strCommandWithoutFilter.Substring(indexOfSELECT + 6) + strFilter;
            }
            else
            {
                // Here the tail comes from the full strSelect, so the original WHERE clause stays
                // in place.
                strSelect = strCommandWithoutFilter.Substring(0, indexOfSELECT) + "SELECT TOP " + numberOfRows + strSelect.Substring(indexOfSELECT + 6);
            }
            return strSelect;
        }
        /// <summary>
        /// Both pieces start empty, so for a non-string type or another provider the field is left
        /// without conversion.
        /// </summary>
        private static void GetToCharInternal(Type fieldType, bool insertTime, out string strtochar, out string strtocharend)
        {
            strtochar = "";
            strtocharend = "";
            if (fieldType == typeof(string))
                if (DataBase.ProviderName == "System.Data.SqlClient")
                {
                    if (!insertTime)
                    {
                        // Style 120 is the yyyy-mm-dd hh:mi:ss format; varchar(10) keeps only the
                        // date part, while varchar(max) keeps the time as well.
                        strtochar = "convert(varchar(10),";
                        strtocharend = " ,120)";
                    }
                    else
                    {
                        strtochar = "convert(varchar(max),";
                        strtocharend = " ,120)";
                    }
                }
        }

        private static void GetToDateInternal(Type fieldType, bool insertTime, out string strtochar, out string strtocharend)
        {
            strtochar = "";
            strtocharend = "";
            if (fieldType == typeof(string))
                if (DataBase.ProviderName == "System.Data.SqlClient")
                {
                    if (!insertTime)
                    {
                        // Parses text written in the same style 120 format, to a date alone or to
                        // a datetime when time is included.
                        strtochar = "convert(date,";
                        strtocharend = " ,120)";
                    }
                    else
                    {
                        strtochar = "convert(datetime,";
                        strtocharend = " ,120)";
                    }
                }
        }

        /// <summary>
        /// The built-in default adds nothing to a statement when no registered provider supplies a
        /// suffix.
        /// </summary>
        private static string FromDualInternal()
        {
            return "";
        }
        /// <summary>
        /// With ReplaceStringParametersWithValue, input string parameters are inlined as quoted
        /// literals with quotes doubled; all other parameters are bound normally. A name is only
        /// replaced when followed by a space or ')', or when it ends the command text.
        /// </summary>
        public static void ArrangeCommandRemovingStringParameters(DbParameter[] parameters, DbCommand databaseCommand)
        {
            if (parameters != null)
            {
                foreach (var parameter in parameters)
                {
                    if (DataBase.ReplaceStringParametersWithValue)
                    {
                        if (parameter.DbType == DbType.String && parameter.Direction == ParameterDirection.Input)
                        {
                            // Doubling single quotes keeps the value inside one SQL literal; a
                            // null value converts to an empty string.
                            string escapedValue = Convert.ToString(parameter.Value).Replace("'", "''");
                            // Sostituisco a mano l'operatore perchè con lo standard sql il parametro quando è alla fine può avere la parentesi tonda chiusa
                            databaseCommand.CommandText = databaseCommand.CommandText
                                .Replace(parameter.ParameterName + " ", "'" + escapedValue + "' ")
                                .Replace(parameter.ParameterName + ")", "'" + escapedValue + "') ");
                            // This catches a name at the very end of the text, which neither
                            // pattern above matches.
                            if (databaseCommand.CommandText.EndsWith(parameter.ParameterName, StringComparison.Ordinal))
                                databaseCommand.CommandText = databaseCommand.CommandText.Substring(0, databaseCommand.CommandText.Length - parameter.ParameterName.Length) + "'" + escapedValue + "'";
                        }
                        else
                            databaseCommand.Parameters.Add(parameter);
                    }
                    else
                        databaseCommand.Parameters.Add(parameter);
                }
            }
        }
    }
}
