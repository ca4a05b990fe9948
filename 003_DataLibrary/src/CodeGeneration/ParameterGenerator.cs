namespace DataLibrary.CodeGeneration
{
    using System.CodeDom;

    /// <summary>
    /// Builds method parameter declarations; the two-argument form defaults the direction to In.
    /// </summary>
    public class ParameterGenerator
    {
        /// <summary>
        /// Generates a method parameter using the C# language.
        /// </summary>
        /// <param name="parameterType">
        /// The <see cref="CodeTypeReference"/> instance containing the <see cref="System.Type"/>  of the
        /// parameter on which the code method will perform its work.
        /// </param>
        /// <param name="parameterName">
        /// The <see cref="System.String"/> name of the parameter on which the code method will perform its work.
        /// </param>
        /// <returns> The generated <see cref="CodeParameterDeclarationExpression"/>  instance.</returns>
        public static CodeParameterDeclarationExpression Parameter(CodeTypeReference parameterType,
                                                                                            string parameterName)
        {
            // FieldDirection.In is the ordinary by-value parameter, with neither ref nor out.
            return Parameter(parameterType, parameterName, FieldDirection.In);
        }

        /// <summary>
        /// Generates a method parameter using the C# language.
        /// </summary>
        /// <param name="parameterType">
        /// The <see cref="CodeTypeReference"/>  instance containing the <see cref="System.Type"/>  of the
        /// parameter on which the code method will perform its work.
        /// </param>
        /// <param name="parameterName">
        /// The <see cref="System.String"/>  name of the parameter on which the code method will perform its work.
        /// </param>
        /// <returns> The generated <see cref="CodeParameterDeclarationExpression"/>  instance.</returns>
        public static CodeParameterDeclarationExpression Parameter(CodeTypeReference parameterType,
          string parameterName, FieldDirection direction)
        {
            // Name, type and direction are all taken as given; a null type or name is not checked
            // here.
            var variable = new CodeParameterDeclarationExpression
            {
                Name = parameterName,
                Type = parameterType,
                Direction = direction
            };
            return variable;
        }
    }
}
