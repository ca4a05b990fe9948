/*
 * Exercises the library's helpers that need no database: code generation and compilation,
 * reflection and proxies, encryption, hashing and checksums, string and command-line parsing,
 * DataTable transforms, SQL text building, and file, image, registry and settings utilities. Each
 * test instance gets its own temporary folder from the constructor, and Dispose removes it.
 * Several helpers keep static state, such as DataBase.ConnectionString,
 * CodeTypeConverter.ProviderType, RegExReplacer.RemoveAlsoXmlComments and
 * MessageBoxRenderer.MessageBoxDelegate, so the tests that change these put the previous value
 * back in finally. Some tests depend on the host: a writable LocalMachine registry hive, an
 * embedded font resource and entries in App.config.
 */
using System;
using System.CodeDom;
using System.CodeDom.Compiler;
using System.Collections.Generic;
using System.Configuration;
using System.Data;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text;
using DataLibrary.CodeCompilation;
using DataLibrary.CodeCompilation.Compilation;
using CodeCompiler = DataLibrary.CodeCompilation.CodeCompiler;
using DataLibrary.CodeGeneration;
using DataLibrary.Collections;
using DataLibrary.Crypt;
using DataLibrary.DataAccess;
using DataLibrary.DataAccess.FromXml.CodeGeneration;
using DataLibrary.DataAccess.FromXml.TableMappings;
using DataLibrary.DataAccess.SimpleDataAccess.Utility;
using DataLibrary.DataAccess.SqlUtility;
using DataLibrary.DataAccess.TableUtility;
using DataLibrary.DataAccess.Utility;
using DataLibrary.Enumerations;
using DataLibrary.PasswordGenerator;
using DataLibrary.Reflection;
using DataLibrary.StatementBuilder;
using DataLibrary.StringHelpers;
using DataLibrary.Utility;
using DataLibrary.Utility.Checksum;
using DataLibrary.Utility.Win32;
using DataLibrary.UtilityLibrary;
using DataLibrary.Visualization;
using Microsoft.CSharp;
using Xunit;

namespace DataLibrary.Tests
{
    public class NonDatabaseJobsTests : IDisposable
    {
        /// <summary>
        /// Named with a new GUID per instance, so tests and repeated runs do not share files.
        /// </summary>
        private readonly string m_Folder;

        public NonDatabaseJobsTests()
        {
            m_Folder = Path.Combine(Path.GetTempPath(), "DataLibraryTests_" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(m_Folder);
        }

        public void Dispose()
        {
            // Only IOException is caught: a file still in use, such as a DLL loaded with
            // Assembly.LoadFrom, leaves the folder in place instead of failing the test.
            try { Directory.Delete(m_Folder, true); } catch (IOException) { }
        }

        /// <summary>
        /// Target for the reflection and proxy tests: a private field with a known value, a
        /// property and an instance method with a predictable result.
        /// </summary>
        public class Sample
        {
            /// <summary>
            /// Private and set to 42, so reading it proves that non-public instance fields are
            /// reached.
            /// </summary>
            private int m_Secret = 42;
            public string Name { get; set; }
            public int Twice(int value) { return value * 2; }
        }

        [Fact]
        public void CodeCompilerCompilesSourceFileIntoWorkingAssembly()
        {
            string source = Path.Combine(m_Folder, "Adder.cs");
            File.WriteAllText(source, "namespace Generated { public class Adder { public static int Add(int a, int b) { return a + b; } } }");
            CodeCompiler.ProviderType = CodeGenerationProviderType.CSharp;
            string output = Path.Combine(m_Folder, "Adder.dll");

            // Compiles from a source file path to a DLL path; the errors are checked before the
            // DLL is loaded.
            CompilerResults results = CodeCompiler.CompileCode(CodeCompiler.Provider, source, output);

            // The failure message joins every compiler error, so a broken build shows the compiler
            // output.
            Assert.False(results.Errors.HasErrors, string.Join("\n", results.Errors.Cast<CompilerError>().Select(e => e.ToString())));
            Type adder = Assembly.LoadFrom(output).GetType("Generated.Adder");
            // Add(2, 3) is invoked through reflection and must return 5, boxed as int.
            Assert.Equal(5, adder.GetMethod("Add").Invoke(null, new object[] { 2, 3 }));
        }

        [Fact]
        public void ClassGeneratorTurnsXsdIntoClasses()
        {
            // A schema with one element, Person, that holds a string FirstName and an int Age.
            const string xsd = @"<xs:schema xmlns:xs='http://www.w3.org/2001/XMLSchema'>
  <xs:element name='Person'><xs:complexType><xs:sequence>
    <xs:element name='FirstName' type='xs:string'/><xs:element name='Age' type='xs:int'/>
  </xs:sequence></xs:complexType></xs:element></xs:schema>";
            CodeCompileUnit unit;

            // Returns the generated source text and, through the out argument, the CodeDOM unit it
            // came from.
            string code = ClassGenerator.ImportSchemasAsClasses(new CSharpCodeProvider(), new List<string> { xsd }, out unit);

            Assert.Contains("class Person", code);
            Assert.Contains("FirstName", code);
            // xs:int has to become the C# keyword int, so this checks the type mapping and not
            // only the member name.
            Assert.Contains("int Age", code);
        }

        /// <summary>
        /// Two tables, one with a column and one without, so an adapter has to be generated even
        /// for a table with no columns.
        /// </summary>
        public class OrdersDataSet : DataSet
        {
            public OrdersDataSet()
            {
                Tables.Add("Orders").Columns.Add("Id", typeof(int));
                Tables.Add("Lines");
            }
        }

        [Fact]
        public void DataSetHelperGeneratorWritesHelperForDataSet()
        {
            CodeCompileUnit unit = DataSetHelperGenerator.GenerateDataSetHelper(typeof(OrdersDataSet).Assembly, typeof(OrdersDataSet).FullName, "Helpers", typeof(OrdersDataSet));

            string code = CodeCompiler.GenerateCodeAsString(new CSharpCodeProvider(), unit, true);
            // The expected helper class is the DataSet's name with a Ds suffix, and each table
            // gets a class named after it with TableAdapter appended.
            Assert.Contains("class OrdersDataSetDs", code);
            Assert.Contains("OrdersTableAdapter", code);
            Assert.Contains("LinesTableAdapter", code);
        }

        /// <summary>
        /// A DataSet with no tables at all, the edge case for opening and closing regions.
        /// </summary>
        public class EmptyDataSet : DataSet
        {
        }

        [Fact]
        public void DataSetHelperGeneratorClosesOnlyOpenedRegionsForDataSetWithoutTables()
        {
            CodeCompileUnit unit = DataSetHelperGenerator.GenerateDataSetHelper(typeof(EmptyDataSet).Assembly, typeof(EmptyDataSet).FullName, "Helpers", typeof(EmptyDataSet));

            string code = CodeCompiler.GenerateCodeAsString(new CSharpCodeProvider(), unit, true);
            // Splitting on a marker gives one more piece than there are occurrences, so equal
            // lengths mean equal counts; "#endregion" does not contain "#region", so the two
            // counts do not overlap.
            Assert.Equal(code.Split(new[] { "#region" }, StringSplitOptions.None).Length, code.Split(new[] { "#endregion" }, StringSplitOptions.None).Length);
        }

        [Fact]
        public void LoopGeneratorDoRunsBodyOnceWhenConditionIsFalse()
        {
            // A public static method returning int, so the compiled result can be invoked without
            // an instance.
            var method = new CodeMemberMethod { Name = "Run", Attributes = MemberAttributes.Public | MemberAttributes.Static, ReturnType = new CodeTypeReference(typeof(int)) };
            method.Statements.Add(new CodeVariableDeclarationStatement(typeof(int), "n", new CodePrimitiveExpression(0)));
            var n = new CodeVariableReferenceExpression("n");
            var increment = new CodeAssignStatement(n, new CodeBinaryOperatorExpression(n, CodeBinaryOperatorType.Add, new CodePrimitiveExpression(1)));
            // Both overloads are used, one taking a single statement and one taking a collection,
            // each with a condition that is always false.
            LoopGenerator.Do(method, new CodePrimitiveExpression(false), increment);
            LoopGenerator.Do(method, new CodePrimitiveExpression(false), new CodeStatementCollection { increment });
            method.Statements.Add(new CodeMethodReturnStatement(n));
            var type = new CodeTypeDeclaration("Loops");
            type.Members.Add(method);
            var unit = new CodeCompileUnit();
            unit.Namespaces.Add(new CodeNamespace("Generated") { Types = { type } });

            // Compiled in memory straight from the CodeDOM, so no file is written.
            CompilerResults results = new CSharpCodeProvider().CompileAssemblyFromDom(new CompilerParameters { GenerateInMemory = true }, unit);

            Assert.False(results.Errors.HasErrors, string.Join("\n", results.Errors.Cast<CompilerError>().Select(e => e.ToString())));
            // n starts at 0 and each do-loop runs its body once before testing false, so Run
            // returns 2; a loop that tests before running would return 0.
            Assert.Equal(2, results.CompiledAssembly.GetType("Generated.Loops").GetMethod("Run").Invoke(null, null));
        }

        [Fact]
        public void StatementGeneratorDeclaresArrayOfUnresolvedElementType()
        {
            // Generated.Item exists in no loaded assembly, so the declaration can only be written
            // from the type name itself.
            var declare = StatementGenerator.Array(null, new CodeTypeReference("Generated.Item"), "items", 3);

            var writer = new StringWriter();
            new CSharpCodeProvider().GenerateCodeFromStatement(declare, writer, new CodeGeneratorOptions());
            Assert.Contains("Generated.Item[] items", writer.ToString());
        }

        [Fact]
        public void DataSetCodeCompilerBuildsTypedDataSetFromSchemaFile()
        {
            var schema = new DataSet("Shop");
            schema.Tables.Add("Orders").Columns.Add("Id", typeof(int));
            string xsd = Path.Combine(m_Folder, "Shop.xsd");
            // Writes the schema of a one-table DataSet named Shop; this .xsd is the input for the
            // typed DataSet compiler.
            schema.WriteXmlSchema(xsd);
            // The compiler splits the output path at backslashes (MONO_IOMAP maps them here).
            string output = m_Folder.Replace('/', '\\') + "\\Shop.dll";

            // In a fresh domain: the compiler references every loaded assembly, and other tests load
            // some from folders they delete.
            AppDomain domain = AppDomain.CreateDomain("TypedDataSet", null, AppDomain.CurrentDomain.SetupInformation);
            try
            {
                // Inputs and the result travel as plain strings through the domain's data slots;
                // the callback is static, so no instance has to cross the boundary.
                domain.SetData("xsd", xsd);
                domain.SetData("output", output);
                domain.DoCallBack(CompileTypedDataSet);
                // An empty string means the compile returned no errors other than warnings.
                Assert.Equal("", (string)domain.GetData("errors"));
            }
            finally
            {
                // Unloading releases the assemblies the compile loaded into that domain before the
                // built DLL is loaded here.
                AppDomain.Unload(domain);
            }
            Assembly built = Assembly.LoadFrom(Path.Combine(m_Folder, "Shop.dll"));
            // The typed DataSet is expected in GeneratedTypedDataSet and its helper, named with a
            // Ds suffix, in DataSetHelperGenerated.
            Assert.NotNull(built.GetType("GeneratedTypedDataSet.Shop"));
            Assert.NotNull(built.GetType("DataSetHelperGenerated.ShopDs"));
        }

        private static void CompileTypedDataSet()
        {
            AppDomain domain = AppDomain.CurrentDomain;
            // Runs inside the new domain and takes the schema path and output path from that
            // domain's data slots.
            CompilerResults results = DataSetCodeCompiler.GenerateTypedDatasetCode(new CSharpCodeProvider(), (string)domain.GetData("xsd"), (string)domain.GetData("output"), false, null);
            // Warnings are filtered out; each remaining CompilerError becomes one line of text.
            domain.SetData("errors", string.Join("\n", results.Errors.Cast<CompilerError>().Where(e => !e.IsWarning)));
        }

        [Fact]
        public void FontLoaderLoadsFontEmbeddedInAnAssembly()
        {
            // The font comes from a resource embedded in the test assembly; the using block
            // disposes the Font.
            using (Font font = DataLibrary.Utility.Win32.FontLoader.LoadFontFromResource(typeof(NonDatabaseJobsTests).Assembly, "StandardSymbolsPS.otf", 12))
            {
                // A family name other than the embedded font's would mean the font was not taken
                // from the resource.
                Assert.Equal("Standard Symbols PS", font.FontFamily.Name);
                Assert.Equal(12f, font.Size);
            }
        }

        [Fact]
        public void CodeDomHelpersTranslateLanguageTypeNames()
        {
            // ProviderType is static and decides which language's type names are recognised; C#
            // comes first, for int and string.
            CodeTypeConverter.ProviderType = CodeGenerationProviderType.CSharp;
            Assert.Equal("System.Int32", UtilityGenerator.TypeReference("int").BaseType);
            Assert.Equal(typeof(string), CodeTypeConverter.TypeNameToNetType("string"));
            // Date is a Visual Basic type name, so the provider is switched for this check and set
            // back to C# in finally for the other tests.
            CodeTypeConverter.ProviderType = CodeGenerationProviderType.VisualBasic;
            try
            {
                Assert.Equal("System.DateTime", CodeTypeConverter.TypeNameToNetTypeName("Date"));
            }
            finally
            {
                CodeTypeConverter.ProviderType = CodeGenerationProviderType.CSharp;
            }
        }

        [Fact]
        public void ReflectionHelpersReachMembers()
        {
            // Creates the instance through reflection; Sample has only the default constructor.
            Sample sample = (Sample)ReflectionExecuter.CreateObject(typeof(Sample));

            // Twice(7) has to return 14.
            Assert.Equal(14, ReflectionExecuter.ExecuteMethod(sample, "Twice", typeof(int), 7));
            // Reads the private field set to 42.
            Assert.Equal(42, ReflectionExecuter.GetFieldValue(sample, "m_Secret", typeof(int)));
            Assert.Equal("Name", ReflectionHelper.GetProperty(typeof(Sample), typeof(string), "Name").Name);
            Assert.Contains(ReflectionLister.ListAllMethods(typeof(Sample), true, true, false, false), m => m.Contains("Twice"));
            // The lookup is written all in lowercase, so the full type name has to be matched
            // without regard to case.
            Assert.Equal(typeof(TypeGetter), TypeGetter.GetType("datalibrary.reflection.typegetter"));
        }

        /// <summary>
        /// Two methods named Run, one static and one instance, with different parameter types, for
        /// the comparer to order.
        /// </summary>
        public class Overloads
        {
            public static void Run(int value) { }
            public void Run(string value) { }
        }

        [Fact]
        public void ReflectionHelpersFindInstanceAndNestedMembers()
        {
            // With a null Type, the field is still found from the instance.
            Assert.Equal(42, ReflectionExecuter.GetFieldValue((Type)null, new Sample(), "m_Secret", typeof(int)));
            Assert.Contains(ReflectionHelper.GetAllMethods(typeof(Sample), true, false, false, false), m => m.Name == "Twice");
            // Sample is nested in this test class, so it has to be among the nested types
            // returned.
            Assert.Contains(typeof(Sample), TypeGetter.GetNestedTypes(typeof(NonDatabaseJobsTests), true, false));
            // Reflection returns the two overloads in no fixed order; the check below holds in
            // either order.
            MethodInfo[] runs = typeof(Overloads).GetMethods().Where(m => m.Name == "Run").ToArray();
            // Swapping the arguments has to negate the result, a result of 0 staying 0, so the two
            // overloads are ordered the same way from both sides.
            Assert.Equal(-MemberComparer.Compare(runs[0], runs[1]), MemberComparer.Compare(runs[1], runs[0]));
        }

        [Fact]
        public void ProxyGeneratorKeepsPublicAccessAndWrapsEachTypeOnce()
        {
            // A class and an interface are wrapped in one call.
            CodeCompileUnit unit = ProxyGenerator.GenerateCode(new[] { typeof(Sample), typeof(IDisposable) }, "Proxies", false, true, false, false, false, 0);

            string code = CodeCompiler.GenerateCodeAsString(new CSharpCodeProvider(), unit, true);
            // The wrapper keeps Twice public, makes it virtual and keeps its original signature.
            Assert.Contains("public virtual int Twice(int value)", code);
            // Exactly one wrapper type per wrapped class, even when several types are passed.
            Assert.Single(unit.Namespaces[0].Types.Cast<CodeTypeDeclaration>(), t => t.Name == "SampleInheritedWrapper");
        }

        [Fact]
        public void ProxyGeneratorWrapsType()
        {
            CodeCompileUnit unit = ProxyGenerator.GenerateCode(typeof(Sample), "Proxies", true, true, true, false, false);

            string code = CodeCompiler.GenerateCodeAsString(new CSharpCodeProvider(), unit, true);
            // The generated namespace is the name passed in.
            Assert.Contains("namespace Proxies", code);
            Assert.Contains("Twice", code);
            string output = Path.Combine(m_Folder, "Proxies.dll");
            unit.ReferencedAssemblies.Clear(); // the unit names the wrapped assembly by display name; the paths are given below
            // References are given as file paths: the test assembly, the generator's assembly and
            // System.dll.
            CompilerResults results = CodeCompiler.CompileCode(new[] { typeof(Sample).Assembly.Location, typeof(ProxyGenerator).Assembly.Location, "System.dll" },
                new CSharpCodeProvider(), new[] { unit }, output);
            // On failure the generated source is appended after the errors.
            Assert.False(results.Errors.HasErrors, string.Join("\n", results.Errors.Cast<CompilerError>().Select(e => e.ToString())) + "\n" + code);
            Type wrapper = Assembly.LoadFrom(output).GetType("Proxies.SampleInheritedWrapper");
            TypeGetter.Assembly = typeof(Sample).Assembly; // where the wrapper looks the wrapped type up by name
            // The wrapper has to have a public parameterless constructor.
            object proxy = Activator.CreateInstance(wrapper);
            // MaskedMember holds the wrapped Sample instance.
            Assert.IsType<Sample>(wrapper.GetProperty("MaskedMember").GetValue(proxy));
            // Twice on the wrapper forwards to Sample, so 21 gives 42.
            Assert.Equal(42, wrapper.GetMethod("Twice").Invoke(proxy, new object[] { 21 }));
        }

        [Fact]
        public void CryptoEncryptsAndDecryptsFiles()
        {
            string plain = Path.Combine(m_Folder, "plain.txt");
            string encrypted = Path.Combine(m_Folder, "plain.enc");
            string decrypted = Path.Combine(m_Folder, "plain.dec");
            File.WriteAllText(plain, "secret content of the file");
            // Crypto is disposable, so every call runs inside the using block.
            using (Crypto crypto = new Crypto())
            {
                // The same password is used to encrypt and to decrypt.
                crypto.EncryptFile(plain, encrypted, "password");
                crypto.DecryptFile(encrypted, decrypted, "password");

                // The encrypted file's bytes have to differ from the plain text's.
                Assert.NotEqual(File.ReadAllBytes(plain), File.ReadAllBytes(encrypted));
                Assert.Equal("secret content of the file", File.ReadAllText(decrypted));
                // Equal hashes of the original and the decrypted file show the round trip is exact
                // to the byte.
                Assert.Equal(crypto.HashFileToBase64String(plain), crypto.HashFileToBase64String(decrypted));
                // The string round trip goes through Base64 and uses its own password.
                Assert.Equal("text", crypto.DecryptStringFromBase64String(crypto.EncryptStringToBase64String("text", "pw"), "pw"));
            }
        }

        [Fact]
        public void CryptoKeepsNonAsciiTextHashesEmptyFileAndRefusesUnknownFormat()
        {
            string empty = Path.Combine(m_Folder, "empty.txt");
            string unknown = Path.Combine(m_Folder, "unknown.enc");
            // A zero-byte file, the edge case for hashing.
            File.WriteAllBytes(empty, new byte[0]);
            // 300 'x' characters, a file EncryptFile did not write.
            File.WriteAllText(unknown, new string('x', 300));
            using (Crypto crypto = new Crypto())
            {
                // Non-ASCII characters survive the round trip, so the text encoding used has to
                // cover them.
                Assert.Equal("café ñ", crypto.DecryptStringFromBase64String(crypto.EncryptStringToBase64String("café ñ", "pw"), "pw"));
                // The empty file's hash has to equal SHA-512 of no bytes, Base64-encoded, so an
                // empty file is hashed rather than rejected.
                Assert.Equal(Convert.ToBase64String(System.Security.Cryptography.SHA512.Create().ComputeHash(new byte[0])), crypto.HashFileToBase64String(empty));
                // Data in a format DecryptFile does not know has to throw exactly
                // ArgumentException.
                Assert.Throws<ArgumentException>(() => crypto.DecryptFile(unknown, Path.Combine(m_Folder, "unknown.dec"), "password"));
            }
        }

        [Fact]
        public void BidimensionalTypedArrayReportsLastIndexes()
        {
            var array = new BidimensionalTypedArray<int>(3, 2);
            // A 3 by 2 array reports 2 and 1, the last valid index in each dimension, not the
            // sizes.
            Assert.Equal(2, array.UpperBoundX);
            Assert.Equal(1, array.UpperBoundY);
        }

        [Fact]
        public void BidimensionalTypedArrayInsertsInNewRow()
        {
            var array = new BidimensionalTypedArray<int>(3, 2);
            // X index 3 is one past the last (upper bound 2), so Insert has to grow the array; the
            // new cell holds default(int), 0.
            array.Insert(3, 1);
            Assert.Equal(0, array[3, 1]);
        }

        [Fact]
        public void SessionKeysAddedWithExpiryEachExpire()
        {
            var session = DataLibrary.WebForms.HttpContext.Session;
            // After the one-second wait both keys must be gone, so both expiry values, 50 and 300,
            // have to have passed within it.
            session.Add("expiresFirst", "1", 50);
            session.Add("expiresSecond", "2", 300);

            System.Threading.Thread.Sleep(1000);
            Assert.False(session.ContainsKey("expiresFirst"));
            Assert.False(session.ContainsKey("expiresSecond"));
        }

        [Fact]
        public void AesAndEncryptorStringsRoundTrip()
        {
            // Encrypts with a shared secret and decrypts with the same one; the cipher text has to
            // differ from the input.
            string aes = AesCrypto.EncryptStringAES("hello world", "shared");
            Assert.NotEqual("hello world", aes);
            Assert.Equal("hello world", AesCrypto.DecryptStringAES(aes, "shared"));

            // Encryptor takes no key argument, and its output has to differ from the input and
            // decrypt back to it.
            string des = DataLibrary.ObjectDumper.Encryptor.Encrypt("dumped text");
            Assert.NotEqual("dumped text", des);
            Assert.Equal("dumped text", DataLibrary.ObjectDumper.Encryptor.Decrypt(des));
        }

        [Fact]
        public void PasswordGeneratorMakesPasswordsThatVerify()
        {
            // Asks for 12 characters with the first three kinds switched on and the fourth off.
            string password = PasswordCreator.Generate(12, true, true, true, false);

            // At least the length asked; a kind still missing at that length adds up to four more.
            Assert.InRange(password.Length, 12, 16);
            // Verify, given the same settings, has to accept the generated password.
            Assert.True(PasswordCreator.Verify(12, true, true, true, false, password));
            // A three-character string is shorter than the 12 asked for and has to be refused.
            Assert.False(PasswordCreator.Verify(12, true, true, true, false, "abc"));
            // Encoding is deterministic: the same password always encodes the same way, and one
            // extra character changes the result.
            Assert.Equal(PasswordEncoder.EncodePassword(password), PasswordEncoder.EncodePassword(password));
            Assert.NotEqual(PasswordEncoder.EncodePassword(password), PasswordEncoder.EncodePassword(password + "x"));
        }

        [Fact]
        public void ChecksumsAndMd5ListVerification()
        {
            // The expected value hashes the UTF-16 little-endian bytes of "abc" (Encoding.Unicode)
            // and writes them as uppercase hex without dashes, so GetMd5Sum has to do the same.
            Assert.Equal(BitConverter.ToString(System.Security.Cryptography.MD5.Create().ComputeHash(Encoding.Unicode.GetBytes("abc"))).Replace("-", ""),
                HashCalculator.GetMd5Sum("abc"));
            // The string overload has to give the same CRC as the ASCII bytes of the text.
            Assert.Equal(Crc16.Compute(Encoding.ASCII.GetBytes("123456789")), Crc16.Compute("123456789"));
            // A change in the last character has to change the CRC.
            Assert.NotEqual(Crc16.Compute("123456789"), Crc16.Compute("123456788"));

            string good = Path.Combine(m_Folder, "good.txt");
            string bad = Path.Combine(m_Folder, "bad.txt");
            File.WriteAllText(good, "good");
            File.WriteAllText(bad, "bad");
            // The file's hash has to match the hash of the same text.
            Assert.True(Md5Verifier.CompareFileWithStringByHash(good, "good"));
            string list = Path.Combine(m_Folder, "list.md5");
            // Three entries in md5sum layout (hash, two spaces, name): the real hash of good.txt,
            // a made-up hash for bad.txt and one for a file that does not exist.
            File.WriteAllText(list, Md5Verifier.EvaluateHash(good) + "  good.txt\n" + new string('0', 32) + "  bad.txt\n" + new string('1', 32) + "  missing.txt\n");
            // The current directory is saved and put back around DoVerify, so a change made while
            // verifying does not leak into other tests.
            string currentDirectory = Environment.CurrentDirectory;
            int ok = -1, corrupt = -1, missing = -1;
            Md5Verifier verifier = new Md5Verifier(list, Encoding.ASCII);
            // The handler overwrites the counts on each call, so after DoVerify they hold the last
            // values reported.
            verifier.VerifyProgress += (file, status, verified, success, c, m, total) => { ok = success; corrupt = c; missing = m; };
            try
            {
                verifier.DoVerify();
            }
            finally
            {
                Environment.CurrentDirectory = currentDirectory;
            }
            // One file of each kind: matching, not matching and missing.
            Assert.Equal(1, ok);
            Assert.Equal(1, corrupt);
            Assert.Equal(1, missing);
        }

        [Fact]
        public void DataTableExportsToCsv()
        {
            DataTable table = new DataTable();
            table.Columns.Add("Id", typeof(int));
            table.Columns.Add("Name");
            table.Rows.Add(1, "Ann");
            table.Rows.Add(2, "Bob");

            // The header row comes from the column names, fields are joined by commas, and every
            // line ends in \n, the last one included.
            Assert.Equal("Id,Name\n1,Ann\n2,Bob\n", DataTableExporter.ExportDataTableToCsv(table));
            table.Rows[1][1] = "Bob, \"B\"";
            // A value containing a comma or quotes is wrapped in quotes and each quote inside it
            // is doubled.
            Assert.Equal("Id,Name\n1,Ann\n2,\"Bob, \"\"B\"\"\"\n", DataTableExporter.ExportDataTableToCsv(table));
        }

        [Fact]
        public void FlipperTransposesDataSet()
        {
            DataSet dataSet = new DataSet();
            DataTable table = dataSet.Tables.Add("T");
            table.Columns.Add("Id", typeof(int));
            table.Columns.Add("Name");
            table.Rows.Add(1, "Ann");
            table.Rows.Add(2, "Bob");

            // Rows become columns: 2 rows by 2 columns turn into 2 rows, one per original column,
            // and 3 columns, the column name plus one per original row.
            DataTable flipped = FlipperUtility.FlipDataSet(dataSet).Tables[0];

            Assert.Equal(2, flipped.Rows.Count);
            Assert.Equal(3, flipped.Columns.Count);
            // Row 1 stands for the Name column: its first cell is the column name and its third
            // cell is the value from the second original row.
            Assert.Equal("Name", flipped.Rows[1][0]);
            Assert.Equal("Bob", flipped.Rows[1][2]);

            DataTable second = table.Copy();
            second.TableName = "U";
            dataSet.Tables.Add(second);
            // With a copy of the table added, the first result table holds 4 rows, 2 for each
            // source table.
            Assert.Equal(4, FlipperUtility.FlipDataSet(dataSet).Tables[0].Rows.Count);
            // Flipping by Name turns each Name value into a column; row 0 holds Bob's Id as the
            // text "2" and row 1 holds the name itself.
            DataTable byName = FlipperUtility.FlipDataTable(table, "Name");
            Assert.Equal("2", byName.Rows[0]["Bob"]);
            Assert.Equal("Bob", byName.Rows[1]["Bob"]);
        }

        [Fact]
        public void StatementsAreBuiltWithoutDatabase()
        {
            // The delimiters come from DataBase's provider, a static setting the database tests point
            // at MySql: this test sets the SqlClient default it expects and puts the previous one back.
            ConnectionStringSettings previous = DataBase.ConnectionString;
            DataBase.ConnectionString = new ConnectionStringSettings("ConnectionString", "", "System.Data.SqlClient");
            try
            {
                // Each key is matched by equality or by both sides being null, so the same
                // placeholder appears twice and null keys still match.
                Assert.Equal("SELECT [Id] , [Name]  FROM [Customers] WHERE ([Id] = {0} OR ([Id] is null AND {0} is null) )",
                    CreateStatementHelper.CreateSelectStatement("Customers", new[] { "Id", "Name" }, new[] { "Id" }, null));
                // The SET placeholders come first, {0} and {1}, and the key placeholder continues
                // after them at {2}.
                Assert.Equal("UPDATE [Customers] SET [Id] = {0}, [Name] = {1} WHERE ([Id] = {2} OR ([Id] is null AND {2} is null) )",
                    CreateStatementHelper.CreateUpdateStatement("Customers", new[] { "Id" }, new[] { "Id", "Name" }));
                // The second argument is the first placeholder index, so keys A and B get {2} and
                // {3}.
                Assert.Equal("([A] = {2} OR ([A] is null AND {2} is null) ) AND ([B] = {3} OR ([B] is null AND {3} is null) )",
                    WhereBuilder.MakePrimaryKeysWhere(new[] { "A", "B" }, 2));

                var mappings = new TableMappingsType(null);
                // Maps the Orders table with two key values, A = 1 and B = 2.
                var orders = TableMapping.CreateAndAdd(mappings, typeof(object), "Orders", null);
                mappings["Orders"] = orders;
                orders.KeyValues.Add(WritableTuplet<string, object, List<WritableTuplet<string, object>>>.Create("A", 1, null));
                orders.KeyValues.Add(WritableTuplet<string, object, List<WritableTuplet<string, object>>>.Create("B", 2, null));
                // The list already holds one value, so the placeholders for the appended keys
                // start at {1}.
                var keyValues = new List<object> { 0 };
                Assert.Equal("DELETE Orders WHERE A={1} AND B={2};", SqlCommandCreator.CreateScriptFromTableNames("DELETE {0}{1}", ";", mappings, keyValues,
                    WritableTuplet<string, string[]>.Create("Orders", null)));
                // The key values are appended after the existing 0, in the order the keys were
                // added.
                Assert.Equal(new object[] { 0, 1, 2 }, keyValues);

                string sql = null;
                System.Data.Common.DbParameter[] parameters;
                // The Hashtable key Id becomes a parameter named @Id under SqlClient.
                ParameterUtility.GetParameters(new System.Collections.Hashtable { { "Id", 1 } }, ref sql, out parameters, false, false);
                Assert.Equal("@Id", parameters[0].ParameterName);
            }
            finally
            {
                DataBase.ConnectionString = previous;
            }
        }

        [Fact]
        public void InsertStatementsCloseTheirListsAndDelimitOtherFields()
        {
            ConnectionStringSettings previous = DataBase.ConnectionString;
            DataBase.ConnectionString = new ConnectionStringSettings("ConnectionString", "", "System.Data.SqlClient");
            try
            {
                var columns = new[] { DataLibrary.DataAccess.SimpleDataAccess.Utility.WritableTuplet<string, object>.Create("Id", 1),
                    DataLibrary.DataAccess.SimpleDataAccess.Utility.WritableTuplet<string, object>.Create("Name", "Ann") };
                var others = new[] { DataLibrary.DataAccess.SimpleDataAccess.Utility.WritableTuplet<string, object>.Create("Note", "x") };
                // The column list and the other fields are joined into one list, each name in
                // brackets and each value a placeholder numbered in order.
                Assert.Equal("INSERT INTO [T]([Id], [Name], [Note]) values ({0}, {1}, {2})",
                    CreateStatementHelper.CreateInsertStatement("T", ref columns, others, columns, false));
                // With the last flag true and no other fields, the insert is wrapped in
                // IDENTITY_INSERT ON and OFF, each run only when IDENT_CURRENT for the table is
                // above 0.
                Assert.Equal("; IF (SELECT IDENT_CURRENT('T') )> 0 BEGIN SET IDENTITY_INSERT T ON END; INSERT INTO [T]([Id], [Name]) values ({0}, {1})"
                    + "; IF (SELECT IDENT_CURRENT('T') )> 0 BEGIN SET IDENTITY_INSERT T OFF END; ",
                    CreateStatementHelper.CreateInsertStatement("T", ref columns, null, columns, true));
            }
            finally
            {
                DataBase.ConnectionString = previous;
            }
        }

        [Fact]
        public void TypeMappingAndConversion()
        {
            // Find returns an entry that pairs a DbType with its CLR type and its SqlDbType.
            Assert.Equal(typeof(int), DbTypeMapper.Find(DbType.Int32).Type);
            Assert.Equal(SqlDbType.VarChar, DbTypeMapper.Find(DbType.AnsiString).SqlDbType);
            Assert.Equal(12, DbConvert.ToInt32("12"));
            // DBNull converts to 0 instead of throwing.
            Assert.Equal(0, DbConvert.ToInt32(DBNull.Value));
        }

        [Fact]
        public void SqlClientDoubleTypeHoldsEightBytes()
        {
            ConnectionStringSettings previous = DataBase.ConnectionString;
            DataBase.ConnectionString = new ConnectionStringSettings("ConnectionString", "", "System.Data.SqlClient");
            try
            {
                // Under SqlClient, DoubleType is the SQL float type, which stores 8 bytes.
                Assert.Equal(DataLibrary.DataAccess.Types.DatabaseTypes.SqlDataType.Float, DataLibrary.DataAccess.Types.DatabaseTypes.DoubleType);
            }
            finally
            {
                DataBase.ConnectionString = previous;
            }
        }

        [Fact]
        public void StringTypeMapsToUnicodeDbTypes()
        {
            // string maps to the Unicode types, DbType.String and NVarChar, not to the Ansi ones.
            Assert.Equal(DbType.String, DbTypeMapper.ToDbType(typeof(string)));
            Assert.Equal(SqlDbType.NVarChar, DbTypeMapper.ToSqlDbType(typeof(string)));
        }

        [Fact]
        public void GuidParserRefusesMismatchedBrackets()
        {
            Guid result;
            // An opening brace closed by a parenthesis: both parsers have to return false and
            // leave Guid.Empty in the out argument.
            Assert.False(DataLibrary.DataAccess.Utility.GuidParser.TryParse("{12345678-1234-1234-1234-123456789abc)", out result));
            Assert.Equal(Guid.Empty, result);
            Assert.False(DataLibrary.Utility.GuidParser.TryParse("{0f8fad5b-d9cb-469f-a165-70867728950e)", out result));
            Assert.Equal(Guid.Empty, result);
        }

        [Fact]
        public void ConnectionStringWithoutUserIsReadBySqlClient()
        {
            // The string built with false has to parse in SqlConnectionStringBuilder and ask for
            // integrated security.
            var builder = new System.Data.SqlClient.SqlConnectionStringBuilder(ConnectionStringInitializer.BuildConnectionString("server", false));
            Assert.True(builder.IntegratedSecurity);
        }

        [Fact]
        public void UpdateCommandWherePlaceholdersFollowTheSetPlaceholders()
        {
            var none = new DataLibrary.DataAccess.SimpleDataAccess.Utility.WritableTuplet<string, object>[0];
            // Here each condition tests null first, and the WHERE placeholders still continue
            // after the SET ones, at {2} and {3}.
            Assert.Equal("update t set A = {0}, B = {1} where  ((A is null and {2} is null) or A = {2}) AND ((B is null and {3} is null) or B = {3})",
                DataAdapterCommandCreator.GetUpdateCommand("t", new[] { "A", "B" }, none, none));
        }

        [Fact]
        public void GeneratedParameterAddPassesTheNameAsText()
        {
            CodeStatement statement = DataLibrary.DbGenerationUtility.Generator.ParameterAddToCommand("System.Data.SqlClient", "command", "Id", null);
            var writer = new StringWriter();
            new CSharpCodeProvider().GenerateCodeFromStatement(statement, writer, new CodeGeneratorOptions());
            // The parameter name has to be written as a string literal in the SqlParameter
            // constructor call.
            Assert.Contains("new System.Data.SqlClient.SqlParameter(\"@WId\")", writer.ToString());
        }

        [Fact]
        public void AssociatedFieldGeneratesJoin()
        {
            // CustId links to Customers.Id; Name is passed as the third argument.
            AssociatedField field = AssociatedField.Create("CustId", "Customers", "Name", "Id");

            // The extra condition is appended to the ON clause with AND.
            Assert.Equal("Orders LEFT JOIN Customers ON Orders.CustId = Customers.Id AND Customers.Active = 1",
                field.GenerateJoin("Orders", "CustId", "Customers.Active = 1"));
        }

        [Fact]
        public void StringHelpersWork()
        {
            // The attributes of the body tag are skipped and only the inner markup is returned.
            Assert.Equal("<p>x</p>", HtmlHelper.ExtractBodyFromSource("<html><body class='a'><p>x</p></body></html>"));
            // The line comment is removed along with its newline, leaving the code and the space
            // before the comment.
            Assert.Equal("int a = 1; ", RegExReplacer.RemoveCsComment("int a = 1; // one\n"));
            Assert.Equal("Customer Order", StringHelper.DivideCamelCase("CustomerOrder"));
            Assert.Equal("Caf\u00e9", StringHelper.GetStringFromByteArray(Encoding.UTF8.GetBytes("Caf\u00e9")));
            // The expected result keeps three of the five words, the first, the third and the
            // last, joined without spaces.
            Assert.Equal("VeryCustomerHere", NameSuggester.SuggestName("Very Long Customer Name Here", 3));
            // * matches any run of characters and ? exactly one character; other.txt fails on the
            // leading part of the pattern.
            Assert.Matches(new Wildcard("data*.t?t"), "data2024.txt");
            Assert.DoesNotMatch(new Wildcard("data*.t?t"), "other.txt");
        }

        [Fact]
        public void StringHelpersHandleAttributesPrefixesAndEscapes()
        {
            // The whole img tag is returned, with its attributes in their original order.
            Assert.Equal(new[] { "<img class=\"pic\" src=\"x.png\">" }, HtmlHelper.ExtractImagesValues("<img class=\"pic\" src=\"x.png\">"));
            Assert.Equal("Red", HtmlHelper.GetOptionValue("<option selected>Red</option>"));
            // The expected result is the given field name unchanged.
            Assert.Equal("Cst_Name", NameSuggester.GetTableOrFieldName("Customer", "Cst_Name"));
            // The string literal, escaped quote included, is replaced by a marker numbered 0, and
            // the code outside it is kept.
            Assert.Equal("x = §BeginDelimiter§0§EndDelimiter§; y = 1;", RegExReplacer.PreProcessForImpagination("x = \"a\\\"b\"; y = 1;", false));
            // A static switch, set back to false in finally so other tests see the default.
            RegExReplacer.RemoveAlsoXmlComments = true;
            try
            {
                // With the switch on, a /// line is removed together with its newline.
                Assert.Equal("int a;\n", RegExReplacer.RemoveComments("/// doc\nint a;\n", false));
            }
            finally
            {
                RegExReplacer.RemoveAlsoXmlComments = false;
            }
        }

        [Fact]
        public void CommandLineHelpersParseArguments()
        {
            string value;
            // The name is matched without regard to case (OUT against /out:); the text after the
            // colon is returned and the rest of the arguments come back without it.
            string[] rest = CommandLineHelper.ExtractNamedParameterFromProgramArguments(new[] { "/out:file.txt", "-v" }, "OUT", out value);
            Assert.Equal("file.txt", value);
            Assert.Equal(new[] { "-v" }, rest);

            ParameterHelper verbose = new ParameterHelper("v", "verbose");
            ParameterHelper quiet = new ParameterHelper("q", "quiet");
            // Marks each helper whose name appears in the arguments; -v matches verbose's short
            // name.
            CommandLineHelper.ExtractParametersFromArguments(rest, verbose, quiet);
            Assert.True(verbose.Found);
            Assert.False(quiet.Found);

            using (ArgParser parser = new ArgParser(new[] { "/name:value", "/flag" }))
            {
                Assert.True(parser.Exists("name"));
                // The indexer returns an entry whose Value is the text after the colon.
                Assert.Equal("value", parser["name"].Value);
                Assert.False(parser.Exists("missing"));
            }
        }

        [Fact]
        public void FileUtilitiesDeleteAndSort()
        {
            string root = Path.Combine(m_Folder, "root");
            // The empty folder holds only an empty subfolder, so both have to be removed, the
            // inner one first.
            Directory.CreateDirectory(Path.Combine(root, "empty", "inner"));
            Directory.CreateDirectory(Path.Combine(root, "full"));
            File.WriteAllText(Path.Combine(root, "full", "a.txt"), "a");

            FileSorter.DeleteEmptyDirectories(root);
            Assert.False(Directory.Exists(Path.Combine(root, "empty")));
            Assert.True(File.Exists(Path.Combine(root, "full", "a.txt")));

            // Removes everything left, the file included.
            DirectoryDeleter.RecursiveDelete(root);
            Assert.False(Directory.Exists(root));
        }

        [Fact]
        public void BitmapHelperSavesTransparentImage()
        {
            string file = Path.Combine(m_Folder, "image.png");
            using (Bitmap bitmap = new Bitmap(4, 4))
            {
                // Only pixel (0,0) is red, the colour that is made transparent before saving.
                bitmap.SetPixel(0, 0, Color.Red);
                BitmapHelper.MakeTransparentAndSaveToDisk(bitmap, Color.Red, file);
            }
            using (Bitmap loaded = (Bitmap)BitmapHelper.SafeImageFromFile(file))
            {
                // Alpha 0 at the red pixel shows transparency was saved; the width shows the size
                // was kept.
                Assert.Equal(0, loaded.GetPixel(0, 0).A);
                Assert.Equal(4, loaded.Width);
            }
            File.Delete(file);
        }

        [Fact]
        public void ParallelUtilityRunsActionOnEveryItem()
        {
            int sum = 0;
            // Interlocked.Add is used because the action may run on several threads at once; 1 + 2
            // + … + 10 = 55.
            new ParallelUtility<int>().ForEach(Enumerable.Range(1, 10), i => System.Threading.Interlocked.Add(ref sum, i));

            Assert.Equal(55, sum);
        }

        [Fact]
        public void TemporaryAssemblyLoaderLoadsAndDeletesFile()
        {
            string copy = Path.Combine(m_Folder, "copy.dll");
            File.Copy(typeof(Sample).Assembly.Location, copy);

            // With true, the file is deleted after loading, which the last assertion checks.
            Assembly loaded = TemporaryAssemblyLoader.LoadTemporaryAssembly(copy, true);

            Assert.NotNull(loaded.GetType(typeof(Sample).FullName));
            Assert.False(File.Exists(copy));
        }

        [Fact]
        public void InstallationSearcherFindsUninstallEntryInRegistry()
        {
            const string uninstall = @"SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall";
            string keyName = "DataLibraryTest" + Guid.NewGuid().ToString("N");
            // Writes a uniquely named uninstall key under LocalMachine, which needs write access
            // to that hive.
            using (Microsoft.Win32.RegistryKey key = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(uninstall + @"\" + keyName))
            {
                key.SetValue("DisplayName", "DataLibrary Test Product " + keyName);
                key.SetValue("InstallSource", "/opt/source");
            }
            try
            {
                string installSource;
                // Searches by the unique key name; the install source returned through out is not
                // checked.
                Microsoft.Win32.RegistryKey found = InstallationSearcher.SearchInstallation(
                    new[] { DataLibrary.DataAccess.SimpleDataAccess.Utility.WritableTuplet<string, bool, string>.Create(keyName, true, null) },
                    "DisplayName", out installSource);

                Assert.NotNull(found);
                // Registry key names are compared without regard to case.
                Assert.EndsWith(keyName, found.Name, StringComparison.OrdinalIgnoreCase);
            }
            finally
            {
                // Deletes the key even when the search or an assertion fails.
                Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree(uninstall + @"\" + keyName);
            }
        }

        [Fact]
        public void GetValueFromHtmlThrowsWhenPrefixIsMissing()
        {
            // Returns the text between the prefix and the suffix.
            Assert.Equal("joe", GenericHelper.GetValueFromHtml("id=joe;", "id=", ";"));
            // When the prefix is absent, ArgumentOutOfRangeException is thrown.
            Assert.Throws<ArgumentOutOfRangeException>(() => GenericHelper.GetValueFromHtml("name=joe;", "id=", ";"));
        }

        [Fact]
        public void SetLengthResizesBothDimensionsOfATable()
        {
            double[,] table = { { 1, 2 }, { 3, 4 } };
            // Grows a 2 by 2 table to 4 by 4; existing cells keep their positions, so [1,1] is
            // still 4.
            GenericHelper.SetLength(ref table, 4, 4);
            Assert.Equal(4, table.GetLength(0));
            Assert.Equal(4, table.GetLength(1));
            Assert.Equal(4, table[1, 1]);
        }

        [Fact]
        public void SaveStreamToFileWritesOnlyTheStreamContent()
        {
            string file = Path.Combine(m_Folder, "saved.bin");
            using (MemoryStream stream = new MemoryStream())
            {
                stream.Write(new byte[] { 1, 2, 3 }, 0, 3);
                // After Write the stream's position sits past the 3 bytes, yet the file has to
                // hold exactly those bytes.
                DataLibrary.UtilityClasses.SaverHelper.SaveStreamToFile(stream, file, false);
            }
            Assert.Equal(new byte[] { 1, 2, 3 }, File.ReadAllBytes(file));
        }

        /// <summary>
        /// A settings class with no properties, passed where SetupUtility expects settings.
        /// </summary>
        private class NoSettings : ApplicationSettingsBase
        {
        }

        [Fact]
        public void SetupArgumentsKeepDrivePathAndEqualsInValue()
        {
            string arguments;
            // The first argument, a drive path with a colon, must not become a key; the second is
            // split only at its first =, so the value keeps its own = signs.
            Dictionary<string, string> session = SetupUtility.GetArguments(
                new[] { @"C:\pkg\setup.msi", "CONN=Server=db;Database=app" }, out arguments, typeof(NonDatabaseJobsTests), new NoSettings());

            // Only CONN becomes a key.
            Assert.Equal(new[] { "CONN" }, session.Keys.ToArray());
            Assert.Equal("Server=db;Database=app", session["CONN"]);
        }

        [Fact]
        public void ChannelToAnUnknownHostIsNotOpen()
        {
            // Names under .invalid never resolve, so the channel cannot be open; port 80 and 200
            // are passed as given.
            Assert.False(new RemotingTester().IsChannelOpen("dl-no-such-host.invalid", 80, 200));
        }

        [Fact]
        public void MessageBoxHandsTheMessageToTheDelegate()
        {
            string shown = null;
            // The delegate stands in for the dialog and formats the message with its parameters.
            DataLibrary.WindowsForms.MessageBoxRenderer.MessageBoxDelegate = (message, parameters) => shown = string.Format(message, parameters);
            try
            {
                DataLibrary.WindowsForms.MessageBoxRenderer.MessageBox("Saved {0}", "x");
            }
            finally
            {
                // Cleared so that later calls do not run this test's closure.
                DataLibrary.WindowsForms.MessageBoxRenderer.MessageBoxDelegate = null;
            }
            Assert.Equal("Saved x", shown);
        }

        [Fact]
        public void BoolSettingSetToFalseSwitchesTheFeatureOff()
        {
            // featureSwitchedOff has to be set to false in App.config; the configured false wins
            // over the default true.
            Assert.False(ConfigurationManagerHelper.GetValueIfDefined("featureSwitchedOff", true));
        }
    }
}
