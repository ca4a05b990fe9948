/*
 * Builds CodeDom comment statements and attaches them to generated types and members. The simple
 * helpers wrap one line of text and pass it to StatementGenerator. MemberComments routes to
 * CommentsGeneratorInternal, which writes an XML documentation block into member.Comments: a
 * summary, optional param entries and a returns entry. It also returns those same statements as a
 * collection.
 */
using System;
using System.CodeDom;

namespace DataLibrary.CodeGeneration
{
    public class CommentsGenerator
    {
        public static CodeCommentStatement CodeComment(CodeMemberMethod method, String commentText)
        {
            // CodeComment, MemberComment and TypeComment create plain line comments, not
            // documentation comments.
            CodeCommentStatement codeComment = new CodeCommentStatement(commentText);
            StatementGenerator.AddCommentStatemants(method, codeComment);

            return codeComment;
        }

        public static CodeCommentStatement MemberComment(CodeTypeMember member, String commentText)
        {
            CodeCommentStatement codeComment = new CodeCommentStatement(commentText);
            StatementGenerator.AddCommentStatemants(member, codeComment);

            return codeComment;
        }

        public static CodeCommentStatementCollection MemberComments(CodeTypeMember member)
        {
            String comments;
            return MemberComments(member, out comments);
        }
        public static CodeCommentStatementCollection MemberComments(CodeTypeMember member, out String comments)
        {
            // generateCommentsForParameter defaults to true, so methods and properties also
            // receive param and returns entries.
            return MemberComments(member, out comments, true);
        }
        public static CodeCommentStatementCollection MemberComments(CodeTypeMember member, out String comments, Boolean generateCommentsForParameter)
        {
            return CommentsGeneratorInternal.MemberCommentInternal(member, out comments, generateCommentsForParameter);
        }

        public static CodeCommentStatement MemberDocumentationComment(CodeTypeMember member, String commentText)
        {
            // The second constructor argument marks the statement as a documentation comment, so
            // it is emitted with the doc-comment prefix instead of as a plain line comment.
            CodeCommentStatement codeComment = new CodeCommentStatement(commentText, true);
            StatementGenerator.AddCommentStatemants(member, codeComment);

            return codeComment;
        }

        public static CodeCommentStatement TypeComment(CodeTypeDeclaration type, String commentText)
        {
            CodeCommentStatement codeComment = new CodeCommentStatement(commentText);
            StatementGenerator.AddCommentStatemants(type, codeComment);

            return codeComment;
        }
    }

    class CommentsGeneratorInternal
    {
        internal static CodeCommentStatementCollection MemberCommentInternal(CodeTypeMember member, Boolean generateCommentsForParameter)
        {
            String comments;
            return MemberCommentInternal(member, out comments, generateCommentsForParameter);
        }
        internal static CodeCommentStatementCollection MemberCommentInternal(CodeTypeMember member, out String comments, Boolean generateCommentsForParameter)
        {
            // Types are compared exactly, so subclasses such as CodeConstructor or
            // CodeTypeConstructor, both derived from CodeMemberMethod, fall through to "Member
            // name: " and get no param or returns entries.
            if (member.GetType() == typeof(CodeTypeDeclaration))
            {
                comments = "Class name: " + member.Name;
            }
            else if (member.GetType() == typeof(CodeMemberMethod))
            {
                comments = "Method name: " + member.Name;
            }
            else if (member.GetType() == typeof(CodeMemberField))
            {
                comments = "Field name: " + member.Name;
            }
            else if (member.GetType() == typeof(CodeMemberProperty))
            {
                comments = "Property name: " + member.Name;
            }
            else if (member.GetType() == typeof(CodeMemberEvent))
            {
                comments = "Event name: " + member.Name;
            }
            else
            {
                comments = "Member name: " + member.Name;
            }

            // A name normally contains no newline, so this split usually gives one summary line; a
            // method named Save, for example, yields "<summary>", "Method name: Save" and
            // "</summary>".
            String[] docComents = comments.Split('\n');
            CodeCommentStatementCollection codeComments = new CodeCommentStatementCollection();
            codeComments.Add(new CodeCommentStatement("<summary>", true));
            // Each statement goes into the returned collection and into member.Comments in the
            // same order, so a repeated call appends a second block instead of replacing the
            // first.
            member.Comments.Add(codeComments[codeComments.Count - 1]);
            foreach (String comment in docComents)
            {
                codeComments.Add(new CodeCommentStatement(comment, true));
                member.Comments.Add(codeComments[codeComments.Count - 1]);
            }
            codeComments.Add(new CodeCommentStatement("</summary>", true));
            member.Comments.Add(codeComments[codeComments.Count - 1]);

            // parameters, if any
            if (member.GetType() == typeof(CodeMemberMethod) && generateCommentsForParameter == true)
            {
                // The private overload both attaches each param entry to member.Comments and
                // returns it; copying the entries into codeComments here only keeps the returned
                // collection complete.
                CodeCommentStatementCollection parameterComments = ParameterComments(member, ((CodeMemberMethod)member).Parameters);
                foreach (CodeCommentStatement parameterComment in parameterComments)
                {
                    codeComments.Add(parameterComment);
                }

                // The returns entry uses only ReturnType.BaseType, so a method returning int[] is
                // described as 'System.Int32', because array rank and generic arguments are not
                // shown.
                codeComments.Add(new CodeCommentStatement("<returns>A value of type '" + ((CodeMemberMethod)member).ReturnType.BaseType + "'.</returns>", true));
                member.Comments.Add(codeComments[codeComments.Count - 1]); //method returns so has parameters if any
            }

            if (member.GetType() == typeof(CodeMemberProperty) && generateCommentsForParameter == true)
            {
                CodeCommentStatementCollection parameterComments = ParameterComments(member, ((CodeMemberProperty)member).Parameters);
                foreach (CodeCommentStatement parameterComment in parameterComments)
                {
                    codeComments.Add(parameterComment);
                }

                // Properties get the same treatment: indexer parameters become param entries and
                // the property type becomes the returns entry.
                codeComments.Add(new CodeCommentStatement("<returns>A value of type '" + ((CodeMemberProperty)member).Type.BaseType + "'.</returns>", true));
                member.Comments.Add(codeComments[codeComments.Count - 1]); //method returns so has parameters if any
            }

            return codeComments;
        }

        public static CodeCommentStatementCollection ParameterComments(CodeTypeMember member, params CodeParameterDeclarationExpression[] parameters)
        {
            // A null array returns null rather than an empty collection; with a null member the
            // entries are built and returned but attached to nothing.
            if (parameters == null) return null;

            CodeCommentStatementCollection parameterComments = new CodeCommentStatementCollection();

            foreach (CodeParameterDeclarationExpression parameter in parameters)
            {
                // Each entry names the parameter and the BaseType of its type, for example "<param
                // name="id">Parameter of type 'System.Int32'</param>".
                parameterComments.Add(new CodeCommentStatement("<param name=\"" + parameter.Name + "\">Parameter of type '" + parameter.Type.BaseType + "'</param>", true));

                if (member != null)
                {
                    member.Comments.Add(parameterComments[parameterComments.Count - 1]); //method returns so has parameters if any
                }

            }

            return parameterComments;
        }

        private static CodeCommentStatementCollection ParameterComments(CodeTypeMember member, CodeParameterDeclarationExpressionCollection parameters)
        {
            // Same steps as the array overload, but it walks a CodeDom collection by index; this
            // is the path used for method and property parameters.
            if (parameters == null) return null;

            CodeCommentStatementCollection parameterComments = new CodeCommentStatementCollection();

            for (Int32 i = 0; i < parameters.Count; i++)
            {
                parameterComments.Add(new CodeCommentStatement("<param name=\"" + parameters[i].Name + "\">Parameter of type '" + parameters[i].Type.BaseType + "'</param>", true));

                if (member != null)
                {
                    member.Comments.Add(parameterComments[parameterComments.Count - 1]); //method returns so has parameters if any
                }
            }

            return parameterComments;
        }

    }
}
