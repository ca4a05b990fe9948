/*
 * Keeps the code provider, its provider type and a temporary file name in the HTTP session, so
 * each value lasts for one session. It writes a compile unit to a writer with C-style bracing and
 * four-space indents. It also builds default compiler parameters, choosing between an executable
 * and a library from the output name and dropping duplicate reference names.
 */
using System;
using System.CodeDom.Compiler;
using System.CodeDom;
using DataLibrary.Enumerations;
using DataLibrary.WebForms;

namespace DataLibrary.CodeCompilation
{
    internal class CodeCompilerInternal
    {
        /// <summary>
        /// Session-backed: every read and write goes through HttpContextInternal.Session under the
        /// "Provider" key.
        /// </summary>
        internal static CodeDomProvider m_Provider
        {
            get { return (CodeDomProvider)HttpContextInternal.Session["Provider"]; }
            set { HttpContextInternal.Session["Provider"] = value; }
        }

        internal static CodeGenerationProviderType m_ProviderType
        {
            get { return (CodeGenerationProviderType)HttpContextInternal.Session["ProviderType"]; }
            set { HttpContextInternal.Session["ProviderType"] = value; }
        }

        internal static string m_TemporaryFileName
        {
            get { return (string)HttpContextInternal.Session["TemporaryFileName"]; }
            set { HttpContextInternal.Session["TemporaryFileName"] = value; }
        }

        internal static void GenerateCodeToWriter(CodeDomProvider provider, CodeCompileUnit compileunit, IndentedTextWriter writer)
        {
            CodeGeneratorOptions options = new CodeGeneratorOptions();
            options.BracingStyle = "C";
            options.IndentString = "    ";
            provider.GenerateCodeFromCompileUnit(compileunit, writer, options);
        }

        internal static CompilerParameters InitializeDefaultCompilation(string assemblyFileName, string[] referenceAssemblies)
        {
            //Options
            CompilerParameters parms = new CompilerParameters(referenceAssemblies, assemblyFileName, false);

            //Is Fake EXE?
            bool fakeExe = assemblyFileName.Substring(assemblyFileName.Length - 3).ToLower() == "exe";
            // The last three characters are compared case-insensitively, so "out.EXE" builds an
            // executable and "out.dll" builds a library. A name shorter than three characters
            // makes Substring throw.
            parms.GenerateExecutable = fakeExe;

            // The first pass blanks every other copy of each name. For example,
            // ["System.dll","a.dll","System.dll"] becomes ["System.dll","a.dll",""], so the first
            // occurrence is kept. A blanked entry never blanks others because the inner test skips
            // "" targets. The comparison is case-sensitive.
            for (int curAssy = 0; curAssy < parms.ReferencedAssemblies.Count; curAssy++)
            {
                string comparant = parms.ReferencedAssemblies[curAssy];

                for (int curRef = 0; curRef < parms.ReferencedAssemblies.Count; curRef++)
                {
                    if ((curRef != curAssy) && (comparant == parms.ReferencedAssemblies[curRef])
                        && (parms.ReferencedAssemblies[curRef] != ""))
                    {
                        parms.ReferencedAssemblies[curRef] = "";
                    }
                }
            }

            // The second pass removes the blanks, including any references that were empty to
            // begin with. curAssy is decremented so the entry that shifts into the removed slot is
            // checked too.
            for (int curAssy = 0; curAssy < parms.ReferencedAssemblies.Count; curAssy++)
            {
                if (parms.ReferencedAssemblies[curAssy] == "")
                {
                    parms.ReferencedAssemblies.RemoveAt(curAssy);
                    curAssy--;
                }
            }
            return parms;
        }
    }
}
