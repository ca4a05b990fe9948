/*
 * Checks the data library's SQL builders, parameter helpers and spreadsheet export against the
 * MySql provider. Each test calls a static builder or utility and compares the text, parameters or
 * file it produces with literal expectations. DataBase settings are static and shared by the whole
 * collection, so the constructor reapplies the MySql setup before every test. Tests that change a
 * global switch or the provider name restore it in a finally block. The two export tests run a
 * query and read back the XML, once from a string writer and once from a file.
 */
using System;
using System.Collections.Generic;
using System.Configuration;
using System.Data;
using System.Data.Common;
using System.IO;
using System.Linq;
using DataLibrary.Collections;
using DataLibrary.DataAccess;
using DataLibrary.DataAccess.SimpleDataAccess.Utility;
using DataLibrary.DataAccess.Utility;
using DataLibrary.DataUtility;
using DataLibrary.StatementBuilder;
using Xunit;

namespace DataLibrary.Tests
{
    /// <summary>
    /// Jobs that need the MySql provider registered (parameters come from its factory) or a query
    /// to read: statement and parameter building, and the Excel 2003 XML export.
    /// </summary>
    [Collection("Database")]
    public class StatementAndExportTests
    {
        /// <summary>
        /// The fixture argument only ties the class to the shared collection fixture; the body
        /// resets the provider before each test.
        /// </summary>
        public StatementAndExportTests(DatabaseFixture fixture)
        {
            DatabaseFixture.UseMySql();
        }

        [Fact]
        public void MergeCommandBuilderMakesStatementsAndParameters()
        {
            // Two column/value pairs; the expected placeholders and parameters below follow this
            // array order.
            WritableTuplet<string, object>[] values = { WritableTuplet<string, object>.Create("Id", 1), WritableTuplet<string, object>.Create("Name", "Ann") };
            DbParameter[] parameters;

            // Identifiers are backquoted and values become {0}, {1} placeholders in pair order;
            // parameter values and SourceColumn names match the pairs one to one.
            Assert.Equal("INSERT INTO `dl_stmt`(`Id`, `Name`) values ({0}, {1})",
                MergeCommandBuilder.MakeInsertStatementFromValues(ref values, null, "dl_stmt", false, out parameters));
            Assert.Equal(new object[] { 1, "Ann" }, parameters.Select(p => p.Value).ToArray());
            Assert.Equal(new[] { "Id", "Name" }, parameters.Select(p => p.SourceColumn).ToArray());

            // The key test matches equal values or both NULL, so a row whose key is NULL can still
            // be deleted; only the key column is bound, hence Single().
            Assert.Equal("DELETE FROM `dl_stmt` WHERE (`Id` = {0} OR (`Id` is null AND {0} is null) )",
                MergeCommandBuilder.MakeDeleteStatementFromValues(values, "dl_stmt", "dl_stmt", new[] { "Id" }, out parameters));
            Assert.Equal(1, parameters.Single().Value);
        }

        [Fact]
        public void MarkerEndingTheCommandGetsItsParameter()
        {
            // The ? marker is the very last character of the text, and it must still receive the
            // triplet's value.
            string commandText = "SELECT * FROM dl_stmt WHERE A = ?";
            DbParameter[] parameters = ParameterManipulation.MakeCommandParameters(ref commandText, new List<Triplet> { new Triplet("A", DbType.Int32, 5) });
            Assert.Equal(5, parameters.Single().Value);
        }

        [Fact]
        public void WhereWithFewerParameterNamesThanKeysHasNoTrailingAnd()
        {
            // Two keys but only one parameter name: the condition covers the first key and ends
            // without a dangling AND.
            Assert.Equal("(`A` = ?a OR (`A` is null AND ?a is null) )", WhereBuilder.MakePrimaryKeysWhere(new[] { "A", "B" }, new[] { "?a" }));
        }

        [Fact]
        public void RowSelectUpdateAndDeleteAreBuiltFromFieldValues()
        {
            // Old and new values differ only in Name, so the update below sets Name alone and
            // finds the row by Id.
            var oldValues = new System.Collections.Hashtable { { "Id", 1 }, { "Name", "Ann" } };
            var newValues = new System.Collections.Hashtable { { "Id", 1 }, { "Name", "Anna" } };
            var shown = new Dictionary<string, bool> { { "Id", true }, { "Name", true } };
            DbParameter[] parameters = new DbParameter[0];
            string sql;
            // With only Id marked true, the WHERE uses Id alone and the parameter array passed by
            // ref is refilled.
            CommandTextBuilder.GetSqlRowSelect("dl_stmt", newValues, oldValues, out sql, ref parameters, new Dictionary<string, bool> { { "Id", true }, { "Name", false } }, null);
            Assert.Equal("select * from dl_stmt WHERE Id = ?Id ", sql);

            CommandTextBuilder.GetSqlRowSelect("dl_stmt", newValues, oldValues, out sql, ref parameters, shown, null);
            // After the update the parameter array holds the new Name, then the old Id, in the
            // order SET and WHERE use them.
            CommandTextBuilder.GetSqlRowUpdate("dl_stmt", newValues, oldValues, false, out sql, ref parameters, new[] { "Id" }, shown, null, new Dictionary<string, bool> { { "Id", false }, { "Name", false } });
            Assert.Equal("UPDATE dl_stmt SET Name = ?NewName WHERE Id = ?Id ", sql);
            Assert.Equal(new object[] { "Anna", 1 }, parameters.Select(p => p.Value).ToArray());

            // With no field for the WHERE there is no row to name.
            Assert.ThrowsAny<Exception>(() => CommandTextBuilder.GetSqlRowSelect("dl_stmt", newValues, oldValues, out sql, ref parameters, new Dictionary<string, bool> { { "Id", false }, { "Name", false } }, null));
            // Resets the text passed by ref; like the select with no WHERE field above, this
            // delete is expected to throw.
            sql = "";
            Assert.ThrowsAny<Exception>(() => CommandTextBuilder.GetSqlRowDelete("dl_stmt", oldValues, false, new[] { "Id" }, ref sql, ref parameters, null, null));
        }

        [Fact]
        public void SelectListingColumnsGivesItsTableName()
        {
            bool isSelect, isInsert, isUpdate, isDelete;
            // The table name is read after FROM even when columns are listed instead of *; the
            // kind flags are not checked here.
            Assert.Equal("dl_stmt", CommandTypeDiscoverer.DiscoverCommandType("SELECT Id, Name FROM dl_stmt WHERE Id = 1", CommandType.Text, out isSelect, out isInsert, out isUpdate, out isDelete));
        }

        [Fact]
        public void SqlClientParameterNameWithTheDatabasePrefixHasOneAt()
        {
            // A SqlClient provider name switches parameter names to the @ prefix; asking for the
            // prefix must yield exactly one @, not two.
            DataBase.ConnectionString = new ConnectionStringSettings("ConnectionString", "", "System.Data.SqlClient");
            try
            {
                Assert.Equal("@Id", ParameterNamesUtility.GetParameterName("Id", true));
            }
            finally
            {
                // Restored even when the assertion fails, since the connection string is static
                // and later tests expect MySql.
                DatabaseFixture.UseMySql();
            }
        }

        [Fact]
        public void StringParameterEndingTheCommandIsInlined()
        {
            // The command and parameter come from the MySql factory, so the ?p name matches its
            // marker style.
            DbCommand command = DataBase.Factory.CreateCommand();
            command.CommandText = "SELECT 1 FROM dual WHERE 'a' = ?p";
            DbParameter parameter = command.CreateParameter();
            parameter.ParameterName = "?p";
            parameter.DbType = DbType.String;
            parameter.Value = "a";
            // Global switch that turns on inlining; reset in finally so other tests keep bound
            // parameters.
            DataBase.ReplaceStringParametersWithValue = true;
            try
            {
                DataBaseUtility.ArrangeCommandRemovingStringParameters(new[] { parameter }, command);
                // The marker at the end of the text is replaced by the string value written as a
                // quoted literal.
                Assert.Equal("SELECT 1 FROM dual WHERE 'a' = 'a'", command.CommandText);
            }
            finally
            {
                DataBase.ReplaceStringParametersWithValue = false;
            }
        }

        [Fact]
        public void ExcelExporterWritesSpreadsheetXmlFromQuery()
        {
            StringWriter writer = new StringWriter();

            // The query needs no table: one row with an integer column A and a string column B.
            ExcelExporter.DoExportToStream("Sheet", writer, "SELECT 1 AS A, 'x' AS B");

            string workbook = writer.ToString();
            // s24 is the header style: the column name B is written with it, while the data cell x
            // has no style.
            Assert.Contains("<Style ss:ID=\"s24\">", workbook);
            Assert.Contains("<Worksheet ss:Name=\"Sheet\">", workbook);
            Assert.Contains("<Cell ss:StyleID=\"s24\"><Data ss:Type=\"String\">B</Data></Cell>", workbook);
            Assert.Contains("<Cell><Data ss:Type=\"String\">x</Data></Cell>", workbook);
            // TrimEnd lets trailing whitespace follow the closing tags.
            Assert.EndsWith("</Table></Worksheet></Workbook>", workbook.TrimEnd());
        }

        [Fact]
        public void ExcelExportOverALongerFileLeavesOnlyTheWorkbook()
        {
            string fileName = Path.GetTempFileName();
            try
            {
                // 100,000 characters, more than the export writes, so any leftover tail of the old
                // content would make the file end in x rather than the workbook's closing tag.
                File.WriteAllText(fileName, new string('x', 100000));
                ExcelExporter.DoExportToFile("Sheet", fileName, "SELECT 1 AS A");
                Assert.EndsWith("</Workbook>", File.ReadAllText(fileName).TrimEnd());
            }
            finally
            {
                File.Delete(fileName);
            }
        }
    }
}
