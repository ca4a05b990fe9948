using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.CodeDom;
using System.CodeDom.Compiler;
using System.IO;
using System.Xml;
using System.Xml.Schema;
using System.Xml.Serialization;

namespace DataLibrary.DataAccess.FromXml.CodeGeneration
{
    /// <summary>
    /// Imports XSD schemas as XmlSerializer classes (what xsd.exe /classes does) and keeps the
    /// generated source in m_ConsoleOut.
    /// </summary>
    internal class ClassGeneratorInternal
    {
        internal string m_ConsoleOut;

        /// <summary>
        /// xsdSchemas holds schema file paths or schema texts (starting with '&lt;'); elements
        /// names the global elements to import (all when empty); uri, when not empty, keeps only
        /// the schemas of that target namespace.
        /// </summary>
        internal static void ImportSchemasAsClassesInternal(TextWriter outputWriter, CodeDomProvider codeProvider, IList<string> xsdSchemas, string Namespace, string uri, CodeGenerationOptions options, IList elements, StringCollection schemaImporterExtensions, out CodeCompileUnit codeCompileUnit, out ClassGeneratorInternal classGenerator)
        {
            classGenerator = new ClassGeneratorInternal();
            XmlSchemas schemas = new XmlSchemas();
            foreach (string xsdSchema in xsdSchemas)
            {
                // Leading whitespace is ignored when choosing: text whose first non-blank
                // character is '<' is parsed as a schema, and anything else is opened as a file
                // path.
                using (TextReader reader = xsdSchema.TrimStart().StartsWith("<") ? (TextReader)new StringReader(xsdSchema) : new StreamReader(xsdSchema))
                {
                    schemas.Add(XmlSchema.Read(reader, null));
                }
            }
            // The whole set is compiled before any import, so references between the schemas
            // resolve when elements are imported below.
            schemas.Compile(null, true);

            codeCompileUnit = new CodeCompileUnit();
            CodeNamespace codeNamespace = new CodeNamespace(Namespace ?? "");
            codeCompileUnit.Namespaces.Add(codeNamespace);
            XmlSchemaImporter importer = new XmlSchemaImporter(schemas, options, codeProvider, new ImportContext(new CodeIdentifiers(), false));
            if (schemaImporterExtensions != null)
            {
                foreach (string extension in schemaImporterExtensions)
                {
                    // Each extension name must resolve to a loadable type; Type.GetType with
                    // throwOnError true throws instead of returning null.
                    importer.Extensions.Add(extension, Type.GetType(extension, true));
                }
            }
            XmlCodeExporter exporter = new XmlCodeExporter(codeNamespace, codeCompileUnit, codeProvider, options, null);

            foreach (XmlSchema schema in schemas)
            {
                // When uri is given, a schema with no target namespace is skipped as well, since
                // null never equals a non-empty uri.
                if (!string.IsNullOrEmpty(uri) && schema.TargetNamespace != uri)
                {
                    continue;
                }
                foreach (XmlSchemaElement element in schema.Elements.Values)
                {
                    if (elements == null || elements.Count == 0 || elements.Contains(element.Name))
                    {
                        exporter.ExportTypeMapping(importer.ImportTypeMapping(element.QualifiedName));
                    }
                }
            }
            // Throws if any identifier in the unit is invalid for code generation, so a bad name
            // fails here rather than in the generated text.
            CodeGenerator.ValidateIdentifiers(codeCompileUnit);

            using (StringWriter code = new StringWriter())
            {
                codeProvider.GenerateCodeFromCompileUnit(codeCompileUnit, code, new CodeGeneratorOptions());
                classGenerator.m_ConsoleOut = code.ToString();
            }
            if (outputWriter != null)
            {
                outputWriter.Write(classGenerator.m_ConsoleOut);
            }
        }
    }
}
