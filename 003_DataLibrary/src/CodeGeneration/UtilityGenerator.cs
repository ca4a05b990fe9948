/*
 * Helpers that add statements, imports, namespaces, region directives and type references to
 * CodeDOM graphs. Several of them do nothing when their target is null, so callers can build a
 * fragment without attaching it.
 */
#region Using Directives
using System;


using DataLibrary.Reflection;

using System.CodeDom;
using System.CodeDom.Compiler;
#endregion

namespace DataLibrary.CodeGeneration
{
    public class UtilityGenerator
    {
        #region Methods

        /// <summary>
        /// Adds statements to the method, if the method is null this method will not write code
        /// </summary>
        public static void AddStatement(CodeMemberMethod method, params CodeStatement[] statemants)
        {
            // A null method, a null array or an empty array adds nothing, and the statements are
            // appended in argument order.
            if (method != null && statemants != null && statemants.Length > 0)
            {
                foreach (CodeStatement s in statemants)
                {
                    method.Statements.Add(s);
                }
            }
        }

        /// <summary>
        /// Passing no names adds a default set of namespaces instead.
        /// </summary>
        public static void Imports(CodeNamespace codeNamespace, params string[] importsNamespaces)
        {
            UtilityGeneratorInternal.ImportsInternal(codeNamespace, importsNamespaces);
        }

        /// <summary>
        /// Used to create a code namespace
        /// </summary>
        public static CodeNamespace Namespace(CodeCompileUnit codeUnit, string namespaceName)
        {
            CodeNamespace genNamespace = new CodeNamespace(namespaceName);
            // With a null codeUnit the namespace is returned unattached.
            if (codeUnit != null) codeUnit.Namespaces.Add(genNamespace);
            return genNamespace;
        }

        public static void RegionEnd(CodeTypeMember member, string regionName)
        {
            if (member != null)
            {
                // An end directive follows its member and a start directive precedes one, so a
                // region can open on one member and close on a later member.
                member.EndDirectives.Add(new CodeRegionDirective(CodeRegionMode.End, regionName));
            }
        }

        public static void AddImport(CodeNamespace codeNamespace, string Namespace)
        {
            // Null or empty names are ignored.
            if (string.IsNullOrEmpty(Namespace)) return;

            bool found = false;

            // The search is linear with exact, case-sensitive matching, so adding "System" twice
            // keeps one import, while "system" would be added separately.
            for (int i = 0; i < codeNamespace.Imports.Count; i++)
            {
                if (codeNamespace.Imports[i].Namespace == Namespace)
                {
                    found = true;
                    break;
                }
            }

            if (!found) codeNamespace.Imports.Add(new CodeNamespaceImport(Namespace));
        }

        public static void RegionStart(CodeTypeMember member, string regionName)
        {
            if (member != null)
            {
                member.StartDirectives.Add(new CodeRegionDirective(CodeRegionMode.Start, regionName));
            }
        }

        #endregion

        #region ReferenceHandlers

        public static CodeTypeReference TypeReference(string typeName)
        {
            // String names are passed through CodeTypeConverter.TypeNameToNetTypeName before the
            // reference is built, while the Type overload uses the type directly.
            typeName = CodeTypeConverter.TypeNameToNetTypeName(typeName);
            return new CodeTypeReference(typeName);
        }
        public static CodeTypeReference TypeReference(Type type)
        {
            return new CodeTypeReference(type);
        }
        #endregion
    }
}
