// Part of the System.Data.OleDb stand-in: rewrites the Jet SQL that the program sends into SQLite's
// dialect where the two differ: "..." and #date# literals, ? parameters (bound by position), TOP n,
// & for joining text, Now()/Date()/Time(), UCase/LCase/Len/Mid/Nz, DISTINCTROW, DELETE * FROM,
// @@IDENTITY, True/False (-1/0), and in CREATE TABLE / ALTER TABLE ADD: AUTOINCREMENT/COUNTER columns, MEMO, function
// defaults, text columns compared without regard to case (as Jet does), NOT NULL without default.
using System.Collections.Generic;
using System.Globalization;
using System.Text;

namespace System.Data.OleDb
{
    internal static class JetSql
    {
        private enum Kind { Space, Str, Word, Quoted, Num, Param, Sym }

        private sealed class Token
        {
            public Kind Kind;
            public string Text;
            public Token(Kind kind, string text) { Kind = kind; Text = text; }
        }

        public static string Quote(string identifier)
        {
            return "\"" + identifier.Replace("\"", "\"\"") + "\"";
        }

        /// <summary>The SQLite text of a Jet statement; parameterCount is the number of ? markers,
        /// which become @__p0, @__p1 ... in order.</summary>
        public static string Translate(string sql, out int parameterCount)
        {
            var tokens = Tokenize(sql ?? "");
            tokens = RewriteDdl(tokens);
            parameterCount = 0;
            var limits = new Stack<KeyValuePair<int, string>>();
            int depth = 0;
            for (int i = 0; i < tokens.Count; i++)
            {
                var token = tokens[i];
                if (token.Kind == Kind.Param)
                {
                    token.Text = "@__p" + parameterCount.ToString(CultureInfo.InvariantCulture);
                    parameterCount++;
                }
                else if (token.Kind == Kind.Sym && token.Text == "(")
                    depth++;
                else if (token.Kind == Kind.Sym && token.Text == ")")
                {
                    if (limits.Count > 0 && limits.Peek().Key == depth)
                    {
                        tokens.Insert(i, new Token(Kind.Word, " LIMIT " + limits.Pop().Value));
                        i++;
                    }
                    depth--;
                }
                else if (token.Kind == Kind.Word)
                {
                    string upper = token.Text.ToUpperInvariant();
                    int next = Next(tokens, i);
                    bool call = next >= 0 && tokens[next].Text == "(";
                    if (upper == "SELECT")
                    {
                        int at = next;
                        if (at >= 0 && tokens[at].Kind == Kind.Word && IsAny(tokens[at].Text, "DISTINCT", "DISTINCTROW", "ALL"))
                        {
                            // DISTINCTROW becomes plain DISTINCT, which drops rows that are equal
                            // in the selected columns. Jet's DISTINCTROW instead drops duplicates
                            // of whole rows of the underlying tables.
                            if (tokens[at].Text.ToUpperInvariant() == "DISTINCTROW")
                                tokens[at].Text = "DISTINCT";
                            at = Next(tokens, at);
                        }
                        if (at >= 0 && tokens[at].Kind == Kind.Word && tokens[at].Text.ToUpperInvariant() == "TOP")
                        {
                            int count = Next(tokens, at);
                            if (count >= 0 && tokens[count].Kind == Kind.Num)
                            {
                                // TOP n becomes LIMIT n, which stops at exactly n rows. Jet's TOP
                                // also returns any rows tied with the last one in the ORDER BY
                                // columns.
                                limits.Push(new KeyValuePair<int, string>(depth, tokens[count].Text));
                                tokens[at].Text = "";
                                tokens[count].Text = "";
                                int percent = Next(tokens, count);
                                // PERCENT is dropped, so TOP 10 PERCENT returns ten rows here. Jet
                                // returns that share of the result instead.
                                if (percent >= 0 && tokens[percent].Text.ToUpperInvariant() == "PERCENT")
                                    tokens[percent].Text = "";
                            }
                        }
                    }
                    else if ((upper == "TRUE" || upper == "FALSE") && !call)
                        token.Text = upper == "TRUE" ? "-1" : "0";
                    else if (upper == "DELETE" && next >= 0 && tokens[next].Text == "*")
                        tokens[next].Text = "";
                    else if (call && (upper == "NOW" || upper == "DATE" || upper == "TIME"))
                    {
                        int close = Next(tokens, next);
                        if (close >= 0 && tokens[close].Text == ")")
                        {
                            token.Text = upper == "NOW" ? "datetime('now','localtime')" : upper == "DATE" ? "date('now','localtime')" : "time('now','localtime')";
                            for (int j = i + 1; j <= close; j++)
                                tokens[j].Text = "";
                        }
                    }
                    else if (call)
                    {
                        switch (upper)
                        {
                            case "UCASE": token.Text = "upper"; break;
                            case "LCASE": token.Text = "lower"; break;
                            case "LEN": token.Text = "length"; break;
                            case "MID": token.Text = "substr"; break;
                            case "NZ": token.Text = "ifnull"; break;
                        }
                    }
                }
            }
            var text = new StringBuilder();
            foreach (var token in tokens)
                text.Append(token.Text);
            if (limits.Count > 0)
            {
                // The outermost SELECT's TOP: LIMIT goes at the end, before a closing ';'.
                string result = text.ToString().TrimEnd();
                bool semicolon = result.EndsWith(";", StringComparison.Ordinal);
                if (semicolon)
                    result = result.Substring(0, result.Length - 1).TrimEnd();
                while (limits.Count > 0)
                    result += " LIMIT " + limits.Pop().Value;
                return semicolon ? result + ";" : result;
            }
            return text.ToString();
        }

        private static bool IsAny(string word, params string[] words)
        {
            foreach (var w in words)
                if (string.Equals(word, w, StringComparison.OrdinalIgnoreCase))
                    return true;
            return false;
        }

        private static int Next(List<Token> tokens, int i)
        {
            for (int j = i + 1; j < tokens.Count; j++)
                if (tokens[j].Kind != Kind.Space && tokens[j].Text.Length > 0)
                    return j;
            return -1;
        }

        private static int Matching(List<Token> tokens, int open)
        {
            int depth = 0;
            for (int j = open; j < tokens.Count; j++)
            {
                if (tokens[j].Text == "(") depth++;
                else if (tokens[j].Text == ")" && --depth == 0) return j;
            }
            return tokens.Count - 1;
        }

        /// <summary>Column definitions of CREATE TABLE name (...) and ALTER TABLE name ADD [COLUMN] ...</summary>
        private static List<Token> RewriteDdl(List<Token> tokens)
        {
            int first = Next(tokens, -1);
            if (first < 0 || tokens[first].Kind != Kind.Word)
                return tokens;
            string verb = tokens[first].Text.ToUpperInvariant();
            int second = Next(tokens, first);
            if (second < 0 || tokens[second].Text.ToUpperInvariant() != "TABLE")
                return tokens;
            if (verb == "CREATE")
            {
                int open = -1;
                for (int j = second; j < tokens.Count; j++)
                    if (tokens[j].Text == "(") { open = j; break; }
                if (open < 0)
                    return tokens;
                int close = Matching(tokens, open);
                var result = new List<Token>(tokens.GetRange(0, open + 1));
                int start = open + 1, depth = 0;
                for (int j = open + 1; j <= close; j++)
                {
                    if (tokens[j].Text == "(") depth++;
                    else if (tokens[j].Text == ")") depth--;
                    if ((tokens[j].Text == "," && depth == 0) || j == close)
                    {
                        result.AddRange(ColumnDefinition(tokens.GetRange(start, j - start), false));
                        result.Add(tokens[j]);
                        start = j + 1;
                    }
                }
                result.AddRange(tokens.GetRange(close + 1, tokens.Count - close - 1));
                return result;
            }
            if (verb == "ALTER")
            {
                int name = Next(tokens, second);
                int add = name < 0 ? -1 : Next(tokens, name);
                if (add < 0 || tokens[add].Text.ToUpperInvariant() != "ADD")
                    return tokens;
                int column = Next(tokens, add);
                if (column >= 0 && tokens[column].Text.ToUpperInvariant() == "COLUMN")
                    column = Next(tokens, column);
                if (column < 0)
                    return tokens;
                var result = new List<Token>(tokens.GetRange(0, column));
                result.AddRange(ColumnDefinition(tokens.GetRange(column, tokens.Count - column), true));
                return result;
            }
            return tokens;
        }

        private static List<Token> ColumnDefinition(List<Token> definition, bool added)
        {
            var tokens = new List<Token>(definition);
            int name = Next(tokens, -1);
            if (name < 0 || IsAny(tokens[name].Text, "CONSTRAINT", "PRIMARY", "UNIQUE", "FOREIGN", "CHECK"))
                return tokens;
            int type = Next(tokens, name);
            if (type < 0 || tokens[type].Kind != Kind.Word)
                return tokens;
            string upper = tokens[type].Text.ToUpperInvariant();
            if (upper == "AUTOINCREMENT" || upper == "COUNTER")
            {
                // The column always becomes the table's primary key, and any (seed, increment)
                // after the type is removed, so numbering starts at 1 and steps by 1. In Jet, a
                // COUNTER column is not a key unless declared so, and it honors its seed and
                // increment.
                tokens[type].Text = "INTEGER PRIMARY KEY AUTOINCREMENT";
                int seed = Next(tokens, type);
                if (seed >= 0 && tokens[seed].Text == "(")
                    for (int j = seed, end = Matching(tokens, seed); j <= end; j++)
                        tokens[j].Text = "";
                for (int j = type + 1; j < tokens.Count; j++)
                {
                    int key = Next(tokens, j);
                    if (tokens[j].Text.ToUpperInvariant() == "PRIMARY" && key >= 0 && tokens[key].Text.ToUpperInvariant() == "KEY")
                        tokens[j].Text = tokens[key].Text = "";
                }
            }
            else if (IsAny(upper, "MEMO", "LONGTEXT", "LONGCHAR", "NOTE", "HYPERLINK"))
                tokens[type].Text = "TEXT";

            bool hasDefault = false;
            for (int j = 0; j < tokens.Count; j++)
            {
                if (tokens[j].Text.ToUpperInvariant() != "DEFAULT")
                    continue;
                hasDefault = true;
                int value = Next(tokens, j), open = value < 0 ? -1 : Next(tokens, value);
                if (value >= 0 && tokens[value].Kind == Kind.Word && open >= 0 && tokens[open].Text == "(")
                {
                    int close = Matching(tokens, open);
                    tokens.Insert(close + 1, new Token(Kind.Sym, ")"));
                    tokens.Insert(value, new Token(Kind.Sym, "("));
                }
            }
            if (added && !hasDefault)
                for (int j = 0; j < tokens.Count; j++)
                {
                    int nul = Next(tokens, j);
                    if (tokens[j].Text.ToUpperInvariant() == "NOT" && nul >= 0 && tokens[nul].Text.ToUpperInvariant() == "NULL")
                        tokens[j].Text = tokens[nul].Text = "";
                }

            if (JetTypes.FieldType(tokens[type].Text) == typeof(string))
            {
                int end = type, size = Next(tokens, type);
                if (size >= 0 && tokens[size].Text == "(")
                    end = Matching(tokens, size);
                // SQLite's NOCASE folds only ASCII letters, so text with other letters still
                // compares by case here, unlike Jet.
                tokens.Insert(end + 1, new Token(Kind.Word, " COLLATE NOCASE"));
            }
            return tokens;
        }

        private static List<Token> Tokenize(string sql)
        {
            var tokens = new List<Token>();
            int i = 0;
            while (i < sql.Length)
            {
                char c = sql[i];
                int start = i;
                if (char.IsWhiteSpace(c))
                {
                    while (i < sql.Length && char.IsWhiteSpace(sql[i])) i++;
                    tokens.Add(new Token(Kind.Space, sql.Substring(start, i - start)));
                }
                else if (c == '\'' || c == '"')
                {
                    // Jet takes both quotes for text; SQLite's text is in single quotes.
                    var text = new StringBuilder();
                    i++;
                    while (i < sql.Length)
                    {
                        if (sql[i] == c)
                        {
                            if (i + 1 < sql.Length && sql[i + 1] == c) { text.Append(c); i += 2; continue; }
                            i++;
                            break;
                        }
                        text.Append(sql[i++]);
                    }
                    tokens.Add(new Token(Kind.Str, "'" + text.ToString().Replace("'", "''") + "'"));
                }
                else if (c == '[' || c == '`')
                {
                    char end = c == '[' ? ']' : '`';
                    i = sql.IndexOf(end, i + 1);
                    i = i < 0 ? sql.Length : i + 1;
                    tokens.Add(new Token(Kind.Quoted, sql.Substring(start, i - start)));
                }
                else if (c == '#' && sql.IndexOf('#', i + 1) > i)
                {
                    int end = sql.IndexOf('#', i + 1);
                    DateTime date;
                    if (DateTime.TryParse(sql.Substring(i + 1, end - i - 1), CultureInfo.InvariantCulture, DateTimeStyles.None, out date))
                    {
                        tokens.Add(new Token(Kind.Str, "'" + date.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture) + "'"));
                        i = end + 1;
                    }
                    else
                    {
                        tokens.Add(new Token(Kind.Sym, "#"));
                        i++;
                    }
                }
                else if (c == '-' && i + 1 < sql.Length && sql[i + 1] == '-')
                {
                    // Text from -- to the end of the line is treated as a comment and kept as
                    // whitespace. Jet SQL has no such comment syntax.
                    i = sql.IndexOf('\n', i);
                    i = i < 0 ? sql.Length : i;
                    tokens.Add(new Token(Kind.Space, sql.Substring(start, i - start)));
                }
                else if (c == '?')
                {
                    tokens.Add(new Token(Kind.Param, "?"));
                    i++;
                }
                else if (c == '@')
                {
                    i++;
                    if (i < sql.Length && sql[i] == '@') i++;
                    while (i < sql.Length && (char.IsLetterOrDigit(sql[i]) || sql[i] == '_')) i++;
                    string name = sql.Substring(start, i - start);
                    if (string.Equals(name, "@@IDENTITY", StringComparison.OrdinalIgnoreCase))
                        tokens.Add(new Token(Kind.Word, "last_insert_rowid()"));
                    else
                        tokens.Add(new Token(Kind.Param, name));
                }
                else if (char.IsDigit(c) || (c == '.' && i + 1 < sql.Length && char.IsDigit(sql[i + 1])))
                {
                    while (i < sql.Length && (char.IsLetterOrDigit(sql[i]) || sql[i] == '.')) i++;
                    tokens.Add(new Token(Kind.Num, sql.Substring(start, i - start)));
                }
                else if (char.IsLetter(c) || c == '_')
                {
                    while (i < sql.Length && (char.IsLetterOrDigit(sql[i]) || sql[i] == '_' || sql[i] == '$')) i++;
                    tokens.Add(new Token(Kind.Word, sql.Substring(start, i - start)));
                }
                else if (c == '&')
                {
                    // & becomes SQLite's ||, which gives NULL when either side is NULL. Jet's &
                    // treats NULL as empty text, so "a" & NULL is "a" there.
                    tokens.Add(new Token(Kind.Sym, "||"));
                    i++;
                }
                else
                {
                    tokens.Add(new Token(Kind.Sym, c.ToString()));
                    i++;
                }
            }
            return tokens;
        }
    }
}
