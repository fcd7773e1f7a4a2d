// Part of the stand-in for Microsoft SQL Server: the project's own stored procedures, table types and scalar functions.
// A definition's T-SQL text is kept as the comment of an empty MariaDB procedure (a table type's under
// the name "type$<name>"); a procedure runs as a nested batch with its parameters as variables, and a
// table variable or table-valued parameter is a temporary table.
using System;
using System.Collections.Generic;
using System.Linq;

namespace SqlServerStandIn
{
    internal sealed partial class Session
    {
        private int _tableVarCount;
        private readonly List<string> _tableVars = new List<string>();

        private sealed class ProcDef { public string Name; public List<List<Tok>> Params; public List<Tok> Body; }

        private static readonly HashSet<string> ScalarTypes = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
        {
            "tinyint", "smallint", "int", "bigint", "bit", "decimal", "numeric", "money", "smallmoney", "float", "real", "datetime", "datetime2",
            "smalldatetime", "date", "time", "datetimeoffset", "uniqueidentifier", "varbinary", "binary", "image", "timestamp", "rowversion",
            "varchar", "nvarchar", "char", "nchar", "text", "ntext", "sysname", "xml", "sql_variant"
        };

        /// <summary>CREATE [OR ALTER] | ALTER PROC[EDURE] name ... AS body: the whole batch is the definition.</summary>
        private static int ProcedureKeyword(List<Tok> t)
        {
            int at = t.Count > 2 && t[0].Is("CREATE") && t[1].Is("OR") ? 3 : 1;
            return t.Count > at && (t[0].Is("CREATE") || t[0].Is("ALTER")) && (t[at].Is("PROC") || t[at].Is("PROCEDURE") || t[at].Is("FUNCTION")) ? at : -1;
        }

        private void CreateProcedure(string sql, List<Tok> t, int at)
        {
            int end;
            var name = ObjectName(t, at + 1, out end);
            bool replace = t[0].Is("ALTER") || t[1].Is("OR");
            // Only stored procedures and table types are checked for a clash here, so a table,
            // view or function with the same name does not raise error 2714 as it would in SQL
            // Server.
            if (!replace && Routine(name[0], name[1]) != null) throw new SqlError(2714, "There is already an object named '" + name[3] + "' in the database.");
            StoreRoutine(name[0], name[1], sql);
            // Since the DDL has already committed any open transaction, ROLLBACK cannot undo this
            // CREATE or ALTER or the work done before it, unlike SQL Server, where DDL inside a
            // transaction is rolled back with it.
            if (_tranCount > 0) Exec("START TRANSACTION");   // MariaDB commits around DDL
        }

        /// <summary>
        /// CREATE [OR ALTER] | ALTER FUNCTION name (@p type, ...) RETURNS type AS [BEGIN] RETURN expression [END]: a MariaDB
        /// function returning the same expression, its parameters named without the @.
        /// </summary>
        private void CreateFunction(List<Tok> t, int at)
        {
            int end;
            var name = ObjectName(t, at + 1, out end);
            int returns = t.FindIndex(end, k => k.Is("RETURNS")), asAt = t.FindIndex(returns, k => k.Is("AS"));
            var body = t.Skip(asAt + 1).ToList();
            if (body.Count > 2 && body[0].Is("BEGIN") && body[body.Count - 1].Is("END")) body = body.GetRange(1, body.Count - 2);
            // Multi-statement scalar functions and table-valued functions are rejected here,
            // although SQL Server supports both.
            if (body.Count < 2 || !body[0].Is("RETURN") || body.Skip(1).Any(k => k.IsOp(";")))
                throw new SqlError(156, "Only scalar functions of one RETURN expression are supported by the SQL Server stand-in.");
            var saved = _vars;
            _vars = new Dictionary<string, Var>(StringComparer.OrdinalIgnoreCase);
            try
            {
                var ps = Tsql.SplitCommas(t[end].Kids).Select(p =>
                {
                    _vars[p[0].Text] = new Var { Type = p[1].Text.ToLowerInvariant(), Value = p[0].Text.Substring(1), Parameter = true };
                    return Q(p[0].Text.Substring(1)) + " " + MariaType(p.Skip(1).ToList());
                }).ToList();
                Exec("CREATE " + (t[0].Is("ALTER") || t[1].Is("OR") ? "OR REPLACE " : "") + "FUNCTION " + Q(name[0]) + "." + Q(name[1]) + "(" + string.Join(", ", ps)
                     + ") RETURNS " + MariaType(t.GetRange(returns + 1, asAt - returns - 1)) + " DETERMINISTIC RETURN " + Tr(body.Skip(1).ToList()));
            }
            finally { _vars = saved; }
            if (_tranCount > 0) Exec("START TRANSACTION");
        }

        /// <summary>The MariaDB type of a T-SQL type, as a column of it would have.</summary>
        private string MariaType(List<Tok> type)
        {
            var d = new List<Tok> { new Tok(K.Word, "x") };
            d.AddRange(type.Where(k => !k.Is("READONLY")));
            bool rowversion, identity; long seed;
            string def = ColumnDef(d, new List<string>(), out rowversion, out identity, out seed);
            return def.Substring(4, def.IndexOf(" COMMENT ", StringComparison.Ordinal) - 4).Trim();
        }

        private void StoreRoutine(string db, string name, string text)
        {
            Exec("CREATE OR REPLACE PROCEDURE " + Q(db) + "." + Q(name) + "() COMMENT " + Lit(text) + " BEGIN END");
        }

        private string Routine(string db, string name)
        {
            var r = Query("SELECT ROUTINE_COMMENT FROM information_schema.ROUTINES WHERE ROUTINE_TYPE='PROCEDURE' AND ROUTINE_SCHEMA=" + Lit(db) + " AND LOWER(ROUTINE_NAME)=" + Lit(name.ToLowerInvariant()));
            return r.Count == 0 ? null : Convert.ToString(r[0][0]);
        }

        /// <summary>CREATE TYPE name AS TABLE (...) and DROP TYPE / PROCEDURE / FUNCTION.</summary>
        private void TypeOrProcedureDdl(List<Tok> t, int at)
        {
            int end;
            bool ifExists = t[0].Is("DROP") && t.Count > at + 2 && t[at + 1].Is("IF") && t[at + 2].Is("EXISTS");
            var name = ObjectName(t, at + (ifExists ? 3 : 1), out end);
            if (t[at].Is("FUNCTION")) { Exec("DROP FUNCTION " + (ifExists ? "IF EXISTS " : "") + Q(name[0]) + "." + Q(name[1])); return; }
            bool type = t[at].Is("TYPE");
            string routine = (type ? "type$" : "") + name[1];
            if (t[0].Is("DROP"))
            {
                if (!ifExists && Routine(name[0], routine) == null) throw new SqlError(3701, "Cannot drop the " + (type ? "type" : "procedure") + " '" + name[3] + "', because it does not exist or you do not have permission.");
                Exec("DROP PROCEDURE IF EXISTS " + Q(name[0]) + "." + Q(routine));
                return;
            }
            // Only CREATE TYPE ... AS TABLE is accepted, whereas SQL Server also allows an alias
            // type created FROM a base type.
            if (!(end + 2 < t.Count && t[end].Is("AS") && t[end + 1].Is("TABLE") && t[end + 2].Kind == K.Paren))
                throw new SqlError(156, "Only table types (CREATE TYPE ... AS TABLE) are supported by the SQL Server stand-in.");
            if (Routine(name[0], routine) != null) throw new SqlError(219, "The type '" + name[3] + "' already exists, or you do not have permission to create it.");
            StoreRoutine(name[0], routine, Tsql.Text(t));
        }

        /// <summary>The column definitions of a table type, or null when there is no such type.</summary>
        private List<Tok> TableTypeColumns(string typeName)
        {
            var p = SplitObjectName(typeName);
            string text = Routine(Db(p[0], p[1]), "type$" + p[2]);
            if (text == null) return null;
            var t = Tsql.Group(Tsql.Tokenize(text));
            return t[t.FindIndex(k => k.Is("TABLE")) + 1].Kids;
        }

        /// <summary>A name such as dbo.MyType starting at d[at].</summary>
        private static string TypeName(List<Tok> d, int at)
        {
            string s = "";
            for (int i = at; i < d.Count && (d[i].IsName || d[i].IsOp(".")) && (i == at || d[i].IsOp(".") != d[i - 1].IsOp(".")); i++)
                s += d[i].Kind == K.Quoted ? "[" + d[i].Text + "]" : d[i].Text;
            return s;
        }

        /// <summary>A table variable: a temporary table with the given column definitions.</summary>
        private Var NewTableVar(List<Tok> columns)
        {
            string name = "#tv" + (++_tableVarCount);
            CreateTable(new List<Tok> { new Tok(K.Word, "CREATE"), new Tok(K.Word, "TABLE"), new Tok(K.Word, name), new Tok(K.Paren, "()") { Kids = columns } }, 2);
            _tableVars.Add(name);
            return new Var { Type = "table", Value = name };
        }

        private void DropTableVars()
        {
            foreach (var name in _tableVars) Exec("DROP TEMPORARY TABLE IF EXISTS " + Q(name));
            _tableVars.Clear();
        }

        private ProcDef Procedure(List<string> nameParts)
        {
            var p = SplitObjectName(string.Join(".", nameParts.Select(n => "[" + n + "]")));
            string text = Routine(Db(p[0], p[1]), p[2]);
            if (text == null) return null;
            var t = Tsql.Group(Tsql.Tokenize(text));
            int end;
            ObjectName(t, ProcedureKeyword(t) + 1, out end);
            int asAt = t.FindIndex(end, k => k.Is("AS"));
            var ps = end < t.Count && t[end].Kind == K.Paren ? t[end].Kids : t.GetRange(end, asAt - end);
            return new ProcDef { Name = p[2], Params = Tsql.SplitCommas(ps), Body = t.GetRange(asAt + 1, t.Count - asAt - 1) };
        }

        /// <summary>
        /// The procedure's parameters as variables, from the arguments by name (key) or position (null key). An
        /// argument is a value, a table variable (Var) or the rows of a table-valued parameter (List of object[]).
        /// </summary>
        private Dictionary<string, Var> BindParameters(ProcDef def, List<KeyValuePair<string, object>> args)
        {
            var vars = new Dictionary<string, Var>(StringComparer.OrdinalIgnoreCase);
            for (int i = 0; i < def.Params.Count; i++)
            {
                var p = def.Params[i];
                string name = p[0].Text;
                int at = p.Count > 2 && p[1].Is("AS") ? 2 : 1;
                string type = TypeName(p, at);
                var given = args.Where((a, n) => a.Key == null ? n == i : a.Key.Equals(name, StringComparison.OrdinalIgnoreCase)).ToList();
                object value = given.Count > 0 ? given[0].Value : null;
                if (!ScalarTypes.Contains(type))
                {
                    if (value is Var) { vars[name] = (Var)value; continue; }
                    var columns = TableTypeColumns(type);
                    if (columns == null) throw new SqlError(2715, "Column, parameter, or variable " + name + ": Cannot find data type " + type + ".");
                    var tv = vars[name] = NewTableVar(columns);
                    foreach (var row in value as List<object[]> ?? new List<object[]>())
                        using (var c = Command("INSERT INTO " + Q((string)tv.Value) + " VALUES (" + string.Join(", ", row.Select((v, n) => "@p" + n)) + ")"))
                        {
                            for (int n = 0; n < row.Length; n++) c.Parameters.AddWithValue("@p" + n, row[n]);
                            c.ExecuteNonQuery();
                        }
                    continue;
                }
                var v = vars[name] = new Var { Type = type.ToLowerInvariant() };
                int eq = p.FindIndex(k => k.IsOp("="));
                if (given.Count > 0) v.Value = Coerce(value, v.Type);
                else if (eq > 0) v.Value = Coerce(Eval(p.Skip(eq + 1).TakeWhile(k => !(k.Is("OUTPUT") || k.Is("OUT") || k.Is("READONLY"))).ToList()), v.Type);
                else throw new SqlError(201, "Procedure or function '" + def.Name + "' expects parameter '" + name + "', which was not supplied.");
            }
            return vars;
        }

        /// <summary>EXEC proc arg, @name = arg [OUTPUT], ... in a batch; false when there is no such procedure.</summary>
        private bool ExecUserProcedure(List<string> nameParts, List<List<Tok>> args)
        {
            var def = Procedure(nameParts);
            if (def == null) return false;
            var given = new List<KeyValuePair<string, object>>();
            var outputs = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);   // parameter -> the caller's variable
            for (int i = 0; i < args.Count; i++)
            {
                var a = args[i];
                bool output = a.Count > 1 && (a[a.Count - 1].Is("OUTPUT") || a[a.Count - 1].Is("OUT"));
                if (output) a = a.Take(a.Count - 1).ToList();
                string key = null;
                if (a.Count > 2 && a[0].Kind == K.Var && a[1].IsOp("=")) { key = a[0].Text; a = a.Skip(2).ToList(); }
                Var tv;
                object value = a.Count == 1 && a[0].Kind == K.Var && _vars.TryGetValue(a[0].Text, out tv) && tv.Type == "table" ? tv : Eval(a) ?? (object)DBNull.Value;
                if (output && a.Count == 1 && a[0].Kind == K.Var) outputs[key ?? (i < def.Params.Count ? def.Params[i][0].Text : "")] = a[0].Text;
                given.Add(new KeyValuePair<string, object>(key, value));
            }
            var vars = BindParameters(def, given);
            var callers = _vars;
            bool inProc = _inProc, noCount = _noCount;   // SET NOCOUNT in a procedure ends with it
            _inProc = true;
            try { RunNested(Tsql.Parse(def.Body), vars); }
            finally { _inProc = inProc; _noCount = noCount; }
            foreach (var o in outputs)
                if (vars.ContainsKey(o.Key)) callers[o.Value].Value = Coerce(vars[o.Key].Value, callers[o.Value].Type);
            return true;
        }
    }
}
