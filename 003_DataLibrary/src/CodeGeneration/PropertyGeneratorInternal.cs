namespace DataLibrary.CodeGeneration
{
    using System.CodeDom;
    using DataLibrary.Enumerations;

    /// <summary>
    /// Shared helpers used to build generated properties.
    /// </summary>
    internal class PropertyGeneratorInternal
    {
        /// <summary>
        /// Creates a property holding the non-null get and set statements of the given collections.
        /// </summary>
        /// <param name="getStatements">The get statements; <c>null</c> or empty leaves out the get accessor.</param>
        /// <param name="setStatements">The set statements; <c>null</c> or empty leaves out the set accessor.</param>
        /// <returns>The new <see cref="CodeMemberProperty"/> instance.</returns>
        internal static CodeMemberProperty InitProperty(CodeStatementCollection getStatements, CodeStatementCollection setStatements)
        {
            // The set part is handled before the get part; the order does not change the result
            // because each fills its own collection.
            var member = new CodeMemberProperty();

            // An accessor is present only when its collection has at least one entry; a collection
            // of only nulls still sets HasSet but leaves the body empty.
            if (setStatements != null && setStatements.Count > 0)
            {
                member.HasSet = true;
                for (var i = 0; i < setStatements.Count; i++)
                {
                    // Null entries are skipped so the accessor body never holds a null statement.
                    if (setStatements[i] != null)
                    {
                        member.SetStatements.Add(setStatements[i]);
                    }
                }
            }

            // Same rule for the get part: a non-empty collection switches HasGet on even if every
            // entry turns out to be null.
            if (getStatements != null && getStatements.Count > 0)
            {
                member.HasGet = true;
                for (var i = 0; i < getStatements.Count; i++)
                {
                    if (getStatements[i] != null)
                    {
                        member.GetStatements.Add(getStatements[i]);
                    }
                }
            }
            return member;
        }

        /// <summary>
        /// Creates a property holding the non-null get and set statements of the given arrays.
        /// </summary>
        /// <param name="getStatements">The get statements; <c>null</c>, empty or starting with <c>null</c> leaves out the get accessor.</param>
        /// <param name="setStatements">The set statements; <c>null</c>, empty or starting with <c>null</c> leaves out the set accessor.</param>
        /// <returns>The new <see cref="CodeMemberProperty"/> instance.</returns>
        internal static CodeMemberProperty InitProperty(CodeStatement[] getStatements, CodeStatement[] setStatements)
        {
            // Array form of the same setup; its test for presence looks only at the first element.
            var member = new CodeMemberProperty();

            // An array whose first element is null is treated as empty even if later elements are
            // set; for example, a null followed by one statement gives no set accessor at all.
            if (setStatements != null && setStatements.Length != 0 && setStatements[0] != null)
            {
                member.HasSet = true;
                foreach (var statement in setStatements)
                {
                    // Later null entries are skipped once the accessor is switched on.
                    if (statement != null)
                    {
                        member.SetStatements.Add(statement);
                    }
                }
            }

            // Same first-element rule for the get accessor.
            if (getStatements != null && getStatements.Length != 0 && getStatements[0] != null)
            {
                member.HasGet = true;
                foreach (var statement in getStatements)
                {
                    if (statement != null)
                    {
                        member.GetStatements.Add(statement);
                    }
                }
            }
            return member;
        }

        /// <summary>
        /// Names, types and comments a property and adds it to the type declaration.
        /// </summary>
        /// <param name="type">The type to receive the property; <c>null</c> adds it nowhere.</param>
        /// <param name="propertyType">The type of the property.</param>
        /// <param name="propertyName">The name of the property.</param>
        /// <param name="parameters">The property parameters, or <c>null</c>.</param>
        /// <param name="access">Property access level</param>
        /// <param name="typeMember">The property to complete.</param>
        internal static void GenerateProperty(CodeTypeDeclaration type,
                                              CodeTypeReference propertyType,
                                              string propertyName,
                                              CodeParameterDeclarationExpression[] parameters,
                                              AccessType access,
                                              CodeMemberProperty typeMember)
        {
            // Name and type are set before the comments are made so the comments can use them.
            typeMember.Name = propertyName;
            typeMember.Type = propertyType;
            // Access is applied after the accessors have been filled in by InitProperty.
            StatementGenerator.RefactorAccess(typeMember, access);

            // A null parameter array leaves an ordinary property; any given parameters are added
            // in order.
            if (parameters != null)
            {
                foreach (var parameter in parameters)
                {
                    typeMember.Parameters.Add(parameter);
                }
            }

            // Comments are generated once the property is fully described and before it is added
            // to the type.
            CommentsGenerator.MemberComments(typeMember);

            // With a null type the property is only filled in and stays with the caller.
            if (type != null)
            {
                type.Members.Add(typeMember);
            }
        }
    }
}
