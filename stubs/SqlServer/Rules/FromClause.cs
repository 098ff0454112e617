// Stand-in for Microsoft SQL Server: the FROM ... JOIN clause of T-SQL's UPDATE ... FROM and DELETE ... FROM,
// taken apart for UpdateFromRule and DeleteJoinRule.
using System.Collections.Generic;

namespace SqlServer.Rules
{
    sealed class FromClause
    {
        public string First;                             // the first table, as written ("T AS a")
        public string FirstTable, FirstAlias;
        public readonly List<string> Others = new List<string>();   // the other tables, LEFT JOINs kept on them
        public readonly List<string> Conditions = new List<string>(); // the ON conditions of the inner joins
        public string Where;                             // the WHERE condition, or null
        public int End;                                  // where the statement ends

        static readonly string[] JoinWords = { "INNER", "LEFT", "RIGHT", "FULL", "CROSS", "JOIN", "OUTER" };

        /// <summary>Reads "FROM first [[INNER] JOIN x ON c | LEFT JOIN y ON c | , z]... [WHERE w]" from the FROM at
        /// from; null where it holds a form that the PostgreSQL statement cannot take.</summary>
        public static FromClause Read(TokenList t, int from)
        {
            var f = new FromClause();
            f.End = t.ScopeEnd(from);
            int i = t.Next(from);
            int stop = Until(t, i, f.End, true);
            f.First = t.Text(i, stop).Trim();
            f.FirstTable = t[i].Text;
            int a = t.Next(i);
            if (t.Is(a, "AS")) a = t.Next(a);
            f.FirstAlias = a < stop && t[a].Kind == TokenKind.Word ? t[a].Text : f.FirstTable;
            i = stop;
            while (i < f.End && !t.Is(i, "WHERE"))
            {
                if (t.Is(i, ",")) { int e = Until(t, t.Next(i), f.End, true); f.Others.Add(t.Text(t.Next(i), e).Trim()); i = e; continue; }
                string kind = "";
                while (i < f.End && !t.Is(i, "JOIN")) { kind += t[i].Text.ToUpperInvariant().Trim(); i = t.Next(i); }
                if (i >= f.End) return null;
                int item = t.Next(i);
                int on = item;
                int depth = 0;
                while (on < f.End && !(depth == 0 && t.Is(on, "ON")))
                {
                    if (t[on].Is("(")) depth++;
                    else if (t[on].Is(")")) depth--;
                    on++;
                }
                if (on >= f.End) return null;
                int e2 = Until(t, t.Next(on), f.End, false);
                string itemText = t.Text(item, on).Trim(), cond = t.Text(t.Next(on), e2).Trim();
                if (kind == "" || kind == "INNER")
                {
                    f.Others.Add(itemText);
                    f.Conditions.Add(cond);
                }
                else if (f.Others.Count > 0)
                    f.Others[f.Others.Count - 1] += " " + kind + " JOIN " + itemText + " ON " + cond;
                else
                {
                    // An outer join on the first table itself: the first table joined again in a derived table that
                    // bears the joined table's name, each row matched to the first table's own row by ctid.
                    if (kind != "LEFT" && kind != "LEFTOUTER") return null;
                    string alias = t[LastWord(t, item, on)].Text;
                    f.Others.Add("(SELECT " + f.FirstAlias + ".ctid AS tsql_ctid, " + alias + ".* FROM " + f.First + " LEFT JOIN " + itemText
                                 + " ON " + cond + ") AS " + alias);
                    f.Conditions.Add(f.FirstAlias + ".ctid = " + alias + ".tsql_ctid");
                }
                i = e2;
            }
            if (t.Is(i, "WHERE")) f.Where = t.Text(t.Next(i), f.End).Trim();
            return f;
        }

        // The last word of a table as written ("T AS a" → a, "T" → T).
        static int LastWord(TokenList t, int i, int end)
        {
            int last = i;
            for (; i < end; i = t.Next(i)) if (t[i].Kind == TokenKind.Word) last = i;
            return last;
        }

        // The end of a table or condition: the next JOIN word, comma (for a table) or WHERE at depth 0.
        static int Until(TokenList t, int i, int end, bool comma)
        {
            int depth = 0;
            for (; i < end; i++)
            {
                if (t[i].Is("(")) depth++;
                else if (t[i].Is(")")) depth--;
                else if (depth == 0 && (t[i].Is("WHERE") || (comma && t[i].Is(",")) || System.Array.Exists(JoinWords, w => t[i].Is(w))))
                    return i;
            }
            return end;
        }

        /// <summary>" WHERE c1 AND c2 AND (w)", or "" with none.</summary>
        public string WhereText()
        {
            var all = new List<string>();
            foreach (var c in Conditions) all.Add("(" + c + ")");
            if (!string.IsNullOrEmpty(Where)) all.Add("(" + Where + ")");
            return all.Count == 0 ? "" : " WHERE " + string.Join(" AND ", all) + " ";
        }
    }
}
