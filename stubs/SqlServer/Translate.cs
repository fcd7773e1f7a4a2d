// Part of the stand-in for Microsoft SQL Server: turning T-SQL expressions and statements into
// MariaDB SQL - names ([Core].[AppUser] -> `catalog$core`.`AppUser`), variables and parameters
// (as literals), built-in functions, TOP, string "+" and the catalog views (sys.*,
// INFORMATION_SCHEMA.*).
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text;

namespace SqlServerStandIn
{
    internal sealed partial class Session
    {
        private static readonly HashSet<string> Keywords = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
        {
            "SELECT","FROM","WHERE","AND","OR","NOT","AS","ON","IS","NULL","LIKE","IN","BETWEEN","CASE","WHEN","THEN","ELSE","END",
            "BY","ORDER","GROUP","HAVING","UNION","ALL","DISTINCT","INSERT","INTO","VALUES","UPDATE","SET","DELETE","JOIN","INNER",
            "OUTER","FULL","CROSS","EXISTS","TOP","PERCENT","ASC","DESC","CREATE","TABLE","VIEW","INDEX","ALTER","DROP","ADD",
            "CONSTRAINT","PRIMARY","KEY","FOREIGN","REFERENCES","DEFAULT","UNIQUE","CHECK","WITH","OVER","PARTITION","ESCAPE",
            "COLUMN","CASCADE","NO","ACTION","EXCEPT","INTERSECT","ANY","SOME","TRUNCATE","OFFSET","ROWS","ROW","FETCH","NEXT","ONLY",
            "LIMIT","IF","DATABASE","SCHEMA","COLLATE","APPLY","PIVOT","UNPIVOT","OUTPUT","MODIFY","LEFT","RIGHT"
        };

        private Dictionary<string, Var> _vars = new Dictionary<string, Var>(StringComparer.OrdinalIgnoreCase);
        private string _catalog = "master";
        private HashSet<string> _schemas;
        private long _rowCount;

        internal sealed class Var { public string Type; public object Value; public bool Parameter; }   // Parameter: a function's parameter, named by Value

        private string Db(string catalog, string schema) { return (catalog + "$" + (string.IsNullOrEmpty(schema) ? "dbo" : schema)).ToLowerInvariant(); }
        private static string Q(string name) { return "`" + name.Replace("`", "``") + "`"; }
        private static string Lit(string s) { return "'" + s.Replace("'", "''") + "'"; }

        private HashSet<string> Schemas()
        {
            if (_schemas != null) return _schemas;
            var r = new HashSet<string>(StringComparer.OrdinalIgnoreCase) { "dbo" };
            string p = Db(_catalog, "");
            p = p.Substring(0, p.Length - 3);
            foreach (var row in Query("SELECT SCHEMA_NAME FROM information_schema.SCHEMATA WHERE LEFT(SCHEMA_NAME," + p.Length + ")=" + Lit(p)))
                r.Add(((string)row[0]).Substring(p.Length));
            return _schemas = r;
        }

        private bool CatalogExists(string catalog)
        {
            return Query("SELECT 1 FROM information_schema.SCHEMATA WHERE SCHEMA_NAME=" + Lit(Db(catalog, "dbo"))).Count > 0;
        }

        // ------------------------------------------------------------------ whole expressions
        /// <summary>MariaDB SQL for a T-SQL token list (an expression, a clause or a whole statement).</summary>
        private string Tr(List<Tok> toks) { bool s; return Tr(toks, out s); }

        private string Tr(List<Tok> toks, out bool stringy)
        {
            var L = new List<Tok>(toks);
            Cleanup(L);
            Top(L);
            Names(L);
            Vars(L);
            Calls(L);
            Concat(L);
            stringy = L.Count == 1 && (L[0].Stringy || L[0].Kind == K.Str);
            return Emit(L);
        }

        private static string Emit(List<Tok> L)
        {
            var sb = new StringBuilder();
            Tok prev = null;
            foreach (var t in L)
            {
                string s;
                switch (t.Kind)
                {
                    case K.Quoted: s = Q(t.Text); break;
                    case K.Str: s = Lit(t.Text); break;
                    case K.Bin: s = "X'" + (t.Text.Length % 2 == 1 ? "0" : "") + t.Text + "'"; break;
                    case K.Paren: s = "(" + Emit(t.Kids) + ")"; break;
                    default: s = t.Text; break;
                }
                if (prev != null && !t.IsOp(",") && !t.IsOp(".") && !prev.IsOp(".")) sb.Append(' ');
                sb.Append(s);
                prev = t;
            }
            return sb.ToString();
        }

        /// <summary>Drops what MariaDB has no use for: table and query hints (OPTION (...)), storage clauses, CLUSTERED.</summary>
        private static void Cleanup(List<Tok> L)
        {
            for (int i = 0; i < L.Count; i++)
            {
                Tok t = L[i];
                // Unlike SQL Server, table hints (WITH (NOLOCK) and the like), OPTION query hints
                // and COLLATE clauses are dropped here rather than applied. The locking, isolation
                // and collation they ask for therefore have no effect.
                if ((t.Is("WITH") || t.Is("OPTION")) && i + 1 < L.Count && L[i + 1].Kind == K.Paren) { L.RemoveRange(i, 2); i--; }
                else if (t.Kind == K.Paren && t.Kids.Count >= 1 && t.Kids.All(k => k.IsOp(",") || k.Kind == K.Word && Hints.Contains(k.Text))
                         && i > 0 && (L[i - 1].IsName || L[i - 1].Kind == K.Raw)) { L.RemoveAt(i); i--; }
                else if ((t.Is("ON") || t.Is("TEXTIMAGE_ON")) && i + 1 < L.Count && (L[i + 1].Is("PRIMARY") || L[i + 1].Kind == K.Quoted && L[i + 1].Text.Equals("PRIMARY", StringComparison.OrdinalIgnoreCase))
                         && !(i + 2 < L.Count && L[i + 2].Is("KEY"))) { L.RemoveRange(i, 2); i--; }
                else if (t.Is("CLUSTERED") || t.Is("NONCLUSTERED")) { L.RemoveAt(i); i--; }
                else if (t.Is("COLLATE") && i + 1 < L.Count) { L.RemoveRange(i, 2); i--; }
            }
        }

        private static readonly HashSet<string> Hints = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
        { "NOLOCK", "READUNCOMMITTED", "ROWLOCK", "UPDLOCK", "HOLDLOCK", "TABLOCK", "TABLOCKX", "PAGLOCK", "READPAST", "XLOCK", "NOWAIT", "READCOMMITTED", "SERIALIZABLE", "REPEATABLEREAD" };

        /// <summary>SELECT/UPDATE/DELETE TOP (n) [PERCENT] becomes LIMIT n at the end.</summary>
        private void Top(List<Tok> L)
        {
            for (int i = 0; i + 2 < L.Count; i++)
            {
                if (!(L[i].Is("SELECT") || L[i].Is("UPDATE") || L[i].Is("DELETE"))) continue;
                int at = i + 1;
                if (L[i].Is("SELECT") && (L[at].Is("DISTINCT") || L[at].Is("ALL"))) at++;
                if (at + 1 >= L.Count || !L[at].Is("TOP")) continue;
                Tok n = L[at + 1];
                bool percent = at + 2 < L.Count && L[at + 2].Is("PERCENT");
                L.RemoveRange(at, percent ? 3 : 2);
                string count = n.Kind == K.Paren ? Tr(n.Kids) : n.Kind == K.Var ? Tr(new List<Tok> { n }) : n.Text;
                if (percent)
                {
                    // SQL Server accepts any TOP n PERCENT. Here every value but 100 throws, and
                    // TOP 100 PERCENT is dropped with no LIMIT added.
                    if (count.Trim() != "100") throw new SqlError(102, "TOP n PERCENT (other than 100) is not supported by the SQL Server stand-in.");
                    continue;
                }
                int end = L.FindIndex(i, k => k.Is("UNION") || k.Is("EXCEPT") || k.Is("INTERSECT"));
                L.Insert(end < 0 ? L.Count : end, new Tok(K.Raw, "LIMIT " + count));
            }
        }

        // ------------------------------------------------------------------ names
        private void Names(List<Tok> L)
        {
            for (int i = 0; i < L.Count; i++)
            {
                // A name may open with its database left out: .[dbo].[T].Col
                bool noDb = L[i].IsOp(".") && i + 2 < L.Count && L[i + 1].IsName && L[i + 2].IsOp(".")
                            && (i == 0 || !(L[i - 1].IsName && !(L[i - 1].Kind == K.Word && Keywords.Contains(L[i - 1].Text)) || L[i - 1].Kind == K.Paren || L[i - 1].Kind == K.Raw));
                if (!noDb && (!L[i].IsName || L[i].Kind == K.Word && Keywords.Contains(L[i].Text) && !(i + 1 < L.Count && L[i + 1].IsOp(".") && !ClauseWords.Contains(L[i].Text)))) continue;
                var parts = noDb ? new List<string> { "", L[i + 1].Text } : new List<string> { L[i].Text };
                int j = noDb ? i + 2 : i + 1;
                while (j + 1 < L.Count && L[j].IsOp("."))
                {
                    if (L[j + 1].IsName) { parts.Add(L[j + 1].Text); j += 2; }
                    else if (L[j + 1].IsOp(".")) { parts.Add(""); j++; }
                    else if (L[j + 1].IsOp("*")) { parts.Add("*"); j += 2; }
                    else break;
                }
                string view = CatalogView(parts);
                if (view != null)
                {
                    L.RemoveRange(i, j - i);
                    bool alias = i < L.Count && (L[i].Is("AS") || L[i].IsName && !Keywords.Contains(L[i].Text));
                    L.Insert(i, new Tok(K.Raw, "(" + view + ")" + (alias ? "" : " AS " + Q(parts[parts.Count - 1]))));
                    continue;
                }
                if (parts.Count == 1)
                {
                    if (L[i].Kind == K.Word && L[i].Text.StartsWith("#")) L[i] = new Tok(K.Raw, Q(L[i].Text.ToLowerInvariant()));
                    else if (L[i].Kind == K.Word && MariaReserved.Contains(L[i].Text)) L[i] = new Tok(K.Raw, Q(L[i].Text));
                    continue;
                }
                L.RemoveRange(i, j - i);
                L.Insert(i, new Tok(K.Raw, MapName(parts)));
            }
        }

        /// <summary>Keywords that a name without its database (.[dbo].[T]) may follow.</summary>
        private static readonly HashSet<string> ClauseWords = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
        { "SELECT", "FROM", "WHERE", "AND", "OR", "NOT", "ON", "BY", "JOIN", "WHEN", "THEN", "ELSE", "SET", "IN", "AS", "IS", "DISTINCT", "ALL", "INTO", "HAVING", "EXISTS", "LIKE", "CASE", "UPDATE" };

        /// <summary>Plain names in T-SQL that MariaDB reserves (e.g. a column alias Usage).</summary>
        private static readonly HashSet<string> MariaReserved = new HashSet<string>(StringComparer.OrdinalIgnoreCase) { "USAGE", "RANGE", "INTERVAL", "RELEASE", "SIGNAL" };

        /// <summary>A multi-part name in MariaDB terms (see Program.cs for the mapping).</summary>
        private string MapName(List<string> p)
        {
            Func<string, string> q = s => s == "*" ? s : Q(s);
            var known = Schemas();
            if (p.Count == 2 && known.Contains(p[0])) return Q(Db(_catalog, p[0])) + "." + q(p[1]);
            if (p.Count == 3 && p[0] != "" && known.Contains(p[0])) return Q(Db(_catalog, p[0])) + "." + q(p[1]) + "." + q(p[2]);
            if (p.Count == 3 && p[0] == "" && !known.Contains(p[1])) return Q(p[1]) + "." + q(p[2]);   // .T.Col: a column with its schema left out
            if (p.Count == 3) return Q(Db(p[0] == "" ? _catalog : p[0], p[1])) + "." + q(p[2]);
            if (p.Count == 4) return Q(Db(p[0] == "" ? _catalog : p[0], p[1])) + "." + q(p[2]) + "." + q(p[3]);
            if (p.Count > 3) throw new SqlError(117, "The name '" + string.Join(".", p) + "' contains more than the maximum number of prefixes.");
            return string.Join(".", p.Select(q));
        }

        /// <summary>(catalog, schema, table) of an object name such as [Core].[AppUser] or Db..T.</summary>
        private string[] SplitObjectName(string name)
        {
            var parts = new List<string> { "" };
            foreach (var t in Tsql.Tokenize(name))
            {
                if (t.IsOp(".")) parts.Add("");
                else parts[parts.Count - 1] += t.Text;
            }
            if (parts.Count == 1) return new[] { _catalog, "dbo", parts[0] };
            if (parts.Count == 2) return new[] { _catalog, parts[0] == "" ? "dbo" : parts[0], parts[1] };
            return new[] { parts[parts.Count - 3] == "" ? _catalog : parts[parts.Count - 3], parts[parts.Count - 2] == "" ? "dbo" : parts[parts.Count - 2], parts[parts.Count - 1] };
        }

        private string ObjectIdSql(string name, string type)
        {
            var p = SplitObjectName(name);
            // Only the types 'U' and 'V' can match here; any other type adds 1=0, so OBJECT_ID
            // gives NULL. SQL Server also finds procedures, functions and other object types.
            string cond = type == null ? "" : type.Trim().ToUpperInvariant() == "V" ? " AND TABLE_TYPE='VIEW'" : type.Trim().ToUpperInvariant() == "U" ? " AND TABLE_TYPE='BASE TABLE'" : " AND 1=0";
            return "(SELECT CAST(CRC32(CONCAT(TABLE_SCHEMA,'.',TABLE_NAME)) & 2147483647 AS SIGNED) FROM information_schema.TABLES WHERE TABLE_SCHEMA="
                   + Lit(Db(p[0], p[1])) + " AND TABLE_NAME=" + Lit(p[2].ToLowerInvariant()) + " AND TABLE_TYPE IN ('BASE TABLE','VIEW')" + cond + ")";
        }

        /// <summary>sys.* and INFORMATION_SCHEMA.* views of the current catalog, made from MariaDB's own.</summary>
        private string CatalogView(List<string> parts)
        {
            if (parts.Count > 3 || parts.Contains("*")) return null;
            string cat = parts.Count == 3 ? (parts[0] == "" ? _catalog : parts[0]) : _catalog;
            string schema = parts.Count >= 2 ? parts[parts.Count - 2].ToLowerInvariant() : "dbo";
            string name = parts[parts.Count - 1].ToLowerInvariant();
            if (schema == "" ) schema = "dbo";
            // Only the sys, INFORMATION_SCHEMA and dbo.sys* views in the switch below exist here.
            // Any other catalog view that SQL Server provides ends in error 208.
            if (!(schema == "sys" || schema == "information_schema" || schema == "dbo" && (name == "sysobjects" || name == "syscolumns" || name == "sysdatabases")))
                return null;
            string p = Db(cat, ""); p = p.Substring(0, p.Length - 3);
            string inCat = "LEFT(TABLE_SCHEMA," + p.Length + ")=" + Lit(p);
            string sch = "SUBSTRING(TABLE_SCHEMA," + (p.Length + 1) + ")";
            string schName = "IF(" + sch + "='dbo', 'dbo', IFNULL((SELECT NULLIF(s.SCHEMA_COMMENT,'') FROM information_schema.SCHEMATA s WHERE s.SCHEMA_NAME=TABLE_SCHEMA), " + sch + "))";
            string tblName = "IF(TABLE_TYPE='BASE TABLE' AND TABLE_COMMENT<>'', TABLE_COMMENT, TABLE_NAME)";
            string oid = "CAST(CRC32(CONCAT(TABLE_SCHEMA,'.',TABLE_NAME)) & 2147483647 AS SIGNED)";
            // Unlike SQL Server's sys.objects, which also lists procedures, functions, constraints
            // and other objects, this one holds only tables and views. Its ids are CRC32 values of
            // the MariaDB schema and table name, not SQL Server's object ids.
            string objects = "SELECT " + tblName + " AS name, " + oid + " AS object_id, " + oid + " AS id, CAST(CRC32(TABLE_SCHEMA) & 2147483647 AS SIGNED) AS schema_id, "
                + "IF(TABLE_TYPE='VIEW','V','U') AS type, IF(TABLE_TYPE='VIEW','V','U') AS xtype, IF(TABLE_TYPE='VIEW','VIEW','USER_TABLE') AS type_desc, "
                + "CREATE_TIME AS create_date, IFNULL(UPDATE_TIME, CREATE_TIME) AS modify_date FROM information_schema.TABLES WHERE " + inCat;
            // Every database here has state 0 and a NULL create_date, where SQL Server gives each
            // one's actual state and creation time.
            string databases = "SELECT name, database_id, database_id AS dbid, 0 AS state, CAST(NULL AS DATETIME) AS create_date FROM (SELECT 'master' AS name, 1 AS database_id UNION ALL SELECT 'tempdb', 2 "
                + "UNION ALL SELECT 'model', 3 UNION ALL SELECT 'msdb', 4 UNION ALL SELECT c, 4 + ROW_NUMBER() OVER (ORDER BY c) FROM (SELECT IF(SCHEMA_COMMENT<>'', SCHEMA_COMMENT, "
                + "SUBSTRING_INDEX(SCHEMA_NAME,'$',1)) AS c FROM information_schema.SCHEMATA WHERE SCHEMA_NAME LIKE '%$dbo' AND SCHEMA_NAME NOT IN ('master$dbo','tempdb$dbo','model$dbo','msdb$dbo')) d) x";
            switch (schema + "." + name)
            {
                case "information_schema.tables":
                    return "SELECT " + Lit(cat) + " AS TABLE_CATALOG, " + schName + " AS TABLE_SCHEMA, " + tblName + " AS TABLE_NAME, IF(TABLE_TYPE='VIEW','VIEW','BASE TABLE') AS TABLE_TYPE "
                        + "FROM information_schema.TABLES WHERE " + inCat + " AND TABLE_TYPE IN ('BASE TABLE','VIEW')";
                case "information_schema.columns":
                    return "SELECT " + Lit(cat) + " AS TABLE_CATALOG, " + sch + " AS TABLE_SCHEMA, TABLE_NAME, COLUMN_NAME, ORDINAL_POSITION, COLUMN_DEFAULT, IS_NULLABLE, "
                        + "IF(COLUMN_COMMENT<>'', LOWER(SUBSTRING_INDEX(COLUMN_COMMENT,'(',1)), DATA_TYPE) AS DATA_TYPE, "
                        + "IF(COLUMN_COMMENT LIKE '%(max)', -1, IF(COLUMN_COMMENT LIKE '%char(%' OR COLUMN_COMMENT LIKE '%binary(%', CAST(SUBSTRING_INDEX(SUBSTRING_INDEX(COLUMN_COMMENT,'(',-1),')',1) AS SIGNED), CHARACTER_MAXIMUM_LENGTH)) AS CHARACTER_MAXIMUM_LENGTH, "
                        + "NUMERIC_PRECISION, NUMERIC_SCALE FROM information_schema.COLUMNS WHERE " + inCat;
                case "information_schema.key_column_usage":
                    return "SELECT " + Lit(cat) + " AS CONSTRAINT_CATALOG, " + sch.Replace("TABLE_SCHEMA", "CONSTRAINT_SCHEMA") + " AS CONSTRAINT_SCHEMA, IF(CONSTRAINT_NAME='PRIMARY', CONCAT('PK_', TABLE_NAME), CONSTRAINT_NAME) AS CONSTRAINT_NAME, "
                        + Lit(cat) + " AS TABLE_CATALOG, " + sch + " AS TABLE_SCHEMA, TABLE_NAME, COLUMN_NAME, ORDINAL_POSITION FROM information_schema.KEY_COLUMN_USAGE WHERE " + inCat;
                case "information_schema.schemata":
                    return "SELECT " + Lit(cat) + " AS CATALOG_NAME, IF(SCHEMA_NAME LIKE '%$dbo', 'dbo', IF(SCHEMA_COMMENT<>'', SCHEMA_COMMENT, SUBSTRING(SCHEMA_NAME," + (p.Length + 1) + "))) AS SCHEMA_NAME, 'dbo' AS SCHEMA_OWNER FROM information_schema.SCHEMATA WHERE LEFT(SCHEMA_NAME," + p.Length + ")=" + Lit(p);
                case "sys.schemas":
                    return "SELECT IF(SCHEMA_NAME LIKE '%$dbo', 'dbo', IF(SCHEMA_COMMENT<>'', SCHEMA_COMMENT, SUBSTRING(SCHEMA_NAME," + (p.Length + 1) + "))) AS name, CAST(CRC32(SCHEMA_NAME) & 2147483647 AS SIGNED) AS schema_id FROM information_schema.SCHEMATA WHERE LEFT(SCHEMA_NAME," + p.Length + ")=" + Lit(p);
                case "sys.objects": case "sys.all_objects": case "dbo.sysobjects": case "sys.sysobjects":
                    return objects + " AND TABLE_TYPE IN ('BASE TABLE','VIEW')";
                case "sys.tables": return objects + " AND TABLE_TYPE='BASE TABLE'";
                case "sys.views": case "sys.all_views": return objects + " AND TABLE_TYPE='VIEW'";
                case "sys.columns": case "dbo.syscolumns": case "sys.syscolumns":
                    return "SELECT " + oid + " AS object_id, " + oid + " AS id, COLUMN_NAME AS name, ORDINAL_POSITION AS column_id, ORDINAL_POSITION AS colid, IF(IS_NULLABLE='YES',1,0) AS is_nullable, "
                        + "IF(EXTRA LIKE '%auto_increment%',1,0) AS is_identity FROM information_schema.COLUMNS WHERE " + inCat;
                case "sys.databases": case "dbo.sysdatabases": case "sys.sysdatabases": return databases;
                // SQL Server's sysindexes has a row for each index or heap. Here each base table
                // gets exactly one row, with indid 1.
                case "sys.sysindexes": return "SELECT " + oid + " AS id, 1 AS indid, TABLE_ROWS AS `rows` FROM information_schema.TABLES WHERE " + inCat + " AND TABLE_TYPE='BASE TABLE'";
            }
            throw new SqlError(208, "Invalid object name '" + string.Join(".", parts) + "' (a catalog view the SQL Server stand-in does not provide).");
        }

        // ------------------------------------------------------------------ variables
        private void Vars(List<Tok> L)
        {
            for (int i = 0; i < L.Count; i++)
                if (L[i].Kind == K.Var) L[i] = VarTok(L[i].Text);
        }

        private Tok VarTok(string name)
        {
            if (name.StartsWith("@@"))
            {
                switch (name.ToUpperInvariant())
                {
                    // @@IDENTITY and SCOPE_IDENTITY() both become LAST_INSERT_ID() here. The SQL
                    // Server difference between them, where @@IDENTITY also sees inserts made by
                    // triggers in other scopes, is not kept.
                    case "@@IDENTITY": return new Tok(K.Raw, "CAST(LAST_INSERT_ID() AS DECIMAL(38,0))");
                    case "@@ROWCOUNT": return new Tok(K.Num, _rowCount.ToString());
                    case "@@TRANCOUNT": return new Tok(K.Num, _tranCount.ToString());
                    case "@@SPID": return new Tok(K.Num, _spid.ToString());
                    // @@ERROR is always 0 here, whereas SQL Server gives the error number of the
                    // previous statement.
                    case "@@ERROR": return new Tok(K.Num, "0");
                    // SQL Server's @@CONNECTIONS counts connection attempts since the server
                    // started; here it gives this session's id.
                    case "@@CONNECTIONS": return new Tok(K.Num, _spid.ToString());
                    case "@@VERSION": return new Tok(K.Str, Version);
                    // @@SERVERNAME, @@VERSION and @@DATEFIRST are fixed values here. SQL Server
                    // reports the instance's own name and version, and a @@DATEFIRST changed by
                    // SET DATEFIRST.
                    case "@@SERVERNAME": return new Tok(K.Str, "SQLSTANDIN");
                    case "@@SERVICENAME": return new Tok(K.Str, "MSSQLSERVER");
                    case "@@LANGUAGE": return new Tok(K.Str, "us_english");
                    case "@@DATEFIRST": return new Tok(K.Num, "7");
                }
                throw new SqlError(137, "The global variable " + name + " is not supported by the SQL Server stand-in.");
            }
            Var v;
            if (!_vars.TryGetValue(name, out v)) throw new SqlError(137, "Must declare the scalar variable \"" + name + "\".");
            if (v.Parameter) return new Tok(K.Raw, Q((string)v.Value)) { Stringy = new[] { "char", "varchar", "nchar", "nvarchar", "text", "ntext", "sysname", "xml" }.Contains(v.Type) };
            return v.Type == "table" ? new Tok(K.Raw, Q((string)v.Value)) : Literal(v.Value);
        }

        private static Tok Literal(object v)
        {
            Tok t;
            if (v == null || v is DBNull) t = new Tok(K.Raw, "NULL");
            else if (v is string) t = new Tok(K.Str, (string)v);
            else if (v is bool) t = new Tok(K.Num, (bool)v ? "1" : "0");
            else if (v is DateTime) t = new Tok(K.Raw, "TIMESTAMP'" + ((DateTime)v).ToString("yyyy-MM-dd HH:mm:ss.ffffff", CultureInfo.InvariantCulture) + "'");
            else if (v is TimeSpan) t = new Tok(K.Raw, "TIME'" + ((TimeSpan)v).ToString("c", CultureInfo.InvariantCulture) + "'");
            else if (v is Guid) t = new Tok(K.Raw, "CAST(" + Lit(v.ToString()) + " AS UUID)");
            else if (v is byte[]) t = new Tok(K.Bin, BitConverter.ToString((byte[])v).Replace("-", ""));
            else if (v is double || v is float) t = new Tok(K.Num, Convert.ToDouble(v).ToString("R", CultureInfo.InvariantCulture));
            else t = new Tok(K.Num, Convert.ToString(v, CultureInfo.InvariantCulture));
            t.FromParam = true;
            return t;
        }

        // ------------------------------------------------------------------ function calls and parentheses
        private void Calls(List<Tok> L)
        {
            for (int i = 0; i < L.Count; i++)
            {
                Tok t = L[i];
                if (t.Is("CURRENT_TIMESTAMP")) { L[i] = new Tok(K.Raw, "NOW(3)"); continue; }
                if (t.Kind != K.Paren) continue;
                Tok f = i > 0 ? L[i - 1] : null;
                if (f != null && (f.Kind == K.Word && (!Keywords.Contains(f.Text) || f.Is("LEFT") || f.Is("RIGHT")) || f.Kind == K.Raw && f.Text.EndsWith("`")))
                {
                    bool stringy;
                    string call = Call(f.Kind == K.Word ? f.Up : null, f.Text, t.Kids, out stringy);
                    L[i - 1] = new Tok(K.Raw, call) { Stringy = stringy };
                    L.RemoveAt(i);
                    i--;
                }
                else
                {
                    bool stringy = false;
                    string inner = t.Kids.Count > 0 && t.Kids[0].Is("SELECT") ? MaxOfValues(t.Kids) : null;
                    if (inner == null) inner = Tr(t.Kids, out stringy);
                    L[i] = new Tok(K.Raw, "(" + inner + ")") { Stringy = stringy };
                }
            }
        }

        /// <summary>
        /// SELECT MAX(v) FROM (VALUES (a), (b), ...) AS x(v), the greatest (MIN: least) of a row's values but NULLs, as
        /// GREATEST over each value or, where it is NULL, the first other one that is not (MariaDB's derived tables
        /// can't see the outer row); null when the tokens are not of that form.
        /// </summary>
        private string MaxOfValues(List<Tok> k)
        {
            int a = k.Count == 8 && k[6].IsName ? 0 : 1;
            if (k.Count != 8 - a || !k[0].Is("SELECT") || !(k[1].Is("MAX") || k[1].Is("MIN")) || k[2].Kind != K.Paren || !k[3].Is("FROM")
                || k[4].Kind != K.Paren || k[4].Kids.Count < 2 || !k[4].Kids[0].Is("VALUES") || a == 0 && !k[5].Is("AS") || k[7 - a].Kind != K.Paren) return null;
            var rows = Tsql.SplitCommas(k[4].Kids.Skip(1).ToList());
            if (rows.Any(r => r.Count != 1 || r[0].Kind != K.Paren || Tsql.SplitCommas(r[0].Kids).Count != 1)) return null;
            var values = rows.Select(r => Tr(r[0].Kids)).ToList();
            return (k[1].Is("MAX") ? "GREATEST(" : "LEAST(") + string.Join(", ", values.Select(v => "COALESCE(" + v + ", " + string.Join(", ", values) + ")")) + ")";
        }

        private static readonly HashSet<string> StringFunctions = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
        { "SUBSTRING", "LEFT", "RIGHT", "LTRIM", "RTRIM", "TRIM", "UPPER", "LOWER", "REPLACE", "REVERSE", "SPACE", "CONCAT" };

        private string Call(string up, string name, List<Tok> kids, out bool stringy)
        {
            stringy = up != null && StringFunctions.Contains(up);
            var args = Tsql.SplitCommas(kids);
            Func<int, string> a = k => Tr(args[k]);
            // A date given as a number (a literal, a DATEDIFF) is that many days after 1900-01-01, as SQL Server reads it:
            // DATEADD(dd, 0, DATEDIFF(dd, 0, x)) is the day of x.
            Func<int, string> date = k => (args[k].Count == 1 && args[k][0].Kind == K.Num) || (args[k].Count == 2 && args[k][0].Is("DATEDIFF") && args[k][1].Kind == K.Paren) ? "TIMESTAMPADD(DAY, " + a(k) + ", TIMESTAMP'1900-01-01 00:00:00')" : a(k);
            Action<int> need = k => { if (args.Count != k) throw new SqlError(174, "The " + name.ToLowerInvariant() + " function requires " + k + " argument(s)."); };
            switch (up)
            {
                case "GETDATE": case "SYSDATETIME": need(0); return "NOW(3)";
                case "GETUTCDATE": case "SYSUTCDATETIME": need(0); return "UTC_TIMESTAMP(3)";
                case "ISNULL":
                    {
                        need(2); bool s1, s2;
                        // SQL Server's ISNULL takes the type and length of its first argument, so
                        // a longer replacement is cut off. IFNULL here keeps the replacement
                        // whole.
                        string r = "IFNULL(" + Tr(args[0], out s1) + ", " + Tr(args[1], out s2) + ")";
                        stringy = s1 || s2; return r;
                    }
                case "STRING_AGG": need(2); stringy = true; return "GROUP_CONCAT(" + a(0) + " SEPARATOR " + a(1) + ")";
                case "LEN": need(1); return "CHAR_LENGTH(RTRIM(" + a(0) + "))";
                case "CHARINDEX": return "LOCATE(" + string.Join(", ", args.Select(Tr)) + ")";
                case "NEWID": case "NEWSEQUENTIALID": need(0); return "UUID()";
                case "SCOPE_IDENTITY": need(0); return "CAST(LAST_INSERT_ID() AS DECIMAL(38,0))";
                case "IIF": need(3); return "IF(" + a(0) + ", " + a(1) + ", " + a(2) + ")";
                case "ROUND": return args.Count == 3 ? "IF(" + a(2) + "<>0, TRUNCATE(" + a(0) + ", " + a(1) + "), ROUND(" + a(0) + ", " + a(1) + "))" : "ROUND(" + string.Join(", ", args.Select(Tr)) + ")";
                case "DATEADD":
                    {
                        need(3);
                        string unit = DatePart(args[0]);
                        if (unit == "MILLISECOND") return "TIMESTAMPADD(MICROSECOND, (" + a(1) + ") * 1000, " + date(2) + ")";
                        return "TIMESTAMPADD(" + (unit == "DAYOFYEAR" || unit == "WEEKDAY" ? "DAY" : unit) + ", " + a(1) + ", " + date(2) + ")";
                    }
                case "DATEDIFF":
                    {
                        need(3);
                        string unit = DatePart(args[0]), x = date(1), y = date(2);
                        switch (unit)
                        {
                            case "YEAR": return "(YEAR(" + y + ") - YEAR(" + x + "))";
                            case "QUARTER": return "((YEAR(" + y + ")*4 + QUARTER(" + y + ")) - (YEAR(" + x + ")*4 + QUARTER(" + x + ")))";
                            case "MONTH": return "((YEAR(" + y + ")*12 + MONTH(" + y + ")) - (YEAR(" + x + ")*12 + MONTH(" + x + ")))";
                            case "DAY": case "DAYOFYEAR": case "WEEKDAY": return "DATEDIFF(" + y + ", " + x + ")";
                            case "WEEK": return "(((TO_DAYS(" + y + ") - DAYOFWEEK(" + y + ")) - (TO_DAYS(" + x + ") - DAYOFWEEK(" + x + "))) DIV 7)";
                            case "HOUR": return "TIMESTAMPDIFF(HOUR, DATE_FORMAT(" + x + ", '%Y-%m-%d %H:00:00'), DATE_FORMAT(" + y + ", '%Y-%m-%d %H:00:00'))";
                            case "MINUTE": return "TIMESTAMPDIFF(MINUTE, DATE_FORMAT(" + x + ", '%Y-%m-%d %H:%i:00'), DATE_FORMAT(" + y + ", '%Y-%m-%d %H:%i:00'))";
                            case "SECOND": return "TIMESTAMPDIFF(SECOND, DATE_FORMAT(" + x + ", '%Y-%m-%d %H:%i:%s'), DATE_FORMAT(" + y + ", '%Y-%m-%d %H:%i:%s'))";
                            default: return "(TIMESTAMPDIFF(MICROSECOND, " + x + ", " + y + ") DIV 1000)";
                        }
                    }
                case "DATEPART": need(2); return DatePartOf(DatePart(args[0]), a(1));
                case "CAST":
                    {
                        int asAt = kids.FindLastIndex(k => k.Is("AS"));
                        if (asAt < 0) throw new SqlError(102, "Incorrect syntax near 'CAST'.");
                        return CastTo(Tr(kids.GetRange(0, asAt)), kids.GetRange(asAt + 1, kids.Count - asAt - 1), null, out stringy);
                    }
                case "CONVERT":
                    if (args.Count < 2) throw new SqlError(174, "The convert function requires 2 or 3 arguments.");
                    return CastTo(a(1), args[0], args.Count > 2 ? a(2) : null, out stringy);
                case "OBJECT_ID":
                    {
                        var n = args.Count > 0 ? Tr(args[0]) : "";
                        if (args.Count == 0) throw new SqlError(174, "The object_id function requires 1 to 2 arguments.");
                        if (args[0].Count != 1 || !(args[0][0].Kind == K.Str || args[0][0].Kind == K.Var && VarTok(args[0][0].Text).Kind == K.Str))
                        {   // a name held in a column: the same id that ObjectIdSql gives, made from the name itself
                            string x = "REPLACE(REPLACE(" + n + ",'[',''),']','')";
                            return "CAST(CRC32(LOWER(CONCAT(" + Lit(_catalog) + ",'$',IF(LOCATE('.'," + x + ")>0,SUBSTRING_INDEX(SUBSTRING_INDEX(" + x + ",'.',-2),'.',1),'dbo'),'.',SUBSTRING_INDEX(" + x + ",'.',-1)))) & 2147483647 AS SIGNED)";
                        }
                        string s = args[0][0].Kind == K.Str ? args[0][0].Text : VarTok(args[0][0].Text).Text;
                        string type = args.Count > 1 && args[1].Count == 1 && args[1][0].Kind == K.Str ? args[1][0].Text : null;
                        return ObjectIdSql(s, type);
                    }
                case "DB_ID":
                    // With no argument, DB_ID is fixed at 5 here, while SQL Server gives the
                    // current database's id.
                    return args.Count == 0 ? "5" : "(SELECT database_id FROM (" + CatalogView(new List<string> { "sys", "databases" }) + ") d WHERE name = " + a(0) + ")";
                case "DB_NAME": if (args.Count != 0) break; stringy = true; return Lit(_catalog);
                case "SERVERPROPERTY": need(1); return ServerProperty(args[0]);
                // These give fixed names here, where SQL Server reports the current database user
                // and login.
                case "USER_NAME": case "CURRENT_USER": stringy = true; return "'dbo'";
                case "SUSER_SNAME": case "SUSER_NAME": case "SYSTEM_USER": stringy = true; return "'sa'";
                case "HOST_NAME": stringy = true; return Lit(Environment.MachineName);
                // APP_NAME() is empty here; SQL Server returns the application name the client
                // sent when connecting.
                case "APP_NAME": stringy = true; return "''";
                // HAS_DBACCESS gives 1 for any argument here. SQL Server gives 0 without access
                // and NULL for a database that does not exist.
                case "HAS_DBACCESS": return "1";
                case "FORMAT":
                    {   // a date in a pattern of its parts (FORMAT(d, 'yyyy-MM-dd'), as 010's B2Be amendment reads it): DATE_FORMAT
                        string pattern = args.Count == 2 && args[1].Count == 1 && args[1][0].Kind == K.Str ? DatePattern(args[1][0].Text) : null;
                        // SQL Server's FORMAT also takes numbers, a culture argument and standard
                        // format strings. Here only a date with a custom pattern of year, month,
                        // day, hour, minute and second parts is accepted.
                        if (pattern == null) throw new SqlError(195, "'FORMAT' is supported by the SQL Server stand-in only for a date and a pattern of its parts.");
                        stringy = true; return "DATE_FORMAT(" + date(0) + ", " + Lit(pattern) + ")";
                    }
                // SQL Server provides each of these built-ins; here every one ends in error 195.
                case "LOG": case "CHAR": case "DATENAME": case "STUFF": case "TRY_CAST": case "TRY_CONVERT": case "TRY_PARSE": case "PARSE": case "PATINDEX": case "IDENT_CURRENT": case "OBJECTPROPERTY":
                case "COLUMNPROPERTY": case "OBJECT_NAME": case "SCHEMA_NAME": case "DATALENGTH": case "FILEPROPERTY": case "OPENQUERY": case "OPENROWSET": case "OPENJSON": case "JSON_VALUE":
                    throw new SqlError(195, "'" + name + "' is not a recognized built-in function name (not supported by the SQL Server stand-in).");
            }
            return name + "(" + Tr(kids) + ")";
        }

        /// <summary>A .NET custom date pattern of year, month, day, hour, minute and second parts as DATE_FORMAT's, else null.</summary>
        private static string DatePattern(string pattern)
        {
            var parts = new[] { "yyyy", "%Y", "yy", "%y", "MM", "%m", "M", "%c", "dd", "%d", "d", "%e", "HH", "%H", "H", "%k", "hh", "%h", "mm", "%i", "ss", "%s" };
            var r = new StringBuilder();
            for (int i = 0; i < pattern.Length;)
            {
                int k = 0;
                while (k < parts.Length && string.CompareOrdinal(pattern, i, parts[k], 0, parts[k].Length) != 0) k += 2;
                if (k < parts.Length) { r.Append(parts[k + 1]); i += parts[k].Length; continue; }
                if (char.IsLetter(pattern[i])) return null;
                r.Append(pattern[i] == '%' ? "%%" : pattern[i].ToString());
                i++;
            }
            return r.ToString();
        }

        private static string DatePart(List<Tok> arg)
        {
            string p = arg.Count == 1 ? arg[0].Text.ToLowerInvariant() : "";
            switch (p)
            {
                case "year": case "yy": case "yyyy": return "YEAR";
                case "quarter": case "qq": case "q": return "QUARTER";
                case "month": case "mm": case "m": return "MONTH";
                case "dayofyear": case "dy": case "y": return "DAYOFYEAR";
                case "day": case "dd": case "d": return "DAY";
                case "week": case "wk": case "ww": return "WEEK";
                case "weekday": case "dw": return "WEEKDAY";
                case "hour": case "hh": return "HOUR";
                case "minute": case "mi": case "n": return "MINUTE";
                case "second": case "ss": case "s": return "SECOND";
                case "millisecond": case "ms": return "MILLISECOND";
                case "iso_week": case "isowk": case "isoww": return "ISO_WEEK";
            }
            throw new SqlError(155, "'" + string.Join(" ", arg) + "' is not a recognized datepart option (by the SQL Server stand-in).");
        }

        private static string DatePartOf(string unit, string d)
        {
            switch (unit)
            {
                case "DAYOFYEAR": return "DAYOFYEAR(" + d + ")";
                case "WEEKDAY": return "DAYOFWEEK(" + d + ")";
                case "WEEK": return "(FLOOR((DAYOFYEAR(" + d + ") + DAYOFWEEK(MAKEDATE(YEAR(" + d + "), 1)) - 2) / 7) + 1)";
                case "ISO_WEEK": return "WEEK(" + d + ", 3)";
                case "MILLISECOND": return "FLOOR(MICROSECOND(" + d + ") / 1000)";
                default: return unit + "(" + d + ")";
            }
        }

        private string ServerProperty(List<Tok> arg)
        {
            string p = arg.Count == 1 && arg[0].Kind == K.Str ? arg[0].Text.ToLowerInvariant() : "";
            switch (p)
            {
                // These SERVERPROPERTY values are fixed here rather than read from a running
                // instance. Properties outside this list throw, where SQL Server returns NULL for
                // an unknown name.
                case "productversion": return "'15.0.2000.5'";
                case "productlevel": return "'RTM'";
                case "edition": return "'Developer Edition (64-bit)'";
                case "engineedition": return "3";
                case "servername": case "machinename": case "computernamephysicalnetbios": return Lit(Environment.MachineName);
                case "instancename": return "NULL";
                case "collation": return "'SQL_Latin1_General_CP1_CI_AS'";
                case "isfulltextinstalled": case "isintegratedsecurityonly": case "issingleuser": case "isclustered": return "0";
                case "lcid": return "1033";
                case "licensetype": return "'DISABLED'";
                case "numlicenses": return "NULL";
                case "processid": return System.Diagnostics.Process.GetCurrentProcess().Id.ToString();
                case "sqlcharsetname": return "'iso_1'";
                case "sqlsortordername": return "'nocase_iso'";
            }
            throw new SqlError(195, "SERVERPROPERTY(" + string.Join(" ", arg) + ") is not known to the SQL Server stand-in.");
        }

        private const string Version = "Microsoft SQL Server 2019 (RTM) - 15.0.2000.5 (X64) stand-in on MariaDB";

        /// <summary>CAST/CONVERT of an already translated expression to a T-SQL type (type tokens as written).</summary>
        private string CastTo(string x, List<Tok> type, string style, out bool stringy)
        {
            string tn = type.Count > 0 ? type[0].Text.ToLowerInvariant() : "";
            var targs = type.Count > 1 && type[1].Kind == K.Paren ? Tsql.SplitCommas(type[1].Kids).Select(l => string.Join("", l.Select(k => k.Text))).ToList() : new List<string>();
            stringy = false;
            switch (tn)
            {
                case "int": case "bigint": case "smallint": case "tinyint": return "CAST(TRUNCATE(" + x + ", 0) AS SIGNED)";   // SQL Server truncates
                case "bit": return "(CASE WHEN (" + x + ") IS NULL THEN NULL WHEN CAST((" + x + ") AS CHAR) IN ('true','TRUE') THEN 1 WHEN CAST((" + x + ") AS CHAR) IN ('false','FALSE') THEN 0 WHEN (" + x + ") <> 0 THEN 1 ELSE 0 END)";   // as text: MariaDB reads 0 = 'true' as true
                case "decimal": case "numeric": return "CAST(" + x + " AS DECIMAL(" + (targs.Count > 0 ? targs[0] : "18") + "," + (targs.Count > 1 ? targs[1] : "0") + "))";
                case "money": case "smallmoney": return "CAST(" + x + " AS DECIMAL(19,4))";
                case "float": case "real": return "CAST(" + x + " AS DOUBLE)";
                case "date":
                case "datetime": case "datetime2": case "smalldatetime":
                    {
                        string mtype = tn == "date" ? "DATE" : "DATETIME(3)";
                        // When converting a string to a date, only styles 103, 104 and 105 are
                        // read here. Any other style, such as 101 for mm/dd/yyyy in SQL Server, is
                        // ignored and a plain CAST is used.
                        if (style != null && (style == "103" || style == "104" || style == "105"))
                            return "CAST(STR_TO_DATE(" + x + ", '" + (style == "103" ? "%d/%m/%Y" : style == "104" ? "%d.%m.%Y" : "%d-%m-%Y") + "') AS " + mtype + ")";
                        return "CAST(" + x + " AS " + mtype + ")";
                    }
                case "time": return "CAST(" + x + " AS TIME)";
                case "uniqueidentifier": stringy = true; return "CAST(" + x + " AS CHAR(36))";
                case "varbinary": case "binary": return "CAST(" + x + " AS BINARY" + (targs.Count > 0 && targs[0] != "max" ? "(" + targs[0] + ")" : "") + ")";
                case "varchar": case "nvarchar": case "char": case "nchar": case "text": case "ntext": case "sysname":
                    {
                        stringy = true;
                        // SQL Server pads char and nchar to their full length, and in CAST/CONVERT
                        // cuts a varchar or nvarchar without a length to 30 characters. Here char
                        // and nchar are only cut with LEFT, never padded, and varchar or nvarchar
                        // without a length is not cut at all.
                        string len = targs.Count > 0 && targs[0].ToLowerInvariant() != "max" ? targs[0] : tn == "char" || tn == "nchar" ? (targs.Count > 0 ? targs[0] : "30") : null;
                        string fmt = null;
                        switch (style)
                        {
                            case null: case "0": case "1": case "2": break;
                            case "101": fmt = "%m/%d/%Y"; break;
                            case "102": fmt = "%Y.%m.%d"; break;
                            case "103": fmt = "%d/%m/%Y"; break;
                            case "104": fmt = "%d.%m.%Y"; break;
                            case "105": fmt = "%d-%m-%Y"; break;
                            case "108": fmt = "%H:%i:%s"; break;
                            case "111": fmt = "%Y/%m/%d"; break;
                            case "112": fmt = "%Y%m%d"; break;
                            case "23": fmt = "%Y-%m-%d"; break;
                            case "120": fmt = "%Y-%m-%d %H:%i:%s"; break;
                            case "121": fmt = "%Y-%m-%d %H:%i:%s.%f"; break;
                            case "126": fmt = "%Y-%m-%dT%H:%i:%s.%f"; break;
                            // SQL Server accepts more style numbers than this list, such as 100,
                            // 106 and 113. Here any style not listed ends in error 281.
                            default: throw new SqlError(281, style + " is not a valid style number (for the SQL Server stand-in) when converting to a string.");
                        }
                        string v = fmt == null ? "CAST(" + x + " AS CHAR)" : "DATE_FORMAT(" + x + ", '" + fmt + "')";
                        if (fmt != null && fmt.EndsWith(".%f")) v = "LEFT(" + v + ", CHAR_LENGTH(" + v + ") - 3)";
                        return len == null ? v : "LEFT(" + v + ", " + len + ")";
                    }
            }
            throw new SqlError(243, "Type " + tn + " is not a defined system type (for CAST/CONVERT in the SQL Server stand-in).");
        }

        // ------------------------------------------------------------------ string +
        /// <summary>a + b where a side is a string, or every side a string column, becomes CONCAT(a, b) (NULL if any part is NULL, as in SQL Server).</summary>
        private void Concat(List<Tok> L)
        {
            int start = 0;
            for (int i = 0; i <= L.Count; i++)
            {
                bool boundary = i == L.Count || L[i].Kind == K.Op && !"+-*/%".Contains(L[i].Text) || L[i].Kind == K.Word && Keywords.Contains(L[i].Text) || L[i].Kind == K.Raw && L[i].Text.StartsWith("LIMIT ");
                if (!boundary) continue;
                var seg = L.GetRange(start, i - start);
                var ops = new List<List<Tok>> { new List<Tok>() };
                foreach (var t in seg) { if (t.IsOp("+") && ops[ops.Count - 1].Count > 0) ops.Add(new List<Tok>()); else ops[ops.Count - 1].Add(t); }
                if (ops.Count > 1)
                {
                    bool literal = ops.Any(o => o.Count == 1 && (o[0].Kind == K.Str && !o[0].FromParam || o[0].Stringy));
                    bool number = ops.Any(o => o.Count == 1 && o[0].Kind == K.Num);
                    bool param = ops.Any(o => o.Count == 1 && o[0].Kind == K.Str && o[0].FromParam);
                    if (literal || param && !number || !number && ops.All(o => o.Count == 1 && (o[0].Kind == K.Str || StringColumn(o[0]))))
                    {
                        var c = new Tok(K.Raw, "CONCAT(" + string.Join(", ", ops.Select(Emit)) + ")") { Stringy = true };
                        L.RemoveRange(start, seg.Count);
                        L.Insert(start, c);
                        i = start + 1;
                    }
                }
                start = i + 1;
            }
        }

        private static readonly System.Collections.Concurrent.ConcurrentDictionary<string, bool> StringColumns =
            new System.Collections.Concurrent.ConcurrentDictionary<string, bool>(StringComparer.OrdinalIgnoreCase);

        /// <summary>
        /// Whether a token names a column (Col, [Col] or t.Col) that is of a string type wherever the catalog's
        /// tables and views hold a column of that name; T-SQL's + joins two such columns as strings.
        /// </summary>
        private bool StringColumn(Tok t)
        {
            string name = t.Kind == K.Quoted || t.Kind == K.Word && !Keywords.Contains(t.Text) ? t.Text
                : t.Kind == K.Raw && t.Text.EndsWith("`") && !t.Stringy ? t.Text.Substring(t.Text.LastIndexOf('`', t.Text.Length - 2) + 1).TrimEnd('`') : null;
            if (name == null || name.StartsWith("@")) return false;
            string key = _catalog + "|" + name;
            bool stringy;
            if (StringColumns.TryGetValue(key, out stringy)) return stringy;
            string p = Db(_catalog, "");
            var types = Query("SELECT DISTINCT DATA_TYPE FROM information_schema.COLUMNS WHERE LEFT(TABLE_SCHEMA," + (p.Length - 3) + ")=" + Lit(p.Substring(0, p.Length - 3))
                              + " AND COLUMN_NAME=" + Lit(name)).Select(r => Convert.ToString(r[0])).ToList();
            if (types.Count == 0) return false;
            stringy = types.All(d => d.EndsWith("char") || d.EndsWith("text"));
            StringColumns[key] = stringy;
            return stringy;
        }
    }
}
