// Stands in for Microsoft SQL Server: turns the T-SQL that DBA sends into PostgreSQL SQL, answering
// SQL Server's catalog (sys.* views and the old sys* tables) from pg_catalog at query time.
using System.Text;
using System.Text.RegularExpressions;

/// <summary>
/// Rewrites T-SQL for PostgreSQL in three steps: regex substitutions for a few functions, casts and
/// name comparisons; a lexer that splits the text into words, quoted names, strings, comments and
/// punctuation; then a pass that swaps each known catalog name, bare or after sys or dbo, for a
/// parenthesised pg_catalog subquery, adding the name as alias unless an alias follows.
/// </summary>
static class Translator
{
    const RegexOptions I = RegexOptions.IgnoreCase | RegexOptions.CultureInvariant;

    // 1 for identity and serial (nextval default) columns, else 0; created per connection when first used.
    public const string ColumnPropertyFunction = @"CREATE OR REPLACE FUNCTION pg_temp.columnproperty(id int, col text, prop text) RETURNS int
LANGUAGE sql STABLE AS $$
SELECT CASE WHEN lower(prop) = 'isidentity' THEN
  (SELECT (a.attidentity <> '' OR coalesce(pg_get_expr(d.adbin, d.adrelid) LIKE 'nextval(%', false))::int
     FROM pg_attribute a LEFT JOIN pg_attrdef d ON d.adrelid = a.attrelid AND d.adnum = a.attnum
    WHERE a.attrelid = id::oid AND a.attname = col COLLATE ""C"" AND NOT a.attisdropped) END
$$";

    public static string Translate(string sql, string version)
    {
        // Only ProductVersion gets a value, the version passed in; every other property becomes
        // NULL, whereas SQL Server answers many properties, such as Edition.
        sql = Regex.Replace(sql, @"\bSERVERPROPERTY\s*\(\s*N?'(\w+)'\s*\)",
            m => m.Groups[1].Value.Equals("productversion", StringComparison.OrdinalIgnoreCase) ? Quote(version) : "NULL", I);
        // The pg_temp function answers only IsIdentity and gives NULL for any other property,
        // whereas SQL Server's COLUMNPROPERTY supports many others, such as AllowsNull.
        sql = Regex.Replace(sql, @"\bColumnProperty\s*\(", "pg_temp.columnproperty(", I);
        // The cast yields PostgreSQL boolean true or false, not SQL Server's bit values 0 and 1.
        sql = Regex.Replace(sql, @"\bAS\s+BIT\b", "AS boolean", I);
        // names compare without regard to case, as in SQL Server's default collation
        sql = Regex.Replace(sql, @"((?:[\w\[\]]+\.)?\[?\bname\]?)\s*=\s*(@\w+)", "lower($1) = lower($2)", I);
        return Rewrite(Lex(sql));
    }

    static string Quote(string s) => "'" + s.Replace("'", "''") + "'";

    // Token kinds: w word, q quoted identifier (Raw = its name), s string, c comment, p punctuation or space.
    record struct Tok(char K, string T, string Raw = "");

    static List<Tok> Lex(string s)
    {
        var toks = new List<Tok>();
        int i = 0;
        while (i < s.Length)
        {
            char ch = s[i];
            int st = i;
            if (ch == '\'' || ((ch == 'N' || ch == 'n') && i + 1 < s.Length && s[i + 1] == '\''))
            {
                if (ch != '\'') st = ++i; // N'...' is an ordinary string here
                for (i++; i < s.Length; i++)
                    if (s[i] == '\'') { if (i + 1 < s.Length && s[i + 1] == '\'') i++; else { i++; break; } }
                toks.Add(new Tok('s', s[st..i]));
            }
            else if (ch == '[')
            {
                var name = new StringBuilder();
                for (i++; i < s.Length; i++)
                {
                    if (s[i] == ']') { if (i + 1 < s.Length && s[i + 1] == ']') { name.Append(']'); i++; } else { i++; break; } }
                    else name.Append(s[i]);
                }
                string n = name.ToString();
                int k = toks.Count - 1;
                while (k >= 0 && toks[k].K == 'p' && string.IsNullOrWhiteSpace(toks[k].T)) k--;
                bool qualified = k >= 0 && toks[k].T == ".";
                // [X] after a dot names a catalog column: PostgreSQL's lower-case name; else the case is kept
                string q = qualified ? n.ToLowerInvariant() : n;
                toks.Add(new Tok('q', "\"" + q.Replace("\"", "\"\"") + "\"", n.ToLowerInvariant()));
            }
            else if (ch == '"')
            {
                for (i++; i < s.Length && s[i] != '"'; i++) { }
                i = Math.Min(i + 1, s.Length);
                toks.Add(new Tok('q', s[st..i], s[(st + 1)..Math.Max(st + 1, i - 1)].ToLowerInvariant()));
            }
            else if (ch == '-' && i + 1 < s.Length && s[i + 1] == '-')
            {
                while (i < s.Length && s[i] != '\n') i++;
                toks.Add(new Tok('c', s[st..i]));
            }
            else if (ch == '/' && i + 1 < s.Length && s[i + 1] == '*')
            {
                int e = s.IndexOf("*/", i + 2, StringComparison.Ordinal);
                i = e < 0 ? s.Length : e + 2;
                toks.Add(new Tok('c', s[st..i]));
            }
            else if (char.IsLetter(ch) || ch == '_' || ch == '@' || ch == '#')
            {
                while (i < s.Length && (char.IsLetterOrDigit(s[i]) || s[i] is '_' or '@' or '#' or '$')) i++;
                toks.Add(new Tok('w', s[st..i]));
            }
            else
            {
                i++;
                toks.Add(new Tok('p', s[st..i]));
            }
        }
        return toks;
    }

    static readonly HashSet<string> NotAlias = new(StringComparer.OrdinalIgnoreCase)
    {
        "where", "left", "right", "inner", "outer", "full", "cross", "join", "on", "order", "group", "having",
        "union", "except", "intersect", "limit", "offset", "with", "for", "natural", "using", "into", "window", "fetch",
    };

    static string Rewrite(List<Tok> toks)
    {
        var sb = new StringBuilder();
        for (int i = 0; i < toks.Count; i++)
        {
            var t = toks[i];
            bool afterDot = i > 0 && toks[i - 1].T == ".";
            if ((t.K != 'w' && t.K != 'q') || afterDot) { sb.Append(t.T); continue; }
            var parts = new List<string> { Name(t) };
            int j = i;
            while (j + 2 < toks.Count && toks[j + 1].T == ".")
            {
                if (toks[j + 2].K is 'w' or 'q') { parts.Add(Name(toks[j + 2])); j += 2; }
                else if (toks[j + 2].T == ".") { parts.Add(""); j += 1; }
                else break;
            }
            string? next = j + 1 < toks.Count ? toks[j + 1].T : null;
            string? sub = next is "." or "(" ? null : Catalog(parts);
            if (sub == null) { sb.Append(t.T); continue; }
            sb.Append('(').Append(sub).Append(')');
            int k = j + 1;
            while (k < toks.Count && (toks[k].K == 'c' || (toks[k].K == 'p' && string.IsNullOrWhiteSpace(toks[k].T)))) k++;
            bool hasAlias = k < toks.Count && (toks[k].K == 'q' || (toks[k].K == 'w' && !NotAlias.Contains(toks[k].T)));
            if (!hasAlias) sb.Append(' ').Append(parts[^1]);
            i = j;
        }
        return sb.ToString();
    }

    static string Name(Tok t) => t.K == 'q' ? t.Raw : t.T.ToLowerInvariant();

    // The catalog view or table that a (qualified) name refers to, as a subquery over pg_catalog; null if none.
    static string? Catalog(List<string> parts)
    {
        string last = parts[^1], prefix = parts.Count > 1 ? parts[^2] : "";
        if (prefix == "sys")
        {
            switch (last)
            {
                case "objects": return Objects(true);
                case "columns": return Columns(true);
                case "types": return Types(true);
                case "extended_properties": return Properties(true);
                case "databases": return Databases;
                case "sql_modules": return $"SELECT id AS object_id, text AS definition FROM ({Comments}) m";
            }
        }
        if (prefix is "" or "dbo" or "sys")
        {
            switch (last)
            {
                case "sysobjects": return Objects(false);
                case "syscolumns": return Columns(false);
                case "systypes": return Types(false);
                case "sysproperties": return Properties(false);
                case "syscomments": return Comments;
                case "sysdatabases": return Databases;
            }
        }
        return null;
    }

    // Objects of PostgreSQL's own schemas never show.
    const string User = "n.nspname <> 'information_schema' AND n.nspname NOT LIKE 'pg\\_%'";
    const string Ci = "COLLATE \"und-x-icu\"";

    const string Databases =
        $"SELECT d.datname::text {Ci} AS name, d.oid::int AS dbid, d.oid::int AS database_id FROM pg_database d WHERE NOT d.datistemplate";

    static string Objects(bool sys) => $@"SELECT x.i AS {(sys ? "object_id" : "id")}, x.nm::text {Ci} AS name, x.ty AS type, x.ty AS xtype,
  x.pa AS {(sys ? "parent_object_id" : "parent_obj")}, x.sc AS {(sys ? "schema_id" : "uid")} FROM (
 SELECT c.oid::int, c.relname, CASE WHEN c.relkind IN ('v','m') THEN 'V' ELSE 'U' END, 0, c.relnamespace::int
   FROM pg_class c JOIN pg_namespace n ON n.oid = c.relnamespace WHERE c.relkind IN ('r','p','v','m') AND {User}
 UNION ALL SELECT p.oid::int, p.proname, CASE WHEN p.prokind = 'p' THEN 'P' WHEN p.proretset THEN 'TF' ELSE 'FN' END, 0, p.pronamespace::int
   FROM pg_proc p JOIN pg_namespace n ON n.oid = p.pronamespace WHERE p.prokind IN ('f','p') AND {User}
 UNION ALL SELECT t.oid::int, t.tgname, 'TR', t.tgrelid::int, c.relnamespace::int
   FROM pg_trigger t JOIN pg_class c ON c.oid = t.tgrelid JOIN pg_namespace n ON n.oid = c.relnamespace WHERE NOT t.tgisinternal AND {User}
 UNION ALL SELECT o.oid::int, o.conname, CASE o.contype WHEN 'c' THEN 'C' WHEN 'f' THEN 'F' ELSE {(sys ? "CASE o.contype WHEN 'p' THEN 'PK' ELSE 'UQ' END" : "'K'")} END,
   o.conrelid::int, o.connamespace::int
   FROM pg_constraint o JOIN pg_namespace n ON n.oid = o.connamespace WHERE o.contype IN ('c','f','p','u') AND o.conrelid <> 0 AND {User}
 UNION ALL SELECT d.oid::int, 'DF_' || c.relname || '_' || a.attname, 'D', d.adrelid::int, c.relnamespace::int
   FROM pg_attrdef d JOIN pg_class c ON c.oid = d.adrelid JOIN pg_namespace n ON n.oid = c.relnamespace
   JOIN pg_attribute a ON a.attrelid = d.adrelid AND a.attnum = d.adnum
  WHERE pg_get_expr(d.adbin, d.adrelid) NOT LIKE 'nextval(%' AND {User}
) x(i, nm, ty, pa, sc)";

    // Length in bytes as SQL Server counts it; precision and scale as SQL Server reports them.
    const string NumPrec = "CASE WHEN a.atttypmod > 0 THEN ((a.atttypmod - 4) >> 16) & 65535 ELSE 38 END";
    const string Length = $@"CASE WHEN t.typname IN ('varchar','bpchar') THEN CASE WHEN a.atttypmod > 0 THEN a.atttypmod - 4 ELSE -1 END
  WHEN t.typname = 'text' THEN 16
  WHEN t.typname = 'numeric' THEN CASE WHEN {NumPrec} <= 9 THEN 5 WHEN {NumPrec} <= 19 THEN 9 WHEN {NumPrec} <= 28 THEN 13 ELSE 17 END
  ELSE t.typlen::int END";
    const string Precision = $@"CASE t.typname WHEN 'numeric' THEN {NumPrec} WHEN 'int4' THEN 10 WHEN 'int8' THEN 19 WHEN 'int2' THEN 5
  WHEN 'bool' THEN 1 WHEN 'float8' THEN 53 WHEN 'float4' THEN 24 WHEN 'timestamp' THEN 23 WHEN 'date' THEN 10 ELSE 0 END";
    const string Scale = "CASE t.typname WHEN 'numeric' THEN CASE WHEN a.atttypmod > 0 THEN (a.atttypmod - 4) & 65535 ELSE 0 END WHEN 'timestamp' THEN 3 ELSE 0 END";

    static string Columns(bool sys) => $@"SELECT a.attrelid::int AS {(sys ? "object_id" : "id")}, a.attname::text {Ci} AS name,
  a.attnum::int AS {(sys ? "column_id" : "colid")}, a.atttypid::int AS {(sys ? "user_type_id" : "xusertype")},
  a.atttypid::int AS {(sys ? "system_type_id" : "xtype")}, {Length} AS {(sys ? "max_length" : "length")},
  {Precision} AS {(sys ? "precision" : "prec")}, {Scale} AS scale, (NOT a.attnotnull)::int AS {(sys ? "is_nullable" : "isnullable")},
  (a.attidentity <> '' OR coalesce(pg_get_expr(d.adbin, d.adrelid) LIKE 'nextval(%', false))::int AS is_identity
 FROM pg_attribute a JOIN pg_class c ON c.oid = a.attrelid JOIN pg_namespace n ON n.oid = c.relnamespace
 JOIN pg_type t ON t.oid = a.atttypid LEFT JOIN pg_attrdef d ON d.adrelid = a.attrelid AND d.adnum = a.attnum
 WHERE c.relkind IN ('r','p','v','m') AND a.attnum > 0 AND NOT a.attisdropped AND {User}";

    /// <summary>
    /// Both type id columns carry the PostgreSQL type oid, unlike SQL Server, where system_type_id
    /// is a small fixed id and user_type_id differs for user-defined types.
    /// </summary>
    static string Types(bool sys) => $@"SELECT t.oid::int AS {(sys ? "user_type_id" : "xusertype")}, t.oid::int AS {(sys ? "system_type_id" : "xtype")},
  (CASE t.typname WHEN 'int4' THEN 'int' WHEN 'int8' THEN 'bigint' WHEN 'int2' THEN 'smallint' WHEN 'bool' THEN 'bit'
   WHEN 'bpchar' THEN 'char' WHEN 'numeric' THEN 'decimal' WHEN 'timestamp' THEN 'datetime' WHEN 'float8' THEN 'float'
   WHEN 'float4' THEN 'real' WHEN 'uuid' THEN 'uniqueidentifier' WHEN 'bytea' THEN 'varbinary' ELSE t.typname::text END) {Ci} AS name,
  t.typlen::int AS {(sys ? "max_length" : "length")}, t.typnamespace::int AS {(sys ? "schema_id" : "uid")}
 FROM pg_type t";

    /// <summary>
    /// Only descriptions of tables and views appear, each named MS_Description; SQL Server keeps
    /// extended properties under any name.
    /// </summary>
    static string Properties(bool sys) => $@"SELECT d.objoid::int AS {(sys ? "major_id" : "id")}, d.objsubid AS {(sys ? "minor_id" : "smallid")},
  1 AS {(sys ? "class" : "type")}, 'MS_Description'::text AS name, d.description AS value
 FROM pg_description d JOIN pg_class c ON c.oid = d.objoid JOIN pg_namespace n ON n.oid = c.relnamespace
 WHERE d.classoid = 'pg_class'::regclass AND {User}";

    /// <summary>
    /// Each definition is a single row with colid 1, whereas SQL Server's syscomments splits long
    /// text over several rows of up to 4000 characters.
    /// </summary>
    const string Comments = $@"SELECT x.i AS id, 1 AS colid, x.tx AS text FROM (
 SELECT c.oid::int, CASE c.relkind WHEN 'm' THEN 'CREATE MATERIALIZED VIEW ' ELSE 'CREATE VIEW ' END || c.relname || ' AS' || pg_get_viewdef(c.oid)
   FROM pg_class c JOIN pg_namespace n ON n.oid = c.relnamespace WHERE c.relkind IN ('v','m') AND {User}
 UNION ALL SELECT p.oid::int, pg_get_functiondef(p.oid)
   FROM pg_proc p JOIN pg_namespace n ON n.oid = p.pronamespace WHERE p.prokind IN ('f','p') AND {User}
 UNION ALL SELECT t.oid::int, pg_get_triggerdef(t.oid)
   FROM pg_trigger t JOIN pg_class c ON c.oid = t.tgrelid JOIN pg_namespace n ON n.oid = c.relnamespace WHERE NOT t.tgisinternal AND {User}
 UNION ALL SELECT o.oid::int, pg_get_constraintdef(o.oid)
   FROM pg_constraint o JOIN pg_namespace n ON n.oid = o.connamespace WHERE o.contype = 'c' AND o.conrelid <> 0 AND {User}
 UNION ALL SELECT d.oid::int, pg_get_expr(d.adbin, d.adrelid)
   FROM pg_attrdef d JOIN pg_class c ON c.oid = d.adrelid JOIN pg_namespace n ON n.oid = c.relnamespace WHERE {User}
) x(i, tx)";
}
