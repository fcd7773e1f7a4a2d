// Part of the stand-in for Microsoft SQL Server: T-SQL DDL on MariaDB - CREATE/DROP DATABASE and
// SCHEMA, CREATE TABLE (IDENTITY, rowversion, T-SQL types kept in column comments), ALTER TABLE,
// CREATE VIEW and INDEX. A rowversion/timestamp column is BINARY(8) set from a per-catalog
// sequence by BEFORE INSERT/UPDATE triggers, so it changes on every insert and update.
using System;
using System.Collections.Generic;
using System.Linq;

namespace SqlServerStandIn
{
    internal sealed partial class Session
    {
        private void Ddl(List<Tok> t)
        {
            t = new List<Tok>(t);
            string verb = t[0].Up;
            int at = 1;
            bool unique = false;
            while (at < t.Count && (t[at].Is("UNIQUE") || t[at].Is("CLUSTERED") || t[at].Is("NONCLUSTERED"))) { unique |= t[at].Is("UNIQUE"); at++; }
            string what = at < t.Count ? t[at].Up : "";
            switch (verb + " " + what)
            {
                case "CREATE DATABASE":
                    {
                        string name = t[at + 1].Text;
                        if (CatalogExists(name)) throw new SqlError(1801, "Database '" + name + "' already exists. Choose a different database name.");
                        EnsureCatalog(name);
                        return;
                    }
                case "DROP DATABASE":
                    foreach (var name in t.Skip(at + 1).Where(k => k.IsName && !k.Is("IF") && !k.Is("EXISTS")).Select(k => k.Text))
                    {
                        if (!CatalogExists(name))
                        {
                            if (t[at + 1].Is("IF")) continue;
                            throw new SqlError(3701, "Cannot drop the database '" + name + "', because it does not exist or you do not have permission.");
                        }
                        string p = Db(name, ""); p = p.Substring(0, p.Length - 3);
                        foreach (var r in Query("SELECT SCHEMA_NAME FROM information_schema.SCHEMATA WHERE LEFT(SCHEMA_NAME," + p.Length + ")=" + Lit(p)))
                            Exec("DROP DATABASE " + Q((string)r[0]));
                        // Dropping the database this session is using succeeds here and moves the
                        // session to master. SQL Server refuses with error 3702 while the database
                        // is in use.
                        if (string.Equals(name, _catalog, StringComparison.OrdinalIgnoreCase)) UseCatalog("master");
                    }
                    return;
                case "CREATE SCHEMA":
                    {
                        string name = t[at + 1].Text;
                        if (Schemas().Contains(name) && !name.Equals("dbo", StringComparison.OrdinalIgnoreCase))
                            throw new SqlError(2714, "There is already an object named '" + name + "' in the database.");
                        Exec("CREATE DATABASE IF NOT EXISTS " + Q(Db(_catalog, name)) + " COMMENT " + Lit(name));
                        _schemas = null;
                        return;
                    }
                case "DROP SCHEMA":
                    // Dropping a schema also drops its MariaDB database and every table in it. SQL
                    // Server refuses to drop a schema that still holds objects.
                    Exec("DROP DATABASE " + Q(Db(_catalog, t[t.Count - 1].Text)));
                    _schemas = null;
                    return;
                case "CREATE TABLE": CreateTable(t, at + 1); return;
                case "ALTER TABLE": AlterTable(t, at + 1); return;
                case "CREATE VIEW": case "ALTER VIEW":
                    {
                        int asAt = t.FindIndex(k => k.Is("AS"));
                        // These view options are dropped, so a SCHEMABINDING view does not stop
                        // its tables from being altered or dropped, as it does in SQL Server.
                        t.RemoveAll(k => k.Is("SCHEMABINDING") || k.Is("VIEW_METADATA") || k.Is("ENCRYPTION"));
                        if (verb == "ALTER") { t[0] = new Tok(K.Word, "CREATE"); t.Insert(1, new Tok(K.Word, "OR REPLACE")); }
                        Exec(Tr(t));
                        Done(0, 0);
                        return;
                    }
                case "CREATE INDEX":
                    {
                        int inc = t.FindIndex(k => k.Is("INCLUDE"));
                        if (inc > 0 && inc + 1 < t.Count && t[inc + 1].Kind == K.Paren) t.RemoveRange(inc, 2);
                        int on = t.FindIndex(k => k.Is("ON"));
                        if (t.Skip(on).Any(k => k.Is("WHERE"))) throw new SqlError(156, "Filtered indexes are not supported by the SQL Server stand-in.");
                        Exec("CREATE " + (unique ? "UNIQUE " : "") + Tr(t.Skip(at).ToList()));
                        return;
                    }
                case "CREATE TYPE": case "DROP TYPE": case "DROP PROCEDURE": case "DROP PROC": case "DROP FUNCTION":
                    TypeOrProcedureDdl(t, at);
                    return;
                case "DROP TABLE": case "DROP VIEW": case "DROP INDEX":
                    Exec(Tr(t));
                    return;
            }
            throw NotSupported(t, at + 1);
        }

        /// <summary>(MariaDB database, table) of the object name starting at t[at], and where it ends.</summary>
        private string[] ObjectName(List<Tok> t, int at, out int end)
        {
            string text = "";
            for (end = at; end < t.Count && (t[end].IsName && !(end > at && !t[end - 1].IsOp(".")) || t[end].IsOp(".")); end++)
                text += t[end].Kind == K.Quoted ? "[" + t[end].Text.Replace("]", "]]") + "]" : t[end].Text;
            var p = SplitObjectName(text);
            return new[] { Db(p[0], p[1]), p[2].ToLowerInvariant(), p[0], p[2] };
        }

        private void CreateTable(List<Tok> t, int at)
        {
            int end;
            var name = ObjectName(t, at, out end);
            if (end >= t.Count || t[end].Kind != K.Paren) throw new SqlError(102, "Incorrect syntax near 'CREATE TABLE'.");
            // A ## global temporary table also becomes a MariaDB TEMPORARY table, which only this
            // connection sees. SQL Server shares ## tables among all sessions.
            bool temp = name[1].StartsWith("#");
            string table = temp ? Q(name[1]) : Q(name[0]) + "." + Q(name[1]);
            var defs = new List<string>();
            var extra = new List<string>();
            var rowversions = new List<string>();
            string identity = null, keys = "";
            long seed = 1;
            foreach (var d in Tsql.SplitCommas(t[end].Kids))
            {
                if (d.Count == 0) continue;
                if (d[0].Kind == K.Word && new[] { "CONSTRAINT", "PRIMARY", "UNIQUE", "FOREIGN", "CHECK", "INDEX", "KEY" }.Contains(d[0].Up))
                {
                    string c = Tr(d);
                    if (d.Any(k => k.Is("PRIMARY") || k.Is("UNIQUE"))) keys += c;
                    defs.Add(c);
                    continue;
                }
                bool rv; long s; bool ident;
                defs.Add(ColumnDef(d, extra, out rv, out ident, out s));
                if (rv) rowversions.Add(d[0].Text);
                if (ident) { identity = d[0].Text; seed = s; if (d.Any(k => k.Is("PRIMARY") || k.Is("UNIQUE"))) keys += Q(identity); }
            }
            if (identity != null && keys.IndexOf(Q(identity), StringComparison.OrdinalIgnoreCase) < 0) extra.Add("KEY (" + Q(identity) + ")");
            Exec("CREATE " + (temp ? "TEMPORARY " : "") + "TABLE " + table + " (" + string.Join(", ", defs.Concat(extra)) + ")"
                 + (seed != 1 ? " AUTO_INCREMENT=" + seed : "") + " DEFAULT CHARSET=utf8mb4 COMMENT " + Lit(name[3]));
            foreach (var c in rowversions) RowversionTriggers(name, c);
        }

        private void AlterTable(List<Tok> t, int at)
        {
            int end;
            var name = ObjectName(t, at, out end);
            string table = Q(name[0]) + "." + Q(name[1]);
            var rest = t.Skip(end).ToList();
            if (rest.Count > 1 && rest[0].Is("WITH") && (rest[1].Is("CHECK") || rest[1].Is("NOCHECK"))) rest.RemoveRange(0, 2);
            if (rest.Count == 0) throw new SqlError(102, "Incorrect syntax near 'ALTER TABLE'.");
            string op = rest[0].Up;
            if ((op == "CHECK" || op == "NOCHECK") && rest.Count > 1 && rest[1].Is("CONSTRAINT")) return; // constraints stay enforced in MariaDB
            var items = Tsql.SplitCommas(rest.Skip(1).ToList());
            var clauses = new List<string>();
            var rowversions = new List<string>();
            if (op == "ADD")
            {
                foreach (var d in items)
                {
                    if (d[0].Is("CONSTRAINT") && d.Count > 3 && d[2].Is("DEFAULT"))
                    {
                        int f = d.FindIndex(k => k.Is("FOR"));
                        clauses.Add("ALTER COLUMN " + Q(d[f + 1].Text) + " SET DEFAULT " + Tr(d.GetRange(3, f - 3)));
                    }
                    else if (d[0].Kind == K.Word && new[] { "CONSTRAINT", "PRIMARY", "UNIQUE", "FOREIGN", "CHECK", "INDEX" }.Contains(d[0].Up))
                        clauses.Add("ADD " + Tr(d));
                    else
                    {
                        bool rv, ident; long s;
                        var extra = new List<string>();
                        clauses.Add("ADD COLUMN " + ColumnDef(d, extra, out rv, out ident, out s));
                        clauses.AddRange(extra.Select(e => "ADD " + e));
                        if (rv) rowversions.Add(d[0].Text);
                    }
                }
            }
            else if (op == "ALTER" && rest.Count > 2 && rest[1].Is("COLUMN"))
            {
                bool rv, ident; long s;
                var extra = new List<string>();
                clauses.Add("MODIFY COLUMN " + ColumnDef(rest.Skip(2).ToList(), extra, out rv, out ident, out s));
            }
            else if (op == "DROP")
            {
                string kind = rest[1].Up;
                foreach (var d in Tsql.SplitCommas(rest.Skip(kind == "COLUMN" || kind == "CONSTRAINT" ? 2 : 1).ToList()))
                {
                    string n = d[d.Count - 1].Text;
                    if (kind == "COLUMN") { clauses.Add("DROP COLUMN " + Q(n)); continue; }
                    var c = Query("SELECT CONSTRAINT_TYPE FROM information_schema.TABLE_CONSTRAINTS WHERE TABLE_SCHEMA=" + Lit(name[0]) + " AND TABLE_NAME=" + Lit(name[1]) + " AND CONSTRAINT_NAME=" + Lit(n));
                    string type = c.Count > 0 ? (string)c[0][0] : null;
                    if (type == null && n.StartsWith("PK", StringComparison.OrdinalIgnoreCase)) type = "PRIMARY KEY";
                    switch (type)
                    {
                        case "FOREIGN KEY": clauses.Add("DROP FOREIGN KEY " + Q(n)); break;
                        case "PRIMARY KEY": clauses.Add("DROP PRIMARY KEY"); break;
                        case "UNIQUE": clauses.Add("DROP INDEX " + Q(n)); break;
                        case "CHECK": clauses.Add("DROP CONSTRAINT " + Q(n)); break;
                        default: throw new SqlError(3728, "'" + n + "' is not a constraint (the SQL Server stand-in keeps no names of DEFAULT constraints).");
                    }
                }
            }
            else throw NotSupported(t, end + 1);
            Exec("ALTER TABLE " + table + " " + string.Join(", ", clauses));
            foreach (var c in rowversions)
            {
                RowversionTriggers(name, c);
                Exec("UPDATE " + table + " SET " + Q(c) + " = NULL");
            }
        }

        private void RowversionTriggers(string[] name, string column)
        {
            string seq = Q(Db(name[2], "dbo")) + ".`__rowversion`";
            Exec("CREATE SEQUENCE IF NOT EXISTS " + seq);
            foreach (var when in new[] { "INSERT", "UPDATE" })
            {
                string trig = (name[1].Length > 50 ? name[1].Substring(0, 50) : name[1]) + "__rv" + when.Substring(0, 1).ToLowerInvariant();
                Exec("CREATE TRIGGER " + Q(name[0]) + "." + Q(trig) + " BEFORE " + when + " ON " + Q(name[0]) + "." + Q(name[1])
                     + " FOR EACH ROW SET NEW." + Q(column) + " = UNHEX(LPAD(HEX(NEXT VALUE FOR " + seq + "), 16, '0'))");
            }
        }

        /// <summary>A T-SQL column definition in MariaDB terms; the T-SQL type goes into the column comment.</summary>
        private string ColumnDef(List<Tok> d, List<string> extra, out bool rowversion, out bool identity, out long seed)
        {
            rowversion = identity = false;
            seed = 1;
            if (d.Count < 2 || !d[0].IsName) throw new SqlError(102, "Incorrect syntax near '" + (d.Count > 0 ? d[0].Text : ",") + "'.");
            if (d[1].Is("AS")) throw new SqlError(156, "Computed columns are not supported by the SQL Server stand-in.");
            string col = d[0].Text, tn = d[1].Text.ToLowerInvariant();
            int i = 2;
            var args = new List<string>();
            if (i < d.Count && d[i].Kind == K.Paren) { args = Tsql.SplitCommas(d[i].Kids).Select(l => string.Join("", l.Select(k => k.Text)).ToLowerInvariant()).ToList(); i++; }
            string declared = tn + (args.Count > 0 ? "(" + string.Join(",", args) + ")" : "");
            int n = args.Count > 0 && args[0] != "max" ? int.Parse(args[0]) : args.Count > 0 ? -1 : 0;
            string type;
            switch (tn)
            {
                case "int": case "bigint": case "smallint": type = tn.ToUpperInvariant(); break;
                case "tinyint": type = "TINYINT UNSIGNED"; break;
                // bit becomes TINYINT(1), which stores a number such as 5 as given. SQL Server
                // turns every nonzero value put into a bit into 1.
                case "bit": type = "TINYINT(1)"; break;
                case "decimal": case "numeric": type = "DECIMAL(" + (args.Count > 0 ? args[0] : "18") + "," + (args.Count > 1 ? args[1] : "0") + ")"; break;
                case "money": type = "DECIMAL(19,4)"; break;
                case "smallmoney": type = "DECIMAL(10,4)"; break;
                case "float": type = n > 0 && n <= 24 ? "FLOAT" : "DOUBLE"; break;
                case "real": type = "FLOAT"; break;
                // datetime and smalldatetime keep whole milliseconds here. SQL Server rounds
                // datetime to steps of about 3 ms and smalldatetime to the minute.
                case "datetime": case "smalldatetime": type = "DATETIME(3)"; break;
                // Precision is capped at 6 digits, so datetime2(7) loses its last digit.
                // datetimeoffset keeps no offset at all, unlike in SQL Server.
                case "datetime2": case "datetimeoffset": type = "DATETIME(" + Math.Min(6, args.Count > 0 ? n : 6) + ")"; break;
                case "date": type = "DATE"; break;
                case "time": type = "TIME(" + Math.Min(6, args.Count > 0 ? n : 6) + ")"; break;
                case "char": case "nchar": type = n == 0 ? "CHAR(1)" : n <= 255 ? "CHAR(" + n + ")" : "TEXT"; break;
                // A length above 500 gives TEXT, which checks no declared length. So varchar(600)
                // takes 700 characters, where SQL Server would raise error 8152.
                case "varchar": case "nvarchar": type = n == 0 ? "VARCHAR(1)" : n < 0 ? "LONGTEXT" : n <= 500 ? "VARCHAR(" + n + ")" : "TEXT"; break;
                case "sysname": type = "VARCHAR(128)"; break;
                case "text": case "ntext": case "xml": type = "LONGTEXT"; break;
                case "binary": type = n > 0 && n <= 255 ? "BINARY(" + n + ")" : "BLOB"; break;
                case "varbinary": type = n == 0 ? "VARBINARY(1)" : n < 0 ? "LONGBLOB" : n <= 255 ? "VARBINARY(" + n + ")" : "BLOB"; break;
                case "image": type = "LONGBLOB"; break;
                case "uniqueidentifier": type = "UUID"; break;
                case "timestamp": case "rowversion": type = "BINARY(8)"; rowversion = true; break;
                default: throw new SqlError(2715, "Column, parameter, or variable: Cannot find data type " + tn + " (in the SQL Server stand-in).");
            }
            var rest = new List<Tok>();
            for (; i < d.Count; i++)
            {
                Tok k = d[i];
                if (k.Is("IDENTITY"))
                {
                    identity = true;
                    // Only the seed is read from IDENTITY(seed, increment). The increment is
                    // ignored, so values grow by MariaDB's AUTO_INCREMENT step rather than by the
                    // declared increment as in SQL Server.
                    if (i + 1 < d.Count && d[i + 1].Kind == K.Paren) { var sa = Tsql.SplitCommas(d[i + 1].Kids); seed = long.Parse(sa[0][0].Text); i++; }
                    rest.Add(new Tok(K.Raw, "AUTO_INCREMENT"));
                }
                else if (k.Is("NOT") && i + 2 < d.Count && d[i + 1].Is("FOR") && d[i + 2].Is("REPLICATION")) i += 2;
                else if (k.Is("ROWGUIDCOL") || k.Is("SPARSE") || k.Is("FILESTREAM")) { }
                else if (k.Is("CONSTRAINT")) i++;
                else if (k.Is("REFERENCES"))
                {
                    int e = d.FindIndex(i, x => x.IsOp(","));
                    var fk = d.GetRange(i, (e < 0 ? d.Count : e) - i);
                    extra.Add("FOREIGN KEY (" + Q(col) + ") " + Tr(fk));
                    i += fk.Count - 1;
                }
                else rest.Add(k);
            }
            string r = Tr(rest);
            if (rowversion && !rest.Any(k => k.Is("DEFAULT"))) r += " DEFAULT 0x0000000000000000";
            return Q(col) + " " + type + " " + r + " COMMENT " + Lit(declared);
        }
    }
}
