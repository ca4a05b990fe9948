using System.Text.RegularExpressions;

namespace DataLibrary.Utility
{
    /// <summary>
    /// Provides a ReqularExpression Class implementation with file name Wildcard support
    /// </summary>
    public class Wildcard : Regex
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="Wildcard" /> class.
        /// </summary>
        /// <param name="pattern">The pattern.</param>
        public Wildcard(string pattern)
            : base(WildcardToRegex(pattern))
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="Wildcard" /> class.
        /// </summary>
        /// <param name="pattern">The pattern.</param>
        /// <param name="options">The options.</param>
        public Wildcard(string pattern, RegexOptions options)
            : base(WildcardToRegex(pattern), options)
        {
        }

        /// <summary>
        /// Transforms a WildCard pattern into a Regular Expression
        /// </summary>
        /// <param name="pattern">The pattern.</param>
        /// <returns>System.String.</returns>
        public static string WildcardToRegex(string pattern)
        {
            // Escaping first keeps regex symbols literal; only the escaped "*" and "?" become ".*"
            // and "." again, and the anchors force a full-string match: "a*.txt" becomes
            // "^a.*\.txt$".
            return "^" + Escape(pattern).
              Replace(@"\*", ".*").
              Replace(@"\?", ".") + "$";
        }
    }
}
