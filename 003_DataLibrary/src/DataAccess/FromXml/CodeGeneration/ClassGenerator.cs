using System.Collections;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.IO;
using System.CodeDom.Compiler;
using System.Xml.Schema;
using System.Xml.Serialization;
using System.CodeDom;

namespace DataLibrary.DataAccess.FromXml.CodeGeneration
{
    public class ClassGenerator
    {
        public static string ImportSchemasAsClasses(CodeDomProvider codeProvider, IList<string> xsdSchemas, out CodeCompileUnit codeCompileUnit)
        {
            return ImportSchemasAsClasses(null, codeProvider, xsdSchemas, null, "", CodeGenerationOptions.None, new StringCollection(), new StringCollection(), out codeCompileUnit);
        }

        public static string ImportSchemasAsClasses(TextWriter outputWriter, CodeDomProvider codeProvider, IList<string> xsdSchemas, out CodeCompileUnit codeCompileUnit)
        {
            return ImportSchemasAsClasses(outputWriter, codeProvider, xsdSchemas, null, "", CodeGenerationOptions.None, new StringCollection(), new StringCollection(), out codeCompileUnit);
        }

        public static string ImportSchemasAsClasses(TextWriter outputWriter, CodeDomProvider codeProvider, IList<string> xsdSchemas, string Namespace, string uri, CodeGenerationOptions options, IList elements, StringCollection schemaImporterExtensions, out CodeCompileUnit codeCompileUnit)
        {
            ClassGeneratorInternal classGenerator;
            // The internal call creates the ClassGeneratorInternal instance, and its m_ConsoleOut
            // text is what every overload returns.
            ClassGeneratorInternal.ImportSchemasAsClassesInternal(outputWriter, codeProvider, xsdSchemas, Namespace, uri, options, elements, schemaImporterExtensions, out codeCompileUnit, out classGenerator);
            return classGenerator.m_ConsoleOut;
        }
    }
}
