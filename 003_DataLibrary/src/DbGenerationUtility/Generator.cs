/*
 * Public entry points that build CodeDOM declarations and statements for ADO.NET command,
 * connection and parameter code, keyed by a provider invariant name. Each call forwards to
 * GeneratorInternal, which picks the concrete provider type. The CommandVariable and
 * ConnectionVariable overloads that take a method also add the declaration to that method.
 */
using System.CodeDom;

namespace DataLibrary.DbGenerationUtility
{
    public class Generator
    {
        public static CodeStatement CommandVariable(string providerName, string commandName)
        {
            return GeneratorInternal.CommandVariableInternal(providerName, commandName);
        }
        public static CodeStatement CommandVariable(CodeMemberMethod method, string providerName, string commandName)
        {
            // The declaration is built first and then appended to the method, and the same
            // statement is returned.
            CodeStatement statement = CommandVariable(providerName, commandName);

            CodeGeneration.UtilityGenerator.AddStatement(method, statement);
            return statement;
        }
        
        public static CodeMemberField ConnectionField(CodeTypeDeclaration codeTypeDeclaration, string providerName)
        {
            return GeneratorInternal.ConnectionFieldInternal(codeTypeDeclaration, providerName);
        }

        public static CodeStatement ConnectionVariable(CodeMemberMethod method, string providerName)
        {
            // Passing null makes the declaration create a new connection instance with no
            // arguments.
            return ConnectionVariable(method, providerName, null);
        }
        public static CodeStatement ConnectionVariable(CodeMemberMethod method, string providerName, CodeExpression initialValueExpression)
        {
            return GeneratorInternal.ConnectionVariableInternal(method, providerName, initialValueExpression);
        }

        public static CodeStatement ParameterAddToCommand(string providerName, string commandName, string parameterAssocietedField, CodeExpression value)
        {
            return GeneratorInternal.ParameterAddToCommandInternal(providerName, commandName, parameterAssocietedField, value);
        }

    }
}
