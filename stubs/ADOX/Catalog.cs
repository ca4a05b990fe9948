// Stand-in for ADOX.Catalog (ADO Extensions, COM): Create makes the database named by the
// connection string's Data Source as an empty SQLite file, which the System.Data.OleDb stand-in
// opens as the Jet database.
using System.Data.Common;
using System.IO;
using System.Runtime.InteropServices;
using Microsoft.Data.Sqlite;

namespace ADOX
{
    public class Catalog
    {
        public object Create(string ConnectString)
        {
            var settings = new DbConnectionStringBuilder { ConnectionString = ConnectString };
            object source;
            if (!settings.TryGetValue("Data Source", out source) || string.IsNullOrWhiteSpace(source as string))
                throw new COMException("The connection string names no Data Source.");
            string path = ((string)source).Trim();
            if (Path.DirectorySeparatorChar != '\\')
                path = path.Replace('\\', Path.DirectorySeparatorChar);
            if (File.Exists(path))
                throw new COMException("Database already exists.");
            using (var connection = new SqliteConnection(new SqliteConnectionStringBuilder { DataSource = path, Mode = SqliteOpenMode.ReadWriteCreate, Pooling = false }.ToString()))
            {
                connection.Open();
                using (var command = connection.CreateCommand())
                {
                    // Writes the file header, so the new file is a database even with no tables.
                    command.CommandText = "PRAGMA user_version = 1";
                    command.ExecuteNonQuery();
                }
            }
            return ConnectString;
        }
    }
}
