/*
 * Builds a CodeDom attribute declaration from a name and plain argument values, attaches it to a
 * member through StatementGenerator, and returns it so the caller can adjust it.
 */
using System;
using System.CodeDom;

namespace DataLibrary.CodeGeneration
{
    public class AttributeGenerator
    {
        public static CodeAttributeDeclaration CodeAttribute(CodeTypeMember method, String attributeText, params Object[] attributeArguments)
        {
            CodeAttributeArgument[] codeAttributeArguments = new CodeAttributeArgument[attributeArguments.Length];
            for (Int32 i = 0; i < attributeArguments.Length; i++)
            {
                // Each raw value becomes an expression through
                // ExpressionGenerator.ValueExpression, and argument order is kept.
                codeAttributeArguments[i] = new CodeAttributeArgument(ExpressionGenerator.ValueExpression(attributeArguments[i]));
            }

            CodeAttributeDeclaration codeAttribute = new CodeAttributeDeclaration(attributeText, codeAttributeArguments);
            StatementGenerator.AddAttributeStatemants(method, codeAttribute);

            return codeAttribute;
        }
    }
}
