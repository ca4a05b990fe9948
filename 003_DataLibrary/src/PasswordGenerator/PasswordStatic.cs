/*
 * Holds an inclusive range of character codes used by the profiles, plus code bounds for
 * upper-case, lower-case and numeric characters that match those profiles' ranges.
 */
namespace DataLibrary.PasswordGenerator
{
    internal class ASCIIRange
    {
        public ASCIIRange(int start, int end)
        {
            this.Start = start;
            this.End = end;
        }
        /// <summary>
        /// Start and End are both inclusive, which is how both the verification checks and the
        /// random draws treat them.
        /// </summary>
        public int Start { get; private set; }
        public int End { get; private set;}
    }
    internal class CharacterBound
    {
        public const int UPPER_CHAR_UPPER_BOUND = 90;
        public const int UPPER_CHAR_LOWER_BOUND = 65;
        public const int LOWER_CHAR_UPPER_BOUND = 122;
        public const int LOWER_CHAR_LOWER_BOUND = 97;
        public const int NUMERIC_CHAR_UPPER_BOUND = 57;
        public const int NUMERIC_CHAR_LOWER_BOUND = 48;
    }
}
