using System.Linq;

namespace ConfigurationLibrary.Utility
{
    /// <summary>
    ///     Class StringsHelper.
    /// </summary>
    public class StringsHelper
    {
        /// <summary>
        ///     Firsts the non empty string.
        /// </summary>
        /// <param name="values">The strings.</param>
        /// <returns>System.String.</returns>
        public static string FirstNonEmptyString(params string[] values)
        {
            return values.FirstOrDefault(item => !string.IsNullOrEmpty(item));
        }

        /// <summary>
        ///     Makes the camel pascal case.
        /// </summary>
        /// <param name="values">The strings.</param>
        /// <returns>System.String[].</returns>
        public static string[] MakeCamelPascalCase(params string[] values)
        {
            var lResult = new string[values.Length * 2];
            for (var lIndex = 0; lIndex < values.Length; lIndex++)
            {
                var lFirstChar = values[lIndex].Substring(0, 1);
                var lOtherChars = values[lIndex].Substring(1);
                lResult[lIndex * 2] = lFirstChar.ToLower() + lOtherChars;
                lResult[lIndex * 2 + 1] = lFirstChar.ToUpper() + lOtherChars;
            }

            return lResult;
        }
    }
}
