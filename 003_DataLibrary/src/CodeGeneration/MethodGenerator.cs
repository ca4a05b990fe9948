namespace DataLibrary.CodeGeneration
{
    using System.CodeDom;
    using DataLibrary.Enumerations;

    /// <summary>
    /// Builds generated method members; every overload ends in one of the two that take an access
    /// level, which set access, return type, parameters and comments before adding the method to
    /// the type.
    /// </summary>
    public class MethodGenerator
    {
        /// <summary>
        /// Generates a method using the C# Language.
        /// </summary>
        /// <param name="type">
        /// The <see cref="CodeTypeDeclaration"/> instance to contain the
        /// definition of the new method. <c>null</c>, will return the
        /// generated method without adding it to the type declaration.
        ///  </param>
        /// <param name="returnType">
        /// The <see cref="CodeTypeReference"/> instance containing the
        /// return type of the method. <c>null</c>, will generate a void method.
        /// </param>
        /// <param name="methodName">
        /// The <see cref="System.String"/> name of the method.
        /// </param>
        /// <param name="parameters">
        /// The <see cref="CodeParameterDeclarationExpression"/>  array containing the paramters of the
        /// method. <c>null</c>, will not declare any parameters to this
        /// method.
        /// </param>
        /// <returns>
        /// The generated method.
        /// </returns>
        public static CodeMemberMethod Method(CodeTypeDeclaration type, CodeTypeReference returnType, string methodName, params CodeParameterDeclarationExpression[] parameters)
        {
            // Methods made without an explicit access level are public.
            return Method(type, returnType, methodName, AccessType.Public, parameters);
        }

        /// <summary>
        /// Generates a method using the C# Language.
        /// </summary>
        /// <param name="type">
        /// The <see cref="CodeTypeDeclaration"/> instance to contain the
        /// definition of the new method. <c>null</c>, will return the
        /// generated method without adding it to the type declaration.
        ///  </param>
        /// <param name="returnType">
        /// The <see cref="CodeTypeReference"/> instance containing the
        /// return type of the method. <c>null</c>, will generate a void method.
        /// </param>
        /// <param name="methodName">
        /// The <see cref="System.String"/> name of the method.
        /// </param>
        /// <param name="parameters">
        /// The <see cref="CodeParameterDeclarationExpressionCollection"/>  array containing the paramters of the
        /// method. <c>null</c>, will not declare any parameters to this
        /// method.
        /// </param>
        /// <returns>
        /// The generated method.
        /// </returns>
        public static CodeMemberMethod Method(CodeTypeDeclaration type, CodeTypeReference returnType, string methodName, CodeParameterDeclarationExpressionCollection parameters)
        {
            // Same default to public for the collection form of the parameters.
            return Method(type, returnType, methodName, AccessType.Public, parameters);
        }

        /// <summary>
        /// Generates a method using the C# Language.
        /// </summary>
        /// <param name="type">
        /// The <see cref="CodeTypeDeclaration"/> instance to contain the
        /// definition of the new method. <c>null</c>, will return the
        /// generated method without adding it to the type declaration.
        ///  </param>
        /// <param name="returnType">
        /// The <see cref="CodeTypeReference"/> instance containing the
        /// return type of the method. <c>null</c>, will generate a void method.
        /// </param>
        /// <param name="methodName">
        /// The <see cref="System.String"/> name of the method.
        /// </param>
        /// <param name="parameters">
        /// The <see cref="CodeParameterDeclarationExpression"/>  array containing the paramters of the
        /// method. <c>null</c>, will not declare any parameters to this
        /// method.
        /// </param>
        /// <returns>
        /// The generated method.
        /// </returns>
        public static CodeMemberMethod Method(CodeTypeDeclaration type, CodeTypeReference returnType, string methodName, AccessType access, params CodeParameterDeclarationExpression[] parameters)
        {
            // Access is set through RefactorAccess right after creation so the member attributes
            // are settled before comments are generated from the member.
            var member = new CodeMemberMethod { Name = methodName };
            StatementGenerator.RefactorAccess(member, access);
            // A null return type is stored as given; the summary above says this yields a void
            // method.
            member.ReturnType = returnType;

            // A null parameter array leaves the method without parameters; a params call with none
            // gives an empty array and the loop simply does nothing.
            if (parameters != null)
            {
                foreach (var parameter in parameters)
                {
                    member.Parameters.Add(parameter);
                }
            }

            // Comments are generated after name, access, return type and parameters are set, so
            // they see the finished signature; moving this call earlier would comment an
            // incomplete member.
            CommentsGenerator.MemberComments(member);

            // Adding to the type is the last step, so a type never holds a half-built method.
            if (type != null)
            {
                type.Members.Add(member);
            }
            return member;
        }

        /// <summary>
        /// Generates a method using the C# Language.
        /// </summary>
        /// <param name="type">
        /// The <see cref="CodeTypeDeclaration"/> instance to contain the
        /// definition of the new method. <c>null</c>, will return the
        /// generated method without adding it to the type declaration.
        ///  </param>
        /// <param name="returnType">
        /// The <see cref="CodeTypeReference"/> instance containing the
        /// return type of the method. <c>null</c>, will generate a void method.
        /// </param>
        /// <param name="methodName">
        /// The <see cref="System.String"/> name of the method.
        /// </param>
        /// <param name="parameters">
        /// The <see cref="CodeParameterDeclarationExpressionCollection"/>  array containing the paramters of the
        /// method. <c>null</c>, will not declare any parameters to this
        /// method.
        /// </param>
        /// <returns>
        /// The generated method.
        /// </returns>
        public static CodeMemberMethod Method(CodeTypeDeclaration type, CodeTypeReference returnType, string methodName, AccessType access, CodeParameterDeclarationExpressionCollection parameters)
        {
            // Same order as the array overload: name, access, return type, parameters, comments,
            // then adding to the type.
            var member = new CodeMemberMethod { Name = methodName };
            StatementGenerator.RefactorAccess(member, access);
            member.ReturnType = returnType;

            if (parameters != null)
            {
                // Parameters are added in collection order, which becomes the order in the
                // generated signature.
                for (var i = 0; i < parameters.Count; i++)
                {
                    member.Parameters.Add(parameters[i]);
                }
            }

            // Runs after the parameters are in place for the same reason as in the array overload.
            CommentsGenerator.MemberComments(member);

            if (type != null)
            {
                type.Members.Add(member);
            }
            return member;
        }
    }
}
