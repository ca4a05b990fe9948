/*
 * Maps a provider invariant name to concrete ADO.NET types and builds CodeDOM for them.
 * System.Data.SqlClient, System.Data.OleDb and System.Data.Odbc are matched exactly. Any other
 * non-null name must be registered in DataBase.AddedProviders, and its type is then taken from an
 * instance created by DataBase.Factory. A null or unregistered name leaves the type reference or
 * type name null, and it is passed on to the generators as is.
 */
using System.Data.Common;
using System.CodeDom;
using DataLibrary.DataAccess;

namespace DataLibrary.DbGenerationUtility
{
    public class GeneratorInternal
    {
        internal static CodeVariableDeclarationStatement CommandVariableInternal(string providerName, string commandName)
        {
            CodeTypeReference commandReference = null;
            // String == is an ordinal, case-sensitive comparison, so system.data.sqlclient in
            // lower case falls through to the registered-provider branch.
            if (providerName == "System.Data.SqlClient")
            {
                commandReference = CodeGeneration.UtilityGenerator.TypeReference(typeof(System.Data.SqlClient.SqlCommand));
            }
            else if (providerName == "System.Data.OleDb")
            {
                commandReference = CodeGeneration.UtilityGenerator.TypeReference(typeof(System.Data.OleDb.OleDbCommand));
            }
            else if (providerName == "System.Data.Odbc")
            {
                commandReference = CodeGeneration.UtilityGenerator.TypeReference(typeof(System.Data.Odbc.OdbcCommand));
            }
            else if (providerName != null)
            {
                if (DataBase.AddedProviders.ContainsKey(providerName))
                {
                    // The type comes from DataBase.Factory, not from a factory looked up by
                    // providerName.
                    DbCommand extCommand = DataBase.Factory.CreateCommand();
                    if (extCommand != null)
                    {
                        commandReference = CodeGeneration.UtilityGenerator.TypeReference(extCommand.GetType());
                    }
                }
            }
            // The variable named commandName is initialized with a parameterless new of the
            // resolved type; it is returned without being added to any method.
            CodeVariableDeclarationStatement declaration = CodeGeneration.StatementGenerator.Variable(null, commandReference, commandName);
            declaration.InitExpression = CodeGeneration.ExpressionGenerator.ObjectInstantiation(commandReference);

            return declaration;
        }

        internal static CodeMemberField ConnectionFieldInternal(CodeTypeDeclaration codeTypeDeclaration, string providerName)
        {
            CodeTypeReference connectionReference = null;
            if (providerName == "System.Data.SqlClient")
            {
                connectionReference = new CodeTypeReference(typeof(System.Data.SqlClient.SqlConnection));
            }
            else if (providerName == "System.Data.OleDb")
            {
                connectionReference = new CodeTypeReference(typeof(System.Data.OleDb.OleDbConnection));
            }
            else if (providerName == "System.Data.Odbc")
            {
                connectionReference = new CodeTypeReference(typeof(System.Data.Odbc.OdbcConnection));
            }
            else if (providerName != null)
            {
                if (DataBase.AddedProviders.ContainsKey(providerName))
                {
                    DbConnection extConnection = DataBase.Factory.CreateConnection();
                    if (extConnection != null)
                    {
                        connectionReference = CodeGeneration.UtilityGenerator.TypeReference(extConnection.GetType());
                    }
                }
            }
            return CodeGeneration.FieldGenerator.Field(codeTypeDeclaration, connectionReference, providerName);
        }
        internal static CodeVariableDeclarationStatement ConnectionVariableInternal(CodeMemberMethod method, string providerName, CodeExpression initialValueExpression)
        {
            CodeTypeReference connectionReference = null;
            if (providerName == "System.Data.SqlClient")
            {
                connectionReference = CodeGeneration.UtilityGenerator.TypeReference(typeof(System.Data.SqlClient.SqlConnection));
            }
            else if (providerName == "System.Data.OleDb")
            {
                connectionReference = CodeGeneration.UtilityGenerator.TypeReference(typeof(System.Data.OleDb.OleDbConnection));
            }
            else if (providerName == "System.Data.Odbc")
            {
                connectionReference = CodeGeneration.UtilityGenerator.TypeReference(typeof(System.Data.Odbc.OdbcConnection));
            }
            else if (providerName != null)
            {
                if (DataBase.AddedProviders.ContainsKey(providerName))
                {
                    DbConnection extConnection = DataBase.Factory.CreateConnection();
                    if (extConnection != null)
                    {
                        connectionReference = CodeGeneration.UtilityGenerator.TypeReference(extConnection.GetType());
                    }
                }
            }

            CodeVariableDeclarationStatement declaration = CodeGeneration.StatementGenerator.Variable(null, connectionReference, providerName);

            // A caller-supplied initial value is used as is; otherwise the declaration creates the
            // connection type with no arguments.
            declaration.InitExpression = initialValueExpression ?? CodeGeneration.ExpressionGenerator.ObjectInstantiation(connectionReference);
            
            // The declaration is added to the method here, so adding it again elsewhere would
            // duplicate the statement.
            CodeGeneration.UtilityGenerator.AddStatement(method, declaration);
            return declaration;
        }
        
        internal static CodeStatement ParameterAddToCommandInternal(string providerName, string commandName, string parameterAssocietedField, CodeExpression value)
        {
            string param = null;
            string parameterType = null;
            if (providerName == "System.Data.SqlClient")
            {
                parameterType = "System.Data.SqlClient.SqlParameter";
                // SQL Server parameters are named: the field Id gives @WId, which has to match the
                // placeholder in the command text.
                param = "@W" + parameterAssocietedField;
            }
            else if (providerName == "System.Data.OleDb")
            {
                parameterType = "System.Data.OleDb.OleDbParameter";
                // OLE DB and ODBC use positional ? markers, so the generated Add calls must come
                // in the same order as the markers in the SQL.
                param = "?";
            }
            else if (providerName == "System.Data.Odbc")
            {
                parameterType = "System.Data.Odbc.OdbcParameter";
                param = "?";
            }
            else if (providerName != null)
            {
                if (DataBase.AddedProviders.ContainsKey(providerName))
                {
                    DbParameter extParam = DataBase.Factory.CreateParameter();
                    if (extParam != null)
                    {
                        parameterType = extParam.GetType().FullName;
                    }
                    // A registered provider's parameter name is its ParameterPrefix plus W plus
                    // the field; the type name stays null if the factory creates no parameter.
                    param = DataBase.AddedProviders[providerName].ParameterPrefix + "W" + parameterAssocietedField;
                }
            }

            CodeStatement statement; //<commandName>.Parameters.Add(new <parameterType>("<param>", <value>) );

            // With a value, the constructor gets both name and value; without one, it gets only
            // the name.
            if (value != null)
            {
                statement = new CodeExpressionStatement(
                    CodeGeneration.ExpressionGenerator.MethodInvocation(
                    CodeGeneration.ExpressionGenerator.PropertyReferenceExpression(
                    CodeGeneration.ExpressionGenerator.VariableReferenceExpression(commandName),
                    "Parameters"),
                    "Add",
                    CodeGeneration.ExpressionGenerator.ObjectInstantiation(
                    CodeGeneration.UtilityGenerator.TypeReference(parameterType),
                    new CodePrimitiveExpression(param),
                        value)));
            }
            else
            {
                statement = new CodeExpressionStatement(
                    CodeGeneration.ExpressionGenerator.MethodInvocation(
                    CodeGeneration.ExpressionGenerator.PropertyReferenceExpression(
                    CodeGeneration.ExpressionGenerator.VariableReferenceExpression(commandName),
                    "Parameters"),
                    "Add",
                    CodeGeneration.ExpressionGenerator.ObjectInstantiation(
                    CodeGeneration.UtilityGenerator.TypeReference(parameterType),
                    new CodePrimitiveExpression(param))));
            }
            return statement;
        }
    }
}
