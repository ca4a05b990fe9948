/*
 * Checks and creates passwords from on/off flags for upper-case, lower-case, numeric and special
 * characters, plus a length. Verify tests the string directly against the character profiles.
 * Generate turns the flags into requirement objects and passes them to PasswordManager, which
 * builds the password. Overloads without explicit flags require upper, lower and numeric
 * characters and no special characters, and the ones without a length use 8.
 */
using System;
using System.Collections.Generic;

namespace DataLibrary.PasswordGenerator
{
    public class PasswordCreator
    {
        #region Const
        /// <summary>
        /// Default minimum length for the overloads that take no length argument.
        /// </summary>
        private const int LEN = 8;
        #endregion

        #region Verify
        public static bool Verify(string password)
        {
            return VerifyPwd(LEN, true, true, true, false, password);
        }
        public static bool Verify(int pLen, string password)
        {
            return VerifyPwd(pLen, true, true, true, false, password);
        }
        public static bool Verify(int pLen, bool reqUpper, bool reqLower, bool reqNumeric, bool reqSpecial, string password)
        {
            return VerifyPwd(pLen, reqUpper, reqLower, reqNumeric, reqSpecial, password);
        }

        /// <summary>
        /// A null password fails. An empty one passes only when the length is zero or less and
        /// nothing is required. Example: with the defaults, "Abcdefg1" passes, while "abcdefg1"
        /// fails because none of its characters falls in 65-90.
        /// </summary>
        private static bool VerifyPwd(int length, bool reqUpper, bool reqLower, bool reqNumeric, bool reqSpecial, string password)
        {
            // Long enough, and holding a character of every required kind.
            return password != null && password.Length >= length &&
                   (!reqUpper || ContainsCharacterOf(new UpperCharacterProfile(), password)) &&
                   (!reqLower || ContainsCharacterOf(new LowerCharacterProfile(), password)) &&
                   (!reqNumeric || ContainsCharacterOf(new NumericCharacterProfile(), password)) &&
                   (!reqSpecial || ContainsCharacterOf(new SpecialCharacterProfile(), password));
        }

        /// <summary>
        /// Returns at the first character that falls in any of the profile's ranges, so it does at
        /// most password length times range count comparisons.
        /// </summary>
        private static bool ContainsCharacterOf(CharacterProfile profile, string password)
        {
            foreach (char character in password)
            {
                foreach (ASCIIRange range in profile.CharacterRange)
                {
                    if (character >= range.Start && character <= range.End)
                    {
                        return true;
                    }
                }
            }
            return false;
        }

        #endregion

        #region Generate
        public static string Generate()
        {
            return GeneratePwd(LEN, true, true, true, false);
        }
        public static string Generate(int pLen)
        {
            return GeneratePwd(pLen, true, true, true, false);
        }
        public static string Generate(int pLen, bool reqUpper, bool reqLower, bool reqNumeric, bool reqSpecial)
        {
            return GeneratePwd(pLen, reqUpper, reqLower, reqNumeric, reqSpecial);
        }

        /// <summary>
        /// The order of this list decides which missing kind the strategy fills first: lower, then
        /// upper, numeric, special. With every flag false only the length requirement is added, and
        /// the profile strips it, so the result is an empty string.
        /// </summary>
        private static string GeneratePwd(int length, bool reqUpper, bool reqLower, bool reqNumeric, bool reqSpecial)
        {
            List<PasswordRequirement> requirements = new List<PasswordRequirement>();
            if (reqLower)
            {
                requirements.Add(new LowerCase());
            }
            if (reqUpper)
            {
                requirements.Add(new UpperCase());
            }
            if (reqNumeric)
            {
                requirements.Add(new Numeric());
            }
            if (reqSpecial)
            {
                requirements.Add(new SpecialCharacter());
            }
            // This length is a minimum, and the generated password can be up to four characters
            // longer.
            requirements.Add(new PasswordLength(Convert.ToInt32(length)));

            return DataLibrary.PasswordGenerator.PasswordManager.GeneratePassword(requirements);
        }
        #endregion
    }
}
