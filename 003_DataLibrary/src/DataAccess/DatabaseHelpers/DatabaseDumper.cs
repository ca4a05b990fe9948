/*
 * Renders DataTables or arrays of rows as plain text: a header line of column names, then one line
 * per row, with every value followed by the separator (", " by default). It can also dump a whole
 * database as INSERT statements. The public static methods forward to DatabaseDumperInternal. The
 * full dumps concatenate the header and content results.
 */
namespace DataLibrary.DataAccess.DatabaseHelpers
{
    using System.Data;
    using System.Text;

    using DataLibrary.DataAccess.ForeignKeys;
    using DataLibrary.DataAccess.GenSQL;

    public class DatabaseDumper
    {
        public static string DumpTable(DataRow[] rows)
        {
            return DumpTable(rows, ", ");
        }

        public static string DumpTable(DataTable table)
        {
            return DumpTable(table, ", ");
        }

        public static string DumpTable(DataRow[] rows, string separator)
        {
            // For an empty or null array, both parts are empty, so the result is "".
            return DumpTableFields(rows, separator) + DumpTableContent(rows, separator);
        }

        public static string DumpTable(DataTable table, string separator)
        {
            return DumpTableFields(table, separator) + DumpTableContent(table, separator);
        }

        public static string DumpTableContent(DataTable table)
        {
            return DumpTableContent(table, ", ");
        }

        public static string DumpTableContent(DataRow[] rows, string separator)
        {
            return DatabaseDumperInternal.DumpTableContentInternal(rows, separator);
        }

        public static string DumpTableContent(DataTable table, string separator)
        {
            return DatabaseDumperInternal.DumpTableContentInternal(table, separator);
        }

        public static string DumpTableFields(DataRow[] rows, string separator)
        {
            return DatabaseDumperInternal.DumpTableFieldsInternal(rows, separator);
        }

        public static string DumpTableFields(DataTable table, string separator)
        {
            return DatabaseDumperInternal.DumpTableFieldsInternal(table, separator);
        }

        /// <summary>
        /// Returns the dump of the whole database as INSERT statements.
        /// </summary>
        /// <param name="connectionStringToRead">The connection string to read.</param>
        /// <returns>The entire database, dumped as a string.</returns>
        public static string DumpDatabase(string connectionStringToRead)
        {
            return DatabaseDumperInternal.DumpDatabaseInternal(connectionStringToRead);
        }
    }

    internal class DatabaseDumperInternal
    {
        /// <summary>
        /// A null array gives "". Every value is followed by the separator, including the last one,
        /// so a row (1, "a") prints as "1, a, " and then a newline. A DBNull value prints as
        /// nothing between separators.
        /// </summary>
        internal static string DumpTableContentInternal(DataRow[] rows, string separator)
        {
            string toRet;

            if (rows == null)
            {
                toRet = string.Empty;
            }
            else
            {
                var sb = new StringBuilder();

                foreach (var row in rows)
                {
                    // Each row's width is taken from its own table, so rows from different tables
                    // each print all their own columns.
                    for (int i = 0; i < row.Table.Columns.Count; i++)
                    {
                        sb.Append(row[i] + separator);
                    }

                    sb.AppendLine();
                }

                toRet = sb.ToString();
            }

            return toRet;
        }

        internal static string DumpTableContentInternal(DataTable table, string separator)
        {
            string toRet;

            if (table == null)
            {
                toRet = string.Empty;
            }
            else
            {
                var sb = new StringBuilder();

                // Rows and cells are read by index, in table order.
                for (int j = 0; j < table.Rows.Count; j++)
                {
                    for (int i = 0; i < table.Columns.Count; i++)
                    {
                        sb.Append(table.Rows[j][i] + separator);
                    }

                    sb.AppendLine();
                }

                toRet = sb.ToString();
            }

            return toRet;
        }

        internal static string DumpTableFieldsInternal(DataRow[] rows, string separator)
        {
            string toRet;

            // The header is taken from the first row's table only. An empty array gives "", and so
            // does the content method for the same input.
            if (rows == null || rows.Length == 0)
            {
                toRet = string.Empty;
            }
            else
            {
                var sb = new StringBuilder();

                for (int i = 0; i < rows[0].Table.Columns.Count; i++)
                {
                    sb.Append(rows[0].Table.Columns[i].ColumnName);
                    sb.Append(separator);
                }

                sb.AppendLine();

                toRet = sb.ToString();
            }

            return toRet;
        }

        internal static string DumpTableFieldsInternal(DataTable table, string separator)
        {
            string toRet;
            if (table == null)
            {
                toRet = string.Empty;
            }
            else
            {
                var sb = new StringBuilder();

                for (int i = 0; i < table.Columns.Count; i++)
                {
                    sb.Append(table.Columns[i].ColumnName);
                    sb.Append(separator);
                }

                sb.AppendLine();

                toRet = sb.ToString();
            }
            return toRet;
        }

        /// <summary>
        /// Sets the global DataBase.ConnectionStringToRead, which stays in effect after this call
        /// returns. Tables are read in the order SqlExportOrderDiscoverer returns them, and Item1
        /// of each tuple is the table name.
        /// </summary>
        internal static string DumpDatabaseInternal(string connectionStringToRead)
        {
            var sb = new StringBuilder();
            DataBase.ConnectionStringToRead = connectionStringToRead;

            var tablesInOrderForExport = SqlExportOrderDiscoverer.GetTablesInRightOrderForExport();

            foreach (var tuple in tablesInOrderForExport)
            {
                // The table name is wrapped in the database's begin and end delimiters, e.g.
                // select * from [Orders] if those delimiters are brackets.
                var reader = DataReaderUtility.GetDataReader(
                    string.Format(
                        "select * from {0}{1}{2}",
                        DataBase.BeginDelimiter,
                        tuple.Item1,
                        DataBase.EndDelimiter));

                sb.Append(SqlInsertGenerator.MakeInsertsFromDataReader(reader, tuple.Item1));
            }

            return sb.ToString();
        }
    }
}
