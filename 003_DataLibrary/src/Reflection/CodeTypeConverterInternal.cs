/*
 * Maps a type keyword to a System.Type or to its full type name, using one of three keyword
 * tables. The table is chosen by the shared static m_ProviderType, so changing that field switches
 * the table for all later calls. Names that match no keyword fall through: the Type lookup defers
 * to TypeGetter.GetType, and the name lookup returns its input unchanged.
 */
using System;
using System.Collections.Generic;
using DataLibrary.Enumerations;

namespace DataLibrary.Reflection
{
    /// <summary>
    /// Turns the type keywords of the current code language (C# "int", VB "Integer", JScript
    /// "boolean" ...) into .NET type names; any other name is returned as it is.
    /// </summary>
    internal class CodeTypeConverterInternal
    {
        /// <summary>
        /// Shared by every caller; any value other than VisualBasic or JScript selects the C#
        /// table.
        /// </summary>
        internal static CodeGenerationProviderType m_ProviderType = CodeGenerationProviderType.CSharp;

        private static readonly Dictionary<string, Type> m_CSharpTypes = new Dictionary<string, Type>
        {
            { "bool", typeof(bool) }, { "byte", typeof(byte) }, { "sbyte", typeof(sbyte) }, { "char", typeof(char) },
            { "decimal", typeof(decimal) }, { "double", typeof(double) }, { "float", typeof(float) }, { "int", typeof(int) },
            { "uint", typeof(uint) }, { "long", typeof(long) }, { "ulong", typeof(ulong) }, { "short", typeof(short) },
            { "ushort", typeof(ushort) }, { "object", typeof(object) }, { "string", typeof(string) }, { "void", typeof(void) }
        };

        /// <summary>
        /// Only this table ignores case, so "integer" and "INTEGER" both give Int32, while in the
        /// C# table "Int" finds nothing.
        /// </summary>
        private static readonly Dictionary<string, Type> m_VisualBasicTypes = new Dictionary<string, Type>(StringComparer.OrdinalIgnoreCase)
        {
            { "Boolean", typeof(bool) }, { "Byte", typeof(byte) }, { "SByte", typeof(sbyte) }, { "Char", typeof(char) },
            { "Date", typeof(DateTime) }, { "Decimal", typeof(decimal) }, { "Double", typeof(double) }, { "Single", typeof(float) },
            { "Integer", typeof(int) }, { "UInteger", typeof(uint) }, { "Long", typeof(long) }, { "ULong", typeof(ulong) },
            { "Short", typeof(short) }, { "UShort", typeof(ushort) }, { "Object", typeof(object) }, { "String", typeof(string) }
        };

        /// <summary>
        /// Lookups here are case-sensitive, so "Object" matches but "object" does not; "Number" and
        /// "double" both give System.Double.
        /// </summary>
        private static readonly Dictionary<string, Type> m_JScriptTypes = new Dictionary<string, Type>
        {
            { "boolean", typeof(bool) }, { "byte", typeof(byte) }, { "char", typeof(char) }, { "decimal", typeof(decimal) },
            { "double", typeof(double) }, { "Number", typeof(double) }, { "float", typeof(float) }, { "int", typeof(int) },
            { "long", typeof(long) }, { "short", typeof(short) }, { "Object", typeof(object) }, { "String", typeof(string) },
            { "void", typeof(void) }
        };

        private static Dictionary<string, Type> Keywords
        {
            get
            {
                switch (m_ProviderType)
                {
                    case CodeGenerationProviderType.VisualBasic:
                        return m_VisualBasicTypes;
                    case CodeGenerationProviderType.JScript:
                        return m_JScriptTypes;
                    default:
                        return m_CSharpTypes;
                }
            }
        }

        internal static Type TypeNameToNetTypeInternal(string typeName)
        {
            Type type;
            // A null name skips the lookup, since TryGetValue throws on a null key, and goes
            // straight to TypeGetter.
            if (typeName != null && Keywords.TryGetValue(typeName, out type))
            {
                return type;
            }
            return TypeGetter.GetType(typeName);
        }

        internal static string TypeNameToNetTypeNameInternal(string typeName)
        {
            Type type;
            if (typeName != null && Keywords.TryGetValue(typeName, out type))
            {
                // Example: with C# selected, "int" gives "System.Int32"; with VisualBasic, "Date"
                // gives "System.DateTime".
                return type.FullName;
            }
            return typeName;
        }
    }
}
