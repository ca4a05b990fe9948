using System;
using System.Data;
using System.Data.Common;
using System.IO;
using DataLibrary.DataAccess;
using DataLibrary.DataAccess.Providers;
using Xunit;

namespace DataLibrary.Tests
{
    /// <summary>
    /// Database jobs against MariaDB through the library's own MySql provider path. The server is
    /// DATALIBRARY_TEST_SERVER (default 127.0.0.1), database datalibrary_test, user/password
    /// datalibrary/datalibrary.
    /// </summary>
    public class DatabaseFixture
    {
        public DatabaseFixture()
        {
            string server = Environment.GetEnvironmentVariable("DATALIBRARY_TEST_SERVER") ?? "127.0.0.1";
            ConnectionString = "Server=" + server + ";Database=datalibrary_test;Uid=datalibrary;Pwd=datalibrary;SslMode=None;AllowPublicKeyRetrieval=true";
            if (!DataBase.AddedProviders.ContainsKey("MySql.Data.MySqlClient"))
            {
                MySqlCustomValue.AddProvider(typeof(MySql.Data.MySqlClient.MySqlConnection).Assembly, ConnectionString);
            }
        }

        public string ConnectionString { get; private set; }
    }

    [CollectionDefinition("Database")]
    public class DatabaseCollection : ICollectionFixture<DatabaseFixture>
    {
    }

    [Collection("Database")]
    public class DatabaseJobsTests
    {
        private readonly DatabaseFixture m_Fixture;

        public DatabaseJobsTests(DatabaseFixture fixture)
        {
            m_Fixture = fixture;
        }

        [Fact]
        public void Explore()
        {
            var sw = new StringWriter();
            try
            {
                sw.WriteLine(DataBase.ProviderName);
                SetUtility.SetData("DROP TABLE IF EXISTS Customers");
                SetUtility.SetData("CREATE TABLE Customers (Id INT NOT NULL PRIMARY KEY, Name VARCHAR(50) NULL)");
                sw.WriteLine(SetUtility.SetData("INSERT INTO Customers (Id, Name) VALUES (?1, ?2)", 1, "Ann"));
                sw.WriteLine(ScalarUtility.GetScalar<object>("SELECT Name FROM Customers WHERE Id = ?1", 1));
                var t = DataTableUtility.GetDataTableFromSelect("SELECT * FROM Customers");
                sw.WriteLine(t.Rows.Count + " " + t.Rows[0]["Name"]);
            }
            catch (Exception e) { sw.WriteLine(e); }
            File.WriteAllText("/tmp/explore.txt", sw.ToString());
        }
    }
}
