// Stand-in for System.Data.OleDb.OleDbConnection (Jet / ACE provider). "Data Source" names an
// SQLite file (made by the ADOX stand-in) that holds the database; with "Extended Properties=Excel"
// the workbook's sheets are read into an in-memory database as tables named "SHEET$".
using System.Collections.Generic;
using System.Data.Common;
using System.Globalization;
using System.IO;
using Microsoft.Data.Sqlite;

namespace System.Data.OleDb
{
    public sealed class OleDbConnection : DbConnection
    {
        private string connectionString = "";
        private SqliteConnection inner;
        private OleDbTransaction transaction;

        public OleDbConnection()
        {
        }

        public OleDbConnection(string connectionString)
        {
            ConnectionString = connectionString;
        }

        public override string ConnectionString
        {
            get { return connectionString; }
            set
            {
                if (State != ConnectionState.Closed)
                    throw new InvalidOperationException("The connection string cannot be changed while the connection is open.");
                connectionString = value ?? "";
            }
        }

        public string Provider { get { return Setting("Provider"); } }

        public override string DataSource { get { return Setting("Data Source"); } }

        public override string Database { get { return ""; } }

        public override string ServerVersion
        {
            get
            {
                if (inner == null)
                    throw new InvalidOperationException("The connection is closed.");
                // This is SQLite's version string, not the Jet or ACE provider's version that the
                // real OleDbConnection reports.
                return inner.ServerVersion;
            }
        }

        public override ConnectionState State
        {
            get { return inner == null ? ConnectionState.Closed : ConnectionState.Open; }
        }

        internal SqliteConnection Inner
        {
            get
            {
                if (inner == null)
                    throw new InvalidOperationException("ExecuteReader requires an open and available Connection. The connection's current state is closed.");
                return inner;
            }
        }

        internal OleDbTransaction Transaction
        {
            get { return transaction; }
            set { transaction = value; }
        }

        private string Setting(string key)
        {
            var builder = new DbConnectionStringBuilder { ConnectionString = connectionString };
            object value;
            return builder.TryGetValue(key, out value) ? Convert.ToString(value, CultureInfo.InvariantCulture) : "";
        }

        /// <summary>The file path of Data Source, with Windows separators turned into this system's.</summary>
        internal static string FilePath(string dataSource)
        {
            if (Path.DirectorySeparatorChar != '\\')
                dataSource = dataSource.Replace('\\', Path.DirectorySeparatorChar);
            return dataSource.Trim();
        }

        public override void Open()
        {
            if (inner != null)
                throw new InvalidOperationException("The connection was not closed. The connection's current state is open.");
            string path = FilePath(DataSource);
            if (Setting("Extended Properties").IndexOf("Excel", StringComparison.OrdinalIgnoreCase) >= 0)
            {
                // The workbook is copied into memory once, when the connection opens. Later
                // changes to the file are not seen, and INSERT or UPDATE never reach the workbook.
                // The real ACE Excel provider reads and writes the file itself.
                var memory = new SqliteConnection("Data Source=:memory:;Pooling=False");
                memory.Open();
                try
                {
                    ExcelWorkbook.Load(path, Setting("Extended Properties"), memory);
                }
                catch
                {
                    memory.Dispose();
                    throw;
                }
                inner = memory;
            }
            else
            {
                // A missing file gives a FileNotFoundException here, where the real provider
                // raises an OleDbException.
                if (!File.Exists(path))
                    throw new FileNotFoundException("Could not find file '" + path + "'.", path);
                // No pooling: a closed connection leaves no handle on the file, which the program
                // deletes and replaces when it compacts the database.
                var builder = new SqliteConnectionStringBuilder { DataSource = path, Mode = SqliteOpenMode.ReadWrite, Pooling = false };
                var connection = new SqliteConnection(builder.ToString());
                connection.Open();
                inner = connection;
            }
            OnStateChange(new StateChangeEventArgs(ConnectionState.Closed, ConnectionState.Open));
        }

        public override void Close()
        {
            if (inner == null)
                return;
            transaction = null;
            inner.Dispose();
            inner = null;
            OnStateChange(new StateChangeEventArgs(ConnectionState.Open, ConnectionState.Closed));
        }

        public override void ChangeDatabase(string databaseName)
        {
            throw new NotSupportedException("The Jet provider has no databases to change to.");
        }

        public new OleDbTransaction BeginTransaction()
        {
            return (OleDbTransaction)BeginDbTransaction(IsolationLevel.Unspecified);
        }

        public new OleDbTransaction BeginTransaction(IsolationLevel isolationLevel)
        {
            return (OleDbTransaction)BeginDbTransaction(isolationLevel);
        }

        protected override DbTransaction BeginDbTransaction(IsolationLevel isolationLevel)
        {
            if (transaction != null)
                throw new InvalidOperationException("OleDbConnection does not support parallel transactions.");
            // The isolation level is only recorded on the OleDbTransaction. The SQLite transaction
            // starts with its default level, unlike the real provider, which passes the level to
            // the data source.
            transaction = new OleDbTransaction(this, Inner.BeginTransaction(), isolationLevel);
            return transaction;
        }

        public new OleDbCommand CreateCommand()
        {
            return new OleDbCommand("", this);
        }

        protected override DbCommand CreateDbCommand()
        {
            return CreateCommand();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
                Close();
            base.Dispose(disposing);
        }

        public override DataTable GetSchema(string collectionName)
        {
            return GetSchema(collectionName, null);
        }

        public override DataTable GetSchema(string collectionName, string[] restrictionValues)
        {
            object[] restrictions = restrictionValues == null ? null : Array.ConvertAll(restrictionValues, r => (object)r);
            if (string.Equals(collectionName, "Tables", StringComparison.OrdinalIgnoreCase))
                return SchemaTables(restrictions);
            if (string.Equals(collectionName, "Columns", StringComparison.OrdinalIgnoreCase))
                return SchemaColumns(restrictions);
            // Only the Tables and Columns collections are answered in this stub. The real
            // OleDbConnection also serves others, such as MetaDataCollections, Indexes and Views.
            throw new ArgumentException("The requested collection (" + collectionName + ") is not defined.");
        }

        public DataTable GetOleDbSchemaTable(Guid schema, object[] restrictions)
        {
            if (schema == OleDbSchemaGuid.Tables)
                return SchemaTables(restrictions);
            if (schema == OleDbSchemaGuid.Columns)
                return SchemaColumns(restrictions);
            // Only the Tables and Columns guids are handled here. The real provider answers many
            // more OleDbSchemaGuid rowsets, such as Primary_Keys, Indexes and Procedures.
            throw new ArgumentException("The schema " + schema + " is not supported by this provider.");
        }

        private static string Restriction(object[] restrictions, int index)
        {
            if (restrictions == null || index >= restrictions.Length || restrictions[index] == null || restrictions[index] is DBNull)
                return null;
            return Convert.ToString(restrictions[index], CultureInfo.InvariantCulture);
        }

        /// <summary>Tables and views: restriction 2 is the table name, 3 the type ("TABLE", "VIEW", "SYSTEM TABLE").</summary>
        private DataTable SchemaTables(object[] restrictions)
        {
            string name = Restriction(restrictions, 2), type = Restriction(restrictions, 3);
            var table = new DataTable("Tables");
            table.Columns.Add("TABLE_CATALOG", typeof(string));
            table.Columns.Add("TABLE_SCHEMA", typeof(string));
            table.Columns.Add("TABLE_NAME", typeof(string));
            table.Columns.Add("TABLE_TYPE", typeof(string));
            table.Columns.Add("TABLE_GUID", typeof(Guid));
            table.Columns.Add("DESCRIPTION", typeof(string));
            table.Columns.Add("TABLE_PROPID", typeof(long));
            table.Columns.Add("DATE_CREATED", typeof(DateTime));
            table.Columns.Add("DATE_MODIFIED", typeof(DateTime));
            foreach (var entry in Tables())
            {
                if (name != null && !string.Equals(name, entry.Key, StringComparison.OrdinalIgnoreCase))
                    continue;
                if (type != null && !string.Equals(type, entry.Value, StringComparison.OrdinalIgnoreCase))
                    continue;
                // Only TABLE_NAME and TABLE_TYPE are filled. DATE_CREATED, DATE_MODIFIED and the
                // other columns stay DBNull in every row, whereas Jet fills the dates.
                var row = table.NewRow();
                row["TABLE_NAME"] = entry.Key;
                row["TABLE_TYPE"] = entry.Value;
                table.Rows.Add(row);
            }
            return table;
        }

        private List<KeyValuePair<string, string>> Tables()
        {
            var tables = new List<KeyValuePair<string, string>>();
            using (var command = Inner.CreateCommand())
            {
                command.CommandText = "SELECT name, type FROM sqlite_master WHERE type IN ('table', 'view') ORDER BY name";
                using (var reader = command.ExecuteReader())
                    while (reader.Read())
                    {
                        string tableName = reader.GetString(0);
                        string type = reader.GetString(1) == "view" ? "VIEW" : tableName.StartsWith("sqlite_", StringComparison.OrdinalIgnoreCase) ? "SYSTEM TABLE" : "TABLE";
                        tables.Add(new KeyValuePair<string, string>(tableName, type));
                    }
            }
            return tables;
        }

        /// <summary>Columns: restriction 2 is the table name, 3 the column name.</summary>
        private DataTable SchemaColumns(object[] restrictions)
        {
            string tableName = Restriction(restrictions, 2), columnName = Restriction(restrictions, 3);
            var table = new DataTable("Columns");
            foreach (var column in new[] { "TABLE_CATALOG", "TABLE_SCHEMA", "TABLE_NAME", "COLUMN_NAME" })
                table.Columns.Add(column, typeof(string));
            table.Columns.Add("COLUMN_GUID", typeof(Guid));
            table.Columns.Add("COLUMN_PROPID", typeof(long));
            table.Columns.Add("ORDINAL_POSITION", typeof(long));
            table.Columns.Add("COLUMN_HASDEFAULT", typeof(bool));
            table.Columns.Add("COLUMN_DEFAULT", typeof(string));
            table.Columns.Add("COLUMN_FLAGS", typeof(long));
            table.Columns.Add("IS_NULLABLE", typeof(bool));
            table.Columns.Add("DATA_TYPE", typeof(int));
            table.Columns.Add("TYPE_GUID", typeof(Guid));
            table.Columns.Add("CHARACTER_MAXIMUM_LENGTH", typeof(long));
            table.Columns.Add("CHARACTER_OCTET_LENGTH", typeof(long));
            table.Columns.Add("NUMERIC_PRECISION", typeof(int));
            table.Columns.Add("NUMERIC_SCALE", typeof(short));
            table.Columns.Add("DATETIME_PRECISION", typeof(long));
            foreach (var column in new[] { "CHARACTER_SET_CATALOG", "CHARACTER_SET_SCHEMA", "CHARACTER_SET_NAME", "COLLATION_CATALOG", "COLLATION_SCHEMA", "COLLATION_NAME", "DOMAIN_CATALOG", "DOMAIN_SCHEMA", "DOMAIN_NAME", "DESCRIPTION" })
                table.Columns.Add(column, typeof(string));

            foreach (var entry in Tables())
            {
                if (tableName != null && !string.Equals(tableName, entry.Key, StringComparison.OrdinalIgnoreCase))
                    continue;
                using (var command = Inner.CreateCommand())
                {
                    command.CommandText = "PRAGMA table_info(" + JetSql.Quote(entry.Key) + ")";
                    using (var reader = command.ExecuteReader())
                        while (reader.Read())
                        {
                            string name = reader.GetString(1);
                            if (columnName != null && !string.Equals(columnName, name, StringComparison.OrdinalIgnoreCase))
                                continue;
                            string declared = reader.IsDBNull(2) ? "" : reader.GetString(2);
                            bool nullable = reader.GetInt64(3) == 0 && reader.GetInt64(5) == 0;
                            Type type = JetTypes.FieldType(declared) ?? typeof(string);
                            int size = JetTypes.Size(declared);
                            // Only name, position, default, nullability, data type, flags and the
                            // string lengths are set. NUMERIC_PRECISION, NUMERIC_SCALE and
                            // DATETIME_PRECISION stay DBNull even for numeric and date columns,
                            // which Jet fills in.
                            var row = table.NewRow();
                            row["TABLE_NAME"] = entry.Key;
                            row["COLUMN_NAME"] = name;
                            row["ORDINAL_POSITION"] = reader.GetInt64(0) + 1;
                            row["COLUMN_HASDEFAULT"] = !reader.IsDBNull(4);
                            if (!reader.IsDBNull(4))
                                row["COLUMN_DEFAULT"] = reader.GetString(4);
                            row["IS_NULLABLE"] = nullable;
                            row["DATA_TYPE"] = (int)JetTypes.OleDbTypeOf(type);
                            row["COLUMN_FLAGS"] = (long)((nullable ? 0x60 : 0) | (type == typeof(string) ? (size == 0 ? 0x80 : 0) : 0x10));
                            if (type == typeof(string))
                            {
                                row["CHARACTER_MAXIMUM_LENGTH"] = (long)size;
                                row["CHARACTER_OCTET_LENGTH"] = (long)size * 2;
                            }
                            table.Rows.Add(row);
                        }
                }
            }
            return table;
        }
    }
}
