// Stand-in for FastColoredTextBox's SyntaxHighlighter (FastColoredTextBoxNS): SQL highlighting of the
// editor text; string literals get GreenStyle, keywords, functions, numbers and comments their own styles.
using System.Collections.Generic;
using System.Drawing;
using System.Text.RegularExpressions;

namespace FastColoredTextBoxNS
{
    /// <summary>
    /// HighlightSql joins the lines with line breaks and runs one case-insensitive regex over the
    /// whole text. For each match it sets the style bit of the matched kind on every character the
    /// match covers. A binary search over the line start offsets finds the line where the match
    /// begins, and matches whose style the editor has not registered are skipped.
    /// </summary>
    public class SyntaxHighlighter
    {
        public readonly Style GreenStyle = new Style(Color.Green);
        internal readonly Style BlueStyle = new Style(Color.Blue);
        internal readonly Style MagentaStyle = new Style(Color.Magenta);
        internal readonly Style MaroonStyle = new Style(Color.Maroon);
        internal readonly Style GrayStyle = new Style(Color.Gray);

        private static readonly Regex SqlRegex = new Regex(
            @"(?<comment>--[^\n]*|/\*[\s\S]*?(?:\*/|$))" +
            @"|(?<string>'(?:[^']|'')*'?|""[^""\n]*""?)" +
            @"|(?<number>\b\d+(?:\.\d+)?\b)" +
            @"|(?<keyword>\b(?:ADD|ALL|ALTER|AND|ANY|AS|ASC|AUTO_INCREMENT|AUTOINCREMENT|BACKUP|BEGIN|BETWEEN|BY|CASCADE|CASE|CHECK|COLUMN|COMMIT|CONSTRAINT|CREATE|CROSS|DATABASE|DECLARE|DEFAULT|DELETE|DESC|DISTINCT|DROP|ELSE|END|EXEC|EXECUTE|EXISTS|FOREIGN|FROM|FULL|FUNCTION|GO|GRANT|GROUP|HAVING|IF|IN|INDEX|INNER|INSERT|INTO|IS|JOIN|KEY|LEFT|LIKE|LIMIT|NOT|NULL|OFFSET|ON|OR|ORDER|OUTER|PRIMARY|PROCEDURE|REFERENCES|RENAME|REPLACE|RETURN|REVOKE|RIGHT|ROLLBACK|ROWNUM|SELECT|SET|TABLE|THEN|TO|TOP|TRANSACTION|TRIGGER|TRUNCATE|UNION|UNIQUE|UPDATE|USE|VALUES|VIEW|WHEN|WHERE|WITH|INT|INTEGER|BIGINT|SMALLINT|TINYINT|DECIMAL|NUMERIC|FLOAT|REAL|DOUBLE|CHAR|VARCHAR|NVARCHAR|NCHAR|TEXT|NTEXT|DATE|DATETIME|TIME|TIMESTAMP|BIT|BOOLEAN|BLOB|VARBINARY)\b)" +
            @"|(?<function>\b(?:AVG|CAST|COALESCE|CONCAT|CONVERT|COUNT|DATEADD|DATEDIFF|GETDATE|ISNULL|LEN|LENGTH|LOWER|LTRIM|MAX|MIN|NOW|NULLIF|ROUND|RTRIM|SUBSTR|SUBSTRING|SUM|TRIM|UPPER)\b)",
            RegexOptions.IgnoreCase | RegexOptions.Compiled);

        /// <summary>The styles the SQL highlighter lays on text, in the order the editor registers them.</summary>
        internal IEnumerable<Style> SqlStyles => new[] { BlueStyle, MagentaStyle, MaroonStyle, GreenStyle, GrayStyle };

        /// <summary>Fills each line's style bits for the SQL language.</summary>
        internal void HighlightSql(FastColoredTextBox tb, List<Line> lines)
        {
            // The lines are joined with single line breaks so match offsets map straight onto lines.
            var starts = new int[lines.Count];
            var text = new System.Text.StringBuilder();
            for (int i = 0; i < lines.Count; i++)
            {
                starts[i] = text.Length;
                text.Append(lines[i].text).Append('\n');
                lines[i].styles = new StyleIndex[lines[i].text.Length];
            }

            foreach (Match m in SqlRegex.Matches(text.ToString()))
            {
                Style style =
                    m.Groups["comment"].Success ? GrayStyle :
                    m.Groups["string"].Success ? GreenStyle :
                    m.Groups["number"].Success ? MaroonStyle :
                    m.Groups["keyword"].Success ? BlueStyle : MagentaStyle;
                int index = tb.GetStyleIndex(style);
                if (index < 0) continue;
                StyleIndex bit = Range.ToStyleIndex(index);

                int line = System.Array.BinarySearch(starts, m.Index);
                if (line < 0) line = ~line - 1;
                for (int pos = m.Index; pos < m.Index + m.Length; pos++)
                {
                    while (line + 1 < starts.Length && pos >= starts[line + 1]) line++;
                    int col = pos - starts[line];
                    if (col < lines[line].styles.Length) lines[line].styles[col] |= bit;
                }
            }
        }
    }
}
