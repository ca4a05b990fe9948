/*
 * Creates constructors and static constructors for a generated type. Each method builds the
 * CodeDom constructor, copies the given parameters in order, attaches generated comments and adds
 * the constructor to the class's members before returning it. A null class yields null, and
 * nothing is created.
 */
using System;
using System.CodeDom;
using DataLibrary.Enumerations;

namespace DataLibrary.CodeGeneration
{
    public class ConstructorGenerator
    {
        public static CodeConstructor Constructor(CodeTypeDeclaration @class, AccessType access, params CodeParameterDeclarationExpression[] parameters)
        {
            if (@class == null)
            {
                return null;
            }

            CodeConstructor constructor = new CodeConstructor();
            constructor.ReturnType = new CodeTypeReference(@class.Name);
            // The access modifiers come from the AccessType value through
            // StatementGenerator.RefactorAccess, applied before any parameters are added.
            StatementGenerator.RefactorAccess(constructor, access);

            if (parameters != null)
            {
                foreach (CodeParameterDeclarationExpression parameter in parameters)
                {
                    constructor.Parameters.Add(parameter);
                }
            }

            // CodeConstructor derives from CodeMemberMethod, and the comment helper matches types
            // exactly, so the constructor gets a "Member name: " summary and no param entries.
            CommentsGenerator.MemberComments(constructor);

            @class.Members.Add(constructor);
            return constructor;
        }

        /// <summary>
        /// Same steps as the array overload, but it reads a
        /// CodeParameterDeclarationExpressionCollection by index; a null collection just adds no
        /// parameters.
        /// </summary>
        public static CodeConstructor Constructor(CodeTypeDeclaration @class, AccessType access, CodeParameterDeclarationExpressionCollection parameters)
        {
            if (@class == null)
            {
                return null;
            }

            CodeConstructor constructor = new CodeConstructor();
            constructor.ReturnType = new CodeTypeReference(@class.Name);
            StatementGenerator.RefactorAccess(constructor, access);

            if (parameters != null)
            {
                for (Int32 i = 0; i < parameters.Count; i++)
                {
                    constructor.Parameters.Add(parameters[i]);
                }
            }

            CommentsGenerator.MemberComments(constructor);

            @class.Members.Add(constructor);
            return constructor;
        }

        /// <summary>
        /// Unlike Constructor, this method applies no AccessType, so the CodeTypeConstructor keeps
        /// its own attributes.
        /// </summary>
        public static CodeTypeConstructor StaticConstructor(CodeTypeDeclaration Class, params CodeParameterDeclarationExpression[] parameters)
        {
            if (Class == null)
            {
                return null;
            }

            CodeTypeConstructor constructor = new CodeTypeConstructor();
            constructor.ReturnType = new CodeTypeReference(Class.Name);

            if (parameters != null)
            {
                foreach (CodeParameterDeclarationExpression parameter in parameters)
                {
                    constructor.Parameters.Add(parameter);
                }
            }

            CommentsGenerator.MemberComments(constructor);

            Class.Members.Add(constructor);
            return constructor;
        }
    }
}
