// Stand-in for JRO.JetEngine (Jet Replication Objects, COM): CompactDatabase writes a compacted copy
// of the source database (the System.Data.OleDb stand-in's SQLite file) to the destination with
// SQLite's VACUUM INTO; like Jet, it refuses a destination that already exists.
using System.Data.Common;
using System.IO;
using System.Runtime.InteropServices;
using Microsoft.Data.Sqlite;

namespace JRO
{
    public class JetEngine
    {
        public void CompactDatabase(string SourceConnection, string Destconnection)
        {
            string source = DataSource(SourceConnection), destination = DataSource(Destconnection);
            if (!File.Exists(source))
                throw new COMException("Could not find file '" + source + "'.");
            if (File.Exists(destination))
                throw new COMException("Database already exists.");
            using (var connection = new SqliteConnection(new SqliteConnectionStringBuilder { DataSource = source, Mode = SqliteOpenMode.ReadOnly, Pooling = false }.ToString()))
            {
                connection.Open();
                using (var command = connection.CreateCommand())
                {
                    command.CommandText = "VACUUM INTO @destination";
                    command.Parameters.AddWithValue("@destination", destination);
                    command.ExecuteNonQuery();
                }
            }
        }

        private static string DataSource(string connectionString)
        {
            var settings = new DbConnectionStringBuilder { ConnectionString = connectionString };
            object source;
            if (!settings.TryGetValue("Data Source", out source) || string.IsNullOrWhiteSpace(source as string))
                throw new COMException("The connection string names no Data Source.");
            string path = ((string)source).Trim();
            return Path.DirectorySeparatorChar != '\\' ? path.Replace('\\', Path.DirectorySeparatorChar) : path;
        }
    }
}
