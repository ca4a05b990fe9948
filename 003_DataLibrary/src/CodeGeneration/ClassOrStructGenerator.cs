/*
 * Creates CodeDom type declarations for classes or structs. Each one gets every non-null base type
 * reference, is registered in the namespace when one is given, and receives generated summary
 * comments through CommentsGenerator.
 */
using System;
using System.CodeDom;

namespace DataLibrary.CodeGeneration
{
    public class ClassOrStructGenerator
    {
        public static CodeTypeDeclaration Class(CodeNamespace codeNamespace, String className, params CodeTypeReference[] baseType)
        {
            CodeTypeDeclaration codeClass = new CodeTypeDeclaration(className);
            // Null entries in baseType are skipped, so passing null or no base types produces a
            // type with no base types.
            if (baseType != null && baseType.Length > 0)
            {
                foreach (CodeTypeReference type in baseType)
                {
                    if (type != null)
                    {
                        codeClass.BaseTypes.Add(type);
                    }
                }
            }
            if (codeNamespace != null)
            {
                codeNamespace.Types.Add(codeClass);
            }
            // Because the member is a CodeTypeDeclaration, the generated summary reads "Class
            // name: " followed by the name.
            CommentsGenerator.MemberComments(codeClass);

            return codeClass;
        }

        public static CodeTypeDeclaration Structure(CodeNamespace codeNamespace, String structureName, params CodeTypeReference[] baseType)
        {
            CodeTypeDeclaration codeStructure = new CodeTypeDeclaration(structureName);
            if (baseType != null && baseType.Length > 0)
            {
                foreach (CodeTypeReference type in baseType)
                {
                    if (type != null)
                    {
                        codeStructure.BaseTypes.Add(type);
                    }
                }
            }
            if (codeNamespace != null)
            {
                codeNamespace.Types.Add(codeStructure);
            }
            CommentsGenerator.MemberComments(codeStructure);
            // The struct flags are set only here, and the comment added above still reads "Class
            // name: " because CommentsGenerator tests the runtime type, not IsStruct.
            codeStructure.IsClass = false;
            codeStructure.IsStruct = true;

            return codeStructure;
        }
    }
}
