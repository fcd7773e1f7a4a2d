// Part of the stand-in for Microsoft SQL Server: running a T-SQL batch statement by statement on
// MariaDB - control flow, variables, SELECT into output parameters, result sets, transactions,
// USE/CREATE DATABASE/BACKUP, the few system procedures the project calls and its own (Procedures.cs).
using System;
using System.Collections.Generic;
using System.Data;
using System.Diagnostics;
using System.Globalization;
using System.Linq;
using MySqlConnector;

namespace SqlServerStandIn
{
    internal sealed partial class Session
    {
        private bool _noCount, _fmtOnly, _inProc;
        private sealed class ReturnSignal : Exception { }

        // ---- MariaDB helpers ----
        private volatile MySqlCommand _current;

        private MySqlCommand Command(string sql) { return _current = new MySqlCommand(sql, _my); }

        private int Exec(string sql)
        {
            using (var c = Command(sql)) return c.ExecuteNonQuery();
        }

        private List<object[]> Query(string sql)
        {
            var r = new List<object[]>();
            using (var c = Command(sql))
            using (var rd = c.ExecuteReader())
                while (rd.Read()) { var row = new object[rd.FieldCount]; rd.GetValues(row); r.Add(row); }
            return r;
        }

        private object Scalar(string sql)
        {
            var rows = Query(sql);
            return rows.Count == 0 || rows[0][0] is DBNull ? null : rows[0][0];
        }

        private void EnsureCatalog(string catalog)
        {
            if (!CatalogExists(catalog)) Exec("CREATE DATABASE IF NOT EXISTS " + Q(Db(catalog, "dbo")) + " COMMENT " + Lit(catalog));
        }

        private void UseCatalog(string catalog)
        {
            if (!CatalogExists(catalog))
            {
                if (new[] { "master", "tempdb", "model", "msdb" }.Contains(catalog.ToLowerInvariant())) EnsureCatalog(catalog);
                else throw new SqlError(911, "Database '" + catalog + "' does not exist. Make sure that the name is entered correctly.");
            }
            Exec("USE " + Q(Db(catalog, "dbo")));
            _catalog = catalog;
            _schemas = null;
        }

        // ---- batches ----
        private int DoneToken { get { return _inProc ? 0xFF : 0xFD; } }

        /// <summary>Runs a batch; errors end it with an ERROR token. Returns false on error.</summary>
        private bool RunBatch(string sql, Dictionary<string, Var> vars, bool inProc = false, List<Stmt> stmts = null)
        {
            _vars = vars ?? new Dictionary<string, Var>(StringComparer.OrdinalIgnoreCase);
            _inProc = inProc;
            try
            {
                var t = stmts == null ? Tsql.Group(Tsql.Tokenize(sql)) : null;
                int proc = t == null ? -1 : ProcedureKeyword(t);
                if (proc > 0 && t[proc].Is("FUNCTION")) CreateFunction(t, proc);
                else if (proc > 0) CreateProcedure(sql, t, proc);
                else foreach (var s in stmts ?? Tsql.Parse(t)) Run(s);
            }
            catch (ReturnSignal) { }
            catch (Exception e)
            {
                var se = e as SqlError ?? Errors.From(e);
                if (!(e is SqlError) || se.Number == 102) Console.WriteLine("spid " + _spid + ": error " + se.Number + " " + se.Message + "\n  in: " + sql);
                // The batch stops at its first error. SQL Server goes on with the next statement
                // after many statement-level errors, such as a duplicate key or a NULL put into a
                // NOT NULL column.
                W.Message(true, se.Number, 1, se.Class, se.Message, 1);
                W.Done(DoneToken, 0x02, 0, 0);
                if (!inProc) W.Done(0xFD, 0x02, 0, 0);
                return false;
            }
            finally { if (_tableVars.Count > 0) DropTableVars(); }
            if (!inProc) W.Done(0xFD, 0, 0, 0);
            return true;
        }

        private void Run(Stmt s)
        {
            if (s.Block != null) { foreach (var b in s.Block) Run(b); return; }
            if (s.Cond != null)
            {
                if (Cond(s.Cond)) Run(s.Then);
                else if (s.Else != null) Run(s.Else);
                return;
            }
            Simple(s.Toks);
        }

        private bool Cond(List<Tok> c) { return Convert.ToInt32(Scalar("SELECT CASE WHEN " + Tr(c) + " THEN 1 ELSE 0 END")) == 1; }

        private object Eval(List<Tok> expr) { return Scalar("SELECT " + Tr(expr)); }

        private void Done(int curCmd, long rows)
        {
            _rowCount = rows;
            W.Done(DoneToken, 0x01 | (_noCount ? 0 : 0x10), curCmd, rows);
        }

        private static SqlError NotSupported(List<Tok> t, int words = 2)
        {
            return new SqlError(156, "'" + string.Join(" ", t.Take(words)) + "' is not supported by the SQL Server stand-in.");
        }

        private void Simple(List<Tok> t)
        {
            string w0 = t[0].Up, w1 = t.Count > 1 ? t[1].Up : null;
            switch (w0)
            {
                case "SELECT": case "WITH": Select(t); return;
                case "INSERT" when w1 == "BULK": BulkInsert(t); return;
                case "INSERT": case "UPDATE": case "DELETE": Dml(t); return;
                // MariaDB commits before and after TRUNCATE, so a later ROLLBACK still leaves the
                // table empty. SQL Server rolls TRUNCATE TABLE back with the transaction.
                case "TRUNCATE": Exec(Tr(t)); if (_tranCount > 0) Exec("START TRANSACTION"); Done(0, 0); return;
                case "DECLARE": Declare(t); return;
                case "SET": Set(t); return;
                case "RETURN": throw new ReturnSignal();
                case "USE":
                    {
                        string old = _catalog;
                        UseCatalog(t[1].Text);
                        W.EnvChange(1, _catalog, old);
                        W.Message(false, 5701, 2, 0, "Changed database context to '" + _catalog + "'.", 1);
                        return;
                    }
                case "BEGIN":
                    if (w1 == "DISTRIBUTED") throw NotSupported(t, 3);
                    BeginTran(); return;
                case "COMMIT": EndTran(true); return;
                case "ROLLBACK":
                    if (t.Count > 2) throw new SqlError(6401, "Rolling back to a savepoint is not supported by the SQL Server stand-in.");
                    EndTran(false); return;
                case "CREATE": case "ALTER": case "DROP":
                    // Rolling the transaction back later undoes neither this DDL nor the work done
                    // before it in the transaction. SQL Server rolls DDL back with the rest of the
                    // transaction.
                    Ddl(t);
                    if (_tranCount > 0) Exec("START TRANSACTION");   // MariaDB commits around DDL; later statements stay in a transaction
                    return;
                case "EXEC": case "EXECUTE": ExecProc(t); return;
                case "BACKUP": Backup(t); return;
                case "DBCC":
                    if (w1 == "SHRINKDATABASE" || w1 == "SHRINKFILE") { W.Done(DoneToken, 1, 0, 0); return; }   // MariaDB has nothing to shrink
                    if (w1 == "CHECKIDENT" && t.Count > 2 && t[2].Kind == K.Paren)
                    {
                        var a = Tsql.SplitCommas(t[2].Kids);
                        string table = a[0][0].Kind == K.Str ? a[0][0].Text : string.Join(".", a[0].Select(k => k.Text));
                        var p = SplitObjectName(table);
                        // RESEED n here makes n the next value, and MariaDB will not set it below
                        // the highest existing value plus one. In SQL Server the next value after
                        // RESEED n, on a table that has had rows, is n plus the increment.
                        // CHECKIDENT without RESEED does nothing here and reports nothing.
                        if (a.Count >= 3 && a[1][0].Is("RESEED"))
                            Exec("ALTER TABLE " + Q(Db(p[0], p[1])) + "." + Q(p[2]) + " AUTO_INCREMENT = " + Convert.ToInt64(Eval(a[2])));
                        return;
                    }
                    throw NotSupported(t);
                default: throw NotSupported(t);
            }
        }

        // ---- SELECT ----
        private void Select(List<Tok> t)
        {
            int at = 1;
            if (t[0].Is("SELECT") && at < t.Count && t[at].Is("TOP")) at += 2;
            if (t[0].Is("SELECT") && at + 1 < t.Count && t[at].Kind == K.Var && t[at + 1].IsOp("=")) { SelectAssign(t, at); return; }
            if (t.Any(k => k.Is("INTO")) && t[0].Is("SELECT")) throw new SqlError(156, "SELECT ... INTO is not supported by the SQL Server stand-in.");
            if (t.Any(k => k.Is("FOR")) && t.Any(k => k.Is("XML") || k.Is("JSON"))) throw new SqlError(156, "FOR XML/JSON is not supported by the SQL Server stand-in.");
            string sql = Tr(t);
            using (var c = Command(sql))
            using (var rd = c.ExecuteReader())
                SendResults(rd);
        }

        /// <summary>SELECT @a = x, @b = y FROM ...: the last row's values go into the variables.</summary>
        private void SelectAssign(List<Tok> t, int at)
        {
            var head = t.GetRange(0, at);
            int end = t.FindIndex(at, k => k.Is("FROM") || k.Is("WHERE") || k.Is("GROUP") || k.Is("ORDER") || k.Is("HAVING") || k.Is("UNION"));
            if (end < 0) end = t.Count;
            var items = Tsql.SplitCommas(t.GetRange(at, end - at));
            var names = new List<string>();
            var list = new List<Tok>(head);
            foreach (var it in items)
            {
                if (!(it.Count > 2 && it[0].Kind == K.Var && it[1].IsOp("=")))
                    throw new SqlError(141, "A SELECT statement that assigns a value to a variable must not be combined with data-retrieval operations.");
                if (!_vars.ContainsKey(it[0].Text)) throw new SqlError(137, "Must declare the scalar variable \"" + it[0].Text + "\".");
                names.Add(it[0].Text);
                if (list.Count > head.Count) list.Add(new Tok(K.Op, ","));
                list.AddRange(it.Skip(2));
            }
            list.AddRange(t.Skip(end));
            long n = 0;
            foreach (var row in Query(Tr(list)))
            {
                n++;
                for (int i = 0; i < names.Count; i++) _vars[names[i]].Value = Coerce(row[i], _vars[names[i]].Type);
            }
            Done(0xC1, n);
        }

        private void SendResults(MySqlDataReader rd)
        {
            do
            {
                if (rd.FieldCount == 0) { Done(0xC1, rd.RecordsAffected < 0 ? 0 : rd.RecordsAffected); continue; }
                var schema = rd.GetSchemaTable();
                var types = new TdsType[rd.FieldCount];
                W.Byte(0x81); W.UShort(rd.FieldCount);
                for (int i = 0; i < rd.FieldCount; i++)
                {
                    DataRow col = schema.Rows[i];
                    types[i] = ColumnType(col);
                    W.Int(types[i].SqlName == "timestamp" ? 80 : 0);
                    W.UShort(0x01 | (Equals(col["IsAutoIncrement"], true) ? 0x10 : 0) | 0x08);   // always nullable: values carry their length
                    W.TypeInfo(types[i]);
                    W.BVarChar(rd.GetName(i));
                }
                long n = 0;
                var values = new object[rd.FieldCount];
                while (rd.Read())
                {
                    n++;
                    // Under FMTONLY the query still runs, and its rows are read and thrown away.
                    // SQL Server returns only the metadata without running the query.
                    if (_fmtOnly) continue;
                    rd.GetValues(values);
                    W.Byte(0xD1);
                    for (int i = 0; i < values.Length; i++) W.Value(types[i], values[i]);
                }
                Done(0xC1, _fmtOnly ? 0 : n);
            } while (rd.NextResult());
        }

        private static TdsType ColumnType(DataRow col)
        {
            var t = (MySqlDbType)Convert.ToInt32(col["ProviderType"]);
            int size = col["ColumnSize"] is DBNull ? -1 : Convert.ToInt32(col["ColumnSize"]);
            switch (t)
            {
                case MySqlDbType.Bool: return TdsType.Bit();
                case MySqlDbType.Bit: return size == 1 ? TdsType.Bit() : TdsType.Int(8);
                case MySqlDbType.UByte: return TdsType.Int(1);
                case MySqlDbType.Byte: case MySqlDbType.Int16: case MySqlDbType.Year: return TdsType.Int(2);
                case MySqlDbType.UInt16: case MySqlDbType.Int24: case MySqlDbType.UInt24: case MySqlDbType.Int32: return TdsType.Int(4);
                case MySqlDbType.UInt32: case MySqlDbType.Int64: case MySqlDbType.UInt64: return TdsType.Int(8);
                case MySqlDbType.Decimal: case MySqlDbType.NewDecimal:
                    return TdsType.Decimal(Convert.ToInt32(col["NumericPrecision"]), Convert.ToInt32(col["NumericScale"]));
                case MySqlDbType.Float: return TdsType.Float(4);
                case MySqlDbType.Double: return TdsType.Float(8);
                case MySqlDbType.DateTime: case MySqlDbType.Timestamp: case MySqlDbType.Newdate: return TdsType.DateTime();
                case MySqlDbType.Date: return TdsType.Date();
                case MySqlDbType.Time: return TdsType.Time();
                case MySqlDbType.Guid: return TdsType.Guid();
                // Only an 8-byte binary column is sent as binary. Every other binary(n) column
                // goes out as varbinary, while SQL Server reports binary(n) for it.
                case MySqlDbType.Binary: return size == 8 ? TdsType.Binary(8) : TdsType.VarBinary(size);
                case MySqlDbType.VarBinary: case MySqlDbType.TinyBlob: case MySqlDbType.Blob: case MySqlDbType.MediumBlob: case MySqlDbType.LongBlob:
                    return TdsType.VarBinary(size);
                default: return TdsType.NVarChar(size);
            }
        }

        // ---- INSERT / UPDATE / DELETE ----
        private void Dml(List<Tok> t)
        {
            t = new List<Tok>(t);
            int output = t.FindIndex(k => k.Is("OUTPUT"));
            if (output > 0 && t[0].Is("UPDATE") && !t.Skip(output).Any(k => k.Is("deleted"))) { UpdateOutput(t, output); return; }
            if (output > 0) throw new SqlError(156, "The OUTPUT clause is supported by the SQL Server stand-in only in UPDATE, with inserted values.");
            int cmd = t[0].Is("INSERT") ? 0xC3 : t[0].Is("DELETE") ? 0xC4 : 0xC5;
            if (t[0].Is("INSERT"))
            {
                if (!t[1].Is("INTO")) t.Insert(1, new Tok(K.Word, "INTO"));
                int dv = t.FindIndex(k => k.Is("DEFAULT"));
                if (dv > 0 && dv + 1 < t.Count && t[dv + 1].Is("VALUES")) { t.RemoveRange(dv, 2); t.Insert(dv, new Tok(K.Raw, "() VALUES ()")); }
            }
            else if (t[0].Is("DELETE"))
            {
                int from = t.FindIndex(k => k.Is("FROM"));
                int target = t.Count > 1 && t[1].Is("TOP") ? 3 : 1;
                if (from < 0) t.Insert(target, new Tok(K.Word, "FROM"));
            }
            else
            {
                // UPDATE target SET ... FROM tables WHERE ...  ->  UPDATE tables SET target.col = ... WHERE ...
                int set = t.FindIndex(k => k.Is("SET")), from = t.FindIndex(k => k.Is("FROM"));
                if (set > 0 && from > set)
                {
                    var target = t.GetRange(1, set - 1);
                    int where = t.FindIndex(from, k => k.Is("WHERE"));
                    if (where < 0) where = t.Count;
                    var tables = t.GetRange(from + 1, where - from - 1);
                    var sets = Tsql.SplitCommas(t.GetRange(set + 1, from - set - 1));
                    var n = new List<Tok> { t[0] };
                    n.AddRange(tables);
                    n.Add(t[set]);
                    foreach (var s in sets)
                    {
                        if (n.Count > tables.Count + 2) n.Add(new Tok(K.Op, ","));
                        if (s.Count > 1 && s[1].IsOp("=") && s[0].IsName && target.Count == 1) { n.Add(target[0]); n.Add(new Tok(K.Op, ".")); }
                        n.AddRange(s);
                    }
                    n.AddRange(t.Skip(where));
                    t = n;
                }
            }
            if (_fmtOnly) return;
            long rows = Exec(Tr(t));
            Done(cmd, rows);
        }

        /// <summary>
        /// UPDATE table SET ... OUTPUT inserted.col, ... [INTO target [(cols)]] [WHERE ...]: the rows' keys are read
        /// first, then the update runs and the updated rows' columns go into the target or back as a result set.
        /// </summary>
        private void UpdateOutput(List<Tok> t, int output)
        {
            int set = t.FindIndex(k => k.Is("SET")), where = t.FindIndex(output, k => k.Is("WHERE")), into = t.FindIndex(output, k => k.Is("INTO"));
            if (where < 0) where = t.Count;
            if (into > where) into = -1;
            if (t.Take(output).Any(k => k.Is("FROM"))) throw new SqlError(156, "UPDATE ... FROM with OUTPUT is not supported by the SQL Server stand-in.");
            string table = Tr(t.GetRange(1, set - 1));
            var raw = t.GetRange(output + 1, (into < 0 ? where : into) - output - 1);
            var columns = new List<Tok>();
            for (int i = 0; i < raw.Count; i++)
                if (raw[i].Is("inserted") && i + 1 < raw.Count && raw[i + 1].IsOp(".")) i++;
                else columns.Add(raw[i]);
            string key = Convert.ToString(Query("SHOW KEYS FROM " + table + " WHERE Key_name = 'PRIMARY'")[0][4]);
            string condition = Tr(t.Skip(where).ToList());
            var keys = Query("SELECT " + Q(key) + " FROM " + table + " " + condition).Select(r => Convert.ToString(r[0], CultureInfo.InvariantCulture)).ToList();
            var update = t.GetRange(0, output);
            update.AddRange(t.Skip(where));
            if (_fmtOnly) return;
            long rows = Exec(Tr(update));
            string select = "SELECT " + Tr(columns) + " FROM " + table + " WHERE " + (keys.Count == 0 ? "1 = 0" : Q(key) + " IN (" + string.Join(", ", keys.Select(Lit)) + ")");
            if (into < 0) { using (var c = Command(select)) using (var rd = c.ExecuteReader()) SendResults(rd); }
            else Exec("INSERT INTO " + Tr(t.GetRange(into + 1, where - into - 1)) + " " + select);
            Done(0xC5, rows);
        }

        // ---- variables ----
        private void Declare(List<Tok> t)
        {
            foreach (var d in Tsql.SplitCommas(t.Skip(1).ToList()))
            {
                if (d.Count < 2 || d[0].Kind != K.Var) throw new SqlError(102, "Incorrect syntax near 'DECLARE'.");
                int at = d[1].Is("AS") ? 2 : 1;
                if (d[at].Is("CURSOR")) throw NotSupported(new List<Tok> { new Tok(K.Word, "DECLARE"), d[at] });
                var columns = d[at].Is("TABLE") ? d[at + 1].Kids : ScalarTypes.Contains(d[at].Text) ? null : TableTypeColumns(TypeName(d, at));
                if (columns != null) { _vars[d[0].Text] = NewTableVar(columns); continue; }
                // Only the type name is kept, so a declared length, precision or scale is never
                // applied. SQL Server cuts a value stored in a varchar(5) variable to five
                // characters and rounds a value in a decimal(10,2) variable to two places; Coerce
                // does neither.
                var v = new Var { Type = d[at].Text.ToLowerInvariant() };
                int eq = d.FindIndex(k => k.IsOp("="));
                _vars[d[0].Text] = v;
                if (eq > 0) v.Value = Coerce(Eval(d.Skip(eq + 1).ToList()), v.Type);
            }
        }

        /// <summary>
        /// These SET options are accepted and have no effect. For example, XACT_ABORT ON rolls
        /// nothing back on errors and IMPLICIT_TRANSACTIONS ON starts no transactions.
        /// IDENTITY_INSERT is not needed, since MariaDB takes explicit identity values, whereas SQL
        /// Server raises error 544 while it is OFF.
        /// </summary>
        private static readonly HashSet<string> IgnoredOptions = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
        {
            "ANSI_NULLS", "QUOTED_IDENTIFIER", "ANSI_WARNINGS", "ANSI_PADDING", "ANSI_NULL_DFLT_ON", "ARITHABORT", "CONCAT_NULL_YIELDS_NULL",
            "NUMERIC_ROUNDABORT", "XACT_ABORT", "NO_BROWSETABLE", "IMPLICIT_TRANSACTIONS", "DATEFORMAT", "LANGUAGE", "TEXTSIZE", "LOCK_TIMEOUT",
            "DEADLOCK_PRIORITY", "TRANSACTION", "IDENTITY_INSERT", "STATISTICS", "CURSOR_CLOSE_ON_COMMIT", "ANSI_DEFAULTS", "ARITHIGNORE"
        };

        private void Set(List<Tok> t)
        {
            if (t.Count > 2 && t[1].Kind == K.Var)
            {
                Var v;
                if (!_vars.TryGetValue(t[1].Text, out v)) throw new SqlError(137, "Must declare the scalar variable \"" + t[1].Text + "\".");
                var expr = t.Skip(3).ToList();
                if (t[2].Text.Length == 2 && t[2].Text[1] == '=')
                    expr = new List<Tok> { t[1], new Tok(K.Op, t[2].Text.Substring(0, 1)), new Tok(K.Paren, "()") { Kids = expr } };
                else if (!t[2].IsOp("=")) throw new SqlError(102, "Incorrect syntax near '" + t[2].Text + "'.");
                v.Value = Coerce(Eval(expr), v.Type);
                return;
            }
            string opt = t.Count > 1 ? t[1].Up : "";
            string on = t.Count > 2 ? t[t.Count - 1].Up : "";
            if (opt == "NOCOUNT") _noCount = on == "ON";
            else if (opt == "FMTONLY") _fmtOnly = on == "ON";
            else if (opt == "ROWCOUNT" && on == "0") { }
            else if (opt == "DATEFIRST" && on == "7") { }
            else if (!IgnoredOptions.Contains(opt)) throw NotSupported(t);
        }

        /// <summary>A value in the .NET type that SqlClient gives for the declared T-SQL type.</summary>
        private static object Coerce(object v, string type)
        {
            if (v == null || v is DBNull) return DBNull.Value;
            var ci = CultureInfo.InvariantCulture;
            switch (type)
            {
                case "tinyint": return Convert.ToByte(v, ci);
                case "smallint": return Convert.ToInt16(v, ci);
                case "int": return Convert.ToInt32(v, ci);
                case "bigint": return Convert.ToInt64(v, ci);
                case "bit": return v is string ? ((string)v).Equals("true", StringComparison.OrdinalIgnoreCase) || (string)v == "1" : Convert.ToBoolean(v, ci);
                case "decimal": case "numeric": case "money": case "smallmoney": return Convert.ToDecimal(v, ci);
                case "float": case "real": return Convert.ToDouble(v, ci);
                // A datetimeoffset comes back as a DateTime without its offset, where SqlClient
                // gives a DateTimeOffset for that type.
                case "datetime": case "datetime2": case "smalldatetime": case "date": case "datetimeoffset": return v is DateTimeOffset ? ((DateTimeOffset)v).DateTime : Convert.ToDateTime(v, ci);
                case "uniqueidentifier": return v is Guid ? v : v is byte[] && ((byte[])v).Length == 16 ? new Guid((byte[])v) : new Guid(Convert.ToString(v, ci));
                case "varbinary": case "binary": case "image": case "timestamp": case "rowversion": return v is byte[] ? v : v is Guid ? ((Guid)v).ToByteArray() : System.Text.Encoding.UTF8.GetBytes(Convert.ToString(v, ci));
                case "varchar": case "nvarchar": case "char": case "nchar": case "text": case "ntext": case "sysname": case "xml":
                    return v is byte[] ? System.Text.Encoding.UTF8.GetString((byte[])v) : v is DateTime ? ((DateTime)v).ToString("yyyy-MM-dd HH:mm:ss.fff", ci) : Convert.ToString(v, ci);
            }
            return v;
        }

        // ---- EXEC ----
        private void ExecProc(List<Tok> t)
        {
            if (t.Count > 1 && t[1].Kind == K.Paren) { RunNested(Convert.ToString(Eval(t[1].Kids)), new Dictionary<string, Var>(StringComparer.OrdinalIgnoreCase)); return; }
            int at = 1;
            var name = new List<string>();
            while (at < t.Count && (t[at].IsName || t[at].IsOp("."))) { if (t[at].IsName) name.Add(t[at].Text.ToLowerInvariant()); at++; }
            string proc = name.Count > 0 ? name[name.Count - 1] : "";
            var args = Tsql.SplitCommas(t.Skip(at).ToList());
            switch (proc)
            {
                case "sp_executesql":
                    {
                        var vars = new Dictionary<string, Var>(StringComparer.OrdinalIgnoreCase);
                        if (args.Count > 1)
                        {
                            foreach (var d in Tsql.SplitCommas(Tsql.Group(Tsql.Tokenize(Convert.ToString(Eval(args[1]))))))
                                if (d.Count > 1) vars[d[0].Text] = new Var { Type = d[1].Text.ToLowerInvariant() };
                            for (int i = 2; i < args.Count; i++)
                            {
                                var a = args[i];
                                if (a.Count > 2 && a[0].Kind == K.Var && a[1].IsOp("=")) vars[a[0].Text].Value = Coerce(Eval(a.Skip(2).ToList()), vars[a[0].Text].Type);
                                else vars.ElementAt(i - 2).Value.Value = Coerce(Eval(a), vars.ElementAt(i - 2).Value.Type);
                            }
                        }
                        // The parameter dictionary is dropped afterwards, so values set inside the
                        // statement never reach the caller's variables, as OUTPUT parameters do in
                        // SQL Server.
                        RunNested(Convert.ToString(Eval(args[0])), vars);
                        return;
                    }
                case "sp_tablecollations_100": case "sp_tablecollations_90":
                    {
                        // SqlBulkCopy reads the destination's columns in order from it; no column has a collation of its own.
                        var p = SplitObjectName(Convert.ToString(Eval(args[0])));
                        using (var c = Command("SELECT ORDINAL_POSITION AS colid, COLUMN_NAME AS name, CAST(NULL AS BINARY(5)) AS tds_collation, CAST(NULL AS CHAR(128)) AS collation_name"
                            + " FROM information_schema.COLUMNS WHERE TABLE_SCHEMA = " + Lit(Db(p[0], p[1])) + " AND TABLE_NAME = " + Lit(p[2].ToLowerInvariant()) + " ORDER BY ORDINAL_POSITION"))
                        using (var rd = c.ExecuteReader()) SendResults(rd);
                        return;
                    }
                case "sp_helpfile":
                    // sp_helpfile always reports one fixed master file of zero size, whatever the
                    // current database is. SQL Server lists the current database's files with
                    // their real sizes.
                    Select(Tsql.Group(Tsql.Tokenize("SELECT 'master' AS name, 1 AS fileid, '" + DataDir() + "master.mdf' AS filename, 'PRIMARY' AS filegroup, '0 KB' AS size, 'Unlimited' AS maxsize, '10%' AS growth, 'data only' AS [usage]")));
                    return;
                case "sp_helpdb":
                    {
                        // Without an argument this reports only the current database, while SQL
                        // Server's sp_helpdb without a name lists every database. Size, owner,
                        // dbid, creation date and compatibility level are fixed values here.
                        string db = args.Count > 0 ? Convert.ToString(Eval(args[0].Count > 2 && args[0][1].IsOp("=") ? args[0].Skip(2).ToList() : args[0])) : _catalog;
                        if (!CatalogExists(db)) throw new SqlError(15010, "The database '" + db + "' does not exist. Supply a valid database name.");
                        Select(Tsql.Group(Tsql.Tokenize("SELECT " + Lit(db) + " AS name, '0 MB' AS db_size, 'sa' AS owner, 5 AS dbid, NULL AS created, 'Status=ONLINE' AS status, 150 AS compatibility_level")));
                        Select(Tsql.Group(Tsql.Tokenize("SELECT " + Lit(db) + " AS name, 1 AS fileid, '" + DataDir() + Db(db, "dbo") + "' AS filename, 'PRIMARY' AS filegroup, '0 KB' AS size, 'Unlimited' AS maxsize, '10%' AS growth, 'data only' AS [usage]")));
                        return;
                    }
            }
            if (!ExecUserProcedure(name, args)) throw new SqlError(2812, "Could not find stored procedure '" + string.Join(".", name) + "'.");
        }

        private string DataDir() { return Convert.ToString(Scalar("SELECT @@datadir")); }

        private void RunNested(string sql, Dictionary<string, Var> vars) { RunNested(Tsql.Parse(sql), vars); }

        private void RunNested(List<Stmt> stmts, Dictionary<string, Var> vars)
        {
            var saved = _vars;
            _vars = vars;
            try { foreach (var s in stmts) Run(s); }
            catch (ReturnSignal) { }
            finally { _vars = saved; }
        }

        // ---- BACKUP DATABASE [x] TO DISK = 'file' [WITH INIT|NOINIT] ----
        private void Backup(List<Tok> t)
        {
            int disk = t.FindIndex(k => k.Is("DISK"));
            if (!(t.Count > 2 && t[1].Is("DATABASE")) || disk < 0 || disk + 2 >= t.Count) throw NotSupported(t);
            string catalog = t[2].Kind == K.Var ? Convert.ToString(Eval(new List<Tok> { t[2] })) : t[2].Text;
            string file = Convert.ToString(Eval(new List<Tok> { t[disk + 2] })).Replace('\\', '/');
            // Without NOINIT the dump file is overwritten, but SQL Server's BACKUP appends by
            // default and overwrites only WITH INIT. The file holds mariadb-dump SQL text, not a
            // SQL Server backup set.
            bool append = t.Any(k => k.Is("NOINIT"));
            if (!CatalogExists(catalog)) throw new SqlError(911, "Database '" + catalog + "' does not exist. Make sure that the name is entered correctly.");
            string p = Db(catalog, ""); p = p.Substring(0, p.Length - 3);
            var dbs = Query("SELECT SCHEMA_NAME FROM information_schema.SCHEMATA WHERE LEFT(SCHEMA_NAME," + p.Length + ")=" + Lit(p)).Select(r => "'" + ((string)r[0]).Replace("'", "'\\''") + "'");
            string cmd = Program.DumpCommand + " --single-transaction --routines --triggers --databases " + string.Join(" ", dbs)
                         + (append ? " >> " : " > ") + "'" + file.Replace("'", "'\\''") + "'";
            var psi = new ProcessStartInfo("/bin/sh", "-c \"" + cmd.Replace("\\", "\\\\").Replace("\"", "\\\"") + "\"") { UseShellExecute = false, RedirectStandardError = true };
            using (var proc = Process.Start(psi))
            {
                string err = proc.StandardError.ReadToEnd();
                proc.WaitForExit();
                if (proc.ExitCode != 0) throw new SqlError(3201, "Cannot open backup device '" + file + "'. " + err.Trim() + "\nBACKUP DATABASE is terminating abnormally.");
            }
            W.Message(false, 3014, 1, 0, "BACKUP DATABASE successfully processed (written by mariadb-dump to '" + file + "').", 1);
        }
    }

    /// <summary>MariaDB errors told the way SQL Server tells them.</summary>
    internal static class Errors
    {
        public static SqlError From(Exception e)
        {
            var m = e as MySqlException;
            if (m == null) return new SqlError(50000, e.GetType().Name + ": " + e.Message);
            string msg = System.Text.RegularExpressions.Regex.Replace(m.Message, @"[\w#@-]+\$([\w#@-]+)", "$1");   // `cat$core` -> core
            Func<string> quoted = () => { int a = msg.IndexOf('\''), b = a < 0 ? -1 : msg.IndexOf('\'', a + 1); return a < 0 || b < 0 ? msg : msg.Substring(a + 1, b - a - 1); };
            switch (m.Number)
            {
                case 1146: return new SqlError(208, "Invalid object name '" + quoted() + "'.");
                case 1054: return new SqlError(207, "Invalid column name '" + quoted() + "'.");
                // Every duplicate gives 2627, whether it comes from a primary key, a unique
                // constraint or a unique index. SQL Server uses 2601 for a duplicate in a unique
                // index that is not a constraint.
                case 1062: return new SqlError(2627, "Violation of PRIMARY KEY or UNIQUE KEY constraint. Cannot insert duplicate key. (" + msg + ")", 14);
                case 1451: case 1452: return new SqlError(547, "The statement conflicted with a FOREIGN KEY constraint. (" + msg + ")");
                case 1050: return new SqlError(2714, "There is already an object named '" + quoted() + "' in the database.");
                case 1007: return new SqlError(1801, "Database '" + quoted() + "' already exists. Choose a different database name.");
                case 1049: return new SqlError(208, "Invalid object name: unknown schema or database '" + quoted() + "'.");
                case 1048: return new SqlError(515, "Cannot insert the value NULL into column '" + quoted() + "'; column does not allow nulls. INSERT fails.");
                case 1406: return new SqlError(8152, "String or binary data would be truncated. (" + msg + ")");
                case 1292: case 1366: return new SqlError(245, "Conversion failed. (" + msg + ")");
                case 1305: return new SqlError(195, "'" + quoted() + "' is not a recognized built-in function name. (" + msg + ")");
                case 1213: return new SqlError(1205, "Transaction was deadlocked and has been chosen as the deadlock victim. Rerun the transaction.", 13);
                case 1205: return new SqlError(1222, "Lock request time out period exceeded.");
                case 1091: return new SqlError(3728, "'" + quoted() + "' is not a constraint.");
                case 1064: return new SqlError(102, "Incorrect syntax (as MariaDB read the translated statement): " + msg);
                case 1365: return new SqlError(8134, "Divide by zero error encountered.");
                case 1264: return new SqlError(8115, "Arithmetic overflow error. (" + msg + ")");
            }
            return new SqlError(50000, "MariaDB error " + m.Number + ": " + msg);
        }
    }
}
