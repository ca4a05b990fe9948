// Part of the stand-in for the Google Drive server: reads Drive's search query language (the q of
// files.list), e.g. "'<id>' in parents and trashed=false", "name contains 'x'", "name = 'x'",
// mimeType comparisons, not, and, or and parentheses, into a test on a stored file.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Net;
using System.Text;

namespace Google.Apis.Drive.v3
{
    internal static class DriveQuery
    {
        internal sealed class Item
        {
            internal Item(DriveStore.Record record, bool trashed) { Record = record; Trashed = trashed; }
            internal DriveStore.Record Record { get; }
            internal bool Trashed { get; }
        }

        enum Kind { Word, Text, Op, Open, Close, End }

        sealed class Token
        {
            public Kind Kind;
            public string Value;
        }

        /// <summary>The test for q; an empty q matches every file (trashed ones too, as in Drive).</summary>
        internal static Func<Item, bool> Parse(string q, string rootId)
        {
            if (string.IsNullOrWhiteSpace(q)) return _ => true;
            var parser = new Parser(Tokenize(q), rootId);
            var test = parser.Or();
            parser.Expect(Kind.End);
            return test;
        }

        static Exception Invalid(string why) =>
            new GoogleApiException("drive", "Invalid Value: q (" + why + ")") { HttpStatusCode = HttpStatusCode.BadRequest };

        static List<Token> Tokenize(string q)
        {
            var tokens = new List<Token>();
            int i = 0;
            while (i < q.Length)
            {
                char c = q[i];
                if (char.IsWhiteSpace(c)) { i++; continue; }
                if (c == '(') { tokens.Add(new Token { Kind = Kind.Open }); i++; continue; }
                if (c == ')') { tokens.Add(new Token { Kind = Kind.Close }); i++; continue; }
                if (c == '\'')
                {
                    var text = new StringBuilder();
                    i++;
                    while (true)
                    {
                        if (i >= q.Length) throw Invalid("unterminated string");
                        if (q[i] == '\\' && i + 1 < q.Length) { text.Append(q[i + 1]); i += 2; continue; }
                        if (q[i] == '\'') { i++; break; }
                        text.Append(q[i++]);
                    }
                    tokens.Add(new Token { Kind = Kind.Text, Value = text.ToString() });
                    continue;
                }
                if ("=!<>".IndexOf(c) >= 0)
                {
                    int start = i++;
                    if (i < q.Length && q[i] == '=') i++;
                    tokens.Add(new Token { Kind = Kind.Op, Value = q.Substring(start, i - start) });
                    continue;
                }
                int begin = i;
                while (i < q.Length && (char.IsLetterOrDigit(q[i]) || q[i] == '_' || q[i] == '.' || q[i] == '-' || q[i] == ':')) i++;
                if (i == begin) throw Invalid("unexpected '" + c + "'");
                tokens.Add(new Token { Kind = Kind.Word, Value = q.Substring(begin, i - begin) });
            }
            tokens.Add(new Token { Kind = Kind.End });
            return tokens;
        }

        sealed class Parser
        {
            readonly List<Token> _tokens;
            readonly string _rootId;
            int _at;

            public Parser(List<Token> tokens, string rootId) { _tokens = tokens; _rootId = rootId; }

            Token Peek => _tokens[_at];

            bool IsWord(string word) => Peek.Kind == Kind.Word && Peek.Value.Equals(word, StringComparison.OrdinalIgnoreCase);

            public Token Expect(Kind kind)
            {
                if (Peek.Kind != kind) throw Invalid("expected " + kind + " at token " + (_at + 1));
                return _tokens[_at++];
            }

            public Func<Item, bool> Or()
            {
                var left = And();
                while (IsWord("or"))
                {
                    _at++;
                    var a = left; var b = And();
                    left = x => a(x) || b(x);
                }
                return left;
            }

            Func<Item, bool> And()
            {
                var left = Not();
                while (IsWord("and"))
                {
                    _at++;
                    var a = left; var b = Not();
                    left = x => a(x) && b(x);
                }
                return left;
            }

            Func<Item, bool> Not()
            {
                if (IsWord("not"))
                {
                    _at++;
                    var inner = Not();
                    return x => !inner(x);
                }
                if (Peek.Kind == Kind.Open)
                {
                    _at++;
                    var inner = Or();
                    Expect(Kind.Close);
                    return inner;
                }
                return Term();
            }

            Func<Item, bool> Term()
            {
                // 'value' in parents
                if (Peek.Kind == Kind.Text)
                {
                    string value = Expect(Kind.Text).Value;
                    if (!IsWord("in")) throw Invalid("expected 'in'");
                    _at++;
                    string collection = Expect(Kind.Word).Value;
                    if (collection != "parents") throw Invalid("unsupported collection " + collection);
                    string id = value == "root" ? _rootId : value;
                    return x => x.Record.Parents.Contains(id);
                }

                string field = Expect(Kind.Word).Value;
                if (IsWord("contains"))
                {
                    _at++;
                    string text = Expect(Kind.Text).Value;
                    if (field == "name" || field == "fullText")
                        return x => NameContains(x.Record.Name, text);
                    if (field == "mimeType")
                        return x => x.Record.MimeType.IndexOf(text, StringComparison.OrdinalIgnoreCase) >= 0;
                    throw Invalid("contains is not supported for " + field);
                }

                string op = Expect(Kind.Op).Value;
                var valueToken = _tokens[_at++];
                switch (field)
                {
                    case "name": return Compare(op, valueToken, x => x.Record.Name);
                    case "mimeType": return Compare(op, valueToken, x => x.Record.MimeType);
                    case "trashed":
                        {
                            bool wanted = Bool(valueToken);
                            if (op == "=") return x => x.Trashed == wanted;
                            if (op == "!=") return x => x.Trashed != wanted;
                            throw Invalid("operator " + op + " for trashed");
                        }
                    case "modifiedTime": return CompareTime(op, valueToken, x => x.Record.ModifiedTime);
                    case "createdTime": return CompareTime(op, valueToken, x => x.Record.CreatedTime);
                    default: throw Invalid("unsupported field " + field);
                }
            }

            static bool Bool(Token token)
            {
                if (token.Kind == Kind.Word && bool.TryParse(token.Value, out bool b)) return b;
                throw Invalid("expected true or false");
            }

            static Func<Item, bool> Compare(string op, Token token, Func<Item, string> get)
            {
                if (token.Kind != Kind.Text) throw Invalid("expected a quoted value");
                string value = token.Value;
                switch (op)
                {
                    case "=": return x => string.Equals(get(x), value, StringComparison.Ordinal);
                    case "!=": return x => !string.Equals(get(x), value, StringComparison.Ordinal);
                    default: throw Invalid("operator " + op);
                }
            }

            static Func<Item, bool> CompareTime(string op, Token token, Func<Item, DateTime> get)
            {
                if (token.Kind != Kind.Text ||
                    !DateTime.TryParse(token.Value, CultureInfo.InvariantCulture, DateTimeStyles.AdjustToUniversal | DateTimeStyles.AssumeUniversal, out var when))
                    throw Invalid("expected an RFC 3339 time");
                switch (op)
                {
                    case "=": return x => get(x) == when;
                    case "!=": return x => get(x) != when;
                    case "<": return x => get(x) < when;
                    case "<=": return x => get(x) <= when;
                    case ">": return x => get(x) > when;
                    case ">=": return x => get(x) >= when;
                    default: throw Invalid("operator " + op);
                }
            }

            /// <summary>Drive matches name contains by prefix: of the whole name or of one of its words.</summary>
            static bool NameContains(string name, string text)
            {
                if (text.Trim() == "") return true;
                if (name.StartsWith(text, StringComparison.OrdinalIgnoreCase)) return true;
                var words = name.Split(new[] { ' ', '.', '_', '-', '(', ')', '[', ']', ',' }, StringSplitOptions.RemoveEmptyEntries);
                return words.Any(w => w.StartsWith(text.Trim(), StringComparison.OrdinalIgnoreCase));
            }
        }
    }
}
