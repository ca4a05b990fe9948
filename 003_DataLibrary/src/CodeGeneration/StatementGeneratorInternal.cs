/*
 * Builds CodeDOM statements: array declarations with literal initializers, compound assignments
 * written out in long form, and plain variable declarations. It also sets member access attributes
 * from AccessType flags. The statement builders append their result to the given method when it is
 * not null and return the statement either way, so a caller can pass null to build a statement
 * without placing it.
 */
using System;
using System.CodeDom;
using DataLibrary.Enumerations;
using DataLibrary.Reflection;

namespace DataLibrary.CodeGeneration
{
    internal class StatementGeneratorInternal
    {
        /// <summary>
        /// A null arrayContent is replaced through the ref parameter by an empty object[], so the
        /// caller also sees the empty array afterwards.
        /// </summary>
        internal static CodeVariableDeclarationStatement DeclareInitializeArrayInternal(CodeMemberMethod method, string arrayName, ref object[] arrayContent)
        {
            //Check if the content array is null
            CodeTypeReference typeReference;
            if (arrayContent == null)
            {
                typeReference = UtilityGenerator.TypeReference(typeof(object));
                arrayContent = new object[0];
            }
            else
            {
                // GetType gives the runtime array type, so a string[] passed as object[] is
                // declared as string[] rather than object[].
                typeReference = UtilityGenerator.TypeReference(arrayContent.GetType());
            }
            //Create the variable i.e. CurrentNames = arrayContent
            CodeVariableDeclarationStatement declareVariableStatement = new CodeVariableDeclarationStatement(typeReference, arrayName);
            // Each element becomes a primitive literal. For example, {"a","b"} produces two
            // literal expressions in the creation expression.
            CodePrimitiveExpression[] primitives = new CodePrimitiveExpression[arrayContent.Length];
            for (int count = 0; count < arrayContent.Length; count++)
            {
                //Declare the content of the array i.e. new String[{"TestStringContent"}]
                primitives[count] = new CodePrimitiveExpression(arrayContent[count]);
            }
            CodeArrayCreateExpression arrayCreation = new CodeArrayCreateExpression(typeReference, primitives);
            declareVariableStatement.InitExpression = arrayCreation;
            if (method != null)
            {
                method.Statements.Add(declareVariableStatement);
            }
            return declareVariableStatement;
        }

        /// <summary>
        /// Public is tested first, then Protected, then Private, and the first flag found wins, so
        /// Public|Protected yields public. Static is passed on as a bool. With none of the three
        /// set, Attributes is left unchanged.
        /// </summary>
        internal static void RefactorAccessInternal(CodeTypeMember typeMember, AccessType access)
        {
            if ((access & AccessType.Public) == AccessType.Public)
            {
                typeMember.Attributes = ProxyGenerator.RefactorAccessPublic((access & AccessType.Static) == AccessType.Static);
            }
            else if ((access & AccessType.Protected) == AccessType.Protected)
            {
                typeMember.Attributes = ProxyGenerator.RefactorAccessProtected((access & AccessType.Static) == AccessType.Static);
            }
            else if ((access & AccessType.Private) == AccessType.Private)
            {
                typeMember.Attributes = ProxyGenerator.RefactorAccessPrivate((access & AccessType.Static) == AccessType.Static);
            }
        }
        /// <summary>
        /// Assigns new values to variables.  Uses a minimum amount of code to complete the action by concatinating the variable and
        /// constant with the assignment operator. The value will be automatically converted to a constant
        /// </summary>
        internal static CodeAssignStatement UnaryAssignmentInternal(CodeMemberMethod method, CodeExpression variable, UnaryAssignOperators unaryOperator, object value)
        {
            // The value is always emitted as a literal. For example, PlusEquals with 5 on x
            // produces "x = x + 5".
            CodeExpression valueExpression = new CodePrimitiveExpression(value);
            CodeAssignStatement tempAssign = null;
            switch (unaryOperator)
            {
                case UnaryAssignOperators.PlusEquals:
                    tempAssign = new CodeAssignStatement(variable, ExpressionGenerator.BinaryExpression(variable, CodeBinaryOperatorType.Add, valueExpression));
                    break;
                case UnaryAssignOperators.MinusEquals:
                    tempAssign = new CodeAssignStatement(variable, ExpressionGenerator.BinaryExpression(variable, CodeBinaryOperatorType.Subtract, valueExpression));
                    break;
                case UnaryAssignOperators.MultEquals:
                    tempAssign = new CodeAssignStatement(variable, ExpressionGenerator.BinaryExpression(variable, CodeBinaryOperatorType.Multiply, valueExpression));
                    break;
                case UnaryAssignOperators.DivEquals:
                    tempAssign = new CodeAssignStatement(variable, ExpressionGenerator.BinaryExpression(variable, CodeBinaryOperatorType.Divide, valueExpression));
                    break;
                case UnaryAssignOperators.ModEquals:
                    tempAssign = new CodeAssignStatement(variable, ExpressionGenerator.BinaryExpression(variable, CodeBinaryOperatorType.Modulus, valueExpression));
                    break;
                case UnaryAssignOperators.AndEquals:
                    tempAssign = new CodeAssignStatement(variable, ExpressionGenerator.BinaryExpression(variable, CodeBinaryOperatorType.BitwiseAnd, valueExpression));
                    break;
                case UnaryAssignOperators.OrEquals:
                    tempAssign = new CodeAssignStatement(variable, ExpressionGenerator.BinaryExpression(variable, CodeBinaryOperatorType.BitwiseOr, valueExpression));
                    break;
            }
            UtilityGenerator.AddStatement(method, tempAssign);
            return tempAssign;
        }

        /// <summary>
        /// Type is set in both branches. InitExpression is set only when an initializer is given,
        /// otherwise the declaration has none.
        /// </summary>
        internal static CodeVariableDeclarationStatement VariableInternal(CodeMemberMethod member, CodeTypeReference variableType, string variableName, CodeExpression variableInitialization)
        {
            CodeVariableDeclarationStatement declareVar = new CodeVariableDeclarationStatement();
            declareVar.Name = variableName;
            if (variableInitialization != null)
            {
                declareVar.InitExpression = variableInitialization;
                declareVar.Type = variableType;
            }
            else
            {
                declareVar.Type = variableType;
            }
            // Nothing is added when member is null, because AddStatement skips a null method.
            UtilityGenerator.AddStatement(member, declareVar);
            return declareVar;
        }
    }
}
