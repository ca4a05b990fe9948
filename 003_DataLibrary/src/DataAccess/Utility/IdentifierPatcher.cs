using System;
using System.Globalization;
using DataLibrary.Utility;

namespace DataLibrary.DataAccess.Utility
{
    /// <summary>
    /// Utility class used for patching identifiers when using Oracle or a similar database that has a maximum identifier length.  This function
    /// will rename an identifier as best possible without squashing important distinguishing characters.
    /// </summary>
    public class IdentifierPatcher
    {
        /// <summary>
        /// This counter is shared by all callers, is not synchronized, and is never reset. It only
        /// ensures that shortened names differ within the life of the process.
        /// </summary>
        private static int m_Counter = 1;

        /// <summary>
        /// Performs the hard work of making sure the passed in identifier
        /// pointer fits the identifier length passed in.  The header
        /// and footer in the identifier will be preserved.
        /// </summary>
        /// <param name="identifier">The identifier to examine and
        /// if necessary patch.  The header and footer of the identifier is
        /// preserved if patching is performed.</param>
        /// <param name="skipPrefixLength">The number of characters to skip in front of the parameter to parse for the Patching algorithm.</param>
        /// <param name="addcounter"></param>
        /// <param name="fieldLenght">Maximum length of the identifier.</param>
        /// <param name="firstPartLenght">The number of digits in front of identifier after patching.</param>
        public static void PatchIdentifier(ref System.String identifier, int skipPrefixLength, bool addcounter, int fieldLenght, int firstPartLenght)
        {
            // This throws if the identifier is shorter than skipPrefixLength. The header is put
            // back in front of the result.
            string header = identifier.Substring(0, skipPrefixLength);
            identifier = identifier.Substring(skipPrefixLength);

            // Spaces become underscores before the length check, so the check and any cut use the
            // replaced text.
            identifier = identifier.Replace(" ", "_");

            // check query for length -- make sure the user isn't going to run into Oracle's limits on
            // identifier length. Additionally, make sure we don't squash important debugging information for the user.
            if (identifier.Length > fieldLenght)
            {
                String counterString = "";
                if (addcounter)
                {
                    counterString = m_Counter.ToString(CultureInfo.InvariantCulture);
                    m_Counter++;
                }
                // Keeps the first firstPartLenght chars and as much of the tail as fits, so header,
                // head, tail and counter together are fieldLenght long. For example, 40 chars,
                // fieldLenght 32, firstPartLenght 8, no counter and no prefix give the first 8
                // and the last 24 chars.
                identifier = header + identifier.Substring(0, firstPartLenght) + identifier.Substring(identifier.Length - fieldLenght + firstPartLenght + counterString.Length + skipPrefixLength) + counterString;
            }
            else
            {
                identifier = header + identifier;
            }
        }
    }
}
