/*
 * Builds CodeDOM catch clauses, throw statements and try/catch/finally statements. Every method
 * except Catch creates its statement, passes it together with the target method to
 * UtilityGenerator.AddStatement, and returns that same statement object. Catch only builds a
 * clause, which callers hand to the TryCatch or TryCatchFinally overloads.
 */
using System;
using System.CodeDom;
using System.Drawing.Imaging;
using DataLibrary.Reflection;

namespace DataLibrary.CodeGeneration
{
    public class ExceptionManagementGenerator
    {
        #region Exceptions
        /// <summary>
        /// Returns null instead of a clause when statements is null or empty. Otherwise
        /// exceptionType is turned into a type reference through UtilityGenerator.TypeReference.
        /// </summary>
        public static CodeCatchClause Catch(string exceptionName, string exceptionType, params CodeStatement[] statements)
        {
            if (statements != null && statements.Length > 0)
            {
                return new CodeCatchClause(exceptionName, UtilityGenerator.TypeReference(exceptionType), statements);
            }
            return null;
        }

        /// <summary>
        /// Throws whatever expression is given, for example a variable that holds a caught
        /// exception, without wrapping it.
        /// </summary>
        public static CodeStatement ExceptionThrow(CodeMemberMethod method, CodeExpression variable)
        {
            CodeThrowExceptionStatement newStatement = new CodeThrowExceptionStatement(variable);
            UtilityGenerator.AddStatement(method, newStatement);
            return newStatement;
        }

        public static CodeStatement ExceptionThrowWithStringMessage(CodeMemberMethod method, CodeExpression message)
        {
            // Wraps the message expression in new Exception(message), so the thrown type is always
            // System.Exception.
            CodeThrowExceptionStatement newStatement = new CodeThrowExceptionStatement(
                new CodeObjectCreateExpression(typeof(Exception), message));
            UtilityGenerator.AddStatement(method, newStatement);
            return newStatement;
        }

        /// <summary>
        /// Same as the overload above, but the message is a fixed string literal embedded in the
        /// generated code.
        /// </summary>
        public static CodeStatement ExceptionThrowWithStringMessage(CodeMemberMethod method, string message)
        {
            CodeThrowExceptionStatement newStatement = new CodeThrowExceptionStatement(
                new CodeObjectCreateExpression(typeof(Exception), new CodePrimitiveExpression(message)));
            UtilityGenerator.AddStatement(method, newStatement);
            return newStatement;
        }

        /// <summary>
        /// The string names a variable in the generated code that holds the message; for example,
        /// "msg" yields throw new Exception(msg).
        /// </summary>
        public static CodeStatement ExceptionThrowWithVariableMessage(CodeMemberMethod method, string variable)
        {
            CodeThrowExceptionStatement newStatement = new CodeThrowExceptionStatement(
                new CodeObjectCreateExpression(typeof(Exception), new CodeVariableReferenceExpression(variable)));
            UtilityGenerator.AddStatement(method, newStatement);
            return newStatement;
        }

        /// <summary>
        /// The single catch clause is wrapped in a one-element array and the try body is used as
        /// given. No finally block is produced.
        /// </summary>
        public static CodeTryCatchFinallyStatement TryCatch(CodeMemberMethod method, CodeStatement[] Try, CodeCatchClause Catch)
        {
            CodeCatchClause[] CatchArray = { Catch };
            CodeTryCatchFinallyStatement newStatement = new CodeTryCatchFinallyStatement(Try, CatchArray);
            UtilityGenerator.AddStatement(method, newStatement);
            return newStatement;
        }

        /// <summary>
        /// An overload for a one-statement try body; both the statement and the catch clause become
        /// one-element arrays.
        /// </summary>
        public static CodeTryCatchFinallyStatement TryCatch(CodeMemberMethod method, CodeStatement Try, CodeCatchClause Catch)
        {
            CodeStatement[] TryArray = { Try };
            CodeCatchClause[] CatchArray = { Catch };
            CodeTryCatchFinallyStatement newStatement = new CodeTryCatchFinallyStatement(TryArray, CatchArray);
            UtilityGenerator.AddStatement(method, newStatement);
            return newStatement;
        }

        /// <summary>
        /// Each single argument becomes a one-element array, giving one try statement, one catch
        /// clause and one finally statement.
        /// </summary>
        public static CodeTryCatchFinallyStatement TryCatchFinally(CodeMemberMethod method, CodeStatement Try, CodeCatchClause Catch, CodeStatement Finally)
        {
            CodeStatement[] TryArray = { Try };
            CodeCatchClause[] CatchArray = { Catch };
            CodeStatement[] FinallyArray = { Finally };
            CodeTryCatchFinallyStatement newStatement = new CodeTryCatchFinallyStatement(TryArray, CatchArray, FinallyArray);
            UtilityGenerator.AddStatement(method, newStatement);
            return newStatement;
        }

        public static CodeTryCatchFinallyStatement TryCatchFinally(CodeMemberMethod method, CodeStatement[] Try, CodeCatchClause Catch, CodeStatement[] Finally)
        {
            CodeCatchClause[] CatchArray = { Catch };
            CodeTryCatchFinallyStatement newStatement = new CodeTryCatchFinallyStatement(Try, CatchArray, Finally);
            UtilityGenerator.AddStatement(method, newStatement);
            return newStatement;
        }

        /// <summary>
        /// The most general form: the arrays go straight to CodeTryCatchFinallyStatement, which
        /// allows several catch clauses.
        /// </summary>
        public static CodeTryCatchFinallyStatement TryCatchFinally(CodeMemberMethod method, CodeStatement[] Try,
            CodeCatchClause[] Catch, CodeStatement[] Finally)
        {
            CodeTryCatchFinallyStatement newStatement = new CodeTryCatchFinallyStatement(Try, Catch, Finally);
            UtilityGenerator.AddStatement(method, newStatement);
            return newStatement;
        }
        #endregion
    }
}
