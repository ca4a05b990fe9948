/*
 * Runs the data library's database jobs against a live MariaDB server, with one run on PostgreSQL,
 * covering plain commands, connection bookkeeping, saves, merges, DDL, schema reads, transactions,
 * scripts, exports, connection strings, security lookups, object-to-table serialization and the
 * synchronizer. DatabaseFixture is built once for the "Database" collection: it deletes the schema
 * and adapter cache files and registers the MySql provider if it is not yet there. Each test's
 * constructor then points DataBase back at MariaDB, and most tests create their own table through
 * CreateTable and drop it in finally. Several tests set static hooks on DataBase, PermissionHelper
 * or the merge helpers and put them back in finally, since those hooks stay set for every later
 * test.
 */
using System;
using System.Collections.Generic;
using System.Configuration;
using System.Data;
using System.Data.Common;
using System.IO;
using System.Linq;
using DataLibrary.DataAccess;
using DataLibrary.DataAccess.Batch;
using DataLibrary.DataAccess.CommandBuilders;
using DataLibrary.DataAccess.DatabaseHelpers;
using DataLibrary.DataAccess.DataBaseSchema;
using DataLibrary.DataAccess.DDL;
using DataLibrary.DataAccess.GenSQL;
using DataLibrary.DataAccess.MergeUtility;
using DataLibrary.DataAccess.Providers;
using DataLibrary.DataAccess.ToFromDatabase;
using DataLibrary.DataAccess.SimpleDataAccess;
using DataLibrary.DataAccess.SimpleDataAccess.Utility;
using DataLibrary.DataAccess.TableValues;
using DataLibrary.DataAccess.Types;
using DataLibrary.DataAccess.Utility;
using DataLibrary.DataUtility;
using DataLibrary.Security;
using DataLibrary.Serialization;
using DataLibrary.StatementBuilder;
using Xunit;

namespace DataLibrary.Tests
{
    /// <summary>
    /// Database jobs against MariaDB through the library's own MySql provider path (and PostgreSQL
    /// through DbProviderFactories where a job is provider-neutral). Connection strings come from
    /// DATALIBRARY_MYSQL_CS / DATALIBRARY_PG_CS, else server DATALIBRARY_TEST_SERVER (default
    /// 127.0.0.1), database datalibrary_test, user/password datalibrary/datalibrary.
    /// </summary>
    public class DatabaseFixture
    {
        /// <summary>
        /// Read once, when the type is first used; both default connection strings below are built
        /// from it.
        /// </summary>
        public static readonly string Server = Environment.GetEnvironmentVariable("DATALIBRARY_TEST_SERVER") ?? "127.0.0.1";

        /// <summary>
        /// SslMode=None and AllowPublicKeyRetrieval=true are connector options that let the client
        /// log in to a server without TLS.
        /// </summary>
        public static readonly string MySqlConnectionString = Environment.GetEnvironmentVariable("DATALIBRARY_MYSQL_CS") ??
            "Server=" + Server + ";Database=datalibrary_test;Uid=datalibrary;Pwd=datalibrary;SslMode=None;AllowPublicKeyRetrieval=true";

        public static readonly string PgConnectionString = Environment.GetEnvironmentVariable("DATALIBRARY_PG_CS") ??
            "Host=" + Server + ";Database=datalibrary_test;Username=datalibrary;Password=datalibrary";

        /// <summary>
        /// xUnit builds this once for the collection, before the first test that takes it.
        /// </summary>
        public DatabaseFixture()
        {
            // The library caches table schemas and adapter commands in these files; tables here are
            // made afresh by each test, so a cache from an earlier run must not be read.
            foreach (string cache in new[] { "DbSchema.config", "DbDataAdapters.config" })
            {
                // File.Delete does nothing when the file does not exist, so a first run needs no
                // check.
                File.Delete(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, cache));
            }
            // The check keeps the provider from being added a second time in the same process.
            if (!DataBase.AddedProviders.ContainsKey("MySql.Data.MySqlClient"))
            {
                MySqlCustomValue.AddProvider(typeof(MySql.Data.MySqlClient.MySqlConnection).Assembly, MySqlConnectionString);
            }
        }

        /// <summary>Points the library at MariaDB again (a test may have switched to PostgreSQL).</summary>
        public static void UseMySql()
        {
            // Replacing the whole ConnectionStringSettings changes the connection string and the
            // provider name in one step.
            DataBase.ConnectionString = new ConnectionStringSettings("ConnectionString", MySqlConnectionString, "MySql.Data.MySqlClient");
        }
    }

    /// <summary>
    /// As an xUnit collection, its tests run one after another, which the static state on DataBase
    /// needs.
    /// </summary>
    [CollectionDefinition("Database")]
    public class DatabaseCollection : ICollectionFixture<DatabaseFixture>
    {
    }

    [Collection("Database")]
    public class DatabaseJobsTests
    {
        /// <summary>
        /// Taking the fixture makes xUnit build it before this constructor runs; UseMySql then sets
        /// MariaDB again in case the previous test switched to PostgreSQL.
        /// </summary>
        public DatabaseJobsTests(DatabaseFixture fixture)
        {
            DatabaseFixture.UseMySql();
        }

        /// <summary>
        /// Drops any leftover table of that name first, so a run that stopped before its finally
        /// still starts clean; columns is pasted into the statement exactly as given.
        /// </summary>
        private static void CreateTable(string name, string columns)
        {
            SetUtility.SetData("DROP TABLE IF EXISTS " + name);
            SetUtility.SetData("CREATE TABLE " + name + " (" + columns + ")");
        }

        [Fact]
        public void Settings_ProviderAndConnectionStringComeFromTheAddedProvider()
        {
            // These settings come from the provider the fixture added: a backquote as the closing
            // identifier delimiter and 32 as MaxFieldLenght.
            Assert.Equal("MySql.Data.MySqlClient", DataBase.ProviderName);
            Assert.Equal("`", DataBase.EndDelimiter);
            Assert.Equal(32, DataBase.MaxFieldLenght);
            Assert.Contains("MySqlClientFactory", DataBase.Factory.GetType().Name);
            // The key is only checked to be non-empty.
            Assert.NotEqual("", DataBase.DataLibraryKey);
        }

        [Fact]
        public void NonQueryScalarReaderDataSetAndDataTable()
        {
            CreateTable("dl_customers", "Id INT NOT NULL PRIMARY KEY, Name VARCHAR(50) NULL");
            try
            {
                // {0} and {1} are filled from the trailing arguments; each insert affects one row.
                Assert.Equal(1, SetUtility.SetData("INSERT INTO dl_customers (Id, Name) VALUES ({0}, {1})", 1, "Ann"));
                Assert.Equal(1, SetUtility.SetData("INSERT INTO dl_customers (Id, Name) VALUES ({0}, {1})", 2, "Bob"));
                Assert.Equal("Bob", ScalarUtility.GetScalar<string>("SELECT Name FROM dl_customers WHERE Id = {0}", 2));
                // MariaDB returns COUNT(*) as a 64-bit integer, hence long and 2L.
                Assert.Equal(2L, ScalarUtility.GetScalar<long>("SELECT COUNT(*) FROM dl_customers"));

                using (DbDataReader reader = DataReaderUtility.GetDataReader("SELECT Name FROM dl_customers ORDER BY Id"))
                {
                    Assert.True(reader.Read());
                    Assert.Equal("Ann", reader.GetString(0));
                }
                // Closes any readers the library still tracks before the data set and data table
                // queries run.
                DataBase.CloseAllOpenedDataReaders();

                // Only Bob has an Id above 1, so he is the first row of the first table.
                DataSet set = DataSetUtility.GetDataSet("SELECT * FROM dl_customers WHERE Id > {0}", 1);
                Assert.Equal("Bob", set.Tables[0].Rows[0]["Name"]);

                DataTable table = DataTableUtility.GetDataTableFromSelect("SELECT * FROM dl_customers ORDER BY Id");
                Assert.Equal(2, table.Rows.Count);
                Assert.Equal("Ann", table.Rows[0]["Name"]);
            }
            finally
            {
                SetUtility.SetData("DROP TABLE dl_customers");
            }
        }

        [Fact]
        public void GetDataSet_WhileAReaderOfTheSessionIsStillOpen()
        {
            // The reader opened on its own connection is put into the session under
            // "dbDataReader"; GetDataSet is expected to work while that reader is still open.
            using (DbDataReader reader = DataReaderUtility.GetDataReaderWithNewConnectionAndDbParameters("SELECT 1", CommandType.Text))
            {
                DataLibrary.WebForms.HttpContext.Session["dbDataReader"] = reader;
                Assert.Equal(2, Convert.ToInt32(DataSetUtility.GetDataSet("SELECT 2").Tables[0].Rows[0][0]));
            }
        }

        [Fact]
        public void ClosingTheConnectionOfAReader_DropsOnlyItsOwnEntry()
        {
            DbDataReader first = DataReaderUtility.GetDataReader("SELECT 1");
            DbDataReader second = DataReaderUtility.GetDataReader("SELECT 2");
            // AllocatedConnections pairs each connection (Item1) with its reader (Item2); closing
            // one reader's connection must drop only that pair and leave the other.
            DataBase.CloseConnectionAssociatedWithDataReader(first);
            Assert.DoesNotContain(DataBase.AllocatedConnections, t => t.Item2 == first);
            Assert.Contains(DataBase.AllocatedConnections, t => t.Item2 == second);
            DataBase.CloseConnectionAssociatedWithDataReader(second);
            Assert.DoesNotContain(DataBase.AllocatedConnections, t => t.Item2 == second);
        }

        [Fact]
        public void CloseSavedConnections_ClosesEveryOpenConnectionOfTheSession()
        {
            DataReaderUtility.GetDataReader("SELECT 1");
            DataReaderUtility.GetDataReader("SELECT 2");
            // The connections are copied out before closing, so their State can be checked
            // afterwards.
            var connections = DataBase.AllocatedConnections.Select(t => t.Item1).ToList();
            DataBase.CloseSavedConnections();
            Assert.All(connections, c => Assert.NotEqual(ConnectionState.Open, c.State));
        }

        [Fact]
        public void SurplusConnections_LeaveNoOpenConnectionOutOfTheList()
        {
            // Starts from an empty list, then leaves one reader open and closes three others.
            DataBase.CloseSavedConnections();
            DataReaderUtility.GetDataReader("SELECT 1");
            var idle = new[] { "SELECT 2", "SELECT 3", "SELECT 4" }.Select(sql => DataReaderUtility.GetDataReader(sql)).ToList();
            idle.ForEach(r => r.Close());
            var connections = DataBase.AllocatedConnections.Select(t => t.Item1).ToList();
            // With DesiredOpenConnectionNumber at 0, opening a new reader is expected to close
            // surplus connections; any that is still open must still be listed in
            // AllocatedConnections.
            DataBase.DesiredOpenConnectionNumber = 0;
            try
            {
                DataReaderUtility.GetDataReaderWithNewConnectionAndDbParameters("SELECT 5", CommandType.Text);
                Assert.All(connections, c => Assert.True(c.State != ConnectionState.Open || DataBase.AllocatedConnections.Any(t => t.Item1 == c)));
            }
            finally
            {
                // Set back to 4 and the list emptied, so later tests run with the usual connection
                // settings.
                DataBase.DesiredOpenConnectionNumber = 4;
                DataBase.CloseSavedConnections();
            }
        }

        [Fact]
        public void SaveDataTable_InsertsUpdatesAndDeletes()
        {
            CreateTable("dl_save", "Id INT NOT NULL PRIMARY KEY, Name VARCHAR(50) NULL");
            try
            {
                SetUtility.SetData("INSERT INTO dl_save (Id, Name) VALUES (1, 'Ann'), (2, 'Bob')");
                DataTable table = DataTableUtility.GetDataTableFromSelect("SELECT * FROM dl_save ORDER BY Id");
                // The table name is set to the database table before saving, as the save works
                // from it.
                table.TableName = "dl_save";
                table.Rows[0]["Name"] = "Anna";
                table.Rows[1].Delete();
                table.Rows.Add(3, "Cid");

                // One modified, one deleted and one added row: after the save Ann is Anna, Bob is
                // gone and Cid is added, leaving two rows.
                SaveUtility.SaveDataTable(table);

                Assert.Equal("Anna", ScalarUtility.GetScalar<string>("SELECT Name FROM dl_save WHERE Id = 1"));
                Assert.Equal("Cid", ScalarUtility.GetScalar<string>("SELECT Name FROM dl_save WHERE Id = 3"));
                Assert.Equal(2L, ScalarUtility.GetScalar<long>("SELECT COUNT(*) FROM dl_save"));

                // A table that saves at once stores a changed value.
                var positioned = new DataTableWithPositioning { TableName = "dl_save" };
                // AutoSaveASAP is turned on only after the rows are merged in, so the single Name
                // change at row 0 is what is read back.
                positioned.Merge(DataTableUtility.GetDataTableFromSelect("SELECT * FROM dl_save ORDER BY Id"));
                positioned.AutoSaveASAP = true;
                positioned.Rows[0]["Name"] = "Annie";
                Assert.Equal("Annie", ScalarUtility.GetScalar<string>("SELECT Name FROM dl_save WHERE Id = 1"));
            }
            finally
            {
                SetUtility.SetData("DROP TABLE dl_save");
            }
        }

        [Fact]
        public void DataAdapterIsBuiltForAGivenCommand()
        {
            CreateTable("dl_adapter", "Id INT NOT NULL PRIMARY KEY, Name VARCHAR(20) NULL");
            try
            {
                DbCommand command = DataBase.Factory.CreateCommand();
                command.CommandText = "SELECT * FROM dl_adapter";
                // command is passed by ref, so the builder can replace it with another command
                // object.
                Assert.NotNull(DataAdapterBuilder.BuildDataAdapter("SELECT * FROM dl_adapter", "dl_adapter", ConflictOption.OverwriteChanges, ref command));
            }
            finally
            {
                SetUtility.SetData("DROP TABLE dl_adapter");
            }
        }

        [Fact]
        public void LoggingIsOnAgainAfterAFailedAuditInsert()
        {
            // IsPatchingConnectionString is saved here and restored in finally together with
            // logging, leaving both as the other tests expect.
            bool patching = DataBase.IsPatchingConnectionString;
            DataBase.IsLoggingEnabled = true;
            try
            {
                // MariaDB has no [Security].[WbL_WebLog] table, so the audit insert fails.
                Assert.ThrowsAny<Exception>(() => SaveUtilityLogger.DoLogTable(new DataTable("dl_audit")));
                // After the insert throws, IsLoggingEnabled must be true again, so a failed audit
                // does not leave logging switched off.
                Assert.True(DataBase.IsLoggingEnabled);
            }
            finally
            {
                DataBase.IsLoggingEnabled = false;
                DataBase.IsPatchingConnectionString = patching;
            }
        }

        [Fact]
        public void LoggedCommandWritesItsAuditRow()
        {
            // The column names match the audit table's, so the rewritten audit insert fits this
            // table.
            CreateTable("dl_weblog", "WbL_Date DATETIME NULL, WbL_UserName VARCHAR(80) NULL, WbL_Action TEXT NULL, WbL_RemoteIp VARCHAR(80) NULL, WbL_TableName VARCHAR(80) NULL");
            CreateTable("dl_logged", "Id INT NOT NULL PRIMARY KEY");
            // The filter hook points the audit table's SQL Server name at the MariaDB table.
            DataBase.AddWhereToCommandText = (text, isSelect, isInsert, isUpdate, isDelete) =>
                text.Replace("[Security].[WbL_WebLog]", "dl_weblog").Replace("[", "`").Replace("]", "`");
            // ProcessActionIfNeeded is replaced by a no-op so no follow-up action runs after the
            // logged insert; the original is put back in finally.
            var processAction = DataBase.ProcessActionIfNeeded;
            DataBase.ProcessActionIfNeeded = (action, table) => { };
            // dl_logged is added with all three flags true; with logging on, the insert below must
            // write a row naming dl_logged into dl_weblog.
            DataBase.LoggedTables.Add(WritableTuplet<string, bool, bool, bool>.Create("dl_logged", true, true, true));
            DataBase.IsLoggingEnabled = true;
            try
            {
                SetUtility.SetData("INSERT INTO dl_logged (Id) VALUES (1)");
                Assert.Equal("dl_logged", ScalarUtility.GetScalar<string>("SELECT WbL_TableName FROM dl_weblog"));
            }
            finally
            {
                DataBase.IsLoggingEnabled = false;
                // LoggedTables is static, so clearing it keeps later tests' commands from being
                // audited.
                DataBase.LoggedTables.Clear();
                DataBase.ProcessActionIfNeeded = processAction;
                DataBase.AddWhereToCommandText = null;
                SetUtility.SetData("DROP TABLE dl_logged");
                SetUtility.SetData("DROP TABLE dl_weblog");
            }
        }

        [Fact]
        public void AlterColumnSize_WidensTheColumn()
        {
            CreateTable("dl_alter", "Id INT NOT NULL PRIMARY KEY, Name VARCHAR(5) NULL");
            try
            {
                // Widens Name from 5 to 40 characters; the new size is read back from
                // information_schema.
                SetUtility.AlterColumnSize("dl_alter", "Name", typeof(string), 40);
                Assert.Equal(40, Convert.ToInt32(ScalarUtility.GetScalar<object>("SELECT CHARACTER_MAXIMUM_LENGTH FROM information_schema.COLUMNS WHERE TABLE_SCHEMA = DATABASE() AND TABLE_NAME = 'dl_alter' AND COLUMN_NAME = 'Name'")));
            }
            finally
            {
                SetUtility.SetData("DROP TABLE dl_alter");
            }
        }
        [Fact]
        public void SchemaMetadata_ReadsColumnsKeysAndExistence()
        {
            CreateTable("dl_schema", "Id INT NOT NULL AUTO_INCREMENT PRIMARY KEY, Code VARCHAR(12) NOT NULL, Note VARCHAR(30) NULL");
            try
            {
                // The cached schema for this name is dropped so GetSchema reads the table just
                // created, not an entry left by an earlier table of the same name.
                SchemaUtility.RemoveSchemaFromCache("dl_schema");
                string[] names, keys, uniques;
                Type[] types;
                int[] sizes;
                bool[] nulls, autos;
                // The out arrays run in parallel by column in table order: index 1 is Code, typed
                // string with size 12, and nulls and autos follow NOT NULL and AUTO_INCREMENT
                // column by column.
                SchemaUtility.GetSchema("dl_schema", out names, out types, out keys, out sizes, out uniques, out nulls, out autos);
                Assert.Equal(new[] { "Id", "Code", "Note" }, names);
                Assert.Equal(typeof(string), types[1]);
                Assert.Equal(new[] { "Id" }, keys);
                Assert.Equal(12, sizes[1]);
                Assert.Equal(new[] { false, false, true }, nulls);
                Assert.Equal(new[] { true, false, false }, autos);
                Assert.True(SchemaUtility.CheckTableExistance("dl_schema"));
                Assert.True(SchemaUtility.CheckPrimaryKeyExistance("dl_schema"));
                // Metadata, keyed by table name, also lists Id as the only primary key.
                Assert.Equal(new[] { "Id" }, SchemaUtility.Metadata["dl_schema"].PrimaryKeys);
            }
            finally
            {
                SetUtility.SetData("DROP TABLE dl_schema");
            }
        }

        [Fact]
        public void Ddl_BuildsAndExecutesCreateTableAndKeys()
        {
            // The child goes first because the foreign key this test creates would block dropping
            // the parent before it.
            SetUtility.SetData("DROP TABLE IF EXISTS dl_ddlchild");
            SetUtility.SetData("DROP TABLE IF EXISTS dl_ddlparent");
            var tables = new List<string> { "dl_ddlparent", "dl_ddlchild" };
            try
            {
                // Price has 10 digits in all with 2 after the point, so 12345678.25, with 8 digits
                // before the point, just fits.
                ExecuteUtility.ExecuteCreateTable(tables, DdlUtility.BuildCreateStatement("dl_ddlparent", new[]
                {
                    new TableField { FieldName = "Code", FieldType = DatabaseTypes.StringType, StringSize = 10 },
                    new TableField { FieldName = "Name", FieldType = DatabaseTypes.StringType, StringSize = 20, AllowNull = true },
                    new TableField { FieldName = "Price", FieldType = DatabaseTypes.DecimalType, TotalDecimalSize = 10, DecimalPartSize = 2, AllowNull = true },
                }));
                ExecuteUtility.ExecuteCreateTable(tables, DdlUtility.BuildCreateStatement("dl_ddlchild", new[]
                {
                    new TableField { FieldName = "Code", FieldType = DatabaseTypes.StringType, StringSize = 10 },
                    new TableField { FieldName = "ParentCode", FieldType = DatabaseTypes.StringType, StringSize = 10 },
                }));
                ExecuteUtility.ExecuteCreatePrimaryKey(tables, DdlUtility.BuildPrimaryKey("dl_ddlparent", "Code"));
                ExecuteUtility.ExecuteCreatePrimaryKey(tables, DdlUtility.BuildPrimaryKey("dl_ddlchild", "Code"));
                ExecuteUtility.ExecuteCreateForeignKey(tables, DdlUtility.BuildForeignKey("dl_ddlchild", "ParentCode", "dl_ddlparent", "Code"));

                SetUtility.SetData("INSERT INTO dl_ddlparent (Code, Name, Price) VALUES ('p', NULL, 12345678.25)");
                Assert.Equal(12345678.25m, ScalarUtility.GetScalar<decimal>("SELECT Price FROM dl_ddlparent"));
                SetUtility.SetData("INSERT INTO dl_ddlchild (Code, ParentCode) VALUES ('c', 'p')");
                // The first failing insert has no parent 'none' and the second repeats parent key
                // 'p', so both the foreign key and the primary key must exist.
                Assert.ThrowsAny<Exception>(() => SetUtility.SetData("INSERT INTO dl_ddlchild (Code, ParentCode) VALUES ('d', 'none')"));
                Assert.ThrowsAny<Exception>(() => SetUtility.SetData("INSERT INTO dl_ddlparent (Code, Name) VALUES ('p', 'dup')"));
            }
            finally
            {
                // IF EXISTS is used because creation may have stopped before either table was
                // made.
                SetUtility.SetData("DROP TABLE IF EXISTS dl_ddlchild");
                SetUtility.SetData("DROP TABLE IF EXISTS dl_ddlparent");
            }
        }

        [Fact]
        public void Transaction_RollbackUndoesAndCommitKeeps()
        {
            CreateTable("dl_tran", "Id INT NOT NULL PRIMARY KEY");
            try
            {
                // The rolled back insert of 1 leaves nothing, and the committed 2 stays: one row,
                // whose maximum is 2.
                TransactionUtility.BeginTran();
                SetUtility.SetData("INSERT INTO dl_tran (Id) VALUES (1)");
                TransactionUtility.RollbackTran();
                TransactionUtility.BeginTran();
                SetUtility.SetData("INSERT INTO dl_tran (Id) VALUES (2)");
                TransactionUtility.CommitTran();
                Assert.Equal(2, Convert.ToInt32(ScalarUtility.GetScalar<object>("SELECT MAX(Id) FROM dl_tran")));
                Assert.Equal(1L, ScalarUtility.GetScalar<long>("SELECT COUNT(*) FROM dl_tran"));
            }
            finally
            {
                SetUtility.SetData("DROP TABLE dl_tran");
            }
        }

        [Fact]
        public void NextValuesAndValueLookups()
        {
            CreateTable("dl_values", "Id INT NOT NULL PRIMARY KEY, Name VARCHAR(20) NULL");
            try
            {
                SetUtility.SetData("INSERT INTO dl_values (Id, Name) VALUES (1, 'a'), (2, 'b'), (4, 'b')");
                // Ids 1, 2 and 4 leave a gap at 3, which both calls return first.
                Assert.Equal(3, NextValueUtility.GetNextNumericValueNoHope("dl_values", "Id"));
                Assert.Equal(3, Convert.ToInt32(NextValueUtility.GetNextValue("dl_values", "Id")));
                // The string overload increments the trailing number and keeps its width and
                // prefix: C009 gives C010.
                Assert.Equal("C010", NextValueUtility.GetNextValue("C009"));
                SetUtility.SetData("INSERT INTO dl_values (Id, Name) VALUES (3, 'c')");
                // Once 3 is filled there is no gap, so the next value is 5, one past the maximum.
                Assert.Equal(5, Convert.ToInt32(NextValueUtility.GetNextValue("dl_values", "Id")));
                Assert.Equal("b", ValueUtility.GetValueFromTable("Name", "dl_values", "Id = 2"));
                // Returns the Id values of rows whose Name is b, here 2 and 4; they are sorted
                // before comparing because row order is not fixed.
                var found = ValueSearcherUtility.FindFieldValuesByOtherValues(new[] { "Id" }, "dl_values", new Dictionary<string, object> { { "Name", "b" } });
                Assert.Equal(new[] { 2, 4 }, found.Select(r => Convert.ToInt32(r[0])).OrderBy(i => i).ToArray());
                Assert.Equal(4, Convert.ToInt32(ValueSearcherUtility.GetMaxValue("dl_values", "Id", typeof(int))));
            }
            finally
            {
                SetUtility.SetData("DROP TABLE dl_values");
            }
        }

        [Fact]
        public void CsvExport_WritesQueryResult()
        {
            CreateTable("dl_csv", "Id INT NOT NULL PRIMARY KEY, Name VARCHAR(20) NULL");
            try
            {
                SetUtility.SetData("INSERT INTO dl_csv (Id, Name) VALUES (1, 'Ann'), (2, 'Bob')");
                var writer = new StringWriter();
                // {0} is filled from the trailing 1; the output is a header line and one line per
                // row, three in all, once the empty entries from the \r\n split are removed.
                CsvExporter.DoExportToStream(writer, "SELECT Id, Name FROM dl_csv WHERE Id >= {0} ORDER BY Id", 1);
                string[] lines = writer.ToString().Split(new[] { '\r', '\n' }, StringSplitOptions.RemoveEmptyEntries);
                Assert.Equal(3, lines.Length);
                Assert.Contains("Name", lines[0]);
                Assert.Contains("Bob", lines[2]);
                // A query that fails is reported, with either kind of parameters.
                Assert.ThrowsAny<Exception>(() => CsvExporter.DoExportToStream(new StringWriter(), "SELECT Nope FROM dl_csv", new DbParameter[0]));
                Assert.ThrowsAny<Exception>(() => CsvExporter.DoExportToStream(new StringWriter(), "SELECT Nope FROM dl_csv", 1));
            }
            finally
            {
                SetUtility.SetData("DROP TABLE dl_csv");
            }
        }

        [Fact]
        public void Merges_FromDataTableValuesAndReader()
        {
            CreateTable("dl_merge", "Id INT NOT NULL PRIMARY KEY, Name VARCHAR(20) NULL, Qty INT NULL");
            CreateTable("dl_mergesrc", "Id INT NOT NULL PRIMARY KEY, Name VARCHAR(20) NULL");
            try
            {
                SetUtility.SetData("INSERT INTO dl_merge (Id, Name) VALUES (1, 'old')");
                var source = new DataTable("dl_merge");
                source.Columns.Add("Id", typeof(int));
                source.Columns.Add("Name", typeof(string));
                source.Rows.Add(1, "new");
                source.Rows.Add(2, "added");
                // Row 1 exists and gets Name new, row 2 is inserted; the key list names Id and no
                // other field values are added.
                DataTableMergeHelper.MergeFromDataTable(source, "dl_merge", "dl_merge", new[] { "Id" }, new WritableTuplet<string, object>[0], false);
                Assert.Equal("new", ScalarUtility.GetScalar<string>("SELECT Name FROM dl_merge WHERE Id = 1"));
                Assert.Equal("added", ScalarUtility.GetScalar<string>("SELECT Name FROM dl_merge WHERE Id = 2"));

                // Rows 1 and 2 exist and only their INT column changes (the second reuses the update
                // statement, matching the capitalised key column); row 3, after them, is new.
                Func<int, string, int, WritableTuplet<string, object>[]> row = (id, name, qty) => new[] { WritableTuplet<string, object>.Create("Id", (object)id),
                    WritableTuplet<string, object>.Create("Name", (object)name), WritableTuplet<string, object>.Create("Qty", (object)qty) };
                // Each row is a list of name/value tuplets in column order, matching the types
                // array passed next.
                var values = new[] { row(1, "new", 5), row(2, "added", 6), row(3, "fromValues", 0) };
                // The empty array of arrays means no rows to delete; row 3 is inserted with its
                // Qty of 0 as given.
                ValuesMergeHelper.MergeFromValues(new[] { typeof(int), typeof(string), typeof(int) }, values, "dl_merge", new WritableTuplet<string, object>[0][], "dl_merge", new[] { "Id" }, new WritableTuplet<string, object>[0], false);
                Assert.Equal("fromValues", ScalarUtility.GetScalar<string>("SELECT Name FROM dl_merge WHERE Id = 3"));
                Assert.Equal(5, ScalarUtility.GetScalar<int>("SELECT Qty FROM dl_merge WHERE Id = 1"));
                Assert.Equal(6, ScalarUtility.GetScalar<int>("SELECT Qty FROM dl_merge WHERE Id = 2"));

                SetUtility.SetData("INSERT INTO dl_mergesrc (Id, Name) VALUES (2, 'fromReader'), (4, 'four')");
                int updated = 0, inserted = 0;
                // The static callbacks count each updated and each inserted row; they are cleared
                // in finally so later merges do not call them.
                DataReaderMergeHelper.RowUpdated = (sender, e) => updated++;
                DataReaderMergeHelper.RowInserted = (sender, e) => inserted++;
                try
                {
                    using (DbDataReader reader = DataReaderUtility.GetDataReaderWithNewConnectionAndDbParameters("SELECT Id, Name FROM dl_mergesrc", CommandType.Text))
                    {
                        // Source row 2 already exists and is updated, row 4 is new and inserted:
                        // one of each, four rows in all.
                        DataReaderMergeHelper.MergeFromDataReader(reader, "dl_merge", "dl_mergesrc", null, new[] { "Id" });
                    }
                }
                finally
                {
                    DataReaderMergeHelper.RowUpdated = null;
                    DataReaderMergeHelper.RowInserted = null;
                }
                Assert.Equal(1, updated);
                Assert.Equal(1, inserted);
                Assert.Equal("fromReader", ScalarUtility.GetScalar<string>("SELECT Name FROM dl_merge WHERE Id = 2"));
                Assert.Equal(4L, ScalarUtility.GetScalar<long>("SELECT COUNT(*) FROM dl_merge"));

                // Both source rows exist now, so both are updated, each with the callback's change.
                using (DbDataReader reader = DataReaderUtility.GetDataReaderWithNewConnectionAndDbParameters("SELECT Id, Name FROM dl_mergesrc", CommandType.Text))
                {
                    // The callback gets each row's parameters before the update and can change
                    // their values; here the Name parameter is rewritten, so row 2 ends as
                    // callback.
                    DataReaderMergeHelper.MergeFromDataReader(reader, "dl_merge", "dl_mergesrc", (r, fieldValues, t, keys) =>
                    {
                        foreach (DbParameter p in fieldValues)
                            if ("fromReader".Equals(p.Value)) p.Value = "callback";
                    }, new[] { "Id" });
                }
                Assert.Equal("callback", ScalarUtility.GetScalar<string>("SELECT Name FROM dl_merge WHERE Id = 2"));
            }
            finally
            {
                SetUtility.SetData("DROP TABLE dl_merge");
                SetUtility.SetData("DROP TABLE dl_mergesrc");
            }
        }

        [Fact]
        public void Merges_CompositeKeyWithItsFirstColumnFromOtherFieldValues()
        {
            CreateTable("dl_mergeck", "Site INT NOT NULL, Id INT NOT NULL, Name VARCHAR(20) NULL, PRIMARY KEY (Site, Id)");
            try
            {
                SetUtility.SetData("INSERT INTO dl_mergeck (Site, Id, Name) VALUES (7, 1, 'old'), (7, 2, 'two')");
                // Site = 7 goes in as an other field value, covering the first column of the
                // two-column key named next.
                var site = new[] { WritableTuplet<string, object>.Create("Site", (object)7) };
                var source = new DataTable("dl_mergeck");
                source.Columns.Add("Site", typeof(int));
                source.Columns.Add("Id", typeof(int));
                source.Columns.Add("Name", typeof(string));
                source.Rows.Add(7, 1, "table");
                // The merge reports one row saved: the existing (7, 1) updated with Name table.
                Assert.Equal(1, DataTableMergeHelper.MergeFromDataTable(source, "dl_mergeck", "dl_mergeck", new[] { "Site", "Id" }, site, false));
                Assert.Equal("table", ScalarUtility.GetScalar<string>("SELECT Name FROM dl_mergeck WHERE Site = 7 AND Id = 1"));

                var values = new[] { new[] { WritableTuplet<string, object>.Create("Site", (object)7), WritableTuplet<string, object>.Create("Id", (object)2),
                    WritableTuplet<string, object>.Create("Name", (object)"values") } };
                // (7, 2) already exists, so it is updated, not inserted, and the count stays at 2.
                Assert.Equal(1, ValuesMergeHelper.MergeFromValues(new[] { typeof(int), typeof(int), typeof(string) }, values, "dl_mergeck", new WritableTuplet<string, object>[0][], "dl_mergeck", new[] { "Site", "Id" }, site, false));
                Assert.Equal("values", ScalarUtility.GetScalar<string>("SELECT Name FROM dl_mergeck WHERE Site = 7 AND Id = 2"));
                Assert.Equal(2L, ScalarUtility.GetScalar<long>("SELECT COUNT(*) FROM dl_mergeck"));
            }
            finally
            {
                SetUtility.SetData("DROP TABLE dl_mergeck");
            }
        }

        [Fact]
        public void ReaderInsertAndDelete_OtherFieldsAsParametersAndTheGivenKeys()
        {
            CreateTable("dl_merge", "Id INT NOT NULL PRIMARY KEY, Name VARCHAR(20) NULL");
            try
            {
                // The reader gives only Id; Name comes from the extra tuplet, and its apostrophe
                // must reach the table intact.
                using (DbDataReader reader = DataReaderUtility.GetDataReaderWithNewConnectionAndDbParameters("SELECT 1 AS Id", CommandType.Text))
                    DataReaderMergeHelper.InsertFromDataReader(reader, "dl_merge", "dl_merge", (string[])null, WritableTuplet<string, object>.Create("Name", (object)"O'Hara"));
                Assert.Equal("O'Hara", ScalarUtility.GetScalar<string>("SELECT Name FROM dl_merge WHERE Id = 1"));

                // Found by the given key Name, though the reader's Id differs.
                using (DbDataReader reader = DataReaderUtility.GetDataReaderWithNewConnectionAndDbParameters("SELECT 5 AS Id, 'O''Hara' AS Name", CommandType.Text))
                    Assert.Equal(1, DataReaderMergeHelper.DeleteFromDataReader(reader, "dl_merge", "dl_merge", new[] { "Name" }));
            }
            finally
            {
                SetUtility.SetData("DROP TABLE dl_merge");
            }
        }

        [Fact]
        public void TableMerges_DeletedRowsAndTableWideUpdatesWithCallback()
        {
            CreateTable("dl_merge", "Id INT NOT NULL PRIMARY KEY, Name VARCHAR(20) NULL");
            try
            {
                SetUtility.SetData("INSERT INTO dl_merge (Id, Name) VALUES (1, 'a'), (2, 'b'), (3, 'c')");
                var source = new DataTable("dl_merge");
                source.Columns.Add("Id", typeof(int));
                source.Columns.Add("Name", typeof(string));
                source.Rows.Add(3, "c");
                // AcceptChanges marks row 3 unchanged, so Delete keeps it in the table as Deleted,
                // and the merge turns it into a delete of Id 3.
                source.AcceptChanges();
                source.Rows[0].Delete();
                DataTableMergeHelper.MergeFromDataTable(source, "dl_merge", "dl_merge", new[] { "Id" }, new WritableTuplet<string, object>[0], false);
                // No error is recorded, and three rows become two.
                Assert.Null(DataBase.DbError);
                Assert.Equal(2L, ScalarUtility.GetScalar<long>("SELECT COUNT(*) FROM dl_merge"));

                source.Rows.Add(2, "new");
                // GetChanges(Added) gives only the new row 2, and the callback changes its Name to
                // table before the update.
                DataTableMergeHelper.UpdateFromDataTable(source.GetChanges(DataRowState.Added), "dl_merge", "dl_merge", new[] { "Id" }, "dl_merge", (r, p, t, k) =>
                {
                    foreach (DbParameter q in p) if ("new".Equals(q.Value)) q.Value = "table";
                });
                Assert.Equal("table", ScalarUtility.GetScalar<string>("SELECT Name FROM dl_merge WHERE Id = 2"));

                var values = new[] { new[] { WritableTuplet<string, object>.Create("Id", (object)1), WritableTuplet<string, object>.Create("Name", (object)"new") } };
                // The same callback pattern on the values path turns Id 1's Name into values.
                ValuesMergeHelper.UpdateFromValues(values, "dl_merge", "dl_merge", new[] { "Id" }, "dl_merge", (r, p, t, k) =>
                {
                    foreach (DbParameter q in p) if ("new".Equals(q.Value)) q.Value = "values";
                });
                Assert.Equal("values", ScalarUtility.GetScalar<string>("SELECT Name FROM dl_merge WHERE Id = 1"));

                // Row 1 is updated and row 2 deleted: both saved, and no error recorded.
                var gone = new[] { new[] { WritableTuplet<string, object>.Create("Id", (object)2) } };
                Assert.Equal(2, ValuesMergeHelper.MergeFromValues(new[] { typeof(int), typeof(string) }, values, "dl_merge", gone, "dl_merge", new[] { "Id" }, new WritableTuplet<string, object>[0], false));
                Assert.Null(DataBase.DbError);

                // The diff holds changed row 1, removed row 2 and new row 4, each once.
                DataTable old = source.Clone(), actual = source.Clone();
                old.Rows.Add(1, "a"); old.Rows.Add(2, "b"); actual.Rows.Add(1, "z"); actual.Rows.Add(4, "d");
                // Rows are matched on Id: 1 changed from a to z, 2 only in old, 4 only in actual,
                // with row 4 at index 2, after the others.
                DataTable diff = DataTableMergeHelper.GetDiffsTable(actual, old, new[] { "Id" });
                Assert.Equal(3, diff.Rows.Count);
                Assert.Equal(4, diff.Rows[2]["Id"]);
            }
            finally
            {
                SetUtility.SetData("DROP TABLE dl_merge");
            }
        }

        [Fact]
        public void SaveDataSet_ThroughTheConflictResolver()
        {
            CreateTable("dl_resolve", "Id INT NOT NULL PRIMARY KEY, Name VARCHAR(20) NULL");
            try
            {
                SetUtility.SetData("INSERT INTO dl_resolve (Id, Name) VALUES (1, 'Ann')");
                DataSet set = DataSetUtility.GetDataSet("SELECT Id, Name FROM dl_resolve");
                set.Tables[0].TableName = "dl_resolve";
                set.Tables[0].Rows[0]["Name"] = "Anna";
                set.Tables[0].Rows.Add(2, "Bob");

                // SaveDataSet returns the number of rows saved: the edited Id 1 and the added Id 2
                // make two.
                Assert.Equal(2, SaveUtility.SaveDataSet(set, "dl_resolve", true));
                Assert.Equal("Anna", ScalarUtility.GetScalar<string>("SELECT Name FROM dl_resolve WHERE Id = 1"));
                Assert.Equal("Bob", ScalarUtility.GetScalar<string>("SELECT Name FROM dl_resolve WHERE Id = 2"));

                // Chosen rows are saved with their values.
                set.Tables[0].Rows[0]["Name"] = "Ann B";
                DataRow added = set.Tables[0].Rows.Add(3, "Cid");
                // Only the rows passed are saved: the edited row 0 and the added Cid.
                Assert.Equal(2, SaveUtility.SaveDataRows(new[] { set.Tables[0].Rows[0], added }, true));
                Assert.Equal("Ann B", ScalarUtility.GetScalar<string>("SELECT Name FROM dl_resolve WHERE Id = 1"));
                Assert.Equal("Cid", ScalarUtility.GetScalar<string>("SELECT Name FROM dl_resolve WHERE Id = 3"));
            }
            finally
            {
                SetUtility.SetData("DROP TABLE dl_resolve");
            }
        }

        [Fact]
        public void DbSchema_BacksUpTablesAndSavesDatabaseAsXml()
        {
            CreateTable("dl_backup", "Id INT NOT NULL PRIMARY KEY, Name VARCHAR(20) NULL");
            string file = Path.Combine(Path.GetTempPath(), "dl_db_" + Guid.NewGuid().ToString("N") + ".xml");
            try
            {
                SetUtility.SetData("INSERT INTO dl_backup (Id, Name) VALUES (1, 'Ann')");
                // dl_backup gets a copy named dl_backup_BAK holding its row.
                DbSchema.BackupTables();
                Assert.Equal("Ann", ScalarUtility.GetScalar<string>("SELECT Name FROM dl_backup_BAK WHERE Id = 1"));

                DbSchema.SaveDbAsXml(file);
                // After SaveDbAsXml the _BAK copy is gone, while the XML, read back with its
                // schema, still holds dl_backup's row.
                Assert.False(SchemaUtility.CheckTableExistance("dl_backup_BAK"));
                var saved = new DataSet();
                saved.ReadXml(file, XmlReadMode.ReadSchema);
                Assert.Equal("Ann", saved.Tables["dl_backup"].Rows[0]["Name"]);
                // The insert command built from the saved table has one parameter per column, two
                // here.
                Assert.Equal(2, DbSchema.BuildInsertCommand(saved.Tables["dl_backup"], "dl_backup").Parameters.Count);
            }
            finally
            {
                File.Delete(file);
                SetUtility.SetData("DROP TABLE IF EXISTS dl_backup_BAK");
                SetUtility.SetData("DROP TABLE dl_backup");
            }
        }

        [Fact]
        public void InsertScriptsAndDumps()
        {
            CreateTable("dl_dump", "Id INT NOT NULL PRIMARY KEY, Name VARCHAR(20) NULL");
            try
            {
                SetUtility.SetData("INSERT INTO dl_dump (Id, Name) VALUES (1, 'O''Brien'), (2, NULL)");
                // Only SqlClient and Oracle come with a value formatter; a caller registers one for
                // another provider (the SqlClient one writes plain literals MariaDB takes too).
                ValueToVarchar.ValueHelper["MySql.Data.MySqlClient"] = new SqlClientValueToVarchar();
                string inserts;
                using (DbDataReader reader = DataReaderUtility.GetDataReaderWithNewConnectionAndDbParameters("SELECT * FROM dl_dump ORDER BY Id", CommandType.Text))
                {
                    // The reader gives both rows, with the quote in O'Brien and the null Name; the
                    // generated script is replayed below after the table is emptied.
                    inserts = SqlInsertGenerator.MakeInsertsFromDataReader(reader, "dl_dump");
                }
                SetUtility.SetData("DELETE FROM dl_dump");
                // The script is split on lines holding GO and run piece by piece; afterwards both
                // rows are back and the quote survived.
                BatchDataBaseUtility.ExecuteScriptStepByStep(WhatToDo.DoSetData, "", "", inserts, "\nGO\n", "", new WritableTuplet<string, string, bool>[0]);
                Assert.Equal("O'Brien", ScalarUtility.GetScalar<string>("SELECT Name FROM dl_dump WHERE Id = 1"));
                Assert.Equal(2L, ScalarUtility.GetScalar<long>("SELECT COUNT(*) FROM dl_dump"));

                // The dump of the table must keep the apostrophe in O'Brien.
                string dump = DatabaseDumper.DumpTable(DataTableUtility.GetDataTableFromSelect("SELECT * FROM dl_dump ORDER BY Id"));
                Assert.Contains("O'Brien", dump);
            }
            finally
            {
                SetUtility.SetData("DROP TABLE dl_dump");
            }
        }

        [Fact]
        public void ScriptFile_RunsStepByStepAndReturnsItsQuery()
        {
            string file = Path.Combine(Path.GetTempPath(), "dl_script_" + Guid.NewGuid().ToString("N") + ".sql");
            // Three statements, each ended by ; and a newline, which the step-by-step call runs in
            // order.
            File.WriteAllText(file, "DROP TABLE IF EXISTS dl_script;\nCREATE TABLE dl_script (Id INT NOT NULL PRIMARY KEY);\nINSERT INTO dl_script (Id) VALUES (7);\n");
            try
            {
                BatchDataBaseUtility.ExecuteScriptFileStepByStep(WhatToDo.DoSetData, file, "", "");
                // The file is rewritten with a query whose {0} is filled from the trailing 7.
                File.WriteAllText(file, "SELECT Id FROM dl_script WHERE Id = {0};\n");
                DataTable table = BatchDataBaseUtility.GetDataTableFromScriptFile(file, "", "", new WritableTuplet<string, string, bool>[0], 7);
                Assert.Equal(7, Convert.ToInt32(table.Rows[0][0]));
            }
            finally
            {
                File.Delete(file);
                SetUtility.SetData("DROP TABLE IF EXISTS dl_script");
            }
        }

        [Fact]
        public void ConnectionStrings_BuildPatchAndPersist()
        {
            // The builder parses the test's connection string into the parts passed in and
            // compared below.
            var builder = new MySql.Data.MySqlClient.MySqlConnectionStringBuilder(DatabaseFixture.MySqlConnectionString);
            // The patch hook appends to each connection string it gets; it is cleared in finally.
            ConnectionStringPatcher.PatchConnectionString = value => value + "SslMode=None;";
            try
            {
                // Builds the library's connection string from the parts; the DATABASE() query then
                // shows it connects to that database.
                ConnectionStringInitializer.InitializeConnectionString(builder.UserID, builder.Password, builder.Server, builder.Database, false, "MySql.Data.MySqlClient");
                Assert.Equal(builder.Database, ScalarUtility.GetScalar<string>("SELECT DATABASE()"));
                Assert.EndsWith("SslMode=None;", DataBase.PatchConnectionStringValue(DataBase.ConnectionString.ConnectionString));

                ConnectionStringPersister.ConnectionString = DataBase.ConnectionString;
                string dataSource, catalog, user, password;
                // Splitting the persisted string must give back server, database, user and
                // password, in that order.
                ConnectionStringPersister.GetPartsFromConectionString(ConnectionStringPersister.ConnectionString, out dataSource, out catalog, out user, out password);
                Assert.Equal(new[] { builder.Server, builder.Database, builder.UserID, builder.Password }, new[] { dataSource, catalog, user, password });
            }
            finally
            {
                ConnectionStringPatcher.PatchConnectionString = null;
            }
        }

        [Fact]
        public void PatchedConfiguredConnectionStringIsReturned()
        {
            bool patching = DataBase.IsPatchingConnectionString;
            ConnectionStringPatcher.PatchConnectionString = value => value + "Pooling=false;";
            // With patching on, ConnectionStrings returns the configured string passed through the
            // hook, while ConfigurationManager still returns it unchanged.
            DataBase.IsPatchingConnectionString = true;
            try
            {
                Assert.EndsWith("Pooling=false;", ConnectionStringPatcher.ConnectionStrings["TesterConnectionString"].ConnectionString);
                Assert.EndsWith("AllowPublicKeyRetrieval=true", System.Configuration.ConfigurationManager.ConnectionStrings["TesterConnectionString"].ConnectionString);
            }
            finally
            {
                ConnectionStringPatcher.PatchConnectionString = null;
                DataBase.IsPatchingConnectionString = patching;
            }
        }

        [Fact]
        public void CommandLogging_DescribesTheCommand()
        {
            DbCommand command = DataBase.Factory.CreateCommand();
            // ?p is the MySql named parameter form; the description puts its value 1 in its place.
            command.CommandText = "SELECT 1 FROM dual WHERE 1 = ?p";
            DbParameter parameter = command.CreateParameter();
            parameter.ParameterName = "?p";
            parameter.Value = 1;
            command.Parameters.Add(parameter);
            Assert.Contains("SELECT 1 FROM dual WHERE 1 = 1", CommandDescriber.GetCommandDescriptionReplacingParametersWithValues(command));
            // ODBC parameters are positional: each ? takes the next parameter's value in turn, 10
            // then 2.
            var positional = new System.Data.Odbc.OdbcCommand("SELECT ? + ?");
            positional.Parameters.Add(new System.Data.Odbc.OdbcParameter("?", 10));
            positional.Parameters.Add(new System.Data.Odbc.OdbcParameter("?", 2));
            Assert.Contains("SELECT 10 + 2", CommandDescriber.GetCommandDescriptionReplacingParametersWithValues(positional));
            command.Connection = new MySql.Data.MySqlClient.MySqlConnection(DatabaseFixture.MySqlConnectionString);
            // With a connection attached, the description, compared in lower case, must hold
            // neither pwd= nor password=.
            Assert.DoesNotContain("pwd=", CommandDescriber.GetCommandDescription(command).ToLower());
            Assert.DoesNotContain("password=", CommandDescriber.GetCommandDescription(command).ToLower());

            // LoggerProviderFactory wraps the MySql factory: its commands are LoggerDbCommand
            // objects that still run on a real connection, 40 + 2 giving 42.
            var factory = new LoggerProviderFactory<MySql.Data.MySqlClient.MySqlClientFactory>();
            using (DbConnection connection = factory.CreateConnection())
            {
                connection.ConnectionString = DatabaseFixture.MySqlConnectionString;
                connection.Open();
                DbCommand logged = factory.CreateCommand();
                Assert.IsType<LoggerDbCommand>(logged);
                logged.Connection = connection;
                logged.CommandText = "SELECT 40 + 2";
                Assert.Equal(42L, Convert.ToInt64(logged.ExecuteScalar()));
            }
        }
        [Fact]
        public void ProviderNeutralJobs_RunOnPostgreSqlThroughDbProviderFactories()
        {
            // With provider name Npgsql, DataBase.Factory becomes the Npgsql factory.
            DataBase.ConnectionString = new ConnectionStringSettings("ConnectionString", DatabaseFixture.PgConnectionString, "Npgsql");
            try
            {
                Assert.Contains("Npgsql", DataBase.Factory.GetType().FullName);
                SetUtility.SetData("DROP TABLE IF EXISTS dl_pg");
                SetUtility.SetData("CREATE TABLE dl_pg (Id INT NOT NULL PRIMARY KEY, Name VARCHAR(20) NULL)");
                TransactionUtility.BeginTran();
                SetUtility.SetData("INSERT INTO dl_pg (Id, Name) VALUES (9, 'gone')");
                TransactionUtility.RollbackTran();
                // One statement inserting two rows affects 2; the rolled back row 9 is not there,
                // so the count is 2.
                Assert.Equal(2, SetUtility.SetData("INSERT INTO dl_pg (Id, Name) VALUES (1, 'Ann'), (2, 'Bob')"));

                Assert.Equal(2L, ScalarUtility.GetScalar<long>("SELECT COUNT(*) FROM dl_pg"));
                Assert.Equal("Bob", DataTableUtility.GetDataTableFromSelect("SELECT Name FROM dl_pg ORDER BY Id").Rows[1][0]);
                using (DbDataReader reader = DataReaderUtility.GetDataReaderWithNewConnectionAndDbParameters("SELECT Name FROM dl_pg ORDER BY Id", CommandType.Text))
                {
                    Assert.True(reader.Read());
                    Assert.Equal("Ann", reader.GetString(0));
                }
                var writer = new StringWriter();
                // new object[0] selects the overload taking plain values, with none given.
                CsvExporter.DoExportToStream(writer, "SELECT Id, Name FROM dl_pg ORDER BY Id", new object[0]);
                Assert.Contains("Bob", writer.ToString());
            }
            finally
            {
                SetUtility.SetData("DROP TABLE IF EXISTS dl_pg");
                // UseMySql runs in finally so a failure here does not leave the later tests on
                // PostgreSQL.
                DatabaseFixture.UseMySql();
            }
        }
        [Fact]
        public void DataObjects_NavigateEditAndQueryTables()
        {
            CreateTable("dl_nav", "Id INT NOT NULL PRIMARY KEY, Name VARCHAR(20) NULL");
            try
            {
                SetUtility.SetData("INSERT INTO dl_nav (Id, Name) VALUES (1, 'Ann'), (2, 'Bob')");
                var module = new DataModule();
                // The table is set up with DefaultPosition.First and a default Id of 3 for new
                // rows.
                module.Tables.Add(new Table("dl_nav", false, DefaultPosition.First, WritableTuplet<string, object>.Create("Id", (object)3)));
                // The query's {0} is filled later by GetDataWithParameters; "Id" is passed as
                // given.
                module.Queries.Add(new Query("SELECT Id, Name FROM dl_nav WHERE Id > {0}", "Id"));

                Table table = module.Tables["dl_nav"];
                // Count is the number of rows loaded, and the indexer reads a column of the
                // current row: Ann first, Bob after MoveNext.
                Assert.Equal(2, table.Count);
                Assert.Equal("Ann", table["Name"]);
                table.MoveNext();
                Assert.Equal("Bob", table["Name"]);
                // SetDefaultValues sets the column defaults, so the row Append adds below gets Id
                // 3 before it is named Cid.
                table.SetDefaultValues(WritableTuplet<string, object>.Create("Id", (object)3), WritableTuplet<string, object>.Create("Name", (object)"none"));
                Assert.Equal("none", table.Data.Columns["Name"].DefaultValue);
                table["Name"] = "Bobby";
                // Append adds a row after Bob was edited to Bobby; SaveData then writes both the
                // update and the insert.
                table.Append();
                table["Name"] = "Cid";
                table.SaveData();
                Assert.Equal("Bobby", ScalarUtility.GetScalar<string>("SELECT Name FROM dl_nav WHERE Id = 2"));
                Assert.Equal("Cid", ScalarUtility.GetScalar<string>("SELECT Name FROM dl_nav WHERE Id = 3"));

                // With 1 for {0}, Ids 2 and 3 match, giving two rows.
                DataTable rows = module.Queries[0].GetDataWithParameters(1);
                Assert.Equal(2, rows.Rows.Count);
            }
            finally
            {
                SetUtility.SetData("DROP TABLE dl_nav");
            }
        }
        /// <summary>
        /// The public static AssociatedTableName holds the table name dl_page, and the base gets
        /// this type and Id.
        /// </summary>
        private class PagedRows : DataLibrary.DataTableViewEdit.DataTableDefinition
        {
            public static string AssociatedTableName = "dl_page";

            public PagedRows() : base(typeof(PagedRows), "Id", null, null)
            {
            }
        }

        [Fact]
        public void KeyPaging_ReadsPagesInKeyOrder()
        {
            CreateTable("dl_page", "Id INT NOT NULL PRIMARY KEY, Name VARCHAR(20) NULL");
            try
            {
                SetUtility.SetData("INSERT INTO dl_page (Id, Name) VALUES (5, 'e'), (1, 'a'), (4, 'd'), (2, 'b'), (3, 'c')");
                // Cleared so the schema of the table just created is read.
                SchemaUtility.RemoveSchemaFromCache("dl_page");
                var view = new PagedRows { KeyNames = new[] { "Id" } };
                view.GenerateSelect();
                // Two rows per page over Ids 1 to 5 give the pages ab, cd and e; the rows were
                // inserted out of order, so the pages show key ordering.
                view.RowsPerPage = 2;
                Func<string> page = () =>
                {
                    var rows = ((DataView)view.GetList()).ToTable();
                    // The rows of each page are handed back to LoadMinMaxValues before the next
                    // move.
                    view.LoadMinMaxValues(rows);
                    return string.Concat(rows.Rows.Cast<DataRow>().Select(r => (string)r["Name"]));
                };

                Assert.Equal("ab", page());
                view.MoveNext();
                Assert.Equal("cd", page());
                view.MoveNext();
                Assert.Equal("e", page());
                // MovePrevious from the last page goes back to cd.
                view.MovePrevious();
                Assert.Equal("cd", page());

                // The reader handed out for the page loads its rows into the data set.
                DbDataReader reader;
                // The first call hands out a reader for the current page, and the second fills set
                // from that reader, giving cd again.
                DataSet set = view.GetDataSet(null, out reader);
                string sorts;
                view.GetDataSet(view.SqlSelect, reader, ref set, out sorts);
                Assert.Equal("cd", string.Concat(set.Tables[0].Rows.Cast<DataRow>().Select(r => (string)r["Name"])));
            }
            finally
            {
                SetUtility.SetData("DROP TABLE dl_page");
            }
        }
        [Fact]
        public void Security_AuthenticatesAndReadsRolesFromTables()
        {
            string[] tables = { "UHS_UserHasRole", "Rls_Roles", "Apl_Applications", "Usr_Users" };
            foreach (string table in tables)
            {
                SetUtility.SetData("DROP TABLE IF EXISTS " + table);
            }
            try
            {
                SetUtility.SetData("CREATE TABLE Usr_Users (Usr_Name VARCHAR(20) NOT NULL PRIMARY KEY, Usr_Password VARCHAR(20) NOT NULL)");
                SetUtility.SetData("CREATE TABLE Rls_Roles (Rls_Id INT NOT NULL PRIMARY KEY, Rls_Name VARCHAR(20) NOT NULL)");
                SetUtility.SetData("CREATE TABLE Apl_Applications (Apl_Id INT NOT NULL PRIMARY KEY, Apl_Name VARCHAR(20) NOT NULL)");
                SetUtility.SetData("CREATE TABLE UHS_UserHasRole (Usr_Name VARCHAR(20) NOT NULL, Rls_Id INT NOT NULL, Apl_Id INT NOT NULL)");
                SetUtility.SetData("INSERT INTO Usr_Users VALUES ('ann', 'secret'), ('bob', 'pw')");
                SetUtility.SetData("INSERT INTO Rls_Roles VALUES (1, 'Admin')");
                SetUtility.SetData("INSERT INTO Apl_Applications VALUES (1, 'App')");
                SetUtility.SetData("INSERT INTO UHS_UserHasRole VALUES ('ann', 1, 1)");

                Assert.True(Authenticator.DoAuthenticate("ann", "secret"));
                Assert.False(Authenticator.DoAuthenticate("ann", "wrong"));

                // MariaDB keeps these tables in the test database itself, not in a "Security" schema.
                PermissionHelper.SecuritySchemaName = "";
                // ann has Admin in App through her UHS_UserHasRole row; bob has no row there.
                Assert.True(PermissionHelper.IsUserInRole("ann", "Admin", "App"));
                Assert.False(PermissionHelper.IsUserInRole("bob", "Admin", "App"));
            }
            finally
            {
                PermissionHelper.SecuritySchemaName = null;
                foreach (string table in tables)
                {
                    SetUtility.SetData("DROP TABLE IF EXISTS " + table);
                }
            }
        }

        [Fact]
        public void Security_RoleOfAnotherUserInAllApplicationsIsNotGiven()
        {
            string[] tables = { "UHS_UserHasRole", "Rls_Roles", "Apl_Applications", "Usr_Users" };
            foreach (string table in tables)
            {
                SetUtility.SetData("DROP TABLE IF EXISTS " + table);
            }
            try
            {
                SetUtility.SetData("CREATE TABLE Usr_Users (Usr_Name VARCHAR(20) NOT NULL PRIMARY KEY, Usr_Password VARCHAR(20) NOT NULL)");
                SetUtility.SetData("CREATE TABLE Rls_Roles (Rls_Id INT NOT NULL PRIMARY KEY, Rls_Name VARCHAR(20) NOT NULL)");
                SetUtility.SetData("CREATE TABLE Apl_Applications (Apl_Id INT NOT NULL PRIMARY KEY, Apl_Name VARCHAR(20) NOT NULL)");
                SetUtility.SetData("CREATE TABLE UHS_UserHasRole (Usr_Name VARCHAR(20) NOT NULL, Rls_Id INT NOT NULL, Apl_Id INT NOT NULL)");
                SetUtility.SetData("INSERT INTO Usr_Users VALUES ('ann', 'secret'), ('bob', 'pw')");
                SetUtility.SetData("INSERT INTO Rls_Roles VALUES (1, 'Admin')");
                SetUtility.SetData("INSERT INTO Apl_Applications VALUES (1, 'App')");
                // Apl_Id 0: ann is Admin in every application.
                SetUtility.SetData("INSERT INTO UHS_UserHasRole VALUES ('ann', 1, 0)");

                PermissionHelper.SecuritySchemaName = "";
                Assert.True(PermissionHelper.IsUserInRole("ann", "Admin", "App"));
                // bob must not gain Admin from ann's row that covers every application.
                Assert.False(PermissionHelper.IsUserInRole("bob", "Admin", "App"));
            }
            finally
            {
                PermissionHelper.SecuritySchemaName = null;
                foreach (string table in tables)
                {
                    SetUtility.SetData("DROP TABLE IF EXISTS " + table);
                }
            }
        }

        [Fact]
        public void Security_WhereClauseKeepsEachRoleRestrictionTogether()
        {
            CreateTable("dl_rights", "Usr_Name VARCHAR(20) NOT NULL, Tbl_Name VARCHAR(20) NOT NULL, Tbr_OtherTables VARCHAR(20) NULL, TbR_Where VARCHAR(80) NULL");
            try
            {
                SetUtility.SetData("INSERT INTO dl_rights VALUES ('ann', 'dl_orders', NULL, 'Owner=''ann'' OR Owner=''all''')");
                // The custom select replaces the rights query; its rows supply the where text for
                // the user and table.
                PermissionHelper.CustomSecuritySelect = (userName, applicationName) => "SELECT * FROM dl_rights T";
                string otherTables;
                // The stored where text, with its OR, comes back wrapped in parentheses, so it
                // stays one condition when joined with others.
                Assert.Equal("(Owner='ann' OR Owner='all')", PermissionHelper.WhereGetter("ann", "dl_orders", "App", out otherTables));
            }
            finally
            {
                PermissionHelper.CustomSecuritySelect = null;
                // The where text is also kept in the session under "Where" plus the table name;
                // removing it makes later tests read it afresh.
                DataLibrary.WebForms.PageValueUtility.SessionValue.Remove("Wheredl_orders");
                SetUtility.SetData("DROP TABLE dl_rights");
            }
        }

        [Fact]
        public void Security_TriggerReachedWithoutActionProcessorIsSkipped()
        {
            // The hook answers the SQL Server trigger queries: one trigger of threshold 1, one log row.
            DataBase.AddWhereToCommandText = (text, isSelect, isInsert, isUpdate, isDelete) => text.Contains("WLT_WebLogTriggers")
                ? "SELECT 1000 AS WLT_Milliseconds, 'x' AS WLT_ActionToCall, 1 AS WLT_Number" : text.Contains("WbL_WebLog") ? "SELECT 1" : text;
            try
            {
                // With no action processor, reaching the threshold must skip the action; the test
                // passes if the call returns without throwing.
                PermissionHelper.TriggerActionProcessor = null;
                DataBase.ProcessActionIfNeeded("insert", "dl_orders");
            }
            finally
            {
                DataBase.AddWhereToCommandText = null;
            }
        }

        /// <summary>
        /// Class with a single one-letter double field, for the column naming test.
        /// </summary>
        public class DlShort { public double A; }

        [Fact]
        public void ClassSerializer_BuildsTableForOneLetterField()
        {
            ObjectSerializer.ResetSerialization();
            // The expected column joins the prefix Obj_, the field name A and the type name
            // Double.
            string create = ClassSerializer.BuildCreateTable(typeof(DlShort), "Obj_Short", new List<string>(), true, null, "Obj_Short");
            Assert.Contains("Obj_ADouble", create);
        }

        [Fact]
        public void StringCollectionTable_IsCreatedWithItsTwoColumnKeyAndRefersToItsParentsId()
        {
            SetUtility.SetData("DROP TABLE IF EXISTS DlStrings");
            try
            {
                ObjectSerializer.ResetSerialization();
                // Among the constraints collected, one must name the column DlPaId.
                Assert.True(CollectionHelper.EnsureStringCollection(new List<string>(), "DlStrings", "DlParent", "C", "RCM"));
                Assert.Contains(ObjectSerializer.ForeignKeyConstraints, fk => fk.Contains("DlPaId"));
            }
            finally
            {
                SetUtility.SetData("DROP TABLE IF EXISTS DlStrings");
            }
        }

        public class DlPoint { public int m_X; public string m_Label; }
        public class DlOrder { public int Number; public string Customer; }

        [Fact]
        public void GeneratedTables_TakeIntegerColumnsFromObjectsAndClasses()
        {
            var point = new DlPoint { m_X = 5, m_Label = "five" };
            // The table name is worked out first so finally can drop it.
            string pointTable = ObjectSerializer.BuildTableName(point, "Obj_Point", null);
            SetUtility.SetData("DROP TABLE IF EXISTS " + pointTable);
            SetUtility.SetData("DROP TABLE IF EXISTS DlOrder");
            try
            {
                ObjectSerializer.ResetSerialization();
                // Creates the tables for DlPoint, then writes one object; the saved row is the
                // generated key 1 followed by m_X and m_Label.
                ClassSerializer.DoCreateSerializationTables(typeof(DlPoint), "Obj_Point", null, pointTable);
                string insertedIn;
                Assert.Equal(1, ClassSerializer.SerializeToDatabase(point, "Obj_Point", out insertedIn));
                DataRow saved = DataTableUtility.GetDataTableFromSelect("SELECT * FROM " + insertedIn).Rows[0];
                Assert.Equal(new object[] { 1, 5, "five" }, saved.ItemArray);

                // The first key column returned is int, and merging one DlOrder writes a row of
                // the generated 1, then Number and Customer.
                var keys = ImportExportUtility.CreateTables(null, typeof(DlOrder), WhatToDo.DoSetData);
                Assert.Equal(typeof(int), keys[0].Item2);
                var merger = ImportExportUtility.CreateMergeTableFromObject(null, false, false, false);
                merger.ProcessTableGivenNames(new DlOrder { Number = 7, Customer = "Ann" }, typeof(DlOrder), false);
                Assert.Equal(new object[] { 1, 7, "Ann" }, DataTableUtility.GetDataTableFromSelect("SELECT * FROM DlOrder").Rows[0].ItemArray);
            }
            finally
            {
                SetUtility.SetData("DROP TABLE IF EXISTS " + pointTable);
                SetUtility.SetData("DROP TABLE IF EXISTS DlOrder");
            }
        }

        public class DlFkParent { public int Id; public string Name; }
        public class DlFkKind { public int Id; public string Label; }
        /// <summary>
        /// Both attributes name DlFkParent as the type holding the array, so both keys must be
        /// mapped for DlFkChild.
        /// </summary>
        [DataAccess.Attributes.ForeignKey("ParentId", typeof(DlFkParent), "Id", TypeHavingArray = typeof(DlFkParent))]
        [DataAccess.Attributes.ForeignKey("KindId", typeof(DlFkKind), "Id", TypeHavingArray = typeof(DlFkParent))]
        public class DlFkChild { public int Id; public int ParentId; public int KindId; }

        /// <summary>
        /// A foreign key with no TypeHavingArray, which must still be mapped once.
        /// </summary>
        [DataAccess.Attributes.ForeignKey("ParentId", typeof(DlFkParent), "Id")]
        public class DlFkPlainChild { public int Id; public int ParentId; }

        [Fact]
        public void ForeignKeyAttribute_WithoutAnArrayHolderIsMapped()
        {
            var merger = ImportExportUtility.CreateMergeTableFromObject(null, false, false, false);
            merger.BuildStatementsForDatabase(null, typeof(DlFkPlainChild), false);
            Assert.Single(merger.TableMappings["DlFkPlainChild"].ForeignKeys);
        }

        [Fact]
        public void ForeignKeyAttributes_TwoHeldByTheSameTypeAreBothMapped()
        {
            var merger = ImportExportUtility.CreateMergeTableFromObject(null, false, false, false);
            merger.BuildStatementsForDatabase(null, typeof(DlFkChild), false);
            Assert.Equal(2, merger.TableMappings["DlFkChild"].ForeignKeys.Count);
        }

        [Fact]
        public void ConflictResolver_KeepsTheOtherSavesChangeAndThisOne()
        {
            CreateTable("dl_conflict", "Id INT NOT NULL PRIMARY KEY, Name VARCHAR(20) NULL, Note VARCHAR(20) NULL");
            try
            {
                SetUtility.SetData("INSERT INTO dl_conflict (Id, Name, Note) VALUES (1, 'Ann', 'old')");
                DataTable table = DataTableUtility.GetDataTableFromSelect("SELECT Id, Name, Note FROM dl_conflict");
                table.TableName = "dl_conflict";
                // Another save changes Note after the table was read, so the Name edit meets a
                // conflict; the resolver keeps Note as other and applies Anna.
                SetUtility.SetData("UPDATE dl_conflict SET Note = 'other' WHERE Id = 1");
                table.Rows[0]["Name"] = "Anna";

                Assert.Equal(1, new DataSetConflictResolver().DoSave(true, table));
                Assert.Equal(new object[] { 1, "Anna", "other" }, DataTableUtility.GetDataTableFromSelect("SELECT Id, Name, Note FROM dl_conflict").Rows[0].ItemArray);

                // Without a copy, and when the retry meets yet another change, the save is not
                // resolved and reports -1.
                table = DataTableUtility.GetDataTableFromSelect("SELECT Id, Name, Note FROM dl_conflict");
                table.TableName = "dl_conflict";
                SetUtility.SetData("UPDATE dl_conflict SET Note = 'second' WHERE Id = 1");
                table.Rows[0]["Name"] = "Anne";
                Assert.Equal(-1, new DataSetConflictResolver().DoSave(false, table));
                // The callback itself changes Note once more, so the retry meets another change
                // and the save fails: Name stays Anna and Note ends as third.
                var resolver = new DataSetConflictResolver { ShowChangesAndSaveEventually = t => SetUtility.SetData("UPDATE dl_conflict SET Note = 'third' WHERE Id = 1") > 0 };
                Assert.Equal(-1, resolver.DoSave(true, table));
                Assert.Equal(new object[] { 1, "Anna", "third" }, DataTableUtility.GetDataTableFromSelect("SELECT Id, Name, Note FROM dl_conflict").Rows[0].ItemArray);

                // A deleted row changed meanwhile by another save is not resolved either.
                table = DataTableUtility.GetDataTableFromSelect("SELECT Id, Name, Note FROM dl_conflict");
                table.TableName = "dl_conflict";
                SetUtility.SetData("UPDATE dl_conflict SET Note = 'fourth' WHERE Id = 1");
                table.Rows[0].Delete();
                Assert.Equal(-1, new DataSetConflictResolver().DoSave(true, table));
                // The delete was not applied, so the row is still there.
                Assert.Equal(1L, ScalarUtility.GetScalar<long>("SELECT COUNT(*) FROM dl_conflict"));

                // Nor is a changed row that another save deleted.
                table = DataTableUtility.GetDataTableFromSelect("SELECT Id, Name, Note FROM dl_conflict");
                table.TableName = "dl_conflict";
                SetUtility.SetData("DELETE FROM dl_conflict WHERE Id = 1");
                table.Rows[0]["Name"] = "Annie";
                Assert.Equal(-1, new DataSetConflictResolver().DoSave(true, table));
            }
            finally
            {
                SetUtility.SetData("DROP TABLE dl_conflict");
            }
        }

        [Fact]
        public void ConnectionStringTester_ConnectsWithTheGivenServerAndLogin()
        {
            // The configured "TesterConnectionString" (App.config) gets this server, user and password.
            DataBase.ConnectionStringToRead = "TesterConnectionString";
            try
            {
                // TestConnect returns null on success and leaves the tested string, with its User
                // Id, as DataBase.ConnectionString; a wrong password throws.
                Assert.Null(ConnectionStringTester.TestConnect(DatabaseFixture.Server, "datalibrary", "datalibrary"));
                Assert.Contains("User Id=datalibrary", DataBase.ConnectionString.ConnectionString);
                Assert.ThrowsAny<Exception>(() => ConnectionStringTester.TestConnect(DatabaseFixture.Server, "datalibrary", "wrong"));
            }
            finally
            {
                // The config name and the provider are both reset, as the tester replaced the
                // connection string.
                DataBase.ConnectionStringToRead = null;
                DatabaseFixture.UseMySql();
            }
        }

        [Fact]
        public void Synchronizer_MergesTheSourceTablesListedInItsSettings()
        {
            CreateTable("dl_sync", "Id INT NOT NULL PRIMARY KEY, Name VARCHAR(40) NULL");
            // DoWork loops for ever over every appSetting, so it runs in its own AppDomain whose
            // config is this test's own with only the synchronizer's settings.
            string config = Path.Combine(Path.GetTempPath(), "dl_sync_" + Guid.NewGuid().ToString("N") + ".config");
            // The test's own config is copied with its appSettings replaced by SleepTime,
            // SchemaName and one entry for dl_sync whose value names the source file dl_sync.DB.
            string own = File.ReadAllText(AppDomain.CurrentDomain.SetupInformation.ConfigurationFile);
            string database = new MySql.Data.MySqlClient.MySqlConnectionStringBuilder(DatabaseFixture.MySqlConnectionString).Database;
            File.WriteAllText(config, own.Substring(0, own.IndexOf("<appSettings>")) + "<appSettings>" +
                "<add key=\"SleepTime\" value=\"600000\" /><add key=\"SchemaName\" value=\"" + database + "\" />" +
                "<add key=\"dl_sync\" value=\"dl_sync.DB|||||\" />" + own.Substring(own.IndexOf("</appSettings>")));
            // Seen here: with the schema cache file the other tests wrote, the second AppDomain
            // blocks under Mono before its first schema read (cause not found), so it starts without.
            File.Delete(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DbSchema.config"));
            // The new domain shares the base directory but reads the config just written.
            AppDomain domain = AppDomain.CreateDomain("sync", null, new AppDomainSetup { ApplicationBase = AppDomain.CurrentDomain.BaseDirectory, ConfigurationFile = config });
            try
            {
                // CreateInstanceAndUnwrap builds the runner inside the new domain and returns a
                // proxy, as it is a MarshalByRefObject; Start then runs in that domain.
                var runner = (SynchronizerRunner)domain.CreateInstanceAndUnwrap(typeof(SynchronizerRunner).Assembly.FullName, typeof(SynchronizerRunner).FullName);
                runner.Start(DatabaseFixture.MySqlConnectionString);
                string name = null;
                // Polls for up to about 10 seconds, 100 times 100 ms, until the synchronizer has
                // written row 1.
                for (int i = 0; i < 100 && name == null; i++)
                {
                    System.Threading.Thread.Sleep(100);
                    name = ScalarUtility.GetScalar<string>("SELECT Name FROM dl_sync WHERE Id = 1");
                }
                // If no row came, the failure message is the runner's recorded exception text,
                // read through the proxy.
                Assert.True(name != null, runner.Error);
                // The row holds "from " plus the file name the reader function received.
                Assert.Equal("from dl_sync.DB", name);
            }
            finally
            {
                // Unloading the domain also ends its background worker thread.
                AppDomain.Unload(domain);
                File.Delete(config);
                SetUtility.SetData("DROP TABLE dl_sync");
            }
        }
    }

    /// <summary>Starts DatabaseSynchronizer in the AppDomain whose config lists the source tables.</summary>
    public class SynchronizerRunner : MarshalByRefObject
    {
        /// <summary>
        /// Set on the worker thread if DoWork throws, and read from the other domain by the test.
        /// </summary>
        public string Error { get; private set; }

        public void Start(string connectionString)
        {
            // The provider is added again because this domain has its own static state, apart from
            // the fixture's.
            MySqlCustomValue.AddProvider(typeof(MySql.Data.MySqlClient.MySqlConnection).Assembly, connectionString);
            // The caller hands in the reader of the source (Paradox) files; this "file" holds one row.
            DatabaseSynchronizer.ReadDataFromSourceDatabase = (file, columns, component) =>
            {
                // Clone copies the columns without rows; one row is added with Id 1 and a Name
                // built from the file name.
                DataTable table = columns.Tables[0].Clone();
                table.Rows.Add(1, "from " + file);
                return table;
            };
            // Start returns at once; the background flag lets the domain end without waiting for
            // the worker.
            new System.Threading.Thread(() =>
            {
                try
                {
                    new DatabaseSynchronizer().DoWork(false);
                }
                catch (Exception ex)
                {
                    Error = ex.ToString();
                }
            }) { IsBackground = true }.Start();
        }
    }
}
