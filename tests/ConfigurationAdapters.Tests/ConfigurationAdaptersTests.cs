/*
 * Tests the configuration library's adapters against files in a temporary directory: XML, JSON and
 * URI-query configurations are read, changed, saved and read back, and the factory, argument
 * getter, cipher and helper utilities are checked through their public calls. The constructor and
 * Dispose both null AppConfigFactory.Instance and ArgumentGetter.Instance, and each test instance
 * gets its own directory that Dispose deletes with its contents. Tests that read back a saved file
 * use a second object, built with CreateNewInstance(true) or after the factory is nulled, so the
 * check reads what was written and not the first object's values. The private LinesConfig subclass
 * supplies its own pair reader, Save and lazily built dictionary over a stream.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using System.Xml.Linq;
using ConfigurationLibrary.Arguments;
using ConfigurationLibrary.Configuration;
using ConfigurationLibrary.Configuration.Cipher;
using ConfigurationLibrary.Configuration.Json;
using ConfigurationLibrary.Configuration.Uri;
using ConfigurationLibrary.Configuration.Uri.Extenders;
using ConfigurationLibrary.Configuration.Xml;
using ConfigurationLibrary.Conversion;
using ConfigurationLibrary.Interfaces.Configuration;
using ConfigurationLibrary.Utility;
using CoreLibrary.Collections;
using CoreLibrary.Interfaces.Collections;
using CoreLibrary.Interfaces.Configuration;
using CoreLibrary.Interfaces.Configuration.Persister;
using Newtonsoft.Json.Linq;
using Xunit;

namespace ConfigurationAdapters.Tests
{
    public class ConfigurationAdaptersTests : IDisposable
    {
        /// <summary>
        /// Directory for this test instance only; every config file a test writes goes here, so
        /// nothing leaks into the real application folder.
        /// </summary>
        private readonly string _dir;

        public ConfigurationAdaptersTests()
        {
            // Each test starts with a new factory and argument getter on its thread.
            AppConfigFactory.Instance = null;
            ArgumentGetter.Instance = null;
            // The GUID in "N" form (32 hex digits, no dashes) keeps the directory of one test
            // instance apart from any other, and Dispose removes it recursively.
            _dir = Path.Combine(Path.GetTempPath(), "cfgtests-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(_dir);
        }

        /// <summary>
        /// xUnit calls this after each test; nulling both singletons again means no Location or
        /// SaveLocation set by this test is still in place for the next one.
        /// </summary>
        public void Dispose()
        {
            AppConfigFactory.Instance = null;
            ArgumentGetter.Instance = null;
            Directory.Delete(_dir, true);
        }

        /// <summary>
        /// Builds a configuration/appSettings document with one add element per pair and saves it
        /// as baseName + ".config" in _dir, returning the full path. For example ("app.exe",
        /// ("Name", "first")) writes &lt;_dir&gt;/app.exe.config holding an add element with key
        /// Name and value first; with no pairs, appSettings is left empty.
        /// </summary>
        private string WriteXmlConfig(string baseName, params (string key, string value)[] settings)
        {
            var doc = new XDocument(new XElement("configuration", new XElement("appSettings",
                settings.Select(s => new XElement("add", new XAttribute("key", s.key), new XAttribute("value", s.value))))));
            var path = Path.Combine(_dir, baseName + ".config");
            doc.Save(path);
            return path;
        }

        [Fact]
        public void XmlAppConfig_ReadsTypedValues_SavesAndReloads()
        {
            // The file is named app.exe.config while Location below is set to the app.exe path;
            // reading "first" from it shows the adapter adds the .config suffix itself.
            WriteXmlConfig("app.exe", ("Name", "first"), ("Count", "5"), ("Enabled", "True"));
            var saved = Path.Combine(_dir, "saved.exe.config");

            IAppConfig config = AppConfig.Instance;
            config.Location = Path.Combine(_dir, "app.exe");
            // Reads come from Location and Save writes to SaveLocation, so app.exe.config keeps
            // its first contents and the changes land in saved.exe.config.
            config.SaveLocation = saved;

            Assert.Equal("first", config["Name"]);
            // Values are held as strings and the typed getters convert them: "5" gives 5 and
            // "True" gives true.
            Assert.Equal(5, config.GetIntegerValue("Count"));
            Assert.True(config.GetBooleanValue("Enabled"));

            config["Name"] = "second";
            Assert.True(config.Save());

            // A separate instance reading saved.exe is used so the check proves the file holds
            // both the changed Name and the untouched Count.
            IAppConfig reloaded = AppConfig.CreateNewInstance(true);
            reloaded.Location = Path.Combine(_dir, "saved.exe");
            Assert.Equal("second", reloaded["Name"]);
            Assert.Equal(5, reloaded.GetIntegerValue("Count"));
        }

        [Fact]
        public void XmlAppConfig_SavesToBareFileName()
        {
            WriteXmlConfig("app.exe", ("Name", "first"));
            IAppConfig config = AppConfig.Instance;
            config.Location = Path.Combine(_dir, "app.exe");
            // A bare file name with no directory part; the test expects Save to resolve it against
            // the current directory, so _dir is made current only around the Save call.
            config.SaveLocation = "bare.exe.config";

            var previous = Environment.CurrentDirectory;
            Environment.CurrentDirectory = _dir;
            try
            {
                Assert.True(config.Save());
            }
            finally
            {
                // The current directory belongs to the whole process, so it is restored in finally
                // even if Save throws.
                Environment.CurrentDirectory = previous;
            }
            Assert.True(File.Exists(Path.Combine(_dir, "bare.exe.config")));
        }

        [Fact]
        public void XmlAppConfig_WithoutLocationGetsSaveLocation()
        {
            IAppConfig config = AppConfig.CreateNewInstance(true);
            config.Location = null;
            // With Location null the adapter is still expected to offer a non-empty default
            // SaveLocation.
            Assert.False(string.IsNullOrEmpty(config.SaveLocation));
        }

        [Fact]
        public void JsonConfig_ReadsAndSavesAppSettings()
        {
            // The JSON adapter takes its settings from the appSettings object; Rate is kept as the
            // string "2.5", not a number.
            File.WriteAllText(Path.Combine(_dir, "app.json"), "{\"appSettings\":{\"Name\":\"first\",\"Rate\":\"2.5\"}}");
            var saved = Path.Combine(_dir, "saved.json");

            IJsonConfig config = JsonConfig.Instance;
            // Location has no extension; reading app.json through it shows the adapter adds .json.
            config.Location = Path.Combine(_dir, "app");
            config.SaveLocation = saved;
            Assert.Equal("first", config["Name"]);

            config["Name"] = "second";
            Assert.True(config.Save());

            // The saved file is parsed directly with JObject: the changed Name and the untouched
            // Rate must both be written back under appSettings.
            var written = JObject.Parse(File.ReadAllText(saved));
            Assert.Equal("second", (string) written["appSettings"]["Name"]);
            Assert.Equal("2.5", (string) written["appSettings"]["Rate"]);

            IJsonConfig reloaded = JsonConfig.CreateNewInstance(true);
            reloaded.Location = Path.Combine(_dir, "saved");
            Assert.Equal("second", reloaded["Name"]);
        }

        [Fact]
        public void UriConfig_ReadsQueryString_AndSavesUriToStream()
        {
            IUriConfig config = UriConfig.Instance;
            // UriConfig.Instance must be the same object the factory returns for IUriConfig, so
            // both paths share one instance.
            Assert.Same(config, AppConfigFactory.Instance.GetInstance(typeof(IUriConfig)));

            // The %20 in the query is decoded on read, so city reads as "New York".
            config.CurrentUri = new Uri("http://localhost/page?user=ann&city=New%20York");
            Assert.Equal("ann", config["user"]);
            Assert.Equal("New York", config["city"]);

            config["user"] = "bob";
            var path = Path.Combine(_dir, "uri.txt");
            // With a null persister and a stream, Save writes the rebuilt URI as text into the
            // stream; the file is read back below and parsed as a Uri whose path is still /page.
            using (var stream = File.Create(path))
                Assert.True(config.Save(null, stream));

            var saved = new Uri(File.ReadAllText(path));
            Assert.Equal("/page", saved.AbsolutePath);
            // Nulling the factory makes UriConfig.Instance build a new object, so the values
            // checked next come only from the saved URI.
            AppConfigFactory.Instance = null;
            IUriConfig reloaded = UriConfig.Instance;
            reloaded.CurrentUri = saved;
            Assert.Equal("bob", reloaded["user"]);
            Assert.Equal("New York", reloaded["city"]);
        }

        [Fact]
        public void UriConfig_SavesValueWithAmpersandAndEquals()
        {
            IUriConfig config = UriConfig.Instance;
            config.CurrentUri = new Uri("http://localhost/page?user=ann");
            // A value holding & and = would split into extra pairs if written as is; the round
            // trip checks it is escaped on save and unescaped on read.
            config["user"] = "a&b=c";
            var path = Path.Combine(_dir, "uri.txt");
            using (var stream = File.Create(path))
                Assert.True(config.Save(null, stream));

            AppConfigFactory.Instance = null;
            IUriConfig reloaded = UriConfig.Instance;
            reloaded.CurrentUri = new Uri(File.ReadAllText(path));
            Assert.Equal("a&b=c", reloaded["user"]);
        }

        [Fact]
        public void UriConfig_AddUri_ReadsTheAddedUrisSettings()
        {
            IUriConfig config = UriConfig.Instance;
            config.CurrentUri = new Uri("http://localhost/page?user=ann");
            // AddUri brings in another URI's query, so city from the added URI becomes readable
            // next to user from the current one.
            config.AddUri(new Uri("http://localhost/other?city=Rome"));
            Assert.Equal("Rome", config["city"]);
        }

        [Fact]
        public void AppConfigFactory_GetsSetsCreatesAndDisposesByType()
        {
            var factory = AppConfigFactory.Instance;
            // GetInstance creates the object on the first call and returns that same object
            // afterwards, and JsonConfig.Instance goes through the same cache.
            var json = factory.GetInstance(typeof(IJsonConfig));
            Assert.IsAssignableFrom<IJsonConfig>(json);
            Assert.Same(json, factory.GetInstance(typeof(IJsonConfig)));
            Assert.Same(json, JsonConfig.Instance);

            var path = WriteXmlConfig("other.exe", ("Key", "fromFile"));
            // With a path, CreateNewInstance builds an instance that reads that file; here the
            // full other.exe.config path is passed.
            var fromFile = factory.CreateNewInstance(typeof(IAppConfig), path);
            Assert.Equal("fromFile", fromFile["Key"]);

            // Dispose(type) drops the cached object, so the next GetInstance builds a different
            // one.
            factory.Dispose(typeof(IJsonConfig));
            var renewed = factory.GetInstance(typeof(IJsonConfig));
            Assert.NotNull(renewed);
            Assert.NotSame(json, renewed);
        }

        [Fact]
        public void ArgumentGetter_ParsesArguments_TypedSetGet_AndGeneratesCommandLine()
        {
            var arguments = ArgumentGetter.Instance;
            // Element 0 is the program name. The others cover three forms: a / prefix with =, a -
            // prefix with :, and a bare switch with no value, which the boolean getter reads as
            // true.
            var args = new[] { "program.exe", "/name=alpha", "-count:7", "/verbose" };
            Assert.Equal("alpha", arguments.GetValueFromArguments(args, "name"));
            Assert.Equal(7, arguments.GetIntegerFromArguments(args, "count"));
            Assert.True(arguments.GetBooleanFromArguments(args, "verbose"));

            // A value set without an argument array is kept by the getter and read back the same
            // way; 1.5m comes back as a decimal.
            arguments.SetDecimalFromArguments("rate", 1.5m);
            Assert.Equal(1.5m, arguments.GetDecimalFromArguments("rate"));

            // GenerateCommandLine joins the known arguments with spaces; after both singletons are
            // reset, parsing the split text must give name, rate and verbose again. Splitting on
            // single spaces works here because no value holds a space.
            var commandLine = arguments.GenerateCommandLine().Split(' ');
            AppConfigFactory.Instance = null;
            ArgumentGetter.Instance = null;
            Assert.Equal("alpha", ArgumentGetter.Instance.GetValueFromArguments(commandLine, "name"));
            Assert.Equal(1.5m, ArgumentGetter.Instance.GetDecimalFromArguments(commandLine, "rate"));
            Assert.True(ArgumentGetter.Instance.GetBooleanFromArguments(commandLine, "verbose"));
        }

        [Fact]
        public void ConfigurationCipher_EncryptsAndDecryptsStoredValues()
        {
            // Encrypt and Decrypt with the same key undo each other, even across two separate
            // StringCipher instances.
            Assert.Equal("secret", new StringCipher().Decrypt(new StringCipher().Encrypt("secret", "key"), "key"));

            WriteXmlConfig("app.exe", ("Password", "secret"));
            var saved = Path.Combine(_dir, "saved.exe.config");
            // The cipher works on the configuration behind the arguments.
            var arguments = ArgumentGetter.Instance;
            arguments.Location = Path.Combine(_dir, "app.exe");
            // Location is set through the argument getter while the save target is set on
            // AppConfig.Instance; the test relies on both reaching one configuration, so the
            // cipher writes to saved.exe.config.
            AppConfig.Instance.SaveLocation = saved;

            var cipher = ConfigurationCipher.CreateInstance();
            cipher.EncryptConfiguration();
            // The saved XML is read with XDocument to see the stored text rather than what the
            // configuration returns; Single throws if Password is missing or appears twice.
            var stored = XDocument.Load(saved).Descendants("add").Single(e => (string) e.Attribute("key") == "Password");
            Assert.NotEqual("secret", (string) stored.Attribute("value"));
            // Through BaseConfig the value still reads as plain "secret", so it is stored
            // encrypted but returned decrypted.
            Assert.Equal("secret", arguments.BaseConfig["Password"]);

            cipher.DecryptConfiguration();
            stored = XDocument.Load(saved).Descendants("add").Single(e => (string) e.Attribute("key") == "Password");
            Assert.Equal("secret", (string) stored.Attribute("value"));
        }

        [Fact]
        public void EnvironmentVariableUtility_ExpandsLibraryAndStandardVariables()
        {
            var utility = EnvironmentVariableUtility.Instance;
            var common = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData);
            // %COMMONAPPDATA% is not an operating system variable; the utility maps it to the
            // CommonApplicationData special folder.
            Assert.Equal(common + "/app", utility.ExpandEnvironmentVariables("%COMMONAPPDATA%/app"));

            var previous = Environment.GetEnvironmentVariable("ProgramFiles(x86)");
            // %ProgramFilesX86%, written without parentheses, is expected to expand from the real
            // ProgramFiles(x86) variable; the previous value is restored in finally because
            // environment variables belong to the whole process.
            Environment.SetEnvironmentVariable("ProgramFiles(x86)", "/opt/programs86");
            try
            {
                Assert.Equal("/opt/programs86/app", utility.ExpandEnvironmentVariables("%ProgramFilesX86%/app"));
            }
            finally
            {
                Environment.SetEnvironmentVariable("ProgramFiles(x86)", previous);
            }

            // A name the utility does not map itself falls back to the ordinary environment
            // lookup.
            Environment.SetEnvironmentVariable("CFGTEST_DIR", _dir);
            Assert.Equal(_dir + "/x", utility.ExpandEnvironmentVariables("%CFGTEST_DIR%/x"));
        }

        [Fact]
        public void HttpUtility_UrlDecodesPlusHexAndUnicodeEscapes()
        {
            // One string covers each decoding path: + becomes a space, %3D becomes =, the two
            // UTF-8 bytes %C3%A9 become one character, %20 a space, the %u form a single UTF-16
            // character and %21 an exclamation mark.
            Assert.Equal("a b=\u00e9 \u20ac!", HttpUtility.Instance.UrlDecode("a+b%3D%C3%A9%20%u20AC%21", Encoding.UTF8));
        }

        [Fact]
        public void UriHelpers_SplitKeysConvertAndStripQuery()
        {
            var uri = new Uri("http://localhost:8080/app/page?first=1&second=two");
            // The URI splits into three parts, and GetKeys with the getter's URI prefixes and
            // separators returns only the two query keys, first and second.
            var parts = UriConverter.ExtractArgsFromUri(uri);
            Assert.Equal(3, parts.Length);
            Assert.Equal(new[] { "first", "second" },
                KeysGetter.Instance.GetKeys(parts, ArgumentGetter.Instance.UriPrefixes, ArgumentGetter.Instance.UriSeparators));

            // ToUri also fills the argument getter's BaseConfig from the query, which is why first
            // reads as "1" there straight after.
            var converted = new UriConverter().ToUri(uri);
            Assert.Equal("1", ArgumentGetter.Instance.BaseConfig["first"]);
            Assert.Contains("second=two", converted.Query);
            // GetUriWithoutQueryString keeps the scheme, host, port and path and drops everything
            // from ? on.
            Assert.Equal("http://localhost:8080/app/page", uri.GetUriWithoutQueryString().ToString());
        }

        [Fact]
        public void KeysGetter_StripsWholeLongPrefix()
        {
            // The whole "--" prefix is removed, not just one dash, and the part after = is dropped
            // from the key.
            Assert.Equal(new[] { "name", "verbose" },
                KeysGetter.Instance.GetKeys(new[] { "--name=x", "--verbose" }, new[] { "--" }, new[] { "=" }));
        }

        /// <summary>
        /// AppConfigBase over a stream of key=value lines; the stream is kept in the base Stream
        /// property and read when the dictionary is first needed.
        /// </summary>
        private class LinesConfig : AppConfigBase
        {
            public LinesConfig(Stream stream) : base(false)
            {
                Stream = stream;
            }

            public override KeyValuePair<string, string>[] GetKeyValuePairs(bool clearActualValues)
            {
                // RemoveEmptyEntries drops blank lines, including the empty entry after the final
                // newline; the split limit of 2 keeps any later = inside the value, so "a=b=c"
                // gives key a and value "b=c".
                using (var reader = GetStreamReader())
                    return reader.ReadToEnd().Split(new[] { '\n' }, StringSplitOptions.RemoveEmptyEntries)
                        .Select(line => line.Split(new[] { '=' }, 2))
                        .Select(pair => new KeyValuePair<string, string>(pair[0], pair[1])).ToArray();
            }

            public override bool Save(IConfigPersister persister = null, Stream writeStream = null)
            {
                // With no persister a NullConfigPersister is used, and the test expects that Save
                // still reports true.
                return (persister ?? new NullConfigPersister()).Save(this, writeStream);
            }

            /// <summary>
            /// Builds the dictionary with the given comparer on first access only and fills it from
            /// GetKeyValuePairs; later calls return the cached dictionary, so the stream is read
            /// just once.
            /// </summary>
            protected override IInstanceDictionary<string, string> EnsureInstanceDictionary(IEqualityComparer<string> equalityComparer)
            {
                if (BaseInstanceDictionary == null)
                {
                    BaseInstanceDictionary = InstanceDictionary<string, string>.CreateDictionary(equalityComparer);
                    RefreshDictionary(GetKeyValuePairs(ClearActualValues));
                }

                return BaseInstanceDictionary;
            }
        }

        [Fact]
        public void AppConfigBase_CustomConfigGetsTypedValuesAndParts()
        {
            var path = Path.Combine(_dir, "custom.txt");
            File.WriteAllText(path, "Ratio=0.25\nWhen=2024-03-01 10:20:30\nList=red|green|blue\nFlag=false\n");

            using (var stream = File.OpenRead(path))
            {
                var config = new LinesConfig(stream);
                // The key is asked for as "ratio" while the file says "Ratio", so the comparer
                // passed to EnsureInstanceDictionary must ignore case.
                Assert.Equal(0.25, config.GetDoubleValue("ratio"));
                // The value is parsed with the format string given here, giving the exact date and
                // time written to the file.
                Assert.Equal(new DateTime(2024, 3, 1, 10, 20, 30), config.GetDateValue("When", "yyyy-MM-dd HH:mm:ss"));
                Assert.False(config.GetBooleanValue("Flag"));
                // List holds no number, so GetIntegerValue returns null instead of throwing.
                Assert.Null(config.GetIntegerValue("List"));
                // InstanceDictionaryParts splits a value on |, giving three parts for List.
                Assert.Equal(new[] { "red", "green", "blue" }, config.InstanceDictionaryParts["List"]);
                // The cast makes null bind as the stream argument of Save.
                Assert.True(config.Save((Stream) null));
            }
        }
    }
}
