// Stand-in for Microsoft SQL Server: its type names in CAST(x AS type).
using System.Collections.Generic;

namespace SqlServer.Rules
{
    /// <summary>In CAST(x AS type): DATETIME → TIMESTAMP(3), SMALLDATETIME → TIMESTAMP(0), NVARCHAR → VARCHAR,
    /// NCHAR → CHAR, NTEXT → TEXT, TINYINT / BIT → SMALLINT, MONEY → NUMERIC(19,4); (MAX) is dropped.</summary>
    public sealed class TypeNameRule : RewriteRule
    {
        static readonly Dictionary<string, string> Names = new Dictionary<string, string>(System.StringComparer.OrdinalIgnoreCase)
        {
            ["DATETIME"] = "TIMESTAMP(3)", ["DATETIME2"] = "TIMESTAMP", ["SMALLDATETIME"] = "TIMESTAMP(0)",
            ["NVARCHAR"] = "VARCHAR", ["NCHAR"] = "CHAR", ["NTEXT"] = "TEXT", ["TINYINT"] = "SMALLINT",
            ["BIT"] = "SMALLINT", ["MONEY"] = "NUMERIC(19,4)", ["SMALLMONEY"] = "NUMERIC(10,4)",
        };

        public override void Apply(TokenList t)
        {
            for (int i = 0; i < t.Count; i++)
            {
                if (!t[i].Is("CAST") || !t.Is(t.Next(i), "(")) continue;
                int open = t.Next(i), close = t.CloseOf(open), depth = 0;
                for (int j = open + 1; j < close; j++)
                {
                    if (t[j].Is("(")) depth++;
                    else if (t[j].Is(")")) depth--;
                    else if (depth == 0 && t[j].Is("AS"))
                    {
                        int type = t.Next(j);
                        if (type < close && Names.TryGetValue(t[type].Text, out var pg)) t[type].Text = pg;
                        int p = t.Next(type);
                        if (t.Is(p, "(") && t.Is(t.Next(p), "MAX")) t.RemoveRange(p, t.CloseOf(p) + 1 - p);
                        break;
                    }
                }
            }
        }
    }
}
