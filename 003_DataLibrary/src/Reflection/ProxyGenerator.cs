using System;
using System.CodeDom;
using System.Reflection;


namespace DataLibrary.Reflection
{
	public static class ProxyGenerator
	{
	    /// <summary>
	    /// Reads and writes ProxyGeneratorInternal.m_UsePublic directly; this class keeps no state
	    /// of its own.
	    /// </summary>
	    public static bool UsePublic
	    {
	        get
	        {
	            return ProxyGeneratorInternal.m_UsePublic;
	        }
	        set
	        {
	            ProxyGeneratorInternal.m_UsePublic = value;
	        }
	    }

        /// <summary>
        /// No new declaration is created here: the method returns the very instance it was given,
        /// after the internal helper has run on it with levelNumber.
        /// </summary>
        public static CodeTypeDeclaration DeObfuscate(CodeTypeDeclaration codeTypeDeclaration, int levelNumber)
        {
            ProxyGeneratorInternal.DeObfuscateInternal(codeTypeDeclaration, levelNumber);
            return codeTypeDeclaration;
        }

		public static CodeCompileUnit GenerateCode(Type type, string targetNameSpace, bool refactorAllAsPublic, bool refactorPublic, bool refactorProtected, bool refactorPrivate, bool generateNestedTypes)
		{
			// Wraps the single type in an array and starts at level 0.
			return GenerateCode(new[] { type }, targetNameSpace, refactorAllAsPublic, refactorPublic, refactorProtected, refactorPrivate, generateNestedTypes, 0);
		}

		public static CodeCompileUnit GenerateCode(Type[] types, string targetNameSpace, bool refactorAllAsPublic, bool refactorPublic, bool refactorProtected, bool refactorPrivate, bool generateNestedTypes, int levelNumber)
		{
			return ProxyGeneratorInternal.GenerateCodeInternal(types, targetNameSpace, refactorAllAsPublic, refactorPublic, refactorProtected, refactorPrivate, generateNestedTypes, levelNumber);
		}

        public static void GenerateTypeCode(Type type, bool refactorAllAsPublic, bool refactorPublic, bool refactorProtected, bool refactorPrivate, bool generateNestedTypes, int levelNumber, ref CodeTypeDeclaration baseWrapper, ref CodeTypeDeclaration inheritedWrapper)
        {
            // levelNumber goes to the internal method by ref, but here it is a value parameter, so
            // the caller never sees any change the helper makes to it; the two wrapper
            // declarations, in contrast, are passed through by ref.
            ProxyGeneratorInternal.GenerateTypeCodeInternal(type, refactorAllAsPublic, refactorPublic, refactorProtected, refactorPrivate, generateNestedTypes, ref levelNumber, ref baseWrapper, ref inheritedWrapper);
        }

        /// <summary>
        /// typeName is embedded as a string literal, so "System.String" becomes
        /// TypeGetter.GetType("System.String") in the output.
        /// </summary>
        public static CodeExpression GetTypeExpression(string typeName)
        {
            // The generated code resolves the type at run time by name through
            // DataLibrary.Reflection.TypeGetter.GetType, so it needs no compile-time reference to the type.
            return new CodeMethodInvokeExpression(new CodeTypeReferenceExpression("DataLibrary.Reflection.TypeGetter"), "GetType", new CodePrimitiveExpression(typeName));
        }

        public static MemberAttributes RefactorAccess(bool isStatic, bool isFamily, bool isFamilyAndAssembly, bool isFamilyOrAssembly, bool isPrivate)
        {
            return ProxyGeneratorInternal.RefactorAccessInternal(isStatic, isFamily, isFamilyAndAssembly, isFamilyOrAssembly, isPrivate);
        }

        public static MemberAttributes RefactorAccessNormal(bool isStatic, bool isFamily, bool isFamilyAndAssembly, bool isFamilyOrAssembly, bool isPrivate)
        {
            return ProxyGeneratorInternal.RefactorAccessNormalInternal(isStatic, isFamily, isFamilyAndAssembly, isFamilyOrAssembly, isPrivate);
        }

        public static MemberAttributes RefactorAccessPrivate(bool isStatic)
        {
            // Static private members also get Final, which CodeDOM uses to mark a member as not
            // overridable; instance private members get Private alone.
            return (isStatic) ? (MemberAttributes.Final | MemberAttributes.Static | MemberAttributes.Private) : MemberAttributes.Private;
        }

        public static MemberAttributes RefactorAccessProtected(bool isStatic)
        {
            // Protected maps to Family, with Static added for static members.
            return (isStatic) ? (MemberAttributes.Family | MemberAttributes.Static) : MemberAttributes.Family;
        }

        public static MemberAttributes RefactorAccessPublic(bool isStatic)
        {
            // Unlike the private variant, no Final flag is added, so a static public member gets
            // just Public | Static.
            return (isStatic) ? (MemberAttributes.Public | MemberAttributes.Static) : MemberAttributes.Public;
        }

        public static CodeTypeReference RefactorCodeTypeReference(Type fieldType)
        {
            return ProxyGeneratorInternal.RefactorCodeTypeReferenceInternal(fieldType);
        }

        public static void RefactorConstructor(ref CodeTypeDeclaration codeTypeDeclaration, ConstructorInfo constructorInfo, ref CodeMemberMethod constructorMethod, ref CodeConstructor refactoredConstructor)
        {
            ProxyGeneratorInternal.RefactorConctructorInternal(constructorInfo, ref constructorMethod, ref refactoredConstructor);
        }

        public static CodeMemberProperty RefactorFieldAsProperty(FieldInfo fieldInfo, Type type)
        {
            return ProxyGeneratorInternal.RefactorFieldAsPropertyInternal(fieldInfo, type);
        }

        public static CodeMemberMethod RefactorMethod(ref CodeTypeDeclaration codeTypeDeclaration, MethodInfo methodInfo, Type type)
        {
            return ProxyGeneratorInternal.RefactorMethodInternal(methodInfo, type);
        }

        public static CodeParameterDeclarationExpression RefactorParameter(ParameterInfo parameterInfo, int parameterNumber, ref CodeTypeMember codeTypeMember)
        {
            // codeTypeMember is passed to the helper by value, so the helper can change the member
            // object but cannot reassign the caller's variable.
            return ProxyGeneratorInternal.RefactorParameterInternal(parameterInfo, parameterNumber, codeTypeMember);
        }

        public static void RefactorParameterModifiers(string codeMemberEventMethodName, CodeStatementCollection codeMemberMethodStatements, CodeParameterDeclarationExpressionCollection codeMemberMethodParameters, out CodeVariableReferenceExpression parameterTypes, out CodeVariableReferenceExpression parameters, out CodeVariableReferenceExpression modifiers)
        {
            ProxyGeneratorInternal.RefactorParameterModifiersInternal(codeMemberEventMethodName, codeMemberMethodStatements, codeMemberMethodParameters, out parameterTypes, out parameters, out modifiers);
        }

        public static CodeMemberProperty RefactorProperty(ref CodeTypeDeclaration codeTypeDeclaration, PropertyInfo propertyInfo, bool hasGet, bool hasSet, Type type)
        {
            // hasGet and hasSet are local copies here, so anything the internal helper writes
            // through its ref parameters stays inside this method.
            return ProxyGeneratorInternal.RefactorPropertyInternal(propertyInfo, ref hasGet, ref hasSet, type);
        }

        public static MemberAttributes RefactorPropertyAccess(PropertyInfo propertyInfo)
        {
            return ProxyGeneratorInternal.RefactorPropertyAccessInternal(propertyInfo);
        }

        public static MemberInfo[] RemoveDuplicates(MemberInfo[] members)
        {
            // The helper's result is not used: the method returns the same array object it
            // received, so any effect on the array must be made in place.
            ProxyGeneratorInternal.RemoveDuplicatesInternal(members);
            return members;
        }
    }
}
