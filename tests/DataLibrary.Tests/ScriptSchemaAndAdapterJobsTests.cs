/*
 * xUnit tests that drive the data library's script, DDL, schema, adapter and configuration
 * helpers, most of them against a MariaDB server through the MySQL provider. xUnit builds a new
 * instance for each test, so the constructor picks the provider before every test. Tests that need
 * a table create it with CreateTable and drop it in a finally block. Any static setting or thread
 * culture a test changes is put back the same way, because that state outlives the test.
 */
using System;
using System.Configuration;
using System.Data;
using System.Data.Common;
using System.Globalization;
using System.Linq;
using System.Threading;
using DataLibrary.DataAccess;
using DataLibrary.DataAccess.Batch;
using DataLibrary.DataAccess.CommandBuilders;
using DataLibrary.DataAccess.DatabaseHelpers;
using DataLibrary.DataAccess.DataBaseSchema;
using DataLibrary.DataAccess.DDL;
using DataLibrary.DataAccess.GenSQL;
using DataLibrary.DataAccess.SimpleDataAccess.Utility;
using DataLibrary.DataAccess.Utility;
using Xunit;

namespace DataLibrary.Tests
{
    /// <summary>
    /// Script, statement, schema and helper jobs on plain input, against MariaDB where a job runs
    /// SQL.
    /// </summary>
    [Collection("Database")]
    public class ScriptSchemaAndAdapterJobsTests
    {
        /// <summary>
        /// The fixture is only injected, not stored. Its job here is to tie the class to the shared
        /// Database collection.
        /// </summary>
        public ScriptSchemaAndAdapterJobsTests(DatabaseFixture fixture)
        {
            DatabaseFixture.UseMySql();
        }

        private static void CreateTable(string name, string columns)
        {
            // Dropping first lets a table left behind by an earlier aborted run be recreated
            // without an "already exists" error.
            SetUtility.SetData("DROP TABLE IF EXISTS " + name);
            SetUtility.SetData("CREATE TABLE " + name + " (" + columns + ")");
        }

        [Fact]
        public void InsertScript_WritesDecimalsAndBinariesAsLiteralsTheServerTakes()
        {
            CreateTable("dl_literals", "Id INT NOT NULL PRIMARY KEY, Price DECIMAL(5,2) NULL, Data VARBINARY(4) NULL");
            // The original culture is saved so the finally block can put it back.
            CultureInfo culture = Thread.CurrentThread.CurrentCulture;
            try
            {
                SetUtility.SetData("INSERT INTO dl_literals (Id, Price, Data) VALUES (1, 1.5, 0x0AFF)");
                // Maps the MySQL provider name to the SqlClient value formatter, so the generated
                // inserts use that formatter's literals for the reader's values.
                ValueToVarchar.ValueHelper["MySql.Data.MySqlClient"] = new SqlClientValueToVarchar();
                // German culture writes 1.5 as "1,5". The later asserts read the price back as
                // 1.5, so the literal must not follow the current culture.
                Thread.CurrentThread.CurrentCulture = new CultureInfo("de-DE");
                string inserts;
                using (DbDataReader reader = DataReaderUtility.GetDataReaderWithNewConnectionAndDbParameters("SELECT * FROM dl_literals", CommandType.Text))
                {
                    // The reader is disposed before the DELETE and the replay run.
                    inserts = SqlInsertGenerator.MakeInsertsFromDataReader(reader, "dl_literals");
                }
                // The table is emptied so that replaying the generated inserts does not collide
                // with primary key 1.
                SetUtility.SetData("DELETE FROM dl_literals");
                // Empty delimiters and an empty rule array leave the script text unchanged. It is
                // split on the GO line separator and each part is executed.
                BatchDataBaseUtility.ExecuteScriptStepByStep(WhatToDo.DoSetData, "", "", inserts, "\nGO\n", "", new WritableTuplet<string, string, bool>[0]);

                Assert.Equal(1.5m, ScalarUtility.GetScalar<decimal>("SELECT Price FROM dl_literals WHERE Id = 1"));
                Assert.Equal(new byte[] { 0x0A, 0xFF }, ScalarUtility.GetScalar<byte[]>("SELECT Data FROM dl_literals WHERE Id = 1"));
                // The Oracle formatter is checked directly, with no server: a decimal uses a
                // point, and bytes 0x0A 0xFF become hextoraw('0AFF').
                Assert.Equal("1.5", new OracleClientValueToVarchar().GetDecimalValue(1.5m));
                Assert.Equal("hextoraw('0AFF')", new OracleClientValueToVarchar().GetBinaryValue(new byte[] { 0x0A, 0xFF }));
            }
            finally
            {
                // The culture belongs to the thread, so it is restored even when an assert fails.
                Thread.CurrentThread.CurrentCulture = culture;
                SetUtility.SetData("DROP TABLE dl_literals");
            }
        }

        [Fact]
        public void ScriptTail_RenamesDelimitedNamesAndAppliesALeadingStarRule()
        {
            // Per the asserts, the bracketed alias comes back as the plain column name Seven, and
            // the rule rewrites "SELECT 7 AS" so the row holds 8.
            DataTable table = BatchDataBaseUtility.ExecuteScriptStepByStep(WhatToDo.ReturnDataTable, "[", "]", "SELECT 7 AS [Seven]", "\nGO\n", "",
                new[] { WritableTuplet<string, string, bool>.Create("* AS", "SELECT 8 AS", false) });

            Assert.Equal("Seven", table.Columns[0].ColumnName);
            Assert.Equal(8, Convert.ToInt32(table.Rows[0][0]));
        }

        [Fact]
        public void UniqueConstraint_NamesEveryListedColumnWithoutItsPrefix()
        {
            // The flag is static, so it is reset in finally for the other tests.
            DdlUtility.DoRemovePrefix = true;
            try
            {
                // With prefix removal on, "t_Code, t_Name" is expected to end the clause as "Code,
                // Name".
                Assert.EndsWith(" UNIQUE (Code, Name)", DdlUtility.BuildUniqueConstraint("t_Shop", "t_Code, t_Name"));
            }
            finally
            {
                DdlUtility.DoRemovePrefix = false;
            }
        }

        [Fact]
        public void AdapterInsert_HasAParameterForEachColumnItWrites()
        {
            string select, update, delete, insert;
            WritableTuplet<string, DbType, string, DataRowVersion>[] updateParameters, deleteParameters, insertParameters;

            // A fresh Guid gives a unique table name. Id is flagged true, and the assert expects
            // only Name among the insert parameters, read from Item3.
            DataAdapterHelper.CreateCommandsTexts("dl_adapter_" + Guid.NewGuid().ToString("N"), new[] { "Id", "Name" }, new[] { typeof(int), typeof(string) }, new[] { true, false },
                out select, out updateParameters, out update, out deleteParameters, out delete, out insertParameters, out insert);

            Assert.Equal(new[] { "Name" }, insertParameters.Select(p => p.Item3).ToArray());
        }

        /// <summary>
        /// Exposes an Adapter property and a Fill method, the members DataSetHelper is handed in
        /// the test below.
        /// </summary>
        public class OrdersTableAdapter
        {
            public DbDataAdapter Adapter { get; } = new MySql.Data.MySqlClient.MySqlDataAdapter();
            public int Fill(DataTable table) { return 0; }
        }

        [Fact]
        public void DataSetHelper_GivesTheAdapterOfATableAdapterPassedIn()
        {
            var dataSet = new DataSet();
            dataSet.Tables.Add("Orders");
            var tableAdapter = new OrdersTableAdapter();

            // Assert.Same checks reference identity, so the helper must return this exact adapter
            // instance, not a copy.
            Assert.Same(tableAdapter.Adapter, new DataSetHelper(dataSet, new object[] { tableAdapter }).Adapter("Orders"));
        }

        [Fact]
        public void AppSettings_ShowsThePatchedValueOfASetting()
        {
            // The patch ignores the stored value and always returns "2525". The dictionary is
            // static, so the entry is removed afterwards.
            DataAccess.ConfigurationManager.PatchAppSettingValues["smtpPort"] = value => "2525";
            try
            {
                Assert.Equal("2525", DataAccess.ConfigurationManager.AppSettings["smtpPort"]);
            }
            finally
            {
                DataAccess.ConfigurationManager.PatchAppSettingValues.Remove("smtpPort");
            }
        }

        [Fact]
        public void ConnectionStringParts_KeepAPasswordHoldingAnEqualsSign()
        {
            string dataSource, catalog, user, password;

            // The password "a=b" holds an equals sign, so the value must be taken after the first
            // "=" only.
            ConnectionStringPersister.GetPartsFromConectionString(new ConnectionStringSettings("Cs", "Data Source=db;Initial Catalog=shop;User ID=ann;Password=a=b"),
                out dataSource, out catalog, out user, out password);

            Assert.Equal("a=b", password);
        }

        [Fact]
        public void SchemaFromSelect_KeepsNullabilityAndAutoIncrementInLineWithRepeatedColumns()
        {
            CreateTable("dl_repeat", "Id INT NOT NULL AUTO_INCREMENT PRIMARY KEY, Name VARCHAR(10) NULL, Code INT NOT NULL");
            try
            {
                string[] names, primaryKeys, uniqueKeys;
                Type[] types;
                int[] sizes;
                bool[] allowDbNull, autoIncrement;

                // Id is selected twice, yet each expected array has three entries. The repeated
                // column appears once, and the nullability and auto-increment flags stay aligned
                // with the names.
                SchemaUtility.GetSchemaFromSelect("SELECT Id, Id, Name, Code FROM dl_repeat", out names, out types, out primaryKeys, out sizes, out uniqueKeys, out allowDbNull, out autoIncrement);

                Assert.Equal(new[] { "Id", "Name", "Code" }, names);
                Assert.Equal(new[] { false, true, false }, allowDbNull);
                Assert.Equal(new[] { true, false, false }, autoIncrement);
            }
            finally
            {
                SetUtility.SetData("DROP TABLE dl_repeat");
            }
        }

        [Fact]
        public void MergeTableFromObject_SuggestsAFieldNameOnAFreshInstance()
        {
            // A fresh instance with no earlier names is expected to return the field name
            // unchanged.
            Assert.Equal("Number", new DataAccess.FromXml.MergeTableFromObject().NameSuggesterGetTableOrFieldName("Orders", "Number"));
        }
    }
}
