/*
 * Creates CodeDOM fields with a name, access, type, member comments and an optional literal
 * initializer, and adds each field to a type when one is given. The shorter overloads default to
 * private access and no initializer.
 */
using System;
using System.CodeDom;
using System.Drawing.Imaging;

using DataLibrary.Enumerations;
using DataLibrary.Reflection;

namespace DataLibrary.CodeGeneration
{
    public class FieldGenerator
    {
        #region Fields
        public static CodeMemberField Field(CodeTypeDeclaration type, CodeTypeReference fieldType, string fieldName)
        {
            return Field(type, fieldType, fieldName, AccessType.Private, null);
        }

        public static CodeMemberField Field(CodeTypeDeclaration type, CodeTypeReference fieldType, string fieldName, AccessType access)
        {
            return Field(type, fieldType, fieldName, access, null);
        }

        public static CodeMemberField Field(CodeTypeDeclaration type, CodeTypeReference fieldType, string fieldName, AccessType access, object initialValue)
        {
            //Create Field
            CodeMemberField field = new CodeMemberField();
            field.Name = fieldName;
            StatementGenerator.RefactorAccess(field, access);
            field.Type = fieldType;
            CommentsGenerator.MemberComments(field);
            // A null initialValue means no initializer, so an explicit "= null" cannot be produced
            // this way. Any other value becomes a literal primitive expression.
            if (initialValue != null)
                field.InitExpression = new CodePrimitiveExpression(initialValue);
            //Add to parent type
            if (type != null)
                type.Members.Add(field);

            return field;
        }
        #endregion
    }
}
