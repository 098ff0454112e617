// Stand-in for Microsoft SQL Server: the catalog views sysobjects and syscolumns.
namespace SqlServer.Rules
{
    /// <summary>sysobjects (name, id, xtype, type: 'U' a table, 'V' a view) and syscolumns (name, id, colid,
    /// length) as PostgreSQL views over the tables of the current schema, names in upper case as the schema
    /// files write them.</summary>
    public sealed class CatalogViewRule : RewriteRule
    {
        public override string SupportSql => @"
CREATE OR REPLACE VIEW sysobjects AS
SELECT upper(c.relname)::varchar(128) AS name, c.oid::bigint::int AS id,
       (CASE c.relkind WHEN 'v' THEN 'V' ELSE 'U' END)::char(2) AS xtype,
       (CASE c.relkind WHEN 'v' THEN 'V' ELSE 'U' END)::char(2) AS type
FROM pg_class c JOIN pg_namespace n ON n.oid = c.relnamespace
WHERE n.nspname = current_schema() AND c.relkind IN ('r', 'v', 'p') AND c.relname NOT IN ('sysobjects', 'syscolumns');
CREATE OR REPLACE VIEW syscolumns AS
SELECT upper(a.attname)::varchar(128) AS name, a.attrelid::bigint::int AS id, a.attnum::int AS colid,
       (CASE WHEN a.atttypmod > 4 THEN a.atttypmod - 4 ELSE a.attlen END)::int AS length
FROM pg_attribute a JOIN sysobjects o ON o.id = a.attrelid::bigint::int
WHERE a.attnum > 0 AND NOT a.attisdropped;";
    }
}
