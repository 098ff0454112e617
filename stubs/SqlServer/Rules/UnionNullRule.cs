// Stand-in for Microsoft SQL Server: a bare NULL in the select list of a UNION.
using System.Collections.Generic;

namespace SqlServer.Rules
{
    /// <summary>
    /// SQL Server gives a bare NULL of a UNION the type of the other queries' items in its place. PostgreSQL joins
    /// the queries two at a time from the left and makes a column that has met only NULLs text, which then fails
    /// against a number of a later query ("UNION types text and numeric cannot be matched"). A bare NULL of the
    /// first query becomes a NULL of the type of the first other query's item there:
    /// (SELECT item FROM ...that query's FROM, WHERE... LIMIT 0).
    /// </summary>
    public sealed class UnionNullRule : RewriteRule
    {
        public override void Apply(TokenList t)
        {
            var edits = new SortedDictionary<int, string>();
            var done = new HashSet<int>();
            for (int u = 0; u < t.Count; u++)
            {
                if (!t[u].Is("UNION")) continue;
                int open = t.OpenAround(u);
                if (!done.Add(open)) continue;
                var arms = Arms(t, open + 1, t.ScopeEnd(u));
                if (arms == null) continue;
                var first = arms[0];
                for (int k = 0; k < first.Items.Count; k++)
                {
                    if (!IsBareNull(t, first.Items[k])) continue;
                    for (int j = 1; j < arms.Count; j++)
                    {
                        var arm = arms[j];
                        if (k >= arm.Items.Count || IsBareNull(t, arm.Items[k]) || arm.Tail == null) continue;
                        var (from, to) = arm.Items[k];
                        int nul = t.IsCode(first.Items[k].From) ? first.Items[k].From : t.Next(first.Items[k].From);
                        edits[nul] = "(SELECT " + t.Text(from, to).Trim() + " " + arm.Tail + " LIMIT 0)";
                        break;
                    }
                }
            }
            // Each edit replaces one NULL token: from the end, so that the places before it stay.
            var at = new List<int>(edits.Keys);
            for (int i = at.Count - 1; i >= 0; i--) t.Replace(at[i], at[i] + 1, edits[at[i]]);
        }

        sealed class Arm
        {
            public List<(int From, int To)> Items;
            public string Tail;     // FROM ... to the end of the query, or "" without FROM; null where LIMIT 0 cannot follow
        }

        // The queries of the UNION between from and to: their select items and the rest after them.
        static List<Arm> Arms(TokenList t, int from, int to)
        {
            var bounds = new List<(int, int)>();
            int depth = 0, start = from;
            for (int i = from; i < to; i++)
            {
                if (t[i].Is("(")) depth++;
                else if (t[i].Is(")")) depth--;
                else if (depth == 0 && t[i].Is("UNION"))
                {
                    bounds.Add((start, i));
                    start = t.Is(t.Next(i), "ALL") ? t.Next(t.Next(i)) : t.Next(i);
                }
                else if (depth == 0 && (t[i].Is("ORDER") || t[i].Is("LIMIT")) && bounds.Count > 0) { to = i; break; }
            }
            bounds.Add((start, to));
            var arms = new List<Arm>();
            foreach (var (a0, b0) in bounds)
            {
                int a = t.IsCode(a0) ? a0 : t.Next(a0), b = t.Prev(b0);
                while (t.Is(a, "(") && t.CloseOf(a) == b) { a = t.Next(a); b = t.Prev(b); }
                if (!t.Is(a, "SELECT")) return null;
                int s = t.Next(a);
                if (t.Is(s, "DISTINCT") || t.Is(s, "ALL")) s = t.Next(s);
                int f = s, d = 0;
                for (; f <= b; f++)
                {
                    if (t[f].Is("(")) d++;
                    else if (t[f].Is(")")) d--;
                    else if (d == 0 && t[f].Is("FROM")) break;
                }
                var arm = new Arm { Items = t.Args(s - 1, f), Tail = f > b ? "" : t.Text(f, b + 1) };
                for (int i = f, dd = 0; i <= b; i++)
                {
                    if (t[i].Is("(")) dd++;
                    else if (t[i].Is(")")) dd--;
                    else if (dd == 0 && (t[i].Is("ORDER") || t[i].Is("LIMIT") || t[i].Is("OFFSET"))) arm.Tail = null;
                }
                arms.Add(arm);
            }
            return arms;
        }

        // NULL, NULL AS name or NULL name.
        static bool IsBareNull(TokenList t, (int From, int To) item)
        {
            int i = t.IsCode(item.From) ? item.From : t.Next(item.From);
            if (!t.Is(i, "NULL")) return false;
            int n = t.Next(i);
            if (n >= item.To) return true;
            if (t.Is(n, "AS")) n = t.Next(n);
            return n < item.To && t[n].Kind != TokenKind.Symbol && t.Next(n) >= item.To;
        }
    }
}
