/*
 * Builds a two-batch SQL Server script that drops any existing database with the given name and
 * then creates it, ending each batch with BatchDataBaseUtility.ShortSeparatorString.
 */
using System.Text;

namespace DataLibrary.DataAccess.Utility
{
    public class SqlClientUtility
    {
        public static string BuildCreateDatabaseScript(string databaseNameToCreate)
        {
            // Null is treated as empty; quotes are doubled for the string literal and ']' for the
            // bracketed identifier, so a'b]c yields a''b]c and a'b]]c.
            string literalName = (databaseNameToCreate ?? "").Replace("'", "''");
            string bracketName = (databaseNameToCreate ?? "").Replace("]", "]]");
            var sb = new StringBuilder();
            sb.AppendFormat("if (select count(*) from master.sys.sysdatabases where name='{0}')>0 \n\t drop database " +
                            DataBase.BeginDelimiter + bracketName + DataBase.EndDelimiter +
                            DataLibrary.DataAccess.Batch.BatchDataBaseUtility.ShortSeparatorString
                            + "\n", literalName);
            sb.Append("create database [" + bracketName + "]" + DataLibrary.DataAccess.Batch.BatchDataBaseUtility.ShortSeparatorString);

            return sb.ToString();
        }
    }
}
