// Stand-in for Microsoft SQL Server (part of stubs/SqlServer): the T-SQL text as a list of tokens, which the
// rewrite rules change in place.
using System;
using System.Collections.Generic;
using System.Text;

namespace SqlServer
{
    public enum TokenKind { Space, Comment, Word, QuotedName, String, Number, Symbol }

    public sealed class Token
    {
        public TokenKind Kind;
        public string Text;
        public Token(TokenKind kind, string text) { Kind = kind; Text = text; }
        public bool Is(string word) => (Kind == TokenKind.Word || Kind == TokenKind.Symbol) && string.Equals(Text, word, StringComparison.OrdinalIgnoreCase);
        public override string ToString() => Text;
    }

    /// <summary>The tokens of one T-SQL text, with the look-ups that the rules share.</summary>
    public sealed class TokenList : List<Token>
    {
        public static TokenList Parse(string sql)
        {
            var list = new TokenList();
            int i = 0, n = sql.Length;
            while (i < n)
            {
                char c = sql[i];
                int start = i;
                TokenKind kind;
                if (char.IsWhiteSpace(c))
                {
                    while (i < n && char.IsWhiteSpace(sql[i])) i++;
                    kind = TokenKind.Space;
                }
                else if (c == '-' && i + 1 < n && sql[i + 1] == '-')
                {
                    while (i < n && sql[i] != '\n') i++;
                    kind = TokenKind.Comment;
                }
                else if (c == '/' && i + 1 < n && sql[i + 1] == '*')
                {
                    int e = sql.IndexOf("*/", i + 2, StringComparison.Ordinal);
                    i = e < 0 ? n : e + 2;
                    kind = TokenKind.Comment;
                }
                else if (c == '\'')
                {
                    i = EndOfQuoted(sql, i, '\'');
                    kind = TokenKind.String;
                }
                else if ((c == 'N' || c == 'n') && i + 1 < n && sql[i + 1] == '\'')
                {
                    i = EndOfQuoted(sql, i + 1, '\'');
                    kind = TokenKind.String;
                }
                else if (c == '[')
                {
                    i = EndOfQuoted(sql, i, ']');
                    kind = TokenKind.QuotedName;
                }
                else if (c == '"')
                {
                    // Double quotes always give a name here, while SQL Server reads them as a
                    // string when QUOTED_IDENTIFIER is OFF.
                    i = EndOfQuoted(sql, i, '"');
                    kind = TokenKind.QuotedName;
                }
                else if (char.IsDigit(c) || (c == '.' && i + 1 < n && char.IsDigit(sql[i + 1])))
                {
                    while (i < n && (char.IsDigit(sql[i]) || sql[i] == '.')) i++;
                    if (i < n && (sql[i] == 'e' || sql[i] == 'E') && i + 1 < n && (char.IsDigit(sql[i + 1]) || ((sql[i + 1] == '-' || sql[i + 1] == '+') && i + 2 < n && char.IsDigit(sql[i + 2]))))
                    {
                        i += 2;
                        while (i < n && char.IsDigit(sql[i])) i++;
                    }
                    kind = TokenKind.Number;
                }
                else if (IsWordStart(c))
                {
                    while (i < n && IsWordPart(sql[i])) i++;
                    kind = TokenKind.Word;
                }
                else
                {
                    i++;
                    if (i < n && (sql.Substring(start, 2) == "<>" || sql.Substring(start, 2) == "<=" || sql.Substring(start, 2) == ">="
                                  || sql.Substring(start, 2) == "!=" || sql.Substring(start, 2) == "::" || sql.Substring(start, 2) == "||"))
                        i++;
                    kind = TokenKind.Symbol;
                }
                list.Add(new Token(kind, sql.Substring(start, i - start)));
            }
            return list;
        }

        static int EndOfQuoted(string s, int open, char close)
        {
            int i = open + 1;
            while (i < s.Length)
            {
                if (s[i] == close)
                {
                    if (i + 1 < s.Length && s[i + 1] == close) { i += 2; continue; }
                    return i + 1;
                }
                i++;
            }
            // An unclosed string or bracketed name takes the rest of the text here, where SQL
            // Server fails the statement with an unclosed quotation mark error.
            return s.Length;
        }

        static bool IsWordStart(char c) => char.IsLetter(c) || c == '_' || c == '@' || c == '#';
        static bool IsWordPart(char c) => char.IsLetterOrDigit(c) || c == '_' || c == '@' || c == '#' || c == '$';

        public override string ToString()
        {
            var sb = new StringBuilder();
            foreach (var t in this) sb.Append(t.Text);
            return sb.ToString();
        }

        /// <summary>True for a token that carries meaning (not blank, not a comment).</summary>
        public bool IsCode(int i) => i >= 0 && i < Count && this[i].Kind != TokenKind.Space && this[i].Kind != TokenKind.Comment;

        /// <summary>The next meaningful token after i, or Count.</summary>
        public int Next(int i)
        {
            i++;
            while (i < Count && !IsCode(i)) i++;
            return i;
        }

        /// <summary>The meaningful token before i, or -1.</summary>
        public int Prev(int i)
        {
            i--;
            while (i >= 0 && !IsCode(i)) i--;
            return i;
        }

        public bool Is(int i, string word) => i >= 0 && i < Count && this[i].Is(word);

        /// <summary>The ")" that closes the "(" at open, or Count.</summary>
        public int CloseOf(int open)
        {
            int depth = 0;
            for (int i = open; i < Count; i++)
            {
                if (this[i].Is("(")) depth++;
                else if (this[i].Is(")") && --depth == 0) return i;
            }
            return Count;
        }

        /// <summary>The "(" that opens the parenthesis around i, or -1 at the top level.</summary>
        public int OpenAround(int i)
        {
            int depth = 0;
            for (int j = i - 1; j >= 0; j--)
            {
                if (this[j].Is(")")) depth++;
                else if (this[j].Is("(") && depth-- == 0) return j;
            }
            return -1;
        }

        /// <summary>Where the query that holds token i ends: the ")" around it, the ";" after it, or Count.</summary>
        public int ScopeEnd(int i)
        {
            int depth = 0;
            for (int j = i; j < Count; j++)
            {
                if (this[j].Is("(")) depth++;
                else if (this[j].Is(")") && depth-- == 0) return j;
                else if (this[j].Is(";") && depth == 0) return j;
            }
            return Count;
        }

        /// <summary>The top-level commas between open and close, as the ranges of the arguments.</summary>
        public List<(int From, int To)> Args(int open, int close)
        {
            var args = new List<(int, int)>();
            int depth = 0, from = open + 1;
            for (int i = open + 1; i < close; i++)
            {
                if (this[i].Is("(")) depth++;
                else if (this[i].Is(")")) depth--;
                else if (this[i].Is(",") && depth == 0) { args.Add((from, i)); from = i + 1; }
            }
            args.Add((from, close));
            return args;
        }

        /// <summary>The text of tokens from..to-1.</summary>
        public string Text(int from, int to)
        {
            var sb = new StringBuilder();
            for (int i = from; i < to; i++) sb.Append(this[i].Text);
            return sb.ToString();
        }

        /// <summary>Replaces tokens from..to-1 with the tokens of a text.</summary>
        public void Replace(int from, int to, string text)
        {
            RemoveRange(from, to - from);
            InsertRange(from, Parse(text));
        }

        public void Insert(int at, string text) => InsertRange(at, Parse(text));
    }
}
