#region Using Directives

using System;
using System.Data;
using System.Reflection;
using System.CodeDom.Compiler;
using System.CodeDom;
using System.IO;

using DataLibrary.WebForms;
using DataLibrary.Collections;
using DataLibrary.HelperClasses;
using DataLibrary.Utility;
using DataLibrary.CodeCompilation;
using DataLibrary.CodeGeneration;
using DataLibrary.Reflection;
#endregion

namespace DataLibrary.CodeCompilation.Compilation
{
    public class DataSetCodeCompiler
    {
        public static string m_TemporaryFileName
        {
            get { return (string)HttpContextInternal.Session["TemporaryFileName"]; }
            set { HttpContextInternal.Session["TemporaryFileName"] = value; }
        }

        public static CompilerResults GenerateTypedDatasetCode(CodeDomProvider codeDomProvider, string codeNamespace, string stringFromVirtualPath, string outputFileName, bool useCallingAssembly, Assembly[] otherAssembly)
        {
            // A null list becomes empty, so the reference array sizing and the copy loop below
            // need no null checks.
            if (otherAssembly == null) otherAssembly = new Assembly[] { };
            CompilerResults CompileUnitResults;

            CodeCompileUnit CompileUnit = new CodeCompileUnit();
            CodeNamespace GeneratedNamespace = null;
            // With a null namespace nothing is generated. The empty compile unit still goes
            // through both compile passes.
            if (codeNamespace != null)
            {
                GeneratedNamespace = new CodeNamespace(codeNamespace);
                CompileUnit.Namespaces.Add(GeneratedNamespace);
            }
            try
            {
                if (GeneratedNamespace != null)
                {
                    // The assembly-qualified name pins the System.Design version. A null result
                    // throws here, and the catch below wraps that exception as well.
                    Type generatorType = Type.GetType("System.Data.Design.TypedDataSetGenerator, System.Design, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a");
                    if (generatorType == null) throw ExceptionThrower.CreateException("Unable to load System.Data.Design.TypedDataSetGenerator!");
                    // Mono's generator reads its first argument as a schema file name, .NET's as
                    // the schema text.
                    ReflectionExecuter.ExecuteMethod(generatorType, "Generate", typeof(string),
                           new object[]{Type.GetType("Mono.Runtime") != null ? stringFromVirtualPath : File.OpenText(stringFromVirtualPath).ReadToEnd(),
                                  CompileUnit,
                                  GeneratedNamespace, codeDomProvider}
                      );
                    // Mono's compiler has no default references (csc.rsp gives these on .NET).
                    if (Type.GetType("Mono.Runtime") != null) CompileUnit.ReferencedAssemblies.AddRange(new[] { "System.dll", "System.Data.dll", "System.Xml.dll" });
                }
                //Compile Unit to get assembly

                CodeCompileUnit[] arrayUnits = new CodeCompileUnit[] { CompileUnit };
                string[] references = new string[1];
                if (useCallingAssembly)
                {
                    references[0] = typeof(System.CodeDom.Compiler.CodeCompiler).Assembly.Location;
                }
                else
                {
                    Assembly[] loadedAssemblies = AppDomain.CurrentDomain.GetAssemblies();
                    // The array has one slot per loaded assembly followed by one per extra
                    // assembly. For example, 10 loaded and 2 extra gives 12 slots, and the extras
                    // land in slots 10 and 11.
                    references = new string[loadedAssemblies.Length + otherAssembly.Length];
                    for (int count = 0; count < loadedAssemblies.Length; count++)
                    {
                        // Assemblies whose full name contains the System, System.Data or
                        // System.Xml prefix get no path, so their slots stay null.
                        if (!(loadedAssemblies[count].FullName.Contains("System, Version=") ||
                            loadedAssemblies[count].FullName.Contains("System.Data, Version=") ||
                            loadedAssemblies[count].FullName.Contains("System.Xml, Version="))
                            )
                        {
                            references[count] = loadedAssemblies[count].Location;
                        }
                    }

                    for (int count = 0; count < otherAssembly.Length; count++)
                    {
                        if (!(otherAssembly[count].FullName.Contains("System, Version=") ||
                            otherAssembly[count].FullName.Contains("System.Data, Version=") ||
                            otherAssembly[count].FullName.Contains("System.Xml, Version="))
                            )
                        {
                            references[count + loadedAssemblies.Length] = (otherAssembly[count] == null) ? "" : otherAssembly[count].Location;
                        }
                    }
                }

                // Only backslashes count as separators. "C:\out\ds.dll" becomes
                // "C:\out\tmp_ds.dll", and with no backslash LastIndexOf gives -1, so "ds.dll"
                // becomes "tmp_ds.dll".
                int lastPathIndex = outputFileName.LastIndexOf('\\') + 1;

                m_TemporaryFileName = outputFileName.Substring(0, lastPathIndex) + "tmp_" + outputFileName.Substring(lastPathIndex);

                // The first pass compiles only the generated DataSet unit, into the temporary
                // file.
                CompilerResults results0 = CodeCompiler.CompileCode(references, codeDomProvider, arrayUnits, m_TemporaryFileName);

                // A null result returns null. A result with errors goes back to the caller, who
                // must check Errors before using the output.
                if (results0 == null) return null;
                else
                {
                    // An error stops here and returns the first-pass results.
                    if (results0.Errors.HasErrors) return results0;
                }

                //Need to load Assembly after compiling not before!
                //Load Assembly to get Metadata
                Assembly tempAssy = TemporaryAssemblyLoader.LoadTemporaryAssembly(m_TemporaryFileName, true);
                // A handler is attached on every call, and it deletes the current temporary file
                // at process exit.
                AppDomain.CurrentDomain.ProcessExit += new EventHandler(CodeCompiler.RemoveTmp);

                //Get the dataset type
                Type dataSetType = typeof(DataSet);
                // The lookup result replaces typeof(DataSet), and its FullName then names the type
                // the helper code is generated for.
                dataSetType = TypeGetter.GetTypeInAssembly(tempAssy, dataSetType.FullName, true);

                //Create the DataSet Helper Code
                CodeCompileUnit helperCodeUnit = DataSetHelperGenerator.GenerateDataSetHelper(tempAssy, dataSetType.FullName, "DataSetHelperGenerated", dataSetType);

                // The second pass compiles the same DataSet unit together with the helper unit
                // into outputFileName, using the same references.
                arrayUnits = new CodeCompileUnit[] { CompileUnit, helperCodeUnit };

                //Compile the Code from the assemby into the final output

                CompileUnitResults = CodeCompiler.CompileCode(references, codeDomProvider, arrayUnits, outputFileName);
            }
            catch (Exception exc)
            {
                // Any failure in either pass, in loading or in generation surfaces as this one
                // wrapped exception.
                throw ExceptionThrower.CreateException("Error in GenerateTypedDataSet", exc);
            }
            return CompileUnitResults;
        }
        /// <summary>
        /// Supplies the namespace "GeneratedTypedDataSet", so this overload always runs the schema
        /// generator.
        /// </summary>
        public static CompilerResults GenerateTypedDatasetCode(CodeDomProvider codeDomProvider, string stringFromVirtualPath, string outputFileName, bool useCallingAssembly, Assembly[] otherAssembly)
        {
            return GenerateTypedDatasetCode(codeDomProvider, "GeneratedTypedDataSet", stringFromVirtualPath, outputFileName, useCallingAssembly, otherAssembly);
        }
    }
}
