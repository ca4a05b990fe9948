using System;
using System.Data;
using System.IO;
using System.Threading;
using DataLibrary.DataAccess;
using DataLibrary.DataAccess.Providers;
using DataLibrary.DataAccess.Utility;
using Xunit;
using Xunit.Abstractions;

namespace DataLibrary.Tests
{
    /// <summary>Runs DatabaseSynchronizer in the AppDomain whose config lists the source tables.</summary>
    public class SynchronizerRunner : MarshalByRefObject
    {
        public void Start(string connectionString)
        {
            MySqlCustomValue.AddProvider(typeof(MySql.Data.MySqlClient.MySqlConnection).Assembly, connectionString);
            // Stands in for the Paradox reader a caller hands in: the "file" holds one row.
            DatabaseSynchronizer.ReadDataFromSourceDatabase = (file, columns, component) =>
            {
                DataTable table = columns.Tables[0].Clone();
                table.Rows.Add(1, "from " + file);
                return table;
            };
            new Thread(() => { try { new DatabaseSynchronizer().DoWork(false); } catch (Exception ex) { Error = ex.ToString(); } }) { IsBackground = true }.Start();
        }
        public string Error;
        public string GetError() { return Error; }
    }

    [Collection("Database")]
    public class ScratchH6
    {
        ITestOutputHelper o;
        public ScratchH6(DatabaseFixture f, ITestOutputHelper o) { this.o = o; DatabaseFixture.UseMySql(); }

        [Fact]
        public void S6_Sync()
        {
            SetUtility.SetData("DROP TABLE IF EXISTS dl_sync");
            SetUtility.SetData("CREATE TABLE dl_sync (Id INT NOT NULL PRIMARY KEY, Name VARCHAR(40) NULL)");
            string config = Path.Combine(Path.GetTempPath(), "dl_sync_" + Guid.NewGuid().ToString("N") + ".config");
            var builder = new MySql.Data.MySqlClient.MySqlConnectionStringBuilder(DatabaseFixture.MySqlConnectionString);
            // This test's own config (provider factories) with only the synchronizer's settings.
            string own = File.ReadAllText(AppDomain.CurrentDomain.SetupInformation.ConfigurationFile);
            int start = own.IndexOf("<appSettings>"), end = own.IndexOf("</appSettings>");
            File.WriteAllText(config, own.Substring(0, start) + "<appSettings>" +
                "<add key=\"SleepTime\" value=\"600000\" /><add key=\"SchemaName\" value=\"" + builder.Database + "\" />" +
                "<add key=\"dl_sync\" value=\"dl_sync.DB|||||\" />" + own.Substring(end));
            AppDomain domain = AppDomain.CreateDomain("sync", null, new AppDomainSetup { ApplicationBase = AppDomain.CurrentDomain.BaseDirectory, ConfigurationFile = config });
            try
            {
                var runner = (SynchronizerRunner)domain.CreateInstanceAndUnwrap(typeof(SynchronizerRunner).Assembly.FullName, typeof(SynchronizerRunner).FullName);
                runner.Start(DatabaseFixture.MySqlConnectionString);
                string name = null;
                for (int i = 0; i < 100 && name == null; i++)
                {
                    Thread.Sleep(100);
                    name = ScalarUtility.GetScalar<string>("SELECT Name FROM dl_sync WHERE Id = 1");
                }
                o.WriteLine("name " + name + " err " + runner.GetError());
                Assert.Equal("from dl_sync.DB", name);
            }
            finally
            {
                AppDomain.Unload(domain);
                File.Delete(config);
                SetUtility.SetData("DROP TABLE IF EXISTS dl_sync");
            }
        }
    }
}
