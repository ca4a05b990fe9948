/*
 * Creates a compile unit that references this library's assembly by display name and holds one
 * namespace importing System. For each table name it calls GenerateTable and GenerateRow. Both
 * bodies are empty and ignore the unit, so the returned namespace contains no types.
 */
#region Using Directives
using System;
using System.Collections.Generic;
using System.CodeDom;
#endregion

namespace DataLibrary.CodeGeneration
{
    public static class TableRowGenerator
    {
        #region Public
        public static CodeCompileUnit GenerateCode(string[] tableNames, string connectionString,
            string targetNameSpace)
        {
            return GenerateCodeInternal(tableNames, connectionString,
                targetNameSpace);
        }
        #endregion

        #region Private
        private static CodeCompileUnit GenerateCodeInternal(IEnumerable<string> tableNames, string connectionString,
           string targetNameSpace)
        {
            CodeCompileUnit program = new CodeCompileUnit();
            Type TableRowGeneratorType = typeof(TableRowGenerator);
            // The reference is the assembly's full display name, not a file path.
            program.ReferencedAssemblies.Add(TableRowGeneratorType.Assembly.FullName);
            CodeNamespace sampleNamespace = new CodeNamespace(targetNameSpace);
            program.Namespaces.Add(sampleNamespace);
            sampleNamespace.Imports.Add(new CodeNamespaceImport("System"));

            foreach (string name in tableNames)
            {
                GenerateTable(name, connectionString);
                GenerateRow(name, connectionString);
            }

            return program;
        }
        #endregion

        public static void GenerateRow(string tableName, string connectionString)
        {
        }

        public static void GenerateTable(string tableName, string connectionString)
        {
        }
    }
}
