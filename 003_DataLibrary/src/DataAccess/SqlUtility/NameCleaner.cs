using System;
using System.Linq;
using DataLibrary.DataAccess.SimpleDataAccess;

namespace DataLibrary.DataAccess.SqlUtility
{
    /// <summary>
    /// Cleans table names almost independently of the databas name itself
    /// </summary>
    public class NameCleaner
    {
        /// <summary>
        /// Cleans a name removing path if any.
        /// The dot code is removed automatically
        /// </summary>
        /// <param name="tableName">Name to clean</param>
        /// <returns>The part of the name after the last dot, or the name itself if it contains no dot.</returns>
        public static string CleanTableName(string tableName)
        {
            // A name with no dot is returned unchanged; a null name throws here.
            if (!tableName.Contains("."))
            {
                return tableName;
            }
            // Only the text after the last dot is kept, e.g. "db.dbo.Orders" becomes "Orders".
            return tableName.Substring(tableName.LastIndexOf('.') + 1);
        }
        /// <summary>
        /// If the name contains a dot, puts brackets to both "table name tokens"
        /// if brackets or a single quote not exist yet.
        /// </summary>
        /// <param name="tableName">The table name</param>
        public static string PatchNamePutDelimiters(string tableName)
        {
            tableName = PatchNamePutDelimitersInternal(tableName);
            return (tableName);
        }

        #region Private members
        private static string PatchNamePutDelimitersInternal(string tableName)
        {
            if (tableName.Contains("."))
            {
                int pos = tableName.IndexOf(".");
                // Delimiters are added only when the first dot has text before it and is neither
                // closed by an end delimiter nor followed by a begin delimiter, so names that are
                // already delimited are left alone.
                if (pos - DataBase.EndDelimiter.Length > 0 &&
                    tableName.Substring(pos - DataBase.EndDelimiter.Length, DataBase.EndDelimiter.Length) != DataBase.EndDelimiter &&
                    tableName.Substring(pos + 1, DataBase.BeginDelimiter.Length) != DataBase.BeginDelimiter)
                {
                    // Every dot is replaced, so with delimiters "[" and "]", "dbo.Orders" becomes
                    // "dbo].[Orders" before the outer wrap below.
                    tableName = tableName.Replace(".", DataBase.EndDelimiter + "." + DataBase.BeginDelimiter);
                }
            }
            // The whole name is wrapped only when it neither starts with a begin delimiter nor
            // ends with an end delimiter, giving "[dbo].[Orders]". A name shorter than a delimiter
            // makes Substring throw.
            if (tableName.Substring(0, DataBase.BeginDelimiter.Length) != DataBase.BeginDelimiter && tableName.Substring(tableName.Length - DataBase.EndDelimiter.Length) != DataBase.EndDelimiter)
            {
                tableName = string.Format("{0}{1}{2}", DataBase.BeginDelimiter, tableName, DataBase.EndDelimiter);
            }
            return tableName;
        }
        #endregion Private members
    }
}
