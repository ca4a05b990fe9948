/*
 * Creates an enum CodeTypeDeclaration from parallel name and value arrays and, when a namespace is
 * given, adds it there. A null name array yields an empty enum.
 */
using System.CodeDom;
using System.Drawing.Imaging;
using DataLibrary.Reflection;

namespace DataLibrary.CodeGeneration
{
    internal class EnumGeneratorInternal
    {
        #region Generator
        internal static CodeTypeDeclaration EnumInternal(CodeNamespace codeNamespace, string enumName, string[] enumValueNames, int[] enumValues)
        {
            CodeTypeDeclaration newType = new CodeTypeDeclaration(enumName);
            newType.IsEnum = true;
            if (enumValueNames != null)
            {
                for (int i = 0; i < enumValueNames.Length; i++)
                {
                    CodeMemberField f = new CodeMemberField();
                    f.Name = enumValueNames[i];
                    newType.Members.Add(f);
                    // Values pair with names by index, and names beyond the end of enumValues get
                    // no initializer. For example, names {A, B, C} with values {5} give A = 5 and
                    // plain B and C, which C# then numbers 6 and 7.
                    if (enumValues != null && enumValues.Length > i)
                    {
                        f.InitExpression = new CodePrimitiveExpression(enumValues[i]);
                    }
                }
            }
            // With a null namespace the enum is only returned, not attached to anything.
            if (codeNamespace != null)
            {
                codeNamespace.Types.Add(newType);
            }
            return newType;
        }
        #endregion
    }
}
