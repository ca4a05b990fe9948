namespace DataLibrary.CodeGeneration
{
    using System.CodeDom;
    using DataLibrary.Enumerations;

    /// <summary>
    /// Builds generated properties; every overload ends in one of the two seven-argument forms,
    /// which hand off to PropertyGeneratorInternal to fill the accessors and then name, type and
    /// add the property.
    /// </summary>
    public class PropertyGenerator
    {
        /// <summary>
        /// Generates a property using the C# language.
        /// </summary>
        /// <param name="type">
        /// The <see cref="CodeTypeDeclaration"/> instance to contain the
        /// definition of the new property. <c>null</c>, will return the
        /// generated method without adding it to the type declaration.
        ///  </param>
        /// <param name="propertyType">
        /// The <see cref="CodeTypeReference"/> instance containing the
        /// <see cref="System.Type" /> of the property.
        /// </param>
        /// <param name="propertyName">
        /// The <see cref="System.String" /> name of the property.
        /// </param>
        /// <param name="getStatements">
        /// The <see cref="CodeStatementCollection"/> instance containing
        /// the get statements of the property. If getStatements is <c>null</c> or empty, 
        /// the generated property will not have a get accessor defined.
        /// </param>
        /// <param name="setStatements">
        /// The <see cref="CodeStatementCollection"/> instance containing
        /// the set statements of the property. If setStatements is <c>null</c> or empty, 
        /// the generated property will not have a set accessor defined.
        /// </param>
        /// <returns>
        /// The generated <see cref="CodeMemberProperty" /> containing
        /// the declaration of the property.
        /// </returns>
        public static CodeMemberProperty Property(CodeTypeDeclaration type,
                                                CodeTypeReference propertyType,
                                                  string propertyName,
                                                  CodeStatementCollection getStatements,
                                                  CodeStatementCollection setStatements)
        {
            // No parameters and public access are the defaults for the collection form.
            return Property(type, propertyType, propertyName, null, getStatements, setStatements, AccessType.Public);
        }

        /// <summary>
        /// Generates a property using the C# language.
        /// </summary>
        /// <param name="type">
        /// The <see cref="CodeTypeDeclaration"/> instance to contain the
        /// definition of the new property. <c>null</c>, will return the
        /// generated method without adding it to the type declaration.
        ///  </param>
        /// <param name="propertyType">
        /// The <see cref="CodeTypeReference"/> instance containing the
        /// <see cref="System.Type" /> of the property.
        /// </param>
        /// <param name="propertyName">
        /// The <see cref="System.String" /> name of the property.
        /// </param>
        /// <param name="getStatements">
        /// The <see cref="CodeStatement"/>[] instance containing
        /// the get statements of the property. If getStatements is <c>null</c> or empty, 
        /// the generated property will not have a get accessor defined.
        /// </param>
        /// <param name="setStatements">
        /// The <see cref="CodeStatement"/>[] instance containing
        /// the set statements of the property. If setStatements is <c>null</c> or empty, 
        /// the generated property will not have a set accessor defined.
        /// </param>
        /// <returns>
        /// The generated <see cref="CodeMemberProperty" /> containing
        /// the declaration of the property.
        /// </returns>
        public static CodeMemberProperty Property(CodeTypeDeclaration type,
                                                CodeTypeReference propertyType,
                                                  string propertyName,
                                                  CodeStatement[] getStatements,
                                                  CodeStatement[] setStatements)
        {
            // No parameters and public access are the defaults for the array form; the array path
            // drops an accessor whose first element is null, unlike the collection path.
            return Property(type, propertyType, propertyName, null, getStatements, setStatements, AccessType.Public);
        }

        /// <summary>
        /// Generates a property using the C# language.
        /// </summary>
        /// <param name="type">
        /// The <see cref="CodeTypeDeclaration"/> instance to contain the
        /// definition of the new property. <c>null</c>, will return the
        /// generated method without adding it to the type declaration.
        ///  </param>
        /// <param name="propertyType">
        /// The <see cref="CodeTypeReference"/> instance containing the
        /// <see cref="System.Type" /> of the property.
        /// </param>
        /// <param name="propertyName">
        /// The <see cref="System.String" /> name of the property.
        /// </param>
        /// <param name="getStatements">
        /// The <see cref="CodeStatementCollection"/> instance containing
        /// the get statements of the property. If getStatements is <c>null</c> or empty, 
        /// the generated property will not have a get accessor defined.
        /// </param>
        /// <param name="setStatements">
        /// The <see cref="CodeStatementCollection"/> instance containing
        /// the set statements of the property. If setStatements is <c>null</c> or empty, 
        /// the generated property will not have a set accessor defined.
        /// </param>
        /// <param name="access">Property access level</param>
        /// <returns>
        /// The generated <see cref="CodeMemberProperty" /> containing
        /// the declaration of the property.
        /// </returns>
        public static CodeMemberProperty Property(CodeTypeDeclaration type,
                                                CodeTypeReference propertyType,
                                                string propertyName,
                                                CodeStatementCollection getStatements,
                                                CodeStatementCollection setStatements,
                                                AccessType access)
        {
            // The null in the parameters position means the property has no parameters.
            return Property(type, propertyType, propertyName, null, getStatements, setStatements, access);
        }

        /// <summary>
        /// Generates a property using the C# language.
        /// </summary>
        /// <param name="type">
        /// The <see cref="CodeTypeDeclaration"/> instance to contain the
        /// definition of the new property. <c>null</c>, will return the
        /// generated method without adding it to the type declaration.
        ///  </param>
        /// <param name="propertyType">
        /// The <see cref="CodeTypeReference"/> instance containing the
        /// <see cref="System.Type" /> of the property.
        /// </param>
        /// <param name="propertyName">
        /// The <see cref="System.String" /> name of the property.
        /// </param>
        /// <param name="getStatements">
        /// The <see cref="CodeStatement"/>[] instance containing
        /// the get statements of the property. If getStatements is <c>null</c> or empty, 
        /// the generated property will not have a get accessor defined.
        /// </param>
        /// <param name="setStatements">
        /// The <see cref="CodeStatement"/>[] instance containing
        /// the set statements of the property. If setStatements is <c>null</c> or empty, 
        /// the generated property will not have a set accessor defined.
        /// </param>
        /// <param name="access">Property access level</param>
        /// <returns>
        /// The generated <see cref="CodeMemberProperty" /> containing
        /// the declaration of the property.
        /// </returns>
        public static CodeMemberProperty Property(CodeTypeDeclaration type,
                                                CodeTypeReference propertyType,
                                                string propertyName,
                                                CodeStatement[] getStatements,
                                                CodeStatement[] setStatements,
                                                AccessType access)
        {
            // Same defaults as the collection form, but with the array rules for when an accessor
            // is left out.
            return Property(type, propertyType, propertyName, null, getStatements, setStatements, access);
        }

        /// <summary>
        /// Generates a property using the C# language.
        /// </summary>
        /// <param name="type">
        /// The <see cref="CodeTypeDeclaration"/> instance to contain the
        /// definition of the new property. <c>null</c>, will return the
        /// generated method without adding it to the type declaration.
        ///  </param>
        /// <param name="propertyType">
        /// The <see cref="CodeTypeReference"/> instance containing the
        /// <see cref="System.Type" /> of the property.
        /// </param>
        /// <param name="propertyName">
        /// The <see cref="System.String" /> name of the property.
        /// </param>
        /// <param name="getStatement">
        /// The <see cref="CodeStatementCollection"/> instance containing
        /// the get statements of the property. If getStatements is <c>null</c> or empty, 
        /// the generated property will not have a get accessor defined.
        /// </param>
        /// <param name="setStatement">
        /// The <see cref="CodeStatementCollection"/> instance containing
        /// the set statements of the property. If setStatements is <c>null</c> or empty, 
        /// the generated property will not have a set accessor defined.
        /// </param>
        /// <returns>
        /// The generated <see cref="CodeMemberProperty" /> containing
        /// the declaration of the property.
        /// </returns>
        public static CodeMemberProperty Property(CodeTypeDeclaration type,
                                                CodeTypeReference propertyType,
                                                string propertyName,
                                                CodeStatement getStatement,
                                                CodeStatement setStatement,
                                                AccessType access)
        {
            // Each single statement becomes an array through Statements, which returns null for a
            // null statement, so passing null for the get or set statement leaves that accessor
            // out.
            return Property(type,
                            propertyType,
                            propertyName,
                            null,
                            StatementGenerator.Statements(getStatement),
                            StatementGenerator.Statements(setStatement),
                            access);
        }

        /// <summary>
        /// Generates a property using the C# language.
        /// </summary>
        /// <param name="type">
        /// The <see cref="CodeTypeDeclaration"/> instance to contain the
        /// definition of the new property. <c>null</c>, will return the
        /// generated method without adding it to the type declaration.
        ///  </param>
        /// <param name="propertyType">
        /// The <see cref="CodeTypeReference"/> instance containing the
        /// <see cref="System.Type" /> of the property.
        /// </param>
        /// <param name="propertyName">
        /// The <see cref="System.String" /> name of the property.
        /// </param>
        /// <param name="parameters">The <see cref="CodeParameterDeclarationExpression"/> parameters</param>
        /// <param name="getStatement">
        /// The <see cref="CodeStatementCollection"/> instance containing
        /// the get statements of the property. If getStatements is <c>null</c> or empty, 
        /// the generated property will not have a get accessor defined.
        /// </param>
        /// <param name="setStatement">
        /// The <see cref="CodeStatementCollection"/> instance containing
        /// the set statements of the property. If setStatements is <c>null</c> or empty, 
        /// the generated property will not have a set accessor defined.
        /// </param>
        /// <returns>
        /// The generated <see cref="CodeMemberProperty" /> containing
        /// the declaration of the property.
        /// </returns>
        public static CodeMemberProperty Property(CodeTypeDeclaration type,
                                                CodeTypeReference propertyType,
                                                string propertyName,
                                                CodeParameterDeclarationExpression[] parameters,
                                                CodeStatement getStatement,
                                                CodeStatement setStatement,
                                                AccessType access)
        {
            // Same single-statement wrapping as above, with parameters passed through for a
            // parameterized property.
            return Property(type, propertyType, propertyName, parameters, StatementGenerator.Statements(getStatement), StatementGenerator.Statements(setStatement), access);
        }

        /// <summary>
        /// Generates a property using the C# language.
        /// </summary>
        /// <param name="type">
        /// The <see cref="CodeTypeDeclaration"/> instance to contain the
        /// definition of the new property. <c>null</c>, will return the
        /// generated method without adding it to the type declaration.
        ///  </param>
        /// <param name="propertyType">
        /// The <see cref="CodeTypeReference"/> instance containing the
        /// <see cref="System.Type" /> of the property.
        /// </param>
        /// <param name="propertyName">
        /// The <see cref="System.String" /> name of the property.
        /// </param>
        /// <param name="parameters">The <see cref="CodeParameterDeclarationExpression"/> parameters</param>
        /// <param name="getStatements">
        /// The <see cref="CodeStatementCollection"/> instance containing
        /// the get statements of the property. If getStatements is <c>null</c> or empty, 
        /// the generated property will not have a get accessor defined.
        /// </param>
        /// <param name="setStatements">
        /// The <see cref="CodeStatementCollection"/> instance containing
        /// the set statements of the property. If setStatements is <c>null</c> or empty, 
        /// the generated property will not have a set accessor defined.
        /// </param>
        /// <returns>
        /// The generated <see cref="CodeMemberProperty" /> containing
        /// the declaration of the property.
        /// </returns>
        public static CodeMemberProperty Property(CodeTypeDeclaration type,
                                                CodeTypeReference propertyType,
                                                string propertyName,
                                                CodeParameterDeclarationExpression[] parameters,
                                                CodeStatementCollection getStatements,
                                                CodeStatementCollection setStatements,
                                                AccessType access)
        {
            // The accessors are filled first and the property is then completed and added to the
            // type, so the property is whole before anything else can see it through the type.
            var member = PropertyGeneratorInternal.InitProperty(getStatements, setStatements);
            PropertyGeneratorInternal.GenerateProperty(type, propertyType, propertyName, parameters, access, member);
            return member;
        }

        /// <summary>
        /// Generates a property using the C# language.
        /// </summary>
        /// <param name="type">
        /// The <see cref="CodeTypeDeclaration"/> instance to contain the
        /// definition of the new property. <c>null</c>, will return the
        /// generated method without adding it to the type declaration.
        ///  </param>
        /// <param name="propertyType">
        /// The <see cref="CodeTypeReference"/> instance containing the
        /// <see cref="System.Type" /> of the property.
        /// </param>
        /// <param name="propertyName">
        /// The <see cref="System.String" /> name of the property.
        /// </param>
        /// <param name="parameters">The <see cref="CodeParameterDeclarationExpression"/> parameters</param>
        /// <param name="getStatements">
        /// The <see cref="CodeStatement"/>[] instance containing
        /// the get statements of the property. If getStatements is <c>null</c> or empty, 
        /// the generated property will not have a get accessor defined.
        /// </param>
        /// <param name="setStatements">
        /// The <see cref="CodeStatement"/>[] instance containing
        /// the set statements of the property. If setStatements is <c>null</c> or empty, 
        /// the generated property will not have a set accessor defined.
        /// </param>
        /// <returns>
        /// The generated <see cref="CodeMemberProperty" /> containing
        /// the declaration of the property.
        /// </returns>
        public static CodeMemberProperty Property(CodeTypeDeclaration type,
                                                CodeTypeReference propertyType,
                                                string propertyName,
                                                CodeParameterDeclarationExpression[] parameters,
                                                CodeStatement[] getStatements,
                                                CodeStatement[] setStatements, AccessType access)
        {
            // The array form of InitProperty applies the rule that an array starting with null
            // leaves out the accessor.
            var member = PropertyGeneratorInternal.InitProperty(getStatements, setStatements);
            PropertyGeneratorInternal.GenerateProperty(type, propertyType, propertyName, parameters, access, member);
            return member;
        }
    }
}
