// Stand-in for Microsoft SQL Server: CONVERT(type, value [, style]).
namespace SqlServer.Rules
{
    /// <summary>CONVERT(type, x) → CAST(x AS type); CONVERT(char type, x, style) → CAST(tsql_convert_style(x, style)
    /// AS type): a date or time as text in SQL Server's style number (111 yyyy/mm/dd, 112 yyyymmdd, 120 ...);
    /// text is kept as it is, as SQL Server does. TypeNameRule then maps the type's name.</summary>
    public sealed class ConvertRule : RewriteRule
    {
        public override string SupportSql => @"
CREATE OR REPLACE FUNCTION tsql_convert_style(d timestamp, style int) RETURNS text LANGUAGE sql IMMUTABLE AS $$
SELECT to_char(d, CASE style
  WHEN 111 THEN 'YYYY/MM/DD' WHEN 11 THEN 'YY/MM/DD' WHEN 112 THEN 'YYYYMMDD' WHEN 12 THEN 'YYMMDD'
  WHEN 23 THEN 'YYYY-MM-DD' WHEN 120 THEN 'YYYY-MM-DD HH24:MI:SS' WHEN 20 THEN 'YYYY-MM-DD HH24:MI:SS'
  WHEN 121 THEN 'YYYY-MM-DD HH24:MI:SS.MS' WHEN 21 THEN 'YYYY-MM-DD HH24:MI:SS.MS'
  WHEN 126 THEN 'YYYY-MM-DD""T""HH24:MI:SS.MS' WHEN 108 THEN 'HH24:MI:SS' WHEN 8 THEN 'HH24:MI:SS'
  WHEN 101 THEN 'MM/DD/YYYY' WHEN 1 THEN 'MM/DD/YY' WHEN 102 THEN 'YYYY.MM.DD' WHEN 2 THEN 'YY.MM.DD'
  WHEN 103 THEN 'DD/MM/YYYY' WHEN 3 THEN 'DD/MM/YY' WHEN 104 THEN 'DD.MM.YYYY' WHEN 105 THEN 'DD-MM-YYYY'
  ELSE 'YYYY-MM-DD HH24:MI:SS' END) $$;
CREATE OR REPLACE FUNCTION tsql_convert_style(d date, style int) RETURNS text LANGUAGE sql IMMUTABLE AS $$
SELECT tsql_convert_style(d::timestamp, style) $$;
CREATE OR REPLACE FUNCTION tsql_convert_style(s text, style int) RETURNS text LANGUAGE sql IMMUTABLE AS $$
SELECT s $$;
CREATE OR REPLACE FUNCTION tsql_convert_style(n numeric, style int) RETURNS text LANGUAGE sql IMMUTABLE AS $$
SELECT n::text $$;";

        public override void Apply(TokenList t)
        {
            for (int i = t.Count - 1; i >= 0; i--)
            {
                if (!t[i].Is("CONVERT") || !t.Is(t.Next(i), "(")) continue;
                int open = t.Next(i), close = t.CloseOf(open);
                var args = t.Args(open, close);
                if (args.Count < 2) continue;
                string type = t.Text(args[0].From, args[0].To).Trim();
                string value = t.Text(args[1].From, args[1].To).Trim();
                string upper = type.ToUpperInvariant();
                bool text = upper.StartsWith("VARCHAR") || upper.StartsWith("NVARCHAR") || upper.StartsWith("CHAR") || upper.StartsWith("NCHAR");
                if (args.Count > 2 && text)
                    value = "tsql_convert_style(" + value + ", " + t.Text(args[2].From, args[2].To).Trim() + ")";
                t.Replace(i, close + 1, "CAST(" + value + " AS " + type + ")");
            }
        }
    }
}
