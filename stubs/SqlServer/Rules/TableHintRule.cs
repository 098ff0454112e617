// Stand-in for Microsoft SQL Server: table hints WITH (UPDLOCK, ROWLOCK, NOLOCK ...).
using System.Collections.Generic;
using System.Linq;

namespace SqlServer.Rules
{
    /// <summary>Drops a table hint. In a SELECT, UPDLOCK / XLOCK / HOLDLOCK lock the rows read until the
    /// transaction ends: "FOR UPDATE OF &lt;that table or alias&gt;" at the end of the query (NOWAIT and READPAST
    /// carried on as NOWAIT and SKIP LOCKED).</summary>
    public sealed class TableHintRule : RewriteRule
    {
        static readonly HashSet<string> Hints = new HashSet<string>(System.StringComparer.OrdinalIgnoreCase)
        {
            "NOLOCK", "UPDLOCK", "ROWLOCK", "HOLDLOCK", "XLOCK", "READPAST", "NOWAIT", "TABLOCK", "TABLOCKX",
            "PAGLOCK", "READUNCOMMITTED", "READCOMMITTED", "READCOMMITTEDLOCK", "REPEATABLEREAD", "SERIALIZABLE",
            "NOEXPAND", "FORCESEEK", "FORCESCAN", "INDEX",
        };

        public override void Apply(TokenList t)
        {
            for (int i = 0; i < t.Count; i++)
            {
                int open;
                if (t[i].Is("WITH") && t.Is(t.Next(i), "(")) open = t.Next(i);
                else if (t[i].Is("(") && t.Prev(i) >= 0 && t[t.Prev(i)].Kind == TokenKind.Word && t.Is(t.Next(i), "NOLOCK")) open = i;
                else continue;
                int close = t.CloseOf(open);
                var words = new List<string>();
                bool hints = true;
                for (int j = t.Next(open); j < close; j = t.Next(j))
                {
                    if (t[j].Is(",")) continue;
                    if (t[j].Is("INDEX") && t.Is(t.Next(j), "(")) { words.Add("INDEX"); j = t.CloseOf(t.Next(j)); continue; }
                    if (t[j].Is("=") || t[j].Kind == TokenKind.Number) continue;
                    if (t[j].Kind != TokenKind.Word || !Hints.Contains(t[j].Text)) { hints = false; break; }
                    words.Add(t[j].Text.ToUpperInvariant());
                }
                int table = t.Prev(i);
                if (!hints || words.Count == 0 || table < 0) continue;
                string name = t[table].Text;
                t.RemoveRange(i, close + 1 - i);
                t.Insert(i, " ");
                if (!words.Any(w => w == "UPDLOCK" || w == "XLOCK" || w == "HOLDLOCK") || !InSelect(t, i)) continue;
                string clause = " FOR UPDATE OF " + name + (words.Contains("NOWAIT") ? " NOWAIT" : words.Contains("READPAST") ? " SKIP LOCKED" : "") + " ";
                t.Insert(t.ScopeEnd(i), clause);
            }
        }

        // True when the statement or subquery around i is a SELECT (not an UPDATE, DELETE or INSERT).
        static bool InSelect(TokenList t, int i)
        {
            int depth = 0;
            for (int k = i - 1; k >= 0; k--)
            {
                if (t[k].Is(")")) depth++;
                else if (t[k].Is("(")) { if (depth == 0) return false; depth--; }
                else if (depth == 0 && (t[k].Is("SELECT") || t[k].Is("UPDATE") || t[k].Is("DELETE") || t[k].Is("INSERT") || t[k].Is("MERGE")))
                    return t[k].Is("SELECT");
            }
            return false;
        }
    }
}
