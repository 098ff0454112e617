// Stand-in for Microsoft SQL Server (part of stubs/SqlServer): turns the T-SQL text that the programs build
// into PostgreSQL text. Each rule stands in its own file under Rules/ with the PostgreSQL objects it needs.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using SqlServer.Rules;

namespace SqlServer
{
    /// <summary>One rewrite: a change to the tokens, and the PostgreSQL functions, operators or views that the
    /// rewritten text calls (installed once a database, see <see cref="SqlServerConnection"/>).</summary>
    public abstract class RewriteRule
    {
        public virtual string SupportSql => "";
        public virtual void Apply(TokenList t) { }
    }

    public static class TSqlRewriter
    {
        /// <summary>The rules in the order they run. A new rule: a class in Rules/, added here, with its test.</summary>
        public static readonly IList<RewriteRule> Rules = new List<RewriteRule>
        {
            new WideSpaceRule(),
            new QuotedNameRule(),
            new NationalStringRule(),
            new DeleteJoinRule(),
            new UpdateFromRule(),
            new IsNullBlankRule(),
            new TopRule(),
            new TableHintRule(),
            new IsNullRule(),
            new ConvertRule(),
            new TypeNameRule(),
            new DatePartRule(),
            new LenRule(),
            new RTrimRule(),
            new TextNumberCompareRule(),
            new CharIndexRule(),
            new GetDateRule(),
            new SpaceRule(),
            new RoundRule(),
            new StringPlusRule(),
            new MergeRule(),
            new CatalogViewRule(),
            new UnionNullRule(),
        }.AsReadOnly();

        public static string Rewrite(string tsql)
        {
            var t = TokenList.Parse(tsql ?? "");
            foreach (var r in Rules) r.Apply(t);
            return t.ToString();
        }

        /// <summary>All the rules' PostgreSQL objects, as one script.</summary>
        public static string SupportSql => string.Join("\n", Rules.Select(r => r.SupportSql).Where(s => s.Length > 0));

        /// <summary>The spelling of each name as the T-SQL text writes it, by its lower-case form: PostgreSQL folds
        /// unquoted names to lower case, and the result columns get their written names back from this.</summary>
        public static Dictionary<string, string> Spellings(string tsql)
        {
            var map = new Dictionary<string, string>(StringComparer.Ordinal);
            foreach (var tok in TokenList.Parse(tsql ?? ""))
            {
                string name = tok.Kind == TokenKind.Word ? tok.Text
                            : tok.Kind == TokenKind.QuotedName ? tok.Text.Substring(1, tok.Text.Length - 2) : null;
                if (name != null && !map.ContainsKey(name.ToLowerInvariant())) map[name.ToLowerInvariant()] = name;
            }
            return map;
        }
    }
}
