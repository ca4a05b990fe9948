/*
 * Uses CodeDOM to build a compile unit holding a class DbConvert in the namespace "DataAccess".
 * Each of its public static methods takes an object Value and returns
 * System.Convert.<MethodName>(Value) when Value is not DBNull.Value. Otherwise, and also on any
 * exception, it returns a fallback. The GenerateDbConvertMethod overloads accept that fallback as
 * a raw object, a CodeExpression or a ready return statement, and each narrows down to the
 * internal builder.
 */
namespace DataLibrary.DataAccess.DatabaseHelpers
{
    using System;
    using System.CodeDom;
    using System.Data.Common;

    using DataLibrary.CodeGeneration;
    using DataLibrary.Enumerations;

    /// <summary>
    ///     Generates a DB converter class.
    /// </summary>
    public class DbConverterGenerator
    {
        /// <summary>
        /// Generates a set of methods that simplifies the handling of Null values.
        /// </summary>
        /// <returns>
        /// A <see cref="CodeCompileUnit"/> that simplifies the handling of Null values.
        /// </returns>
        public static CodeCompileUnit GenerateDbConverter()
        {
            return GenerateDbConverterInternal();
        }

        private static CodeCompileUnit GenerateDbConverterInternal()
        {
            var cu = new CodeCompileUnit
                     {
                         ReferencedAssemblies =
                             {
                                 typeof(DateTime).Assembly.FullName,
                                 typeof(DbCommand).Assembly.FullName
                             }
                     };

            var ns = UtilityGenerator.Namespace(cu, "DataAccess");
            UtilityGenerator.Imports(ns);
            var cl = ClassOrStructGenerator.Class(ns, "DbConvert");

            // The "Methods" region is opened on this first method and closed on the last, so all
            // thirteen generated methods sit inside it. The boxed 0 selects the object overload
            // and becomes an int literal.
            var method = GenerateDbConvertMethod("ToUInt64", "System.UInt64", 0);
            UtilityGenerator.RegionStart(method, "Methods");
            cl.Members.Add(method);
            cl.Members.Add(GenerateDbConvertMethod("ToUInt32", "System.UInt32", 0));
            cl.Members.Add(GenerateDbConvertMethod("ToUInt16", "System.UInt16", 0));
            cl.Members.Add(GenerateDbConvertMethod("ToInt64", "System.Int64", 0));
            cl.Members.Add(GenerateDbConvertMethod("ToInt32", "System.Int32", 0));
            cl.Members.Add(GenerateDbConvertMethod("ToInt16", "System.Int16", 0));
            cl.Members.Add(GenerateDbConvertMethod("ToByte", "System.Byte", 0));
            cl.Members.Add(GenerateDbConvertMethod("ToBoolean", "System.Boolean", false));
            // Casting to object selects the object overload, which wraps null in a
            // CodePrimitiveExpression, so the generated ToString returns a plain null rather than
            // a cast.
            cl.Members.Add(GenerateDbConvertMethod("ToString", "System.String", (object)null));
            cl.Members.Add(GenerateDbConvertMethod("ToSingle", "System.Single", 0));
            cl.Members.Add(GenerateDbConvertMethod("ToDouble", "System.Double", 0));
            cl.Members.Add(GenerateDbConvertMethod("ToDecimal", "System.Decimal", 0));

            // The DateTime fallback is new System.DateTime(), the default DateTime value.
            var returnExpression = new CodeObjectCreateExpression("System.DateTime");

            method = GenerateDbConvertMethod("ToDateTime", "DateTime", returnExpression);
            UtilityGenerator.RegionEnd(method, "Methods");
            cl.Members.Add(method);

            return cu;
        }

        public static CodeMemberMethod GenerateDbConvertMethod(
            string methodName,
            string returnType,
            CodeExpression errorReturnValue)
        {
            // A null expression is turned into a cast of null to the return type, e.g.
            // (System.String)null.
            if (errorReturnValue == null)
            {
                errorReturnValue = ExpressionGenerator.CastExpression(
                    ExpressionGenerator.ValueExpression(null),
                    UtilityGenerator.TypeReference(returnType));
            }

            var errorReturn = StatementGenerator.ReturnAnExpression(null, errorReturnValue);

            return GenerateDbConvertMethod(methodName, returnType, errorReturn);
        }

        public static CodeMemberMethod GenerateDbConvertMethod(
            string methodName,
            string returnType,
            CodeMethodReturnStatement errorReturn)
        {
            // The statement is passed by ref so the internal method can substitute a default. That
            // substitution changes only this local parameter, not the caller's variable.
            return GenerateDbConvertMethodInternal(methodName, returnType, ref errorReturn);
        }

        private static CodeMemberMethod GenerateDbConvertMethodInternal(
            string methodName,
            string returnType,
            ref CodeMethodReturnStatement errorReturn)
        {
            if (errorReturn == null)
            {
                errorReturn = StatementGenerator.ReturnAnExpression(
                    null,
                    ExpressionGenerator.CastExpression(
                        ExpressionGenerator.ValueExpression(null), UtilityGenerator.TypeReference(returnType)));
            }

            // The parameter name must stay "Value", because the Convert call and the DBNull test
            // below refer to it by that text.
            var par = ParameterGenerator.Parameter(UtilityGenerator.TypeReference(typeof(object)), "Value", FieldDirection.In);

            var method = MethodGenerator.Method(null, UtilityGenerator.TypeReference(returnType), methodName, AccessType.Public | AccessType.Static, par);
            // methodName is reused as the System.Convert method to call, so it must name one, e.g.
            // "ToInt32".
            var innerExpression = new CodeMethodInvokeExpression(
                new CodeTypeReferenceExpression("System.Convert"), methodName, new CodeVariableReferenceExpression("Value"));

            // "System.DBNull.Value" is emitted verbatim as a variable reference, and
            // IdentityInequality produces a reference comparison against it.
            var exp = ExpressionGenerator.BinaryExpression(
                ExpressionGenerator.VariableReferenceExpression("Value"),
                CodeBinaryOperatorType.IdentityInequality,
                ExpressionGenerator.VariableReferenceExpression("System.DBNull.Value"));

            var innerStatement = StatementGenerator.ReturnAnExpression(null, innerExpression); 

            // The same errorReturn node is used in the else branch and in the catch. The generated
            // shape is: try { if (Value != System.DBNull.Value) return System.Convert.X(Value);
            // else return fallback; } catch (System.Exception) { return fallback; }.
            var ifThen = LoopGenerator.IfThenElse(null, exp, innerStatement, errorReturn);

            var catchStatement = ExceptionManagementGenerator.Catch(null, typeof(Exception).FullName, errorReturn);

            ExceptionManagementGenerator.TryCatch(method, ifThen, catchStatement);

            return method;
        }

        public static CodeMemberMethod GenerateDbConvertMethod(
            string methodName,
            string returnType,
            object errorReturnValue)
        {
            // Any value is wrapped as a literal; for 0 the generated fallback is return 0.
            return GenerateDbConvertMethod(methodName, returnType, new CodePrimitiveExpression(errorReturnValue));
        }
    }
}
