using System;
using System.Collections.Generic;
using System.Data.Common;

namespace DataLibrary.DataAccess.Utility
{
    /// <summary>
    /// This class handles naming parameters
    /// </summary>
    public class ParameterNamesUtility
    {
        /// <summary>
        /// Get the parameter name from a given column name
        /// </summary>
        /// <param name="sourceColumn">The source column name from which to gen parameter name</param>
        /// <param name="useDbPrefix">Whether to add the db related prefix or not</param>
        public static string GetParameterName(string sourceColumn, bool useDbPrefix)
        {
            return GetParameterName("", sourceColumn, useDbPrefix);
        }

        /// <summary>
        /// Get the parameter name from a given column name
        /// </summary>
        /// <param name="sourceColumn">The source column name</param>
        public static string GetParameterName(string sourceColumn)
        {
            return GetParameterName("", sourceColumn, false);
        }

        /// <summary>
        /// Get the parameter name from a given column name
        /// </summary>
        /// <param name="prefix">The prefix</param>
        /// <param name="sourceColumn">The source column name</param>
        /// <param name="useDbPrefix">Whether to add the db related prefix or not</param>
        public static string GetParameterName(string prefix, string sourceColumn, bool useDbPrefix)
        {
            string prefixToAdd = null;
            // A registered provider gets its prefix in the name, as SqlClient always gets "@"
            // from CreateParameterName.
            if (useDbPrefix || DataBase.AddedProviders.ContainsKey(DataBase.ProviderName))
            {
                prefixToAdd = GetParameterPrefix();
            }

            // Without useDbPrefix, prefixToAdd stays null, not "", so a name is still built by
            // CreateParameterName.
            return prefixToAdd == "" ? "?" : CreateParameterName(prefixToAdd, prefix + sourceColumn);
        }

        /// <summary>
        /// Gets the parameter names from a given column names list
        /// </summary>
        /// <param name="parameterColumnNames">The columns from which to obtain parameter names</param>
        public static string[] GetParameterNamesFromColumnNames(string[] parameterColumnNames)
        {
            string[] result = new string[parameterColumnNames.Length];

            for (int i = 0; i < parameterColumnNames.Length; i++)
            {
                result[i] = GetParameterName(parameterColumnNames[i]);
            }

            return result;
        }

        /// <summary>
        /// Gets the parameter names from a given column names list
        /// </summary>
        /// <param name="firstPrefix"></param>
        /// <param name="firstColumnNames"></param>
        /// <param name="secondPrefix"></param>
        /// <param name="secondColumnNames"></param>
        public static string[] GetParameterNamesFromColumnNames(string firstPrefix, string[] firstColumnNames, string secondPrefix, string[] secondColumnNames)
        {
            List<string> result = new List<string>();

            for (int i = 0; i < firstColumnNames.Length; i++)
            {
                result.Add(GetParameterName(firstPrefix + firstColumnNames[i]));
            }

            for (int i = 0; i < secondColumnNames.Length; i++)
            {
                result.Add(GetParameterName(secondPrefix + secondColumnNames[i]));
            }

            return result.ToArray();
        }

        /// <summary>
        /// Gets the parameter names from a given parameters list
        /// </summary>
        /// <param name="parameters">The parameters from which to obtain names</param>
        public static string[] GetParameterNamesFromParameters(DbParameter[] parameters)
        {
            return GetParameterNamesFromParameters(parameters, 0);
        }

        /// <summary>
        /// Gets the parameter names from a given parameters list
        /// </summary>
        /// <param name="parameters">The parameters from which to obtain names</param>
        /// <param name="initialOffset">The offset from witch to start</param>
        public static string[] GetParameterNamesFromParameters(DbParameter[] parameters, int initialOffset)
        {
            // An initialOffset larger than the array length gives a negative size and throws.
            string[] result = new string[parameters.Length - initialOffset];

            for (int i = initialOffset; i < parameters.Length; i++)
            {
                result[i - initialOffset] = parameters[i].ParameterName;
            }

            return result;
        }

        public static DbParameter BuildParameterName(DbParameter sourceParameter, string newName)
        {
            // The given parameter is renamed in place and returned, not copied.
            DbParameter parameter = sourceParameter;

            switch (DataBase.ProviderName)
            {
                case "System.Data.OleDb":
                    {
                        // OLE DB and ODBC use positional '?' markers, so the name is the marker
                        // itself.
                        parameter.ParameterName = "?";
                        break;
                    }

                case "System.Data.Odbc":
                    {
                        parameter.ParameterName = "?";
                        break;
                    }

                default:
                    if (DataBase.AddedProviders.ContainsKey(DataBase.ProviderName))
                    {
                        parameter.ParameterName = GetParameterName(newName);
                    }
                    else
                    {
                        parameter.ParameterName = "@" + newName;
                    }
                    break;
            }

            return parameter;
        }

        /// <summary>
        /// Creates a parameter name with a given prefix and column name
        /// </summary>
        /// <param name="prefix">The prefix</param>
        /// <param name="columnName">The source column name</param>
        internal static string CreateParameterName(string prefix, string columnName)
        {
            string result;
            if (DataBase.AddedProviders.ContainsKey(DataBase.ProviderName))
            {
                // A registered provider with an empty prefix falls back to '?'; otherwise the
                // prefix is added only when the provider asks for it. For example, prefix ":" with
                // column ID gives ":ID" or "ID".
                result = prefix == "" ? "?" : ((DataBase.AddedProviders[DataBase.ProviderName].AddPrefixInParameterName) ? prefix : "") + columnName;
            }
            else
            {
                // Outside SqlClient and the registered providers, names become '?'.
                if (DataBase.Factory.GetType().Name.Contains("SqlClient"))
                {
                    result = (prefix != null && prefix.StartsWith("@") ? prefix : "@" + prefix) + columnName;
                }
                else
                {
                    result = "?";
                }
            }

            return result;
        }

        /// <summary>
        /// Creates a parameter name with source column name
        /// </summary>
        /// <param name="columnName">The source column name</param>
        internal static string CreateParameterName(string columnName)
        {
            return CreateParameterName(GetParameterPrefix(), columnName);
        }

        /// <summary>
        /// Gets the necessary prefix for a given an available Ado.Net Data Provider
        /// </summary>
        public static string GetParameterPrefix()
        {
            // Providers matched by factory type name come first; the registered-provider table is
            // only consulted after them.
            if (DataBase.Factory.GetType().Name.Contains("OleDbClient") || DataBase.Factory.GetType().Name.Contains("OdbcClient"))
            {
                return "";
            }

            if (DataBase.Factory.GetType().Name.Contains("SqlClient"))
            {
                return "@";
            }

            if (DataBase.AddedProviders.ContainsKey(DataBase.ProviderName))
            {
                return DataBase.AddedProviders[DataBase.ProviderName].ParameterPrefix;
            }

            return "";
        }
    }
}
