// Stand-in for Microsoft SQL Server: MERGE.
namespace SqlServer.Rules
{
    /// <summary>MERGE [INTO] t ... (PostgreSQL 15 has MERGE): INTO where missing; WHEN NOT MATCHED BY TARGET →
    /// WHEN NOT MATCHED; the target's alias dropped from the columns of UPDATE SET and INSERT (...).</summary>
    public sealed class MergeRule : RewriteRule
    {
        public override void Apply(TokenList t)
        {
            int m = t.Next(-1);
            if (!t.Is(m, "MERGE")) return;
            if (!t.Is(t.Next(m), "INTO")) t.Insert(m + 1, " INTO");
            for (int i = m; i < t.Count; i++)
            {
                if (t[i].Is("NOT") && t.Is(t.Next(i), "MATCHED") && t.Is(t.Next(t.Next(i)), "BY") && t.Is(t.Next(t.Next(t.Next(i))), "TARGET"))
                {
                    int by = t.Next(t.Next(i)), target = t.Next(by);
                    t.RemoveRange(by, target + 1 - by);
                }
                else if (t[i].Is("SET") && t.Is(t.Prev(i), "UPDATE"))
                {
                    // Each assignment: [alias .] column = value, up to the next top-level comma or WHEN.
                    int j = t.Next(i);
                    while (j < t.Count)
                    {
                        UnQualify(t, j);
                        int depth = 0;
                        while (j < t.Count && !(depth == 0 && (t[j].Is(",") || t[j].Is("WHEN") || t[j].Is(";"))))
                        {
                            if (t[j].Is("(")) depth++;
                            else if (t[j].Is(")")) depth--;
                            j++;
                        }
                        if (j >= t.Count || !t[j].Is(",")) break;
                        j = t.Next(j);
                    }
                }
                else if (t[i].Is("INSERT") && t.Is(t.Next(i), "("))
                {
                    int open = t.Next(i);
                    for (int j = open + 1; j < t.CloseOf(open); j++) UnQualify(t, j);
                }
            }
        }

        // alias . column → column
        static void UnQualify(TokenList t, int i)
        {
            int dot = t.Next(i);
            if (i < t.Count && t[i].Kind == TokenKind.Word && t.Is(dot, ".")) t.RemoveRange(i, t.Next(dot) - i);
        }
    }
}
