/*
 * Declares an internal enum of the four character classes used for passwords.
 */
namespace DataLibrary.PasswordGenerator
{
    enum CharacterType
    {
        UpperCaseCharacter,
        LowerCaseCharacter,
        NumericCharacter,
        SpecialCharacter
    }
}
