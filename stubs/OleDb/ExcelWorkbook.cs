// Part of the System.Data.OleDb stand-in: what the Jet/ACE Excel driver does for an
// "Extended Properties=Excel ..." connection. ExcelDataReader reads the workbook (.xls or .xlsx)
// and each sheet becomes a table named "SHEET$" of an in-memory SQLite database; the first row
// gives the column names unless the properties say HDR=No (then F1, F2 ...).
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using ExcelDataReader;
using Microsoft.Data.Sqlite;

namespace System.Data.OleDb
{
    internal static class ExcelWorkbook
    {
        public static void Load(string path, string extendedProperties, SqliteConnection database)
        {
            // Only HDR=No is read from the extended properties, and IMEX or any other setting is
            // ignored. The Jet/ACE driver differs here, because with IMEX=1 it reads mixed-type
            // columns as text.
            bool header = extendedProperties.Replace(" ", "").IndexOf("HDR=NO", StringComparison.OrdinalIgnoreCase) < 0;
            using (var stream = File.Open(path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            using (var reader = ExcelReaderFactory.CreateReader(stream))
            {
                do
                {
                    var rows = new List<object[]>();
                    while (reader.Read())
                    {
                        var values = new object[reader.FieldCount];
                        for (int i = 0; i < values.Length; i++)
                            values[i] = reader.GetValue(i) ?? DBNull.Value;
                        rows.Add(values);
                    }
                    AddSheet(database, reader.Name + "$", rows, header);
                } while (reader.NextResult());
            }
        }

        private static void AddSheet(SqliteConnection database, string table, List<object[]> rows, bool header)
        {
            int width = rows.Count == 0 ? 0 : rows.Max(r => r.Length);
            var names = new List<string>();
            for (int i = 0; i < width; i++)
            {
                string name = header && i < rows[0].Length && !(rows[0][i] is DBNull) ? Convert.ToString(rows[0][i], CultureInfo.InvariantCulture).Trim() : "";
                if (name.Length == 0 || names.Contains(name, StringComparer.OrdinalIgnoreCase))
                    name = "F" + (i + 1).ToString(CultureInfo.InvariantCulture);
                names.Add(name);
            }
            var data = header && rows.Count > 0 ? rows.Skip(1).ToList() : rows;

            // A column whose cells are all of one kind keeps it (number, date, yes/no); else text.
            var types = new string[width];
            for (int i = 0; i < width; i++)
            {
                var kinds = data.Where(r => i < r.Length && !(r[i] is DBNull)).Select(r => r[i].GetType()).Distinct().ToList();
                // Every row below the header counts, and any mix of kinds in a column gives TEXT.
                // The Jet/ACE driver instead guesses from the first eight rows by default and
                // takes the most common kind.
                types[i] = kinds.Count != 1 ? "TEXT" : kinds[0] == typeof(double) ? "DOUBLE" : kinds[0] == typeof(DateTime) ? "DATETIME" : kinds[0] == typeof(bool) ? "BIT" : "TEXT";
            }

            using (var command = database.CreateCommand())
            {
                command.CommandText = "CREATE TABLE " + JetSql.Quote(table) + " (" +
                    (width == 0 ? "F1 TEXT" : string.Join(", ", names.Select((n, i) => JetSql.Quote(n) + " " + types[i]))) + ")";
                command.ExecuteNonQuery();
                if (width == 0)
                    return;
                command.CommandText = "INSERT INTO " + JetSql.Quote(table) + " VALUES (" + string.Join(", ", names.Select((n, i) => "@v" + i)) + ")";
                foreach (var row in data)
                {
                    command.Parameters.Clear();
                    for (int i = 0; i < width; i++)
                    {
                        object value = i < row.Length ? row[i] : DBNull.Value;
                        if (types[i] == "TEXT" && !(value is DBNull))
                            value = Convert.ToString(value, CultureInfo.CurrentCulture);
                        command.Parameters.AddWithValue("@v" + i, JetTypes.ToStored(value));
                    }
                    command.ExecuteNonQuery();
                }
            }
        }
    }
}
