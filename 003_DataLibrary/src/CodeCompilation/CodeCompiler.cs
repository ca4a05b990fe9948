#region Using Directives

using System;
using System.Collections.Generic;
using System.Text;
using System.IO;

using DataLibrary.Reflection;
using DataLibrary.CodeCompilation;

using System.CodeDom;
using System.CodeDom.Compiler;
using DataLibrary.Enumerations;
#endregion

namespace DataLibrary.CodeCompilation
{
    /// <summary>
    /// This is a class for compiling source files to assemblies and generating code.
    /// </summary>
    public class CodeCompiler
    {
        #region Properties

        /// <summary>
        /// Use this property to get the code provider for intellisense-generated classes. 
        /// Setting ProviderType will automatically set this property.
        /// </summary>
        public static CodeDomProvider Provider
        {
            // The provider lives in the ASP.NET session, so each session has its own and it is
            // null until ProviderType is set.
            get { return CodeCompilerInternal.m_Provider; }
        }
        /// <summary>
        /// Use this property to get and set the type of provider to be used in compilation.
        /// Setting this value will automatically create the matching CodeDomProvider.
        /// </summary>
        public static CodeGenerationProviderType ProviderType
        {
            get { return CodeCompilerInternal.m_ProviderType; }
            set
            {
                // The enum is stored before the provider is created; a value other than CSharp or
                // VisualBasic keeps the previous provider.
                CodeCompilerInternal.m_ProviderType = value;
                switch (CodeCompilerInternal.m_ProviderType)
                {
                    case CodeGenerationProviderType.CSharp:
                        CodeCompilerInternal.m_Provider = new Microsoft.CSharp.CSharpCodeProvider();
                        break;
                    case CodeGenerationProviderType.VisualBasic:
                        CodeCompilerInternal.m_Provider = new Microsoft.VisualBasic.VBCodeProvider();
                        break;
                }
            }
        }
        #endregion

        #region Methods

        /// <summary>
        /// Compiles code with a CodeDomProvider
        /// </summary>
        /// <returns>
        /// Returns a CompilerResults object, you should check for Errors.HasErrors
        /// if there is no error the CompiledAssembly property will contain the location of the assembly.
        /// </returns>
        public static CompilerResults CompileCode(CodeDomProvider provider, string sourceFile, string assemblyFileName)
        {
            // Only System.dll is referenced for file compilation.
            string[] referenceAssemblies = new string[] { "System.dll" };
            CompilerParameters parms = CodeCompilerInternal.InitializeDefaultCompilation(assemblyFileName, referenceAssemblies);
            return CodeCompiler.CompileCode(referenceAssemblies, parms, provider, sourceFile, assemblyFileName);
        }

        public static CompilerResults CompileCode(CodeDomProvider provider, CodeCompileUnit[] sources, string assemblyFileName)
        {
            // A null reference list falls back to System.dll in the overload below.
            return CompileCode(null, provider, sources, assemblyFileName);
        }
        /// <summary>
        /// Compiles code with a CodeDomProvider
        /// </summary>
        /// <returns>
        /// Returns a CompilerResults object, you should check for Errors.HasErrors
        /// if there is no error the CompiledAssembly property will contain the location of the assembly.
        /// </returns>
        public static CompilerResults CompileCode(string[] referenceAssemblies, CodeDomProvider provider, CodeCompileUnit[] sources, string assemblyFileName)
        {
            // Defaulting here ensures InitializeDefaultCompilation always gets a non-null list.
            if (referenceAssemblies == null) referenceAssemblies = new string[] { "System.dll" };
            CompilerParameters parms = CodeCompilerInternal.InitializeDefaultCompilation(assemblyFileName, referenceAssemblies);
            return CodeCompiler.CompileCode(referenceAssemblies, parms, provider, sources, assemblyFileName);
        }
        public static CompilerResults CompileCode(string[] referenceAssemblies, CompilerParameters compilerParameters, CodeDomProvider provider, string sourceFile, string assemblyFileName)
        {
            // Invoke compilation of the source file.
            CompilerResults results =
                  provider.CompileAssemblyFromFile(
                  compilerParameters, sourceFile);
            return results;
        }
        /// <summary>
        /// Compiles code with a CodeDomProvider
        /// </summary>
        /// <returns>
        /// Returns a CompilerResults object, you should check for Errors.HasErrors
        /// if there is no error the CompiledAssembly property will contain the location of the assembly.
        /// </returns>
        public static CompilerResults CompileCode(string[] referenceAssemblies, CompilerParameters compilerParameters, CodeDomProvider provider, CodeCompileUnit[] sources, string assemblyFileName)
        {
            // Invoke compilation of the compile units.
            return provider.CompileAssemblyFromDom(compilerParameters, sources);
        }

        /// <summary>
        /// Ensures the file name for compiling
        /// </summary>
        public static string EnsureFileName(String outputName, CodeDomProvider provider)
        {
            // FileExtension may come with or without its dot, e.g. "cs" or ".cs"; both give
            // "name.cs". An empty extension throws on the index.
            if (provider.FileExtension[0] == '.')
                outputName = outputName + provider.FileExtension;
            else
                outputName = outputName + "." + provider.FileExtension;
            return outputName;
        }
        public static void GenerateCode(TextWriter outputWriter, CodeDomProvider provider, CodeCompileUnit compileunit)
        {

            // The header banner is stripped before writing; the writer is closed afterwards, so it
            // cannot be reused by the caller.
            StringReader reader = new StringReader(GenerateCodeAsString(provider, compileunit, true));
            outputWriter.Write(reader.ReadToEnd());
            reader.Close();
            outputWriter.Close();
        }

        /// <summary>
        /// Generates code from a CodeCompileUnit
        /// </summary>
        /// <param name="outputName">The file name to output code to</param>
        /// <param name="compileunit">The CodeCompileUnit to generate code from</param>
        public static void GenerateCode(string outputName, CodeDomProvider provider, CodeCompileUnit compileunit)
        {
            // The stream is opened with append false, so an existing file of the same name is
            // overwritten.
            GenerateCode(new StreamWriter(EnsureFileName(outputName, provider), false), provider, compileunit);
        }

        /// <summary>
        /// Generates code from a CodeCompileUnit
        /// </summary>
        /// <param name="compileunit">The CodeCompileUnit to generate code from</param>
        public static string GenerateCodeAsString(CodeDomProvider provider, CodeCompileUnit compileunit, bool removeAutoGenerated)
        {
            StringWriter sw = new StringWriter();

            // Four-space indentation matches the options used in GenerateCodeToWriter.
            IndentedTextWriter tw = new IndentedTextWriter(sw, "    ");
            CodeCompilerInternal.GenerateCodeToWriter(provider, compileunit, tw);
            tw.Close();

            StringBuilder retVal = sw.GetStringBuilder();

            if (removeAutoGenerated)
            {
                int i = retVal.ToString().LastIndexOf("//------------------------------------------------------------------------------");
                if (i >= 0)
                    retVal.Remove(0, i + ("//------------------------------------------------------------------------------").Length + 2 * Environment.NewLine.Length);
            }
            return retVal.ToString();
        }

        /// <summary>
        /// Handler for process exit that deletes the session's temporary assembly; any failure is
        /// swallowed so shutdown is never interrupted.
        /// </summary>
        public static void RemoveTmp(object sender, EventArgs e)
        {
            try
            {
                // Reads the session, so this works only while an HTTP context with a session is
                // available.
                File.Delete(CodeCompilerInternal.m_TemporaryFileName);
            }
            catch (Exception exc) { exc.HelpLink = null; }
        }
        #endregion
    }
}
