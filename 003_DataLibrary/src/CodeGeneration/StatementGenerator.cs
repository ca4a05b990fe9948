namespace DataLibrary.CodeGeneration
{
    using System;
    using System.CodeDom;
    using DataLibrary.Enumerations;

    /// <summary>
    /// Builds single statements and a few member helpers; most methods add the statement to the
    /// given method through UtilityGenerator.AddStatement and also return it.
    /// </summary>
    public class StatementGenerator
    {
        /// <summary>
        /// Add a comment to a code type member
        /// </summary>
        /// <param name="member">
        /// The object to be commented
        /// </param>
        /// <param name="commentStatemants">
        /// The comment statement
        /// </param>
        /// <example>
        /// In your generated C# class code, a member may have comments of this type:
        /// <code>
        /// //
        /// // This is an important comment
        /// //
        /// </code>
        /// </example>
        public static void AddCommentStatemants(CodeTypeMember member, params CodeCommentStatement[] commentStatemants)
        {
            // A null member, a null array or an empty array does nothing; a null entry inside a
            // non-empty array is still added.
            if (member != null && commentStatemants != null && commentStatemants.Length > 0)
            {
                foreach (var statemant in commentStatemants)
                {
                    member.Comments.Add(statemant);
                }
            }
        }

        /// <summary>
        /// Add an attribute to a code type member
        /// </summary>
        /// <param name="member">
        /// The object to be commented
        /// </param>
        /// <param name="commentStatemants">
        /// The comment statement
        /// </param>
        /// <example>
        /// In your generated VB.NET class code, a member may have comments of this type:
        /// <code>
        /// <Description(test)>
        /// </code>
        /// </example>
        public static void AddAttributeStatemants(CodeTypeMember member,
                                                             params CodeAttributeDeclaration[] commentStatemants)
        {
            // Same guard as for comments: nothing happens without a member and at least one
            // attribute.
            if (member != null && commentStatemants != null && commentStatemants.Length > 0)
            {
                foreach (var wStatemant in commentStatemants)
                {
                    member.CustomAttributes.Add(wStatemant);
                }
            }
        }

        /// <summary>
        /// Generates a C# Language Array Declaration Statement.
        /// </summary>
        /// <param name="elementType">
        /// The <see cref="CodeTypeReference"/> containing the array data type.
        /// </param>
        /// <param name="arrayName">
        /// The <see cref="string"/> containing the array name.
        /// </param>
        /// <param name="size">the size of the new array</param>
        /// <returns>The generated array declaration statement instance.</returns>
        public static CodeVariableDeclarationStatement Array(CodeMemberMethod member, CodeTypeReference elementType,
                                       string arrayName, int size)
        {
            // The declaration starts with only its name; the initializer and the array type are
            // filled in below.
            var declare = new CodeVariableDeclarationStatement
            {
                Name = arrayName
            };
            // The created array has the element type and size as passed; the size is written as
            // given into the generated code.
            var initArray = new CodeArrayCreateExpression(elementType, size);
            declare.InitExpression = initArray;
            // The declared type is worked out by looking up the element's base type name as a
            // runtime type; a name that does not resolve, such as a type being generated, is
            // declared as a one-dimensional array of the element type reference itself.
            var type = Type.GetType(elementType.BaseType ?? "");
            // A zero-length array of the resolved type is made only to get its array type, for
            // example int resolves to a type for int[].
            declare.Type = type != null
                ? UtilityGenerator.TypeReference(System.Array.CreateInstance(type, 0).GetType())
                : new CodeTypeReference(elementType, 1);
            // The statement is added only after name, initializer and type are all set.
            UtilityGenerator.AddStatement(member, declare);
            return declare;
        }

        /// <summary>
        /// Generates a C# Language Array Creation Statement.
        /// </summary>
        /// <param name="elementType">
        /// The <see cref="CodeTypeReference"/> containing the array data type.
        /// </param>
        /// <param name="arrayName">
        /// The <see cref="string"/> containing the array name.
        /// </param>
        /// <param name="size">The size of the new array.</param>
        /// <returns>The generated array creation statement instance.</returns>
        public static CodeStatement ArrayCreation(CodeMemberMethod member, CodeTypeReference elementType, string arrayName,
                int size)
        {
            // This assigns a new array to an existing variable by name; it does not declare the
            // variable.
            var arrayVariable = new CodeVariableReferenceExpression(arrayName);
            var arrayCreate = new CodeArrayCreateExpression(elementType, size);
            // The assignment is built with a null method and added below, so it lands in the
            // method exactly once.
            var returnStatement = AssignementFromExpression(null, arrayVariable, arrayCreate);
            UtilityGenerator.AddStatement(member, returnStatement);
            return returnStatement;
        }

        /// <summary>
        /// Generates a C# Language Assignment Statement.
        /// </summary>
        /// <param name="variable">
        /// The <see cref="CodeExpression"/> containing the variable 
        /// to which the value is to be assigned.
        /// </param>
        /// <param name="value">
        /// The <see cref="CodeExpression"/> containing the value to 
        /// assign to the variable.
        ///  </param>
        /// <returns> The generated assign variable statement instance.</returns>
        public static CodeAssignStatement AssignementFromExpression(CodeMemberMethod method,
                                                            CodeExpression variable,
                                                          CodeExpression value)
        {
            // Variable and value are passed unchanged; no check is made that the left side can be
            // assigned to.
            var codeStatement = new CodeAssignStatement(variable, value);
            UtilityGenerator.AddStatement(method, codeStatement);
            return codeStatement;
        }

        /// <summary>
        /// Generates a C# Language Assignment Statement.
        /// </summary>
        /// <param name="variableName">
        /// The <see cref="string"/> containing the variable 
        /// to which the value is to be assigned.
        /// </param>
        /// <param name="value">
        /// The <see cref="CodeExpression"/> containing the value to 
        /// assign to the variable.
        ///  </param>
        /// <returns> The generated assign variable statement instance.</returns>
        public static CodeAssignStatement AssignementFromExpression(CodeMemberMethod method,
                                                          string variableName,
                                                          CodeExpression value)
        {
            // The name is wrapped as a plain variable reference, so it is written as given without
            // any this or type prefix.
            var variable = new CodeVariableReferenceExpression(variableName);
            var codeStatement = new CodeAssignStatement(variable, value);
            UtilityGenerator.AddStatement(method, codeStatement);
            return codeStatement;
        }

        /// <summary>
        /// Generates a C# Language Assignment Statement.
        /// </summary>
        /// <param name="variable">
        /// The <see cref="CodeExpression"/> containing the variable 
        /// to which the value is to be assigned.
        /// </param>
        /// <param name="value">
        /// The <see cref="CodeExpression"/> containing the value to 
        /// assign to the variable.
        ///  </param>
        /// <returns> The generated assign variable statement instance.</returns>
        public static CodeAssignStatement AssignementFromValue(CodeMemberMethod method,
                                                            CodeExpression variable, object value)
        {
            CodeExpression codeExpression;
            // The exact type test lets a property-setter value reference be assigned as an
            // expression; any other value, including null, goes through ValueExpression.
            if (value != null && value.GetType() == typeof(CodePropertySetValueReferenceExpression))
            {
                codeExpression = (CodeExpression)value;
            }
            else
            {
                // Values other than the setter reference are turned into an expression by
                // ExpressionGenerator.ValueExpression.
                codeExpression = ExpressionGenerator.ValueExpression(value);
            }
            var codeStatement = new CodeAssignStatement(variable, codeExpression);
            UtilityGenerator.AddStatement(method, codeStatement);
            return codeStatement;
        }

        /// <summary>
        /// Generates a C# Language Assignment Statement.
        /// </summary>
        /// <param name="variableName">
        /// The 'string'containing the variable 
        /// to which the value is to be assigned.
        /// </param>
        /// <param name="value">
        /// The <see cref="CodeExpression"/> containing the value to 
        /// assign to the variable.
        ///  </param>
        /// <returns> The generated assign variable statement instance.</returns>
        public static CodeAssignStatement AssignementFromValue(CodeMemberMethod method,
                                                          string variableName,
                                                          object value)
        {
            CodeExpression codeExpression;
            // Same special case for the setter value reference as the expression overload.
            if (value != null && value.GetType() == typeof(CodePropertySetValueReferenceExpression))
            {
                codeExpression = (CodeExpression)value;
            }
            else
            {
                // Unlike the expression overload, other values are wrapped directly as a primitive
                // expression rather than through ValueExpression.
                codeExpression = new CodePrimitiveExpression(value);
            }
            // The variable name goes through ExpressionGenerator rather than being wrapped
            // directly as in AssignementFromExpression.
            var variable = ExpressionGenerator.VariableReferenceExpression(variableName);
            var codeStatement = new CodeAssignStatement(variable, codeExpression);
            UtilityGenerator.AddStatement(method, codeStatement);
            return codeStatement;
        }

        /// <summary>
        /// Generates a C# Language Comment Statement.
        /// <param name="commentText">
        /// The <see cref="String"/>  containing the comement.
        /// </param>
        /// </summary>
        /// <returns> The generated comment statement instance.</returns>
        public static CodeCommentStatement CodeComment(CodeMemberMethod method, string commentText)
        {
            // The comment text is stored as given; a comment is a statement and is placed among
            // the method's statements in call order.
            var codeStatement = new CodeCommentStatement(commentText);
            UtilityGenerator.AddStatement(method, codeStatement);
            return codeStatement;
        }

        /// <summary>
        /// Generates a C# Language Array Declaration...
        /// with initialization CodeDom statement.
        /// </summary>
        /// <param name="arrayName">
        /// The <see cref="String"/>  containing the variable name.
        /// </param>
        /// <param name="arrayContent">
        /// The <see cref="String"/> array containing the array's members.
        /// </param>
        /// <returns> The generated declaration of the array containing the array initialization...
        /// CodeDom statement instance.</returns>
        public static CodeVariableDeclarationStatement DeclareInitializeArray(
            CodeMemberMethod method, string arrayName, params object[] arrayContent)
        {
            // The content array is passed by reference so the internal helper works on the same
            // array the caller passed.
            return StatementGeneratorInternal.DeclareInitializeArrayInternal(method, arrayName, ref arrayContent);
        }

        /// <summary>
        /// Generates a C# Language Method Invocation Statement.
        /// </summary>
        /// <param name="method">
        /// The <see cref="CodeMemberMethod"/> instance to have the generated method invocation added
        /// to.
        /// </param>
        /// <param name="thingHavingMethod">
        /// The <see cref="CodeExpressionCollection"/> collection
        /// having the method to invoke.
        /// </param>
        /// <param name="methodName">
        /// The <see cref="System.String"/> name of the method to invoke.
        /// </param>
        /// <param name="parameterValus">
        /// The <see cref="CodeExpressionCollection"/>  collection
        /// which match the method's parameters.
        /// </param>
        /// <returns>The generated method invocation instance.</returns>
        public static CodeExpressionStatement MethodInvocation(CodeMemberMethod method,
                                                               CodeExpression thingHavingMethod,
                                                               string methodName,
                                                               params CodeExpression[] parameterValus)
        {
            // The invocation expression itself, not the wrapping statement, is added to the
            // method, so the method holds a bare expression while the caller gets a different
            // statement object; adding the returned statement elsewhere gives a second copy of the
            // same call.
            var ce = ExpressionGenerator.MethodInvocation(thingHavingMethod, methodName, parameterValus);
            if (method != null)
            {
                method.Statements.Add(ce);
            }
            // The returned statement wraps the same expression that was added, so editing one
            // changes both.
            var cse = new CodeExpressionStatement(ce);
            return cse;
        }

        /// <summary>
        /// Generates a C# Language Method Invocation Statement.
        /// </summary>
        /// <param name="method">
        /// The <see cref="CodeMemberMethod"/> instance to have the generated method invocation added
        /// to.
        /// </param>
        /// <param name="thingHavingMethod">
        /// The <see cref="CodeExpressionCollection"/> collection
        /// having the method to invoke.
        /// </param>
        /// <param name="methodName">
        /// The <see cref="System.String"/> name of the method to invoke.
        /// </param>
        /// <param name="parameterValus">
        /// The <see cref="CodeExpressionCollection"/>  collection
        /// which match the method's parameters.
        /// </param>
        /// <returns>The generated method invocation instance.</returns>
        public static CodeExpressionStatement MethodInvocation(CodeMemberMethod method,
                                                               CodeExpression thingHavingMethod,
                                                               string methodName,
                                                               CodeExpressionCollection parameterValus)
        {
            // Same as the array overload: the bare invocation goes into the method and a new
            // statement wrapping it is returned.
            var ce = ExpressionGenerator.MethodInvocation(thingHavingMethod, methodName, parameterValus);
            if (method != null)
            {
                method.Statements.Add(ce);
            }
            var cse = new CodeExpressionStatement(ce);
            return cse;
        }

        /// <summary>
        /// Generates a C# Language Statement Setting a Property.
        /// </summary>
        /// <param name="variable">
        /// The <see cref="CodeMemberMethod"/> instance to have the generated method invocation added
        /// </param>
        /// <returns>The generated method invocation instance.</returns>
        public static CodeAssignStatement PropertySetAssignement(CodeMemberMethod method, CodeExpression variable)
        {
            // The right side is the implicit value of a property setter, so this statement only
            // makes sense inside set statements.
            CodeExpression value = new CodePropertySetValueReferenceExpression();
            var assignment = new CodeAssignStatement(variable, value);
            UtilityGenerator.AddStatement(method, assignment);
            return assignment;
        }

        /// <summary>
        /// Changes a ClassDom type member access into whatever wanted.
        /// </summary>
        /// <param name="typeMember">The member containing the access other or original</param>
        /// <param name="access">The access the member is switched to.</param>
        /// <example>
        /// <code>
        /// --  DataLibrary.CodeGeneration.Code.DeclareConstructor(dataRowClass).Attributes
        /// --  Changed to 
        /// -- DataLibrary.CodeGeneration.StatementGenerator.RefactorAccess(DataLibrary.CodeGeneration.Code.DeclareConstructor(dataRowClass), DataLibrary.Enumerations.AccessType.Public);
        /// </code>
        /// </example>
        public static void RefactorAccess(CodeTypeMember typeMember, AccessType access)
        {
            // Passes straight through; the access rules are kept in StatementGeneratorInternal.
            StatementGeneratorInternal.RefactorAccessInternal(typeMember, access);
        }

        /// <summary>
        /// Generates a C# Language Statement Returning a CodeDom Expression.
        /// </summary>
        /// <param name="method">The <see cref="CodeMemberMethod"/> instance to have the generated method invocation added</param>
        /// <param name="expression">The <see cref="CodeExpression"/> to be returned.</param>
        /// <returns>The generated "Return" statement instance.</returns>
        /// <example>
        /// <code>
        /// --  StatementGenerator.ReturnAnExpression(method,  ExpressionGenerator.ValueExpression(randomValue))
        /// </code>
        /// </example>
        public static CodeMethodReturnStatement ReturnAnExpression(
            CodeMemberMethod method,
            CodeExpression expression)
        {
            // The expression may be null, which gives a return with no value.
            var ret = new CodeMethodReturnStatement(expression);
            UtilityGenerator.AddStatement(method, ret);
            return ret;
        }

        /// <summary>
        /// Converts the a CodeStatementCollection into an array of CodeStatement
        /// </summary>
        /// <param name="statements">The <see cref="CodeStatementCollection"/> of statements to be converted into an array</param>
        /// <returns>An array of <see cref="CodeStatement"/> instances that contains the converted code statement collection.</returns>
        /// <example>
        /// <code>
        /// --   StatementGenerator.Statements(DataLibrary.CodeGeneration.PropertyGeneratorInternal.InitProperty(null, setStatements).SetStatements)
        /// </code>
        /// </example>
        public static CodeStatement[] Statements(CodeStatementCollection statements)
        {
            // Both a null and an empty collection give null rather than an empty array, so callers
            // must treat null as no statements.
            if (statements != null && statements.Count != 0)
            {
                var codeStatements = new CodeStatement[statements.Count];
                for (var i = 0; i < codeStatements.Length; i++)
                {
                    codeStatements[i] = statements[i];
                }
                return codeStatements;
            }
            // Returning null lets the array form of InitProperty leave out the accessor.
            return null;
        }

        /// <summary>
        /// Returns the passed array of 'CodeStatement', or <c>null</c> when it holds no statement.
        /// </summary>
        /// <param name="statements">An array of <see cref="CodeStatement"/> instances</param>
        /// <returns>The passed array of <see cref="CodeStatement"/></returns>
        public static CodeStatement[] Statements(params CodeStatement[] statements)
        {
            // An array holding just one null, as made when a single null statement is passed,
            // counts as no statements and gives null; an array of two or more is returned as-is
            // even if it holds nulls.
            if (statements != null && statements.Length != 0 && (statements.Length != 1 || statements[0] != null))
            {
                return statements;
            }
            return null;
        }

        /// <summary>
        /// Generates a C# Language Binary Operator Assignment Statement.
        /// </summary>
        /// <param name="variable">
        /// The <see cref="CodeExpression"/> containing the variable 
        /// to which to assign a result of a binary operator.
        /// </param>
        /// <param name="unaryOperator">
        /// The <see cref="CodeExpression"/> containing the unary 
        /// operator to perform on the variable.
        /// </param>
        /// <param name="value">
        /// The <see cref="CodeExpression"/> containing the right
        /// value to use on the left side of the operator.
        /// </param>
        /// <returns>
        /// The generated binary operator assignment statement instance.
        /// </returns>
        public static CodeAssignStatement UnaryAssignement(CodeMemberMethod method,
                                                    CodeExpression variable,
                                                    UnaryAssignOperators unaryOperator,
                                                    object value)
        {
            // All building of the operator assignment is left to StatementGeneratorInternal.
            return StatementGeneratorInternal.UnaryAssignmentInternal(method, variable, unaryOperator, value);
        }

        /// <summary>
        /// Generates a C# Language Binary Operator Assignment Statement.
        /// </summary>
        /// <param name="variableName">
        /// The <see cref="string"/> containing the variable 
        /// to which to assign a result of a binary operator.
        /// </param>
        /// <param name="unaryOperator">
        /// The <see cref="CodeExpression"/> containing the binary 
        /// operator to perform on the variable.
        /// </param>
        /// <param name="value">
        /// The <see cref="CodeExpression"/> containing the right
        /// value to use on the left side of the operator.
        /// </param>
        /// <returns>
        /// The generated binary operator assignment statement instance.
        /// </returns>
        public static CodeAssignStatement UnaryValueAssignement(CodeMemberMethod method,
                                                        string variableName,
                                                        UnaryAssignOperators unaryOperator,
                                                        object value)
        {
            // The name becomes a plain variable reference before the shared overload builds the
            // assignment.
            var variable = new CodeVariableReferenceExpression(variableName);
            return UnaryAssignement(method, variable, unaryOperator, value);
        }

        /// <summary>
        /// Generates a C# Language Variable Declaration Statement.
        /// </summary>
        /// <param name="variableType">
        /// The <see cref="CodeTypeReference"/> containing the C# language data type
        /// of the new variable.
        /// </param>
        /// <param name="variableName">
        /// The <see cref="string"/> containing the* name of the new variable.
        /// </param>
        /// <returns>
        /// The generated variable declaration statement instance
        /// </returns>
        /// <remarks><c>null</c> method parameter will not add any created statements to a method
        /// so that those statements can be added to whichever method you desire instead.
        /// </remarks>
        public static CodeVariableDeclarationStatement Variable(
            CodeMemberMethod member,
            CodeTypeReference variableType,
            string variableName)
        {
            // The null is typed as the expression overload by its position, so a declaration with
            // no initial value is made.
            return Variable(member, variableType, variableName, null);
        }

        /// <summary>
        /// Generates a C# Language Variable Declaration Statement.
        /// </summary>
        /// <param name="variableType">
        /// The <see cref="CodeTypeReference"/> containing the C# language data type
        /// of the new variable.
        /// </param>
        /// <param name="variableName">
        /// The <see cref="string"/> containing the name of the new variable.
        /// </param>
        /// <param name="variableInitialization">
        /// The <see cref="CodeExpression"/> containing the initialization expression
        /// for the declaration statement.
        /// </param>
        /// <returns>
        /// The generated variable declaration statement instance
        /// </returns>
        /// <remarks><c>null</c> method parameter will not add any created statements to a method
        /// so that those statements can be added to whichever method you desire instead.
        /// </remarks>
        public static CodeVariableDeclarationStatement Variable(
            CodeMemberMethod member,
            CodeTypeReference variableType,
            string variableName,
            CodeExpression variableInitialization)
        {
            return StatementGeneratorInternal.VariableInternal(member, variableType, variableName, variableInitialization);
        }

        /// <summary>
        /// Generates a C# Language Variable Declaration Statement.
        /// </summary>
        /// <param name="variableType">
        /// The <see cref="CodeTypeReference"/> containing the C# language data type
        /// of the new variable.
        /// </param>
        /// <param name="variableName">
        /// The <see cref="string"/> containing the name of the new variable.
        /// </param>
        /// <param name="variableInitialValue">
        /// The <see cref="object"/> containing the variable's initial value.
        /// </param>
        /// <returns>
        /// The generated variable declaration statement instance
        /// </returns>
        /// <remarks><c>null</c> method parameter will not add any created statements to a method
        /// so that those statements can be added to whichever method you desire instead.
        /// </remarks>
        public static CodeVariableDeclarationStatement Variable(
            CodeMemberMethod member,
            CodeTypeReference variableType,
            string variableName,
            object variableInitialValue)
        {
            // Even a null initial value is wrapped, so this overload always emits an initializer;
            // a null value gives a declaration set to null rather than one with no initializer.
            var init = new CodePrimitiveExpression
            {
                Value = variableInitialValue
            };
            return Variable(member, variableType, variableName, init);
        }

        /// <summary>
        /// Generates a C# Language Variable Declaration Statement.
        /// </summary>
        /// <param name="variableType">
        /// The <see cref="CodeTypeReference"/> containing the C# language data type
        /// of the new variable.
        /// </param>
        /// <param name="variableName">
        /// The <see cref="string"/> containing the name of the new variable.
        /// </param>
        /// <param name="generateConstructor">Flag to generate ctor or not.</param>
        /// <param name="constructorParameters">
        /// The <see cref="CodeExpression[]"/> containing the expressions for
        /// initialzing a new instance of the variable type. If,
        /// <c>null</c>, will not generate a new instance of the
        /// variable. Instead, will declare the variable and initialize it to a null reference.
        /// </param>
        /// <returns>
        /// The generated variable declaration statement instance
        /// </returns>
        /// <remarks><c>null</c> method parameter will not add any created statements to a method
        /// so that those statements can be added to whichever method you desire instead.
        /// </remarks>
        public static CodeVariableDeclarationStatement Variable(
            CodeMemberMethod member,
            CodeTypeReference variableType,
            string variableName,
            bool generateConstructor,
            params CodeExpression[] constructorParameters)
        {
            // Without a constructor the declaration has no initializer at all, and any constructor
            // parameters passed are ignored.
            if (!generateConstructor)
            {
                return Variable(member, variableType, variableName, null);
            }
            // The new-object expression uses the variable's own type, so the created object always
            // has the declared type.
            var constructorExpression =
                ExpressionGenerator.ObjectInstantiation(variableType, constructorParameters);
            return Variable(member, variableType, variableName, constructorExpression);
        }
    }
}
