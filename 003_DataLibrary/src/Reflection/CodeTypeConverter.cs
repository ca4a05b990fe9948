/*
 * Forwards type-name lookups to CodeTypeConverterInternal and exposes its provider-type setting
 * through a static property.
 */
using System;
using Microsoft.CSharp;
using DataLibrary.Enumerations;

namespace DataLibrary.Reflection
{
    public class CodeTypeConverter
    {
        
        /// <summary>
        /// The value is kept in a static field of CodeTypeConverterInternal, so setting it affects
        /// every later conversion in the application domain.
        /// </summary>
        public static CodeGenerationProviderType ProviderType
        {
            get
            {
                return CodeTypeConverterInternal.m_ProviderType;
            }
            set
            {
                CodeTypeConverterInternal.m_ProviderType = value;
            }
        }

      

        public static Type TypeNameToNetType(string typeName)
        {
            return CodeTypeConverterInternal.TypeNameToNetTypeInternal(typeName);
        }
        public static string TypeNameToNetTypeName(string typeName)
        {
            return CodeTypeConverterInternal.TypeNameToNetTypeNameInternal(typeName);
        }
    }
}
