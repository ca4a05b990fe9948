/*
 * Builds CodeDOM source trees that wrap compiled classes, so that their members, including
 * non-public ones, can be reached through generated code that calls ReflectionExecuter at run
 * time. GenerateCodeInternal puts every given type into one namespace. GenerateTypeCodeInternal
 * emits, for each class, a wrapper that holds the wrapped instance in an object field, and an
 * inherited wrapper that derives from it; it fills the wrapper through ProxyGenerator calls and
 * the Refactor*Internal helpers, which translate constructors, fields, properties, methods and
 * parameters. Types that are not public are written as object, with their short name kept in
 * UserData and appended to member names. The access mode is stored in session state by
 * GenerateCodeInternal and read back by RefactorAccessInternal, so it must be set before any
 * member is built.
 */
using System;
using System.CodeDom;
using System.Reflection;

using DataLibrary.WebForms;

namespace DataLibrary.Reflection
{
    //These are methods to support ProxyGenerator class
    internal class ProxyGeneratorInternal
    {
        //This field holds name for field holding wrapped class object
        //This field holds name for parameter holding wrapped class object
        //This field holds name for property holding wrapped class object
        public const string m_MaskedMember = "m_MaskedMember",
                            m_MaskedParameter = "maskedMember",
                            m_MaskedProperty = @"MaskedMember";

        #region Properties

        //This field defines if we are going to attempt to set protected and non public members as public ones
        internal static bool m_UsePublic
        {
            // The flag lives in the session under "UsePublic", so it is shared by every reader in
            // the same session. A missing entry is first stored as false, so a read before any
            // write yields false instead of failing.
            get
            {
                // This check has to come before the unboxing cast below, because casting a null
                // entry to bool would throw.
                if(HttpContextInternal.Session["UsePublic"] == null)
                    HttpContextInternal.Session["UsePublic"] = false;
                return (bool)HttpContextInternal.Session["UsePublic"];
            }
            set
            {
                // GenerateCodeInternal writes this at the start of each run.
                // RefactorAccessInternal reads it for every access level it computes, so changing
                // it in the middle of a run changes the access of the members built after that
                // point.
                HttpContextInternal.Session["UsePublic"] = value;
            }
        }

        #endregion

        #region Methods

        #region private methods

        //This method attempts to de-obfuscate code by renaming classes and members starting with '_' followed by number
        internal static void DeObfuscateInternal(CodeTypeDeclaration codeTypeDeclaration, int levelNumber)
        {
            // The test needs an underscore followed by a digit. For example, "_12" qualifies, but
            // "_a" and "Foo" do not, and those keep their names.
            if (codeTypeDeclaration.Name[0] == '_' && codeTypeDeclaration.Name[1] >= '0' && codeTypeDeclaration.Name[1] <= '9')
            {
                // The level prefix is prepended to the original name. For example, a declaration
                // named "_12" processed at level 3 becomes "Level3_12".
                codeTypeDeclaration.Name = "Level" + levelNumber + codeTypeDeclaration.Name;
            }

            // Only the direct members of this declaration are visited. Nested type declarations
            // are members too, but none of the branches below handle them, so they are neither
            // renamed nor descended into here.
            for (int i = 0; i < codeTypeDeclaration.Members.Count; i++)
            {
                CodeTypeMember codeTypeMember = codeTypeDeclaration.Members[i];
                // This is the same underscore-and-digit test as for the type name. Members that
                // fail it are left untouched.
                if (codeTypeMember.Name[0] == '_' && codeTypeMember.Name[1] >= '0' && codeTypeMember.Name[1] <= '9')
                {
                    // These branches compare exact types, so subclasses such as CodeConstructor (a
                    // CodeMemberMethod) or CodeTypeDeclaration match none of them and keep their
                    // names.
                    if (codeTypeMember.GetType() == typeof (CodeMemberProperty))
                    {
                        CodeMemberProperty codeMemberProperty = (CodeMemberProperty) codeTypeMember;
                        // For an array reference, BaseType holds the element type's name, so the
                        // array rank is checked separately below to mark arrays.
                        string nativeType = codeMemberProperty.Type.BaseType;
                        // Hidden types were written as System.Object, with their real short name
                        // in the NativeType UserData entry by RefactorCodeTypeReferenceInternal.
                        // That name is preferred here, so the new member name shows the original
                        // type instead of Object.
                        if (nativeType == "System.Object" && codeMemberProperty.Type.UserData["NativeType"] != null)
                        {
                            nativeType = (string) codeMemberProperty.Type.UserData["NativeType"];
                        }
                        // Only the text after the last dot is kept. For example,
                        // "System.Collections.Hashtable" becomes "Hashtable", and a name without
                        // dots stays whole.
                        string[] pieces = nativeType.Split('.');
                        nativeType = pieces[pieces.Length - 1];
                        // Any nonzero rank adds a single "_Array" marker, so int[] and int[,]
                        // produce the same suffix.
                        if (codeMemberProperty.Type.ArrayRank != 0)
                        {
                            nativeType += "_Array";
                        }
                        // For example, a property "_7" of type string[] becomes
                        // "Prop_String_Array_7".
                        codeMemberProperty.Name = "Prop_" + nativeType + codeMemberProperty.Name;
                    }
                    else if (codeTypeMember.GetType() == typeof (CodeMemberMethod))
                    {
                        CodeMemberMethod codeMemberMethod = (CodeMemberMethod) codeTypeMember;
                        string nativeType = codeMemberMethod.ReturnType.BaseType;
                        if (nativeType == "System.Object" && codeMemberMethod.ReturnType.UserData["NativeType"] != null)
                        {
                            nativeType = (string) codeMemberMethod.ReturnType.UserData["NativeType"];
                        }
                        string[] pieces = nativeType.Split('.');
                        nativeType = pieces[pieces.Length - 1];
                        if (codeMemberMethod.ReturnType.ArrayRank != 0)
                        {
                            nativeType += "_Array";
                        }
                        // Methods are named after their return type. For example, "_2" returning
                        // void becomes "Meth_Void_2", and one returning a hidden type Node becomes
                        // "Meth_Node_2".
                        codeMemberMethod.Name = "Meth_" + nativeType + codeMemberMethod.Name;
                    }
                    else if (codeTypeMember.GetType() == typeof (CodeMemberField))
                    {
                        CodeMemberField codeMemberField = (CodeMemberField) codeTypeMember;
                        string nativeType = codeMemberField.Type.BaseType;
                        if (nativeType == "System.Object" && codeMemberField.Type.UserData["NativeType"] != null)
                        {
                            nativeType = (string) codeMemberField.Type.UserData["NativeType"];
                        }
                        string[] pieces = nativeType.Split('.');
                        nativeType = pieces[pieces.Length - 1];
                        if (codeMemberField.Type.ArrayRank != 0)
                        {
                            nativeType += "_Array";
                        }
                        // Fields get the type name but no kind prefix. For example, an int field
                        // "_4" becomes "Int32_4".
                        codeMemberField.Name = nativeType + codeMemberField.Name;
                    }
                    else
                    {
                        codeTypeMember.Name = codeTypeMember.Name;
                    }
                }

            }
        }

        //This method generates a CodeCompileUnit for given types
        //  refactorAllAsPublic     -->     is used if we wish code to ignore any restrictions like non-public or protected or whatsoever and
        //                              set them all as public ones (only when refactorPublic, refactorProtected and refactorPrivate are all set to true!)
        //This is a very important method as it attempts to utilize all accessibility features from reflection classes and write code which will
        //  reflect que capabilities of the wrapped class
        internal static CodeCompileUnit GenerateCodeInternal(Type[] types, string targetNameSpace, bool refactorAllAsPublic, bool refactorPublic, bool refactorProtected, bool refactorPrivate, bool generateNestedTypes, int levelNumber)
        {
            // The flag is stored in session before any member is built, because
            // RefactorAccessInternal reads it back for every access level.
            m_UsePublic = refactorAllAsPublic;

            //Creates a new CodeCompileUnit
            CodeCompileUnit result = new CodeCompileUnit();
            //Adds reference to original Assembly
            result.ReferencedAssemblies.Add(types[0].Assembly.FullName);
            //Creates new namespace
            CodeNamespace codeNamespace = new CodeNamespace(targetNameSpace);
            //Adds newly created namespace to result's namespace collection
            result.Namespaces.Add(codeNamespace);
            //Adds new import to namespace imports
            codeNamespace.Imports.Add(new CodeNamespaceImport("System"));

            // These are passed by ref into GenerateTypeCode, which may leave them as they are. For
            // a non-class type the values from the previous iteration would stay behind and be
            // added again, so they are reset per type.
            CodeTypeDeclaration wrapper = null;
            CodeTypeDeclaration inheritWrapper = null;

            
            //Iterates trough given types and generates code according to given parameters
            foreach (Type type in types)
            {
                wrapper = null;
                inheritWrapper = null;
                // Every type starts from the same levelNumber passed in, so sibling types share
                // one level. When both references come back null, nothing is added for that type.
                ProxyGenerator.GenerateTypeCode(type, refactorAllAsPublic, refactorPublic, refactorProtected, refactorPrivate, generateNestedTypes, levelNumber, ref wrapper, ref inheritWrapper);
                // The wrapper is added before its inherited wrapper, so the base class precedes
                // the derived class in the namespace.
                if (wrapper != null)
                    codeNamespace.Types.Add(wrapper);

                if (inheritWrapper != null)
                    codeNamespace.Types.Add(inheritWrapper);
            }

            // The compile unit holds exactly one namespace, which imports System and contains the
            // wrappers for all given types.
            return result;
        }

        //This method generates code for given type and appends its CodeTypeDeclaration to given namespace
        internal static void GenerateTypeCodeInternal(Type type, bool refactorAllAsPublic, bool refactorPublic, bool refactorProtected, bool refactorPrivate, bool generateNestedTypes, ref int levelNumber, ref CodeTypeDeclaration baseWrapper, ref CodeTypeDeclaration inheritedWrapper)
        {
            // levelNumber is passed by reference, so the increment is visible to the caller.
            // Nested types and both renaming calls below use the raised value. For example, when
            // called with 0, this type's renamed declarations get the "Level1" prefix.
            levelNumber++;

            //Only classes will be tested
            if (type.IsClass)
            {
                //Creates code type declaration for base wrapper
                CodeTypeDeclaration wrapper = new CodeTypeDeclaration(type.Name + "Wrapper");

                // Nested types are generated only when asked for. Once started, every deeper level
                // is also generated, because true is passed down for generateNestedTypes.
                if (generateNestedTypes)
                {
                    //Generates all accessible nested types
                    Type[] nestedTypes = TypeGetter.GetNestedTypes(type, refactorPublic, refactorPrivate || refactorProtected);
                    if (nestedTypes != null)
                    {
                        foreach (Type nestedType in nestedTypes)
                        {
                            // New null slots are created for each nested type, so a nested type
                            // that yields nothing cannot leave behind the previous iteration's
                            // wrappers to be added twice.
                            CodeTypeDeclaration nestedTypeAsWrapper = null;
                            CodeTypeDeclaration nestedTypeAsWrapperInherit = null;
                            //Generates all subsequent nested types
                            ProxyGenerator.GenerateTypeCode(nestedType, refactorAllAsPublic, refactorPublic, refactorProtected, refactorPrivate, true, levelNumber, ref nestedTypeAsWrapper, ref nestedTypeAsWrapperInherit);
                            // Nested wrappers become members of this wrapper, so they are emitted
                            // as nested classes inside it.
                            if (nestedTypeAsWrapper != null)
                                wrapper.Members.Add(nestedTypeAsWrapper);

                            if (nestedTypeAsWrapperInherit != null)
                                wrapper.Members.Add(nestedTypeAsWrapperInherit);
                        }
                    }
                }

                //Adds a comment to the wrapper class
                wrapper.Comments.Add(new CodeCommentStatement("<summary>", true));
                wrapper.Comments.Add(new CodeCommentStatement("This is a Wrapper Class for " + type.Name, true));
                wrapper.Comments.Add(new CodeCommentStatement("</summary>", true));

                //Creates code type declaration for inherited wrapper
                inheritedWrapper = new CodeTypeDeclaration(type.Name + "InheritedWrapper");
                #region private fields section

                //Creates a field which will hold Type's object
                CodeMemberField field = new CodeMemberField();
                // The field carries both the start and the end of the Fields region, so the region
                // wraps this single member.
                field.StartDirectives.Add(new CodeRegionDirective(CodeRegionMode.Start, "Fields"));
                field.Comments.Add(new CodeCommentStatement("<summary>", true));
                field.Comments.Add(new CodeCommentStatement("This field is used to hold wrapped type", true));
                field.Comments.Add(new CodeCommentStatement("</summary>", true));
                // All generated bodies read and write the wrapped object through this name, either
                // as a bare field reference or as this.m_MaskedMember.
                field.Name = ProxyGeneratorInternal.m_MaskedMember;
                // Family makes the field protected. This lets the inherited wrapper, which derives
                // from this wrapper, assign it in its own constructors.
                field.Attributes = MemberAttributes.Family;
                field.Type = new CodeTypeReference(typeof(Object));
                field.EndDirectives.Add(new CodeRegionDirective(CodeRegionMode.End, "Fields"));

                //Appends fields section to wrapper
                wrapper.Members.Add(field);

                #endregion
                #region constructors section

                #region overloaded constructor
                //Creates a constructor which sets Field according to given Type's object
                CodeConstructor constructor = new CodeConstructor();
                constructor.Comments.Add(new CodeCommentStatement("<summary>", true));
                constructor.Comments.Add(new CodeCommentStatement("This Constructor is used if you already have an object of wrapped type", true));
                constructor.Comments.Add(new CodeCommentStatement("</summary>", true));
                constructor.Comments.Add(new CodeCommentStatement("<param name=\"" + ProxyGeneratorInternal.m_MaskedParameter + "\">This is the previously generated object.</param>", true));
                constructor.Attributes = MemberAttributes.Public;
                constructor.StartDirectives.Add(new CodeRegionDirective(CodeRegionMode.Start, "Wrapper class Constructors"));

                // The parameter is typed object, so any wrapped class instance, including one of a
                // hidden type, can be passed in. Its name matches the param tag written above.
                constructor.Parameters.Add(new CodeParameterDeclarationExpression(new CodeTypeReference(typeof (object).FullName), ProxyGeneratorInternal.m_MaskedParameter));

                // The field reference has no target object, so the generated assignment uses the
                // bare field name.
                CodeFieldReferenceExpression fieldReference = new CodeFieldReferenceExpression();
                fieldReference.FieldName = ProxyGeneratorInternal.m_MaskedMember;
                CodeVariableReferenceExpression maskedVariable = new CodeVariableReferenceExpression {VariableName = ProxyGeneratorInternal.m_MaskedParameter};
                CodeAssignStatement assignStatement = new CodeAssignStatement(fieldReference, maskedVariable);
                
                constructor.Statements.Add(assignStatement);
                //Appends overloaded constructor to wrapper
                wrapper.Members.Add(constructor);

                //Creates a constructor which sets Field to null
                constructor = new CodeConstructor();
                // The parameterless constructor assigns nothing, so m_MaskedMember stays null
                // until a Construct_Member method or the MaskedMember property sets it.
                constructor.Attributes = MemberAttributes.Public;
                constructor.Comments.Add(new CodeCommentStatement("<summary>", true));
                constructor.Comments.Add(new CodeCommentStatement("This Constructor is used if you want to instanciate an object of wrapped type using 'ConstructMember' methods and setting MaskedMemeber value manually.", true));
                constructor.Comments.Add(new CodeCommentStatement("</summary>", true));
                // This closes the constructor region that was opened on the first constructor
                // above, so the two hand-built constructors share one region.
                constructor.EndDirectives.Add(new CodeRegionDirective(CodeRegionMode.End, "Wrapper class Constructors"));
                //Appends empty constructor to wrapper
                wrapper.Members.Add(constructor);
                #endregion

                #region Property holding wrapped type
                // The property type is built from object through the same refactoring used for
                // wrapped member types.
                CodeTypeReference propertyType = ProxyGenerator.RefactorCodeTypeReference(typeof (object));
                //Creates a new property
                CodeMemberProperty property = new CodeMemberProperty();
                property.StartDirectives.Add(new CodeRegionDirective(CodeRegionMode.Start, "Property reflecting " + m_MaskedMember));
                property.Comments.Add(new CodeCommentStatement("<summary>", true));
                property.Comments.Add(new CodeCommentStatement("This property is used to publicate externally the field holding wrapped type", true));
                property.Comments.Add(new CodeCommentStatement("</summary>", true));
                property.Type = propertyType;
                property.Name = ProxyGeneratorInternal.m_MaskedProperty;
                // A suffix is appended only when the reference carries a NativeType UserData
                // entry. Otherwise the property is named plainly "MaskedMember".
                property.Name += propertyType.UserData["NativeType"]?.ToString();
                property.Attributes = MemberAttributes.Public;
                property.HasGet = true;
                property.HasSet = true;

                //Sets property's return statement 
                CodeVariableReferenceExpression getField = new CodeVariableReferenceExpression(ProxyGeneratorInternal.m_MaskedMember);
                // Both the getter and the setter go straight to m_MaskedMember, so the property
                // and the field always hold the same object. The getter casts it to the property
                // type.
                assignStatement = new CodeAssignStatement(
                    new CodeVariableReferenceExpression(ProxyGeneratorInternal.m_MaskedMember),
                    new CodePropertySetValueReferenceExpression());
                property.GetStatements.Add(new CodeMethodReturnStatement(new CodeCastExpression(propertyType, getField)));
                property.SetStatements.Add(assignStatement);

                property.EndDirectives.Add(new CodeRegionDirective(CodeRegionMode.End, "Property reflecting " + m_MaskedMember));
                //Appends property to wrapper
                wrapper.Members.Add(property);
                #endregion

                #endregion base class methods refactoring
                #region Fields and Properties and Methods refactoring

                // This flag marks whether the current section's region start has been placed. It
                // is reset before each of the member sections below.
                bool first = true;

                #region Constructors

                //gets all constructors (will use nonpublic and includes protected)
                MemberInfo[] memberInfo = ReflectionHelper.GetAllConstructors(type, refactorPublic, refactorProtected, refactorPrivate, true);
                //Removes duplicates
                ConstructorInfo[] constructorInfo = (ConstructorInfo[])ProxyGenerator.RemoveDuplicates(memberInfo);

                // This slot receives the wrapper-side Construct_Member method that
                // RefactorConstructor produces for each wrapped constructor.
                CodeMemberMethod codeMemberMethodForConstructors = null;
                // The variable is reused, but it is cleared first, so the hand-built parameterless
                // constructor already added above is not taken for a refactored one.
                constructor = null;

                // These track the last member emitted in each list, so the region end directive
                // can be attached to it after the loop.
                CodeTypeMember lastMethod = null;
                CodeTypeMember lastInheritedConstructor = null;

                //For every valid constructor method
                foreach (ConstructorInfo constructorMethod in constructorInfo)
                {
                    //Refactoring constructor for wrapper class
                    ProxyGenerator.RefactorConstructor(ref wrapper, constructorMethod, ref codeMemberMethodForConstructors, ref constructor);
                    //Appending region attribute to first method
                    if (first && codeMemberMethodForConstructors != null)
                    {
                        // The region start goes on the first refactored constructor method, and
                        // the matching end goes on the last one after the loop. With a single
                        // constructor, the same member carries both.
                        codeMemberMethodForConstructors.StartDirectives.Add(new CodeRegionDirective(CodeRegionMode.Start, "Methods reflecting wrapped class Constructor"));
                        first = false;
                        if (constructor != null)
                        {
                            // The inherited wrapper's region is opened only alongside the first
                            // wrapper method, so both regions start on the same wrapped
                            // constructor.
                            constructor.StartDirectives.Add(new CodeRegionDirective(CodeRegionMode.Start, "Inherited class constructors reflecting wrapped class Constructor"));
                        }
                    }
                    

                    // Each wrapped constructor yields a Construct_Member method on the wrapper and
                    // a real constructor on the inherited wrapper, which calls that method.
                    if (codeMemberMethodForConstructors != null)
                    {
                        lastMethod = codeMemberMethodForConstructors;
                        wrapper.Members.Add(codeMemberMethodForConstructors);
                    }
                    if (constructor != null)
                    {
                        lastInheritedConstructor = constructor;
                        inheritedWrapper.Members.Add(constructor);
                    }
                }
                // When no constructor was refactored, neither a start nor an end directive is
                // emitted, so the regions stay balanced.
                if (lastMethod != null) lastMethod.EndDirectives.Add(new CodeRegionDirective(CodeRegionMode.End, "Methods reflecting wrapped class Constructor"));
                if (lastInheritedConstructor != null) lastInheritedConstructor.EndDirectives.Add(new CodeRegionDirective(CodeRegionMode.End, "Inherited class constructor reflecting wrapped class Constructor"));
                #endregion

                #region Fields

                // Fields are exposed as properties, whose bodies reach the wrapped field through
                // ReflectionExecuter instead of declaring a field of their own.
                memberInfo = ReflectionHelper.GetAllFields(type, refactorPublic, refactorProtected, refactorPrivate, true);
                //Removes duplicates
                FieldInfo[] fieldInfos = (FieldInfo[])ProxyGenerator.RemoveDuplicates(memberInfo);

                first = true;
                lastMethod = null;
                //For every valid field returning a reference to it
                foreach (FieldInfo fieldInfo in fieldInfos)
                {
                    //Refactors wrapped class field as a property
                    property = ProxyGenerator.RefactorFieldAsProperty(fieldInfo, type);
                    // The first non-null property opens the region. Null results from
                    // RefactorFieldAsProperty are skipped and do not count as first.
                    if (first && property != null)
                    {
                        property.StartDirectives.Add(new CodeRegionDirective(CodeRegionMode.Start, "Properties reflecting wrapped class Fields as Properties"));
                        first = false;
                    }
                    
                    if (property != null)
                    {
                        lastMethod = property;
                        wrapper.Members.Add(property);
                    }
                }
                if (lastMethod != null) lastMethod.EndDirectives.Add(new CodeRegionDirective(CodeRegionMode.End, "Properties reflecting wrapped class Fields as Properties"));
                #endregion

                #region Properties

                // The property section repeats the same pattern: collect, drop duplicates,
                // refactor each item, and wrap the kept ones in one region.
                memberInfo = ReflectionHelper.GetAllProperties(type, refactorPublic, refactorProtected, refactorPrivate, true);
                //Removes duplicates
                PropertyInfo[] properties = (PropertyInfo[])ProxyGenerator.RemoveDuplicates(memberInfo);

                first = true;
                lastMethod = null;

                //For every valid property
                foreach (PropertyInfo propertyInfo in properties)
                {
                    #region Refactoring property for wrapper
                    //Refactors wrapped class reading and writing
                    if(propertyInfo != null)
                    {
                        // The two booleans say whether ReflectionHelper finds a getter and a
                        // setter for the wrapped property. The refactoring uses them to decide
                        // which accessors to emit.
                        property = ProxyGenerator.RefactorProperty(
                            ref wrapper,
                            propertyInfo,
                            ReflectionHelper.GetPropertyGetMethod(propertyInfo) != null,
                            ReflectionHelper.GetPropertySetMethod(propertyInfo) != null,
                            type);
                        // A null result, for example a property without any accessor, is left out
                        // and does not open the region.
                        if (first && property != null)
                        {
                            property.StartDirectives.Add(new CodeRegionDirective(CodeRegionMode.Start, "Properties reflecting wrapped class Properties"));
                            first = false;
                        }
                        
                        if (property != null)
                        {
                            lastMethod = property;
                            wrapper.Members.Add(property);
                        }
                    }
                    #endregion
                }
                if (lastMethod != null) lastMethod.EndDirectives.Add(new CodeRegionDirective(CodeRegionMode.End, "Properties reflecting wrapped class Properties"));
                #endregion

                #region Methods
                //gets all methods (will use nonpublic and includes protected)
                memberInfo = ReflectionHelper.GetAllMethods(type, refactorPublic, refactorProtected, refactorPrivate, true);
                //Removes duplicates
                MethodInfo[] methodInfos = (MethodInfo[])ProxyGenerator.RemoveDuplicates(memberInfo);

                first = true;
                lastMethod = null;
                //For every valid method
                foreach (MethodInfo methodInfo in methodInfos)
                {
                    #region Refactoring method for wrapper
                    // Each wrapped method becomes one wrapper method whose body forwards the call
                    // through ReflectionExecuter. Null results are skipped.
                    CodeMemberMethod method = ProxyGenerator.RefactorMethod(ref wrapper, methodInfo, type);
                    if (first && method != null)
                    {
                        method.StartDirectives.Add(new CodeRegionDirective(CodeRegionMode.Start, "Methods reflecting wrapped class Methods"));
                        first = false;
                    }
                    if (method != null)
                    {
                        lastMethod = method;
                        wrapper.Members.Add(method);
                    }
                    #endregion
                }
                if (lastMethod != null) lastMethod.EndDirectives.Add(new CodeRegionDirective(CodeRegionMode.End, "Methods reflecting wrapped class Methods"));
                #endregion

                if (string.IsNullOrEmpty(wrapper.Name)) wrapper.Name = type.Name;
                
                // Renaming runs after all members have been added, so it covers them as well. The
                // renamed declaration is handed back through baseWrapper.
                baseWrapper = ProxyGenerator.DeObfuscate(wrapper, levelNumber);

                inheritedWrapper.Comments.Add(new CodeCommentStatement("<summary>", true));
                inheritedWrapper.Comments.Add(new CodeCommentStatement("This class is used if you want to use directly base class constructors", true));
                inheritedWrapper.Comments.Add(new CodeCommentStatement("</summary>", true));

                // The base type is read from baseWrapper after renaming, so it matches the final
                // wrapper name. For example, for a wrapped type "_1", this gives "Level1_1Wrapper"
                // rather than "_1Wrapper".
                inheritedWrapper.BaseTypes.Add(new CodeTypeReference(baseWrapper.Name));

                // The inherited wrapper is renamed at the same level. Its own name ends in
                // "InheritedWrapper" and is changed only when the wrapped type's name starts with
                // an underscore and a digit.
                inheritedWrapper = ProxyGenerator.DeObfuscate(inheritedWrapper, levelNumber);
                #endregion
            }
        }

        //This method returns valid accessibility for a method
        internal static MemberAttributes RefactorAccessInternal(bool isStatic, bool isFamily, bool isFamilyAndAssembly, bool isFamilyOrAssembly, bool isPrivate)
        {
            MemberAttributes result;
            // The session flag picks the mode. When it is set, access depends only on whether the
            // member is static; otherwise RefactorAccessNormal maps the reflected visibility
            // flags.
            if(m_UsePublic)
            {
                result = ProxyGenerator.RefactorAccessPublic(isStatic);
            }
            else
            {
                result = ProxyGenerator.RefactorAccessNormal(isStatic, isFamily, isFamilyAndAssembly, isFamilyOrAssembly, isPrivate);
            }
            

            return result;
        }
        //This method returns valid accessibility for a method with immediate approach
        internal static MemberAttributes RefactorAccessNormalInternal(bool isStatic, bool isFamily, bool isFamilyAndAssembly, bool isFamilyOrAssembly, bool isPrivate)
        {
            // Cases traced through the branches below: a non-static public or protected member
            // gives Public; a non-static private or internal protected member gives Family; a
            // static private member gives Static with Family; a static public one gives Static
            // with Public.
            MemberAttributes result = 0;

            // For static members the flags are combined with OR. For example, a static protected
            // internal member that is not private ends up as Static combined with both Family and
            // Public.
            if (isStatic)
            {
                MemberAttributes recurse = MemberAttributes.Static;
                if (isFamily)
                {
                    recurse = recurse | MemberAttributes.Public;
                }
                if (isFamilyAndAssembly)
                {
                    recurse = recurse | MemberAttributes.Family;
                }
                if (isFamilyOrAssembly)
                {
                    recurse = recurse | MemberAttributes.Family;
                }

                if (isPrivate)
                {
                    result = recurse | MemberAttributes.Family;
                }
                else
                {
                    result = recurse | MemberAttributes.Public;
                }

            }
            else if (!isFamily)
            {
                // When the member is not family, any of these three flags maps to Family, and only
                // a member with none of them stays Public.
                if (isFamilyAndAssembly)
                {
                    result = MemberAttributes.Family;
                }
                else if (isFamilyOrAssembly)
                {
                    result = MemberAttributes.Family;
                }
                else if (isPrivate)
                {
                    result = MemberAttributes.Family;
                }
                else
                {
                    result = MemberAttributes.Public;
                }
            }
            else
            {
                result = MemberAttributes.Public;
            }
            return result;
        }

        //This method refactors a given type as a CodeTypeReference
        internal static CodeTypeReference RefactorCodeTypeReferenceInternal(Type fieldType)
        {
            // A null type gives a null reference, and callers that read UserData from it would
            // then fail.
            if(fieldType == null)
                return null;

            // IsPublic is false for nested types, even nested public ones, and for non-public
            // top-level types, so all of these become object. For example, a private nested Node
            // gives object with NativeType "Node", and "Node&" gives "NodeRef".
            if(fieldType.IsPublic == false)
            {
                CodeTypeReference result = new CodeTypeReference(typeof (object))
                                               {UserData = {["NativeType"] = fieldType.Name.Replace("&", "Ref")}};
                return result;
            }
            // Public top-level types keep their full name, for example "System.String", and carry
            // no NativeType entry, so member names built from them get no suffix.
            return new CodeTypeReference(fieldType.FullName);
        }

        //Refactors a constructor as a CodeMemberMethod type and a CodeConstructor type
        internal static void RefactorConctructorInternal(ConstructorInfo constructorInfo, ref CodeMemberMethod constructorMethod, ref CodeConstructor refactoredConstructor)
        {
            // A null constructorInfo leaves both ref arguments unchanged, so the caller keeps
            // whatever values they held before.
            if (constructorInfo != null)
            {
                CodeTypeReference returnType = new CodeTypeReference(typeof(object).FullName);

                //Creates a new method
                constructorMethod = new CodeMemberMethod();
                refactoredConstructor = new CodeConstructor();

                #region instanciation
                //Appends comments into code type declaration
                constructorMethod.Comments.Add(new CodeCommentStatement("<summary>", true));
                constructorMethod.Comments.Add(new CodeCommentStatement("This method reflects a wrapped class constructor", true));
                constructorMethod.Comments.Add(new CodeCommentStatement("</summary>", true));

                refactoredConstructor.Comments.Add(new CodeCommentStatement("<summary>", true));
                refactoredConstructor.Comments.Add(new CodeCommentStatement("This inherited class constructor reflects a wrapped class constructor", true));
                refactoredConstructor.Comments.Add(new CodeCommentStatement("</summary>", true));

                //Make a local pointer to last method for easyer usage
                CodeMemberMethod constructorMethodLocal = constructorMethod;

                constructorMethodLocal.ReturnType = returnType;
                // The static variant declares a local named m_MaskedMember. The assignment and the
                // return below use a field reference without a target, so in a static method that
                // name binds to this local.
                if (constructorInfo.IsStatic)
                {
                    constructorMethodLocal.Statements.Add(new CodeVariableDeclarationStatement(typeof (object), ProxyGeneratorInternal.m_MaskedMember));
                    // Static and instance variants get different base names. Parameter suffixes
                    // are then appended, which keeps overloads apart.
                    constructorMethodLocal.Name = "Construct_Member_Static";
                }
                else
                {
                    constructorMethodLocal.Name = "Construct_Member";
                }

                constructorMethodLocal.Attributes = RefactorAccessInternal(constructorInfo.IsStatic, constructorInfo.IsFamily,
                                                                            constructorInfo.IsFamilyAndAssembly,
                                                                            constructorInfo.IsFamilyOrAssembly,
                                                                            constructorInfo.IsPrivate);

                // The inherited constructor gets the same access as the wrapper method, both
                // derived from the wrapped constructor's visibility or from the session flag.
                refactoredConstructor.Attributes = RefactorAccessInternal(constructorInfo.IsStatic, constructorInfo.IsFamily,
                                                            constructorInfo.IsFamilyAndAssembly,
                                                            constructorInfo.IsFamilyOrAssembly,
                                                            constructorInfo.IsPrivate);

                //Gets all Parameters for this constructor
                ParameterInfo[] parameters = constructorInfo.GetParameters();
                //Iterates trough parameters adding them to method's parameters
                for (int i = 0; i < parameters.Length; i++)
                {
                    // RefactorParameter takes the member by reference and may replace it, so the
                    // local is reassigned from the returned object after every parameter.
                    CodeTypeMember method = constructorMethodLocal;
                    constructorMethodLocal.Parameters.Add(ProxyGenerator.RefactorParameter(parameters[i], i, ref method));
                    constructorMethodLocal = (CodeMemberMethod) method;

                    method = refactoredConstructor;
                    // The same ParameterInfo is refactored a second time, so the inherited
                    // constructor gets its own parameter declaration instead of sharing the
                    // method's object.
                    refactoredConstructor.Parameters.Add(ProxyGenerator.RefactorParameter(parameters[i], i, ref method));
                    refactoredConstructor = (CodeConstructor)method;

                    // A hidden parameter type adds its short name. For example, a constructor
                    // (Node n, int x) with Node hidden gives "Construct_MemberNode", and int adds
                    // nothing because it has no ParameterType entry.
                    constructorMethodLocal.Name = constructorMethodLocal.Name + constructorMethodLocal.Parameters[i].UserData["ParameterType"]?.ToString();
                }

                // The CreateObject arguments are, in order: the declaring type's full name as a
                // string, the parameter types, the modifiers, and the parameter values.
                CodeExpression[] codeExpressions = new CodeExpression[4];
                CodeTypeReferenceExpression codeTypeReferenceExpression = new CodeTypeReferenceExpression("DataLibrary.Reflection.ReflectionExecuter");
                codeExpressions[0] = new CodePrimitiveExpression(constructorInfo.DeclaringType.FullName);
                
                CodeVariableReferenceExpression parameterTypes, parameters1, modifiers;
                // The array locals are emitted into the method body before the CreateObject call
                // that is added below, so they are declared and filled first. Their names begin
                // with the suffixed method name.
                ProxyGenerator.RefactorParameterModifiers(constructorMethodLocal.Name,
                    constructorMethodLocal.Statements, constructorMethodLocal.Parameters, out parameterTypes, out parameters1, out modifiers);
                codeExpressions[1] = new CodeVariableReferenceExpression(parameterTypes.VariableName);
                codeExpressions[2] = new CodeVariableReferenceExpression(modifiers.VariableName);
                codeExpressions[3] = new CodeVariableReferenceExpression(parameters1.VariableName);

                CodeMethodInvokeExpression methodInvokeExpression = new CodeMethodInvokeExpression(
                    codeTypeReferenceExpression,
                    "CreateObject", codeExpressions
                    );

                // Because there is no target object, the reference binds to the field in the
                // instance variant and to the local in the static variant.
                CodeFieldReferenceExpression masterizedFieldReference = new CodeFieldReferenceExpression();
                masterizedFieldReference.FieldName = ProxyGeneratorInternal.m_MaskedMember;

                CodeAssignStatement assignStatement = new CodeAssignStatement(
                    masterizedFieldReference,
                    methodInvokeExpression
                    );

                // The generated method stores the new object in m_MaskedMember first and then
                // returns that same reference.
                constructorMethodLocal.Statements.Add(assignStatement);
                constructorMethodLocal.Statements.Add(new CodeMethodReturnStatement(masterizedFieldReference));

                CodeExpression[] inheritedParams = new CodeExpression[constructorMethodLocal.Parameters.Count];
                for (int i = 0; i < constructorMethodLocal.Parameters.Count; i++)
                {
                    // The arguments are plain variable references by name, so the inherited
                    // constructor forwards its own parameters to the method one by one.
                    inheritedParams[i] = new CodeVariableReferenceExpression(constructorMethodLocal.Parameters[i].Name);
                }

                // The inherited constructor calls the wrapper's Construct_Member method on this
                // and stores the result in the protected field. Both are reachable because the
                // inherited wrapper derives from the wrapper.
                methodInvokeExpression = new CodeMethodInvokeExpression(
                    new CodeMethodReferenceExpression(new CodeThisReferenceExpression(), constructorMethodLocal.Name),
                    inheritedParams
                    );
                refactoredConstructor.Statements.Add(
                    new CodeAssignStatement(
                        new CodeFieldReferenceExpression(new CodeThisReferenceExpression(), ProxyGeneratorInternal.m_MaskedMember),
                        methodInvokeExpression));
                #endregion

                // The reassigned local is written back, so the caller receives the method object
                // that the parameter calls returned.
                constructorMethod = constructorMethodLocal;
            }
        }

        //This method refactors wrapped field as a CodeMemberProperty
        internal static CodeMemberProperty RefactorFieldAsPropertyInternal(FieldInfo fieldInfo, Type type)
        {
            CodeMemberProperty result;
            //If given field value is null returns null
            if (fieldInfo == null)
            {
                result = null;
            }
            else
            {
                //Refactors field type
                CodeTypeReference returnType = RefactorCodeTypeReferenceInternal(fieldInfo.FieldType);

                //Creates a new property
                result = new CodeMemberProperty();

                //Adds comments to property declaration
                result.Comments.Add(new CodeCommentStatement("<summary>", true));
                result.Comments.Add(new CodeCommentStatement("This property reflects field '" + fieldInfo.Name + "' of type '" + fieldInfo.FieldType + "' type.", true));
                result.Comments.Add(new CodeCommentStatement("</summary>", true));
                //Sets method's return type
                result.Type = returnType;

                // The text after the last dot is kept, and a name without a dot stays whole
                // because LastIndexOf returns -1. For example, "IFace.Value" becomes "Value".
                string name = fieldInfo.Name.Substring(fieldInfo.Name.LastIndexOf('.') + 1);

                result.Name = name;
                // For example, a field "head" of hidden type Node becomes the property "headNode".
                // The name passed to the executer below stays "head".
                result.Name += returnType.UserData["NativeType"]?.ToString();
                // The access comes from the field's own visibility flags, through the same mapping
                // used for methods.
                result.Attributes = ProxyGenerator.RefactorAccess(fieldInfo.IsStatic, fieldInfo.IsFamily, fieldInfo.IsFamilyAndAssembly,
                                                fieldInfo.IsFamilyOrAssembly, fieldInfo.IsPrivate);

                // A field always gets both accessors, whatever its own modifiers.
                result.HasGet = true;
                result.HasSet = true;

                //Sets method's body
                CodeTypeReferenceExpression codeTypeReferenceExpressionForExecuter =
                        new CodeTypeReferenceExpression("DataLibrary.Reflection.ReflectionExecuter");

                CodeMethodInvokeExpression codeMethodInvokeForGet;
                CodeMethodInvokeExpression codeMethodInvokeForSet;
                // Instance fields are reached through m_MaskedMember. Static fields are reached
                // through a type expression for the wrapped type, so no instance is needed.
                if (!fieldInfo.IsStatic)
                {
                    codeMethodInvokeForGet =
                       new CodeMethodInvokeExpression(codeTypeReferenceExpressionForExecuter,
                        "GetFieldValue",
                        new CodeVariableReferenceExpression(ProxyGeneratorInternal.m_MaskedMember),
                        new CodePrimitiveExpression(name),
                        ProxyGenerator.GetTypeExpression(fieldInfo.FieldType.FullName)
                       );

                    codeMethodInvokeForSet =
                       new CodeMethodInvokeExpression(codeTypeReferenceExpressionForExecuter,
                        "SetFieldValue",
                        new CodeVariableReferenceExpression(ProxyGeneratorInternal.m_MaskedMember),
                        new CodePrimitiveExpression(name),
                        ProxyGenerator.GetTypeExpression(fieldInfo.FieldType.FullName),
                        new CodePropertySetValueReferenceExpression()
                       );
                }
                else
                {
                    codeMethodInvokeForGet =
                       new CodeMethodInvokeExpression(codeTypeReferenceExpressionForExecuter,
                        "GetFieldValue",
                        ProxyGenerator.GetTypeExpression(type.FullName),
                        new CodePrimitiveExpression(name),
                        ProxyGenerator.GetTypeExpression(fieldInfo.FieldType.FullName)
                       );

                    codeMethodInvokeForSet =
                       new CodeMethodInvokeExpression(codeTypeReferenceExpressionForExecuter,
                        "SetFieldValue",
                        ProxyGenerator.GetTypeExpression(type.FullName),
                        new CodePrimitiveExpression(name),
                        ProxyGenerator.GetTypeExpression(fieldInfo.FieldType.FullName),
                        new CodePropertySetValueReferenceExpression()
                       );
                }

                // The executer's result is cast to the refactored type, which is object for hidden
                // field types.
                result.GetStatements.Add(
                    new CodeMethodReturnStatement(
                     new CodeCastExpression(returnType, codeMethodInvokeForGet))
                    );

                // The setter passes the incoming value along with the same target, name and field
                // type as the getter.
                result.SetStatements.Add(
                     new CodeExpressionStatement(codeMethodInvokeForSet)
                    );
            }
            return result;
        }

        //This method refactors wrapped method as a CodeMemberMethod
        internal static CodeMemberMethod RefactorMethodInternal(MethodInfo methodInfo, Type type)
        {
            CodeMemberMethod result = null;
            //If given MethodInfo is not null
            if (methodInfo != null)
            {
                //Refactors return MethodInfo type
                CodeTypeReference returnType = RefactorCodeTypeReferenceInternal(methodInfo.ReturnType);
                
                //Creates a new method
                result = new CodeMemberMethod();

                //Adds comments to method declaration
                result.Comments.Add(new CodeCommentStatement("<summary>", true));
                result.Comments.Add(new CodeCommentStatement("This method reflects method '" + methodInfo.Name + "' returning type '" + methodInfo.ReturnType + "' type.", true));
                result.Comments.Add(new CodeCommentStatement("</summary>", true));
                //Sets method's return type
                result.ReturnType = returnType;

                // Only the text after the last dot is kept. For example, an explicit
                // implementation "IFace.Run" becomes "Run".
                string name = methodInfo.Name.Substring(methodInfo.Name.LastIndexOf('.') + 1);

                result.Name = name;
                result.Name += returnType.UserData["NativeType"]?.ToString();
                // Access is computed through the session-dependent mapping, so the same method can
                // come out Public or keep its reflected visibility.
                result.Attributes = RefactorAccessInternal(methodInfo.IsStatic, methodInfo.IsFamily, methodInfo.IsFamilyAndAssembly, methodInfo.IsFamilyOrAssembly, methodInfo.IsPrivate);


                ParameterInfo[] parameters = methodInfo.GetParameters();
                //Iterates trough parameters adding them to method's parameters
                for (int i = 0; i < parameters.Length; i++)
                {
                    // The method is passed by value here, so the reassignment below keeps result
                    // pointing at the same object. RefactorParameterInternal adds each param doc
                    // comment to it.
                    CodeTypeMember method = result;
                    result.Parameters.Add(RefactorParameterInternal(parameters[i], i, method));
                    result = (CodeMemberMethod)method;
                    // For example, "Find" returning hidden Node with one hidden Key parameter
                    // becomes "FindNodeKey". Overloads whose hidden types differ therefore get
                    // different wrapper names.
                    result.Name = result.Name + result.Parameters[i].UserData["ParameterType"]?.ToString();
                }

                //Sets method's body
                CodeExpression[] codeExpressions = new CodeExpression[6];
                CodeTypeReferenceExpression codeTypeReferenceExpression = new CodeTypeReferenceExpression("DataLibrary.Reflection.ReflectionExecuter");
                string methodName;
                // Static methods are called on a type expression and instance methods on
                // m_MaskedMember, each through its own executer method.
                if (methodInfo.IsStatic)
                {
                    methodName = "ExecuteMethodStatic";
                    codeExpressions[0] = ProxyGenerator.GetTypeExpression(type.FullName); 
                }
                else
                {
                    methodName = "ExecuteMethod";
                    codeExpressions[0] = new CodeVariableReferenceExpression(ProxyGeneratorInternal.m_MaskedMember);
                }
                // The call passes the short name without suffixes, so the executer looks up the
                // wrapped method and not the wrapper name.
                codeExpressions[1] = new CodePrimitiveExpression(name);
                codeExpressions[2] = new CodeTypeOfExpression(returnType);

                CodeVariableReferenceExpression parameterTypes, parameters1, modifiers;
                // The array locals are prefixed with the suffixed name, for example
                // "FindNodeKey_ParameterTypes", and are added before the call statement that
                // follows.
                ProxyGenerator.RefactorParameterModifiers(result.Name,
                   result.Statements, result.Parameters, out parameterTypes,
                   out parameters1, out modifiers);
                codeExpressions[3] = new CodeVariableReferenceExpression(parameterTypes.VariableName);
                codeExpressions[4] = new CodeVariableReferenceExpression(modifiers.VariableName);
                codeExpressions[5] = new CodeVariableReferenceExpression(parameters1.VariableName);

                CodeMethodInvokeExpression methodInvokeExpression =
                       new CodeMethodInvokeExpression(codeTypeReferenceExpression,
                        methodName, codeExpressions
                        );

                // Void methods call the executer as a plain statement followed by an empty return.
                // All others return the executer's result cast to the return type.
                if (methodInfo.ReturnType.FullName != "System.Void")
                {
                    result.Statements.Add(
                        new CodeMethodReturnStatement(
                            new CodeCastExpression(returnType, methodInvokeExpression))
                        );
                }
                else
                {
                    result.Statements.Add(new CodeExpressionStatement(methodInvokeExpression));
                    result.Statements.Add(new CodeMethodReturnStatement());
                }
            }
            return result;
        }

        //This method refactors parameters of a given index in a given context
        internal static CodeParameterDeclarationExpression RefactorParameterInternal(ParameterInfo parameterInfo, int parameterNumber, CodeTypeMember codeTypeMember)
        {
            CodeParameterDeclarationExpression result = null;
            if (parameterInfo != null)
            {
                //Checks for a null parameter name
                if (string.IsNullOrEmpty(parameterInfo.Name))
                {
                    // An unnamed parameter gets a generated name by writing ParameterInfo's
                    // "NameImpl" field through ReflectionExecuter, so every later read of Name
                    // sees it. For example, index 2 gives "Parameter2".
                    ReflectionExecuter.SetFieldValue(
                        parameterInfo, "NameImpl", typeof(string),
                        "Parameter" + parameterNumber);
                }

                
                // Out is tested before the by-ref case because out parameters also have a by-ref
                // type.
                if (parameterInfo.IsOut)
                {
                    result = new CodeParameterDeclarationExpression(parameterInfo.ParameterType.FullName, parameterInfo.Name)
                                 {
                                     Direction = FieldDirection.Out
                                 };
                }
                else if (parameterInfo.IsRetval || parameterInfo.ParameterType.IsByRef)
                {
                    // When FullName is null the result stays null, which also skips the type swap
                    // and the doc comment below.
                    if (parameterInfo.ParameterType.FullName != null)
                    {
                        // By-ref type names end with '&', and the last character is cut off. For
                        // example, "System.Int32&" becomes "System.Int32", with the direction set
                        // to Ref.
                        result = new CodeParameterDeclarationExpression(parameterInfo.ParameterType.FullName.Substring(0, parameterInfo.ParameterType.FullName.Length - 1), parameterInfo.Name)
                                     {
                                         Direction = FieldDirection.Ref
                                     };
                    }
                }
                else if (parameterInfo.IsIn)
                {
                    result = new CodeParameterDeclarationExpression(parameterInfo.ParameterType.FullName, parameterInfo.Name)
                                 {
                                     Direction = FieldDirection.In
                                 };
                }
                else
                {
                    result = new CodeParameterDeclarationExpression(parameterInfo.ParameterType.FullName, parameterInfo.Name);
                }
                


                /*
                    Special type case for parameters
                     * this case occurs every time parameter is not in Proper Assembly or isn't Visible(Public)
                    In order to keep type arguments we will refactor parameter type as System.Object with a explicit substitution of parameter type name
                    this is important because Wrapper methods will be using Object types instead of Subtypes of System.Object, and we need to make explicit
                    casts. When returning or decasting we must take type source into account.
                    UserData property holds original type name which will be used by wrapper class type.
                     */
                if (parameterInfo.ParameterType.IsNotPublic || !parameterInfo.ParameterType.IsVisible)
                {
                    // The name and direction are kept, but the type becomes object. UserData gets
                    // the short type name with '&' written as "Ref", so a ref parameter of hidden
                    // type Node gives "NodeRef".
                    if(result != null)
                        result = new CodeParameterDeclarationExpression(typeof(object), result.Name)
                                     {
                                         Direction = result.Direction,
                                         UserData = {["ParameterType"] = parameterInfo.ParameterType.Name.Replace("&", "Ref")}
                                     };
                }
                


                // The doc comment goes on the owning member and names both the emitted parameter
                // and its real type.
                if(result != null)
                codeTypeMember.Comments.Add(new CodeCommentStatement(
                    "<param name=\"" + result.Name + "\">is the source '" + parameterInfo.Name + "' of type '" + parameterInfo.ParameterType + "'.</param>"
                    , true)
                    );
            }
            return result;
        }

        //Creates necessary locals for decompiling codeMemberMethod parameter modifiers
        //returns local variables which will be used by caller
        internal static void RefactorParameterModifiersInternal(string codeMemberEventMethodName,
            CodeStatementCollection codeMemberMethodStatements,
            CodeParameterDeclarationExpressionCollection codeMemberMethodParameters, 
            out CodeVariableReferenceExpression parameterTypes,
            out CodeVariableReferenceExpression parameters,
            out CodeVariableReferenceExpression modifiers)
        {
            // The locals are named after the member, so each statement collection gets its own
            // names. For example, "Find" gives Find_ParameterTypes, Find_Parameters and
            // Find_ParameterModifiers.
            CodeVariableDeclarationStatement newarr_System_Type = new CodeVariableDeclarationStatement(typeof(Type[]), codeMemberEventMethodName + "_ParameterTypes");
            CodeVariableDeclarationStatement newarr_System_Object = new CodeVariableDeclarationStatement(typeof (object[]), codeMemberEventMethodName + "_Parameters");
            CodeVariableDeclarationStatement newarr_System_Reflection_ParameterModifier = new CodeVariableDeclarationStatement(typeof(ParameterModifier[]), codeMemberEventMethodName + "_ParameterModifiers");

            // The declarations are added before every assignment that follows, so the generated
            // body declares the arrays before using them.
            codeMemberMethodStatements.Add(newarr_System_Type);
            codeMemberMethodStatements.Add(newarr_System_Object);
            codeMemberMethodStatements.Add(newarr_System_Reflection_ParameterModifier);

            parameterTypes = new CodeVariableReferenceExpression(codeMemberEventMethodName + "_ParameterTypes");
            parameters = new CodeVariableReferenceExpression(codeMemberEventMethodName + "_Parameters");
            modifiers = new CodeVariableReferenceExpression(codeMemberEventMethodName + "_ParameterModifiers");
            // The modifiers array has one slot per parameter. With no parameters it is simply
            // empty, and the loop below is not emitted.
            codeMemberMethodStatements.Add(
                new CodeAssignStatement(new CodeVariableReferenceExpression(modifiers.VariableName),
                 new CodeArrayCreateExpression(typeof(ParameterModifier).FullName, codeMemberMethodParameters.Count))
                );

            if (codeMemberMethodParameters.Count > 0)
            {
                // The loop counter is named after the modifiers local, for example
                // "Find_ParameterModifiers_for", which keeps it unique within the body.
                CodeVariableDeclarationStatement local_for_Modifiers = new CodeVariableDeclarationStatement(typeof(int), modifiers.VariableName + "_for");
                codeMemberMethodStatements.Add(local_for_Modifiers);

                CodeVariableReferenceExpression local_for_forRef = new CodeVariableReferenceExpression(local_for_Modifiers.Name);
                codeMemberMethodStatements.Add(
                    new CodeAssignStatement(local_for_forRef, new CodePrimitiveExpression(0))
                    );

                // The generated loop fills every slot with a one-entry ParameterModifier. The
                // per-parameter assignments below then set entry 0.
                codeMemberMethodStatements.Add(
                new CodeIterationStatement(
                    new CodeAssignStatement(local_for_forRef, new CodePrimitiveExpression(0)),
                    new CodeBinaryOperatorExpression(local_for_forRef, CodeBinaryOperatorType.LessThan, new CodePrimitiveExpression(codeMemberMethodParameters.Count)),
                    new CodeAssignStatement(local_for_forRef, new CodeBinaryOperatorExpression(local_for_forRef, CodeBinaryOperatorType.Add, new CodePrimitiveExpression(1))),

                    new CodeAssignStatement(
                        new CodeIndexerExpression(new CodeVariableReferenceExpression(modifiers.VariableName), local_for_forRef),
                        new CodeObjectCreateExpression(new CodeTypeReference(typeof (ParameterModifier)),
                                                       new CodePrimitiveExpression(1))
                        )
                    )
                );
            }

            codeMemberMethodStatements.Add(
                new CodeAssignStatement(parameterTypes, new CodeArrayCreateExpression(typeof (Type[]), codeMemberMethodParameters.Count))
                );
            codeMemberMethodStatements.Add(
                new CodeAssignStatement(parameters, new CodeArrayCreateExpression(typeof (object[]), codeMemberMethodParameters.Count))
                );
            // Three statements are emitted for each parameter. For example, (int a, ref string b)
            // gives types looked up from "System.Int32" and "System.String", values a and b, and
            // by-ref flags false and true.
            for (int i = 0; i < codeMemberMethodParameters.Count; i++)
            {
                CodeExpression index = new CodePrimitiveExpression(i);
                CodeArrayIndexerExpression assignTypes = new CodeArrayIndexerExpression(parameterTypes,
                                                                                        index);
                CodeArrayIndexerExpression assignParams = new CodeArrayIndexerExpression(parameters, index);
                CodeIndexerExpression assignMods = new CodeIndexerExpression(new CodeArrayIndexerExpression(modifiers, index), new CodePrimitiveExpression(0));

                // The type is looked up at run time by its name through TypeGetter.GetType.
                // Parameters of hidden types were rewritten as object, so they pass
                // "System.Object" here.
                CodeMethodInvokeExpression methodInvokeExpression = new CodeMethodInvokeExpression(new CodeTypeReferenceExpression("DataLibrary.Reflection.TypeGetter"), "GetType",
                                                                                                   new CodePrimitiveExpression(codeMemberMethodParameters[i].Type.BaseType));
                codeMemberMethodStatements.Add(new CodeAssignStatement(assignTypes, methodInvokeExpression));
                codeMemberMethodStatements.Add(new CodeAssignStatement(assignParams,
                                                                       new CodeVariableReferenceExpression(
                                                                           codeMemberMethodParameters[i].Name)));
                // Only the Ref direction sets the flag. Out and In parameters give false.
                codeMemberMethodStatements.Add(new CodeAssignStatement(assignMods, new CodePrimitiveExpression(codeMemberMethodParameters[i].Direction == FieldDirection.Ref)));
            }
        }
        
        //This method refactors wrapped property as a CodeMemberProperty
        internal static CodeMemberProperty RefactorPropertyInternal(PropertyInfo propertyInfo, ref bool hasGet, ref bool hasSet, Type type)
        {
            CodeMemberProperty result = null;
            //If given PropertyInfo is not null
            if (propertyInfo != null)
            {
                //Refactors return PropertyInfo type
                CodeTypeReference propType = RefactorCodeTypeReferenceInternal(propertyInfo.PropertyType);
                // Only indexers have index parameters. Those parameters become wrapper property
                // parameters and are forwarded in the executer arrays.
                ParameterInfo[] parameters = propertyInfo.GetIndexParameters();

                //Creates a new property
                result = new CodeMemberProperty();

                //Adds comments to property declaration
                result.Comments.Add(new CodeCommentStatement("<summary>", true));
                result.Comments.Add(new CodeCommentStatement("This property reflects field '" + propertyInfo.Name + "' of type '" + propertyInfo.PropertyType + "' type.", true));
                result.Comments.Add(new CodeCommentStatement("</summary>", true));
                //Sets method parameters types
                if (parameters.Length != 0)
                {
                    for (int i = 0; i < parameters.Length; i++)
                    {
                        CodeTypeMember method = result;
                        // RefactorParameter may replace the member, so result is reassigned from
                        // the returned object, just as for constructors.
                        result.Parameters.Add(ProxyGenerator.RefactorParameter(parameters[i], i, ref method));
                        result = (CodeMemberProperty)method;
                        result.Name = result.Name + result.Parameters[i].UserData["ParameterType"]?.ToString();
                    }
                }


                // hasGet and hasSet are passed by reference and can only be widened. An accessor
                // named get_ or set_ plus the property name that ReflectionHelper.GetMethod finds
                // on the wrapped type's base type also counts.
                hasGet |= ReflectionHelper.GetMethod(type.BaseType, propertyInfo.PropertyType, "get_" + propertyInfo.Name, null) != null;
                hasSet |= ReflectionHelper.GetMethod(type.BaseType, propertyInfo.PropertyType, "set_" + propertyInfo.Name, null) != null;

                // With neither accessor, the property is dropped: null is returned before its
                // type, name or access is set.
                if (!hasGet && !hasSet)
                {
                    result = null;
                    return result;
                }

                //Sets method's return type
                result.Type = propType;

                string name = propertyInfo.Name.Substring(propertyInfo.Name.LastIndexOf('.') + 1);

                // The name is assigned here, after the parameter loop, and the hidden-type suffix
                // of the property type is appended below.
                result.Name = name;
                result.Name += propType.UserData["NativeType"]?.ToString();
                // The access comes from RefactorPropertyAccess, which looks at one accessor method
                // rather than at the property itself.
                result.Attributes = ProxyGenerator.RefactorPropertyAccess(propertyInfo);

                result.HasGet = hasGet;
                result.HasSet = hasSet;

                //Sets method's body
                CodeTypeReferenceExpression codeTypeReferenceExpressionForExecuter = new CodeTypeReferenceExpression("DataLibrary.Reflection.ReflectionExecuter");


                if (hasGet)
                {
                    CodeExpression[] codeExpressions = new CodeExpression[6];

                    // The public getter is tried first, then ReflectionHelper's lookup. Only when
                    // one of them is found are getter statements emitted.
                    MethodInfo getMethodInfo = propertyInfo.GetGetMethod() ?? ReflectionHelper.GetPropertyGetMethod(propertyInfo);
                    if (getMethodInfo != null)
                    {
                        string methodName;
                        // Both branches call GetPropertyValue. Only the target differs: the type
                        // expression for static getters and m_MaskedMember for instance ones.
                        if (getMethodInfo.IsStatic)
                        {
                            codeExpressions[0] = ProxyGenerator.GetTypeExpression(type.FullName);
                            methodName = "GetPropertyValue";
                        }
                        else
                        {
                            codeExpressions[0] = new CodeVariableReferenceExpression(ProxyGeneratorInternal.m_MaskedMember);
                            methodName = "GetPropertyValue";
                        }
                        codeExpressions[1] = new CodePrimitiveExpression(name);
                        codeExpressions[2] = new CodeTypeOfExpression(propType);

                        CodeVariableReferenceExpression parameterTypes, parameters1, modifiers;
                        // The array locals go into the getter's own statements, so the setter can
                        // declare locals with the same names without a clash.
                        RefactorParameterModifiersInternal(result.Name, result.GetStatements, result.Parameters, out parameterTypes, out parameters1, out modifiers);
                        codeExpressions[3] = new CodeVariableReferenceExpression(parameterTypes.VariableName);
                        codeExpressions[4] = new CodeVariableReferenceExpression(modifiers.VariableName);
                        codeExpressions[5] = new CodeVariableReferenceExpression(parameters1.VariableName);

                        CodeMethodInvokeExpression methodInvokeExpression =
                    new CodeMethodInvokeExpression(
                     codeTypeReferenceExpressionForExecuter,
                     methodName, codeExpressions
                    );

                        result.GetStatements.Add(
                         new CodeMethodReturnStatement(
                          new CodeCastExpression(propType, methodInvokeExpression))
                        );
                    }
                }
                if (hasSet)
                {
                    // There are seven arguments because the incoming value is inserted at index 3,
                    // between the property type and the parameter arrays.
                    CodeExpression[] codeExpressions = new CodeExpression[7];

                    MethodInfo setMethodInfo = propertyInfo.GetSetMethod() ?? ReflectionHelper.GetPropertySetMethod(propertyInfo);
                    if (setMethodInfo != null)
                    {
                        string methodName;
                        // As with the getter, static setters target the type expression and
                        // instance setters target m_MaskedMember, with the same executer method.
                        if (setMethodInfo.IsStatic)
                        {
                            codeExpressions[0] = ProxyGenerator.GetTypeExpression(type.FullName);
                            methodName = "SetPropertyValue";
                        }
                        else
                        {
                            codeExpressions[0] = new CodeVariableReferenceExpression(ProxyGeneratorInternal.m_MaskedMember);
                            methodName = "SetPropertyValue";
                        }
                        codeExpressions[1] = new CodePrimitiveExpression(name);
                        codeExpressions[2] = new CodeTypeOfExpression(propType);
                        codeExpressions[3] = new CodePropertySetValueReferenceExpression();
                        
                        CodeVariableReferenceExpression parameterTypes, parameters1, modifiers;
                        RefactorParameterModifiersInternal(result.Name, result.SetStatements, result.Parameters, out parameterTypes, out parameters1, out modifiers);
                        codeExpressions[4] = new CodeVariableReferenceExpression(parameterTypes.VariableName);
                        codeExpressions[5] = new CodeVariableReferenceExpression(modifiers.VariableName);
                        codeExpressions[6] = new CodeVariableReferenceExpression(parameters1.VariableName);

                        CodeMethodInvokeExpression methodInvokeExpression =
                     new CodeMethodInvokeExpression(
                      codeTypeReferenceExpressionForExecuter,
                      methodName, codeExpressions
                     );

                        result.SetStatements.Add(
                         new CodeExpressionStatement(methodInvokeExpression)
                        );
                    }
                }
            }
            return result;
        }

        /*This method returns valid accessibility for a property based on it's methods(both get and set
        returns as most restrictive one!*/
        internal static MemberAttributes RefactorPropertyAccessInternal(PropertyInfo propertyInfo)
        {
            MemberAttributes result;
            if (propertyInfo == null)
            {
                // A null property gives Public.
                result = MemberAttributes.Public;
            }
            else
            {
                // Writable properties take the setter's access and the others take the getter's,
                // and both lookups include non-public accessors. For example, a public getter with
                // a private setter yields the setter's private mapping.
                MethodInfo methodInfo = propertyInfo.CanWrite ? propertyInfo.GetSetMethod(true) : propertyInfo.GetGetMethod(true);
                result = ProxyGenerator.RefactorAccess(methodInfo.IsStatic, methodInfo.IsFamily,
                    methodInfo.IsFamilyAndAssembly, methodInfo.IsFamilyOrAssembly, methodInfo.IsPrivate);
            }

            return result;
        }

        //This method sorts the given members and removes duplicates and accessor methods by setting them to null
        internal static void RemoveDuplicatesInternal( MemberInfo[] members )
        {
            // Sorting with MemberComparer places members it compares as equal next to each other,
            // so one pass over adjacent pairs finds every duplicate pair.
            Array.Sort( members, new MemberComparer() );

            // Iterate through list of methods, comparing adjacent members and remove the
            // one with less visibility in the hierarchy
            /*
                For some reason it seems that sort places derivades (set_ and get_ methods) forward 
                (whenever encapsulated with the current property can have at most have two methods defined 
                at least one of them will be duplicate since property can either have a get either a set or both of them)*/
            for ( int i = 0; i < members.Length - 1; i++ )
            {
                // Of two equal neighbours, the one declared lower in the hierarchy is kept in the
                // later slot and the earlier slot is nulled.
                if (MemberComparer.Compare(members[i], members[i + 1]) == 0)
                {
                    // For example, Derived.Foo at i and Base.Foo at i+1: Derived is a subclass, so
                    // Derived.Foo is copied forward. In the reverse order, the Base entry at i is
                    // just cleared. Either way the derived one survives.
                    if (members[i].DeclaringType.IsSubclassOf(members[i + 1].DeclaringType)) members[i + 1] = members[i];
                    // Cleared slots stay as nulls in the array, so code that reads the result has
                    // to skip null entries.
                    members[i] = null;
                }
                else
                {
                    // Methods marked with the special-name flag, such as property and event
                    // accessors, are cleared. The check accepts MethodInfo and any of its
                    // subclasses.
                    if (members[i].GetType() == typeof (MethodInfo) || members[i].GetType().IsSubclassOf(typeof (MethodInfo)) )
                    {
                        if (((MethodInfo)members[i]).IsSpecialName)
                        {
                            members[i] = null;
                        }
                    }
                    else if (members[i].Name.Length >= 4 && (members[i].Name.Substring(0, 4) == "add_" || members[i].Name.Substring(0, 4) == "get_" || members[i].Name.Substring(0, 4) == "set_"))
                    {
                        // Members that are not methods are cleared when their name starts with
                        // add_, get_ or set_. Names shorter than four characters are passed over
                        // by the length test.
                        members[i] = null;
                    }
                } 
            }
        }
        #endregion
        #endregion
    }
}
