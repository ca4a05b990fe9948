/*
 * Adds imports to a namespace. A null or empty list adds nine default namespaces, and otherwise
 * each given name is added as is, without the duplicate check that UtilityGenerator.AddImport
 * makes. A null namespace is left alone.
 */
using System.CodeDom;

namespace DataLibrary.CodeGeneration
{
    internal class UtilityGeneratorInternal
    {
        internal static void ImportsInternal(CodeNamespace codeNamespace, string[] importsNamespaces)
        {
            if (codeNamespace != null)
            {
                if (importsNamespaces == null || importsNamespaces.Length < 1)
                {
                    codeNamespace.Imports.Add(new CodeNamespaceImport("System"));
                    codeNamespace.Imports.Add(new CodeNamespaceImport("System.IO"));
                    codeNamespace.Imports.Add(new CodeNamespaceImport("System.Text"));
                    codeNamespace.Imports.Add(new CodeNamespaceImport("System.Xml"));
                    codeNamespace.Imports.Add(new CodeNamespaceImport("System.Diagnostics"));
                    codeNamespace.Imports.Add(new CodeNamespaceImport("System.Collections"));
                    codeNamespace.Imports.Add(new CodeNamespaceImport("System.Collections.Generic"));
                    codeNamespace.Imports.Add(new CodeNamespaceImport("System.Data"));
                    codeNamespace.Imports.Add(new CodeNamespaceImport("System.ComponentModel"));
                }
                else
                {
                    foreach (string import in importsNamespaces)
                    {
                        codeNamespace.Imports.Add(new CodeNamespaceImport(import));
                    }
                }
            }
        }
    }
}
