/*
 * Each profile lists the inclusive ASCII code ranges of one character kind: generation draws
 * characters from these ranges and verification tests characters against them. The upper-case,
 * lower-case and numeric profiles each hold one range. The special profile holds four ranges that
 * together cover every printable character from 33 to 126 that is not a letter or digit, which
 * leaves out the space.
 */
using System.Collections.Generic;

namespace DataLibrary.PasswordGenerator
{
    internal abstract class CharacterProfile
    {
        protected CharacterType CharacterType { get; set; }
        /// <summary>
        /// Both bounds of each range are inclusive.
        /// </summary>
        internal List<ASCIIRange> CharacterRange { get; set; }
    }
    internal class UpperCharacterProfile : CharacterProfile
    {
        public UpperCharacterProfile()
        {
            CharacterType = CharacterType.UpperCaseCharacter;
            CharacterRange = new List<ASCIIRange>();
            CharacterRange.Add(new ASCIIRange(65, 90));
        }
    }
    internal class LowerCharacterProfile : CharacterProfile
    {
        public LowerCharacterProfile()
        {
            CharacterType = CharacterType.LowerCaseCharacter;
            CharacterRange = new List<ASCIIRange>();
            CharacterRange.Add(new ASCIIRange(97, 122));
        }
    }
    internal class NumericCharacterProfile : CharacterProfile
    {
        public NumericCharacterProfile()
        {
            CharacterType = CharacterType.NumericCharacter;
            CharacterRange = new List<ASCIIRange>();
            CharacterRange.Add(new ASCIIRange(48, 57));
        }
    }
    internal class SpecialCharacterProfile : CharacterProfile
    {
        public SpecialCharacterProfile()
        {
            CharacterType = CharacterType.SpecialCharacter;
            CharacterRange = new List<ASCIIRange>();
            // These four ranges are the gaps around 0-9, A-Z and a-z within codes 33 to 126.
            CharacterRange.Add(new ASCIIRange(33, 47));
            CharacterRange.Add(new ASCIIRange(58, 64));
            CharacterRange.Add(new ASCIIRange(91, 96));
            CharacterRange.Add(new ASCIIRange(123, 126));
        }
    }
}
