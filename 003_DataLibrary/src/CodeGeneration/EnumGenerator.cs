/*
 * Public entry points for building CodeDOM enum declarations. Both overloads delegate to
 * EnumGeneratorInternal, and the params overload passes null values, so no member gets an explicit
 * initializer.
 */
using System;
using System.CodeDom;
using System.Drawing.Imaging;
using DataLibrary.Reflection;

namespace DataLibrary.CodeGeneration
{
    public class EnumGenerator
    {
        #region Generator
        public static CodeTypeDeclaration Enum(CodeNamespace codeNamespace, string enumName, params string[] enumValueNames)
        {
            return Enum(codeNamespace, enumName, enumValueNames, null);
        }

        public static CodeTypeDeclaration Enum(CodeNamespace codeNamespace, string enumName, string[] enumValueNames, int[] enumValues)
        {
            return EnumGeneratorInternal.EnumInternal(codeNamespace, enumName, enumValueNames, enumValues);
        }
        #endregion
    }
}
