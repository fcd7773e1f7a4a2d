// Part of the stand-in for Microsoft SQL Server: one client connection - PRELOGIN, LOGIN7, SQL
// batches, RPC requests (sp_executesql and the project's procedures), bulk loads, transaction manager requests and attention - each SQL
// Server session being one MariaDB session.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net.Sockets;
using MySqlConnector;

namespace SqlServerStandIn
{
    internal sealed partial class Session
    {
        private readonly TcpClient _client;
        private readonly Stream _s;
        private readonly int _spid;
        private int _packetSize = 4096;
        private MySqlConnection _my;
        private readonly TdsWriter W = new TdsWriter();
        private string _loginCatalog;
        private int _tranCount;
        private long _tranId;

        public Session(TcpClient client, int spid) { _client = client; _s = client.GetStream(); _spid = spid; }

        public void Run()
        {
            try
            {
                while (true)
                {
                    byte status;
                    byte type = ReadMessage(out status, out byte[] msg);
                    if (type == 0) break;
                    if ((status & 0x18) != 0 && _my != null) ResetConnection((status & 0x10) != 0);
                    switch (type)
                    {
                        case 0x12: PreLogin(); break;
                        case 0x10: Login(msg); break;
                        case 0x01: Request(() => RunBatch(new TdsReader(msg, SkipHeaders(msg)).Unicode((msg.Length - SkipHeaders(msg)) / 2), null)); break;
                        case 0x03: Request(() => Rpc(msg)); break;
                        case 0x0E: Request(() => TransactionRequest(msg)); break;
                        case 0x07: Request(() => BulkLoad(msg)); break;
                        case 0x06: W.Done(0xFD, 0x20, 0, 0); W.Flush(_s, 4, _packetSize); break;
                        default: Console.WriteLine("spid " + _spid + ": unsupported packet type 0x" + type.ToString("X2")); return;
                    }
                }
            }
            catch (Exception e) when (e is IOException || e is SocketException || e is ObjectDisposedException) { }
            catch (Exception e) { Console.WriteLine("spid " + _spid + ": " + e); }
            finally
            {
                try { _my?.Dispose(); } catch { }
                _client.Close();
            }
        }

        /// <summary>Reads all packets of one message; returns its type (0 at end of stream).</summary>
        private byte ReadMessage(out byte status, out byte[] body)
        {
            var ms = new MemoryStream();
            byte type = 0; status = 0;
            var h = new byte[8];
            bool first = true;
            while (true)
            {
                if (!ReadFull(h, 8)) { body = null; return 0; }
                if (first) { type = h[0]; status = h[1]; first = false; }
                int len = (h[2] << 8 | h[3]) - 8;
                var b = new byte[len];
                if (!ReadFull(b, len)) { body = null; return 0; }
                ms.Write(b, 0, len);
                if ((h[1] & 1) != 0) break;
            }
            body = ms.ToArray();
            return type;
        }

        private bool ReadFull(byte[] b, int n)
        {
            for (int at = 0; at < n;)
            {
                int r = _s.Read(b, at, n - at);
                if (r <= 0) return false;
                at += r;
            }
            return true;
        }

        private static int SkipHeaders(byte[] msg)
        {
            // ALL_HEADERS: total length (including itself) then the headers (transaction descriptor, ...)
            int total = BitConverter.ToInt32(msg, 0);
            return total >= 4 && total <= msg.Length && total < 1000 ? total : 0;
        }

        private void PreLogin()
        {
            // VERSION, ENCRYPTION (not supported: the login travels in the clear), INSTOPT, THREADID, MARS
            var opts = new List<KeyValuePair<byte, byte[]>>
            {
                new KeyValuePair<byte, byte[]>(0, new byte[] { 15, 0, 0x07, 0xD0, 0, 0 }),
                new KeyValuePair<byte, byte[]>(1, new byte[] { 2 }),
                new KeyValuePair<byte, byte[]>(2, new byte[] { 0 }),
                new KeyValuePair<byte, byte[]>(3, BitConverter.GetBytes(_spid)),
                new KeyValuePair<byte, byte[]>(4, new byte[] { 0 }),
            };
            int offset = opts.Count * 5 + 1;
            foreach (var o in opts) { W.Byte(o.Key); W.Byte(offset >> 8); W.Byte(offset); W.Byte(0); W.Byte(o.Value.Length); offset += o.Value.Length; }
            W.Byte(0xFF);
            foreach (var o in opts) W.Bytes(o.Value);
            W.Flush(_s, 4, _packetSize);
        }

        private void Login(byte[] m)
        {
            var r = new TdsReader(m, 0);
            int requested = BitConverter.ToInt32(m, 8);
            Func<int, string> field = at => r.UnicodeAt(0, BitConverter.ToUInt16(m, at), BitConverter.ToUInt16(m, at + 2));
            // No password is read or checked here, so any login name is accepted; SQL Server
            // checks the credentials and refuses a wrong one with error 18456.
            string user = field(40), app = field(48), catalog = field(68);
            if (string.IsNullOrEmpty(catalog)) catalog = "master";
            try
            {
                _my = new MySqlConnection(Program.MariaDb);
                _my.Open();
                // NO_AUTO_VALUE_ON_ZERO: an explicit 0 into an identity column is kept, as SQL Server keeps it (lookup rows keyed 0).
                // READ COMMITTED, SQL Server's default: a statement sees what others committed since (MariaDB's REPEATABLE READ kept a transaction's first snapshot).
                Exec("SET SESSION sql_mode='MSSQL,NO_BACKSLASH_ESCAPES,STRICT_TRANS_TABLES,NO_ENGINE_SUBSTITUTION,NO_AUTO_VALUE_ON_ZERO', SESSION autocommit=1");
                Exec("SET SESSION TRANSACTION ISOLATION LEVEL READ COMMITTED");
                EnsureCatalog(catalog);
                UseCatalog(catalog);
            }
            catch (Exception e)
            {
                W.Message(true, 4060, 1, 11, "Cannot open database \"" + catalog + "\" requested by the login. The login failed. (" + e.Message + ")", 1);
                W.Message(true, 18456, 1, 14, "Login failed for user '" + user + "'.", 1);
                W.Done(0xFD, 0x02, 0, 0);
                W.Flush(_s, 4, _packetSize);
                return;
            }
            _loginCatalog = catalog;
            Console.WriteLine("spid " + _spid + ": login " + user + " (" + app + ") to " + catalog);
            if (requested >= 512 && requested <= 32767) _packetSize = requested; else _packetSize = 4096;
            W.EnvChange(1, catalog, "master");
            W.Message(false, 5701, 2, 0, "Changed database context to '" + catalog + "'.", 1);
            W.EnvChangeBytes(7, TdsWriter.Collation, new byte[0]);
            W.EnvChange(2, "us_english", "");
            W.Message(false, 5703, 1, 0, "Changed language setting to us_english.", 1);
            W.EnvChange(4, _packetSize.ToString(), "4096");
            const string prog = "Microsoft SQL Server";
            W.Byte(0xAD); W.UShort(1 + 4 + 1 + prog.Length * 2 + 4);
            // The LOGINACK always reports the same fixed server version, whereas SQL Server
            // reports its own.
            W.Byte(1); W.Bytes(new byte[] { 0x74, 0, 0, 4 }); W.BVarChar(prog); W.Bytes(new byte[] { 15, 0, 0x07, 0xD0 });
            W.Done(0xFD, 0, 0, 0);
            W.Flush(_s, 4, _packetSize);
        }

        /// <summary>Runs one request; whatever goes wrong is an ERROR token, never a dropped connection.</summary>
        private void Request(Action a)
        {
            // An attention (cancel, command timeout) arriving while MariaDB works cancels the query;
            // the answer is then only DONE with the attention flag.
            bool done = false, attention = false;
            var watcher = new System.Threading.Thread(() =>
            {
                var h = new byte[8];
                while (!System.Threading.Volatile.Read(ref done))
                {
                    if (!_client.Client.Poll(50000, SelectMode.SelectRead) || System.Threading.Volatile.Read(ref done)) continue;
                    int n = _client.Client.Receive(h, 0, 8, SocketFlags.Peek);
                    if (n < 8 || h[0] != 6) { System.Threading.Thread.Sleep(50); if (n == 0) return; continue; }
                    ReadFull(h, 8);
                    attention = true;
                    try { _current?.Cancel(); } catch { }
                    return;
                }
            }) { IsBackground = true };
            watcher.Start();
            try { a(); }
            catch (Exception e)
            {
                var se = e as SqlError ?? Errors.From(e);
                W.Message(true, se.Number, 1, se.Class, se.Message, 1);
                W.Done(0xFD, 0x02, 0, 0);
            }
            System.Threading.Volatile.Write(ref done, true);
            watcher.Join();
            if (attention) { W.Clear(); W.Done(0xFD, 0x20, 0, 0); }
            W.Flush(_s, 4, _packetSize);
        }

        /// <summary>
        /// Only the open transaction, the database, NOCOUNT and FMTONLY are reset here; SQL
        /// Server's connection reset also drops temporary tables and puts all SET options back.
        /// </summary>
        private void ResetConnection(bool keepTransaction)
        {
            if (!keepTransaction && _tranCount > 0) { Exec("ROLLBACK"); _tranCount = 0; }
            UseCatalog(_loginCatalog);
            _noCount = false;
            _fmtOnly = false;
        }

        // ---- transactions ----
        private byte[] TranDescriptor() { return BitConverter.GetBytes(_tranId); }

        private void BeginTran()
        {
            if (_tranCount++ > 0) return;
            Exec("START TRANSACTION");
            _tranId++;
            W.EnvChangeBytes(8, TranDescriptor(), new byte[0]);
        }

        private void EndTran(bool commit)
        {
            if (_tranCount == 0)
                throw new SqlError(commit ? 3902 : 3903, commit ? "The COMMIT TRANSACTION request has no corresponding BEGIN TRANSACTION."
                    : "The ROLLBACK TRANSACTION request has no corresponding BEGIN TRANSACTION.");
            if (commit && --_tranCount > 0) return;
            _tranCount = 0;
            Exec(commit ? "COMMIT" : "ROLLBACK");
            W.EnvChangeBytes(commit ? 9 : 10, new byte[0], TranDescriptor());
        }

        private void TransactionRequest(byte[] m)
        {
            var r = new TdsReader(m, SkipHeaders(m));
            int kind = r.UShort();
            switch (kind)
            {
                // The isolation level and transaction name that TM_BEGIN_XACT carries are ignored
                // here, and savepoints and distributed transactions fall to the error below,
                // unlike SQL Server.
                case 5: BeginTran(); break;                              // TM_BEGIN_XACT
                case 7: case 8:                                          // TM_COMMIT_XACT, TM_ROLLBACK_XACT
                    {
                        if (!r.AtEnd) r.BVarChar();
                        bool beginNew = !r.AtEnd && (r.Byte() & 1) != 0;
                        if (kind == 8) { if (_tranCount > 0) EndTran(false); } else { _tranCount = Math.Min(_tranCount, 1); EndTran(true); }
                        if (beginNew) BeginTran();
                        break;
                    }
                default: throw new SqlError(8003, "Transaction manager request " + kind + " is not supported by the SQL Server stand-in.");
            }
            W.Done(0xFD, 0, 0, 0);
        }

        // ---- RPC ----
        private void Rpc(byte[] m)
        {
            var r = new TdsReader(m, SkipHeaders(m));
            int nameLen = r.UShort();
            // A procedure sent by ID maps only ID 10 to sp_executesql; every other ID, such as
            // those of sp_prepare or sp_execute, is looked up as a procedure named #proc instead
            // of being run as SQL Server runs it.
            string proc = nameLen == 0xFFFF ? (r.UShort() == 10 ? "sp_executesql" : "#proc") : r.Unicode(nameLen);
            r.UShort(); // option flags
            var ps = new List<Param>();
            while (!r.AtEnd)
            {
                byte b = m[r.Pos];
                // Several RPCs in one request are refused here, though SQL Server runs them in
                // turn.
                if (b == 0x80 || b == 0xFF) throw new SqlError(8009, "Batched RPC requests are not supported by the SQL Server stand-in.");
                var p = new Param { Name = r.BVarChar(), Status = r.Byte() };
                p.Type = r.TypeInfo();
                p.Value = r.Value(p.Type);
                p.Ordinal = ps.Count;
                ps.Add(p);
            }
            string lower = proc.ToLowerInvariant();
            if (lower.StartsWith("sys.")) lower = lower.Substring(4);
            if (lower == "sp_reset_connection") { ResetConnection(false); W.Done(0xFE, 0, 0, 0); return; }
            Func<Param, string> name = p => p.Name.StartsWith("@") ? p.Name : "@" + p.Name;
            var vars = new Dictionary<string, Var>(StringComparer.OrdinalIgnoreCase);
            int first = 2;
            bool ok;
            if (lower == "sp_executesql" && ps.Count > 0)
            {
                for (int i = 2; i < ps.Count; i++) vars[name(ps[i])] = new Var { Type = ps[i].Type.SqlName, Value = ps[i].Value };
                ok = RunBatch(Convert.ToString(ps[0].Value), vars, inProc: true);
            }
            else
            {
                var def = Procedure(new List<string>(proc.Split('.'))) ?? throw new SqlError(2812, "Could not find stored procedure '" + proc + "'.");
                vars = BindParameters(def, ps.Select(p => new KeyValuePair<string, object>(p.Name == "" ? null : name(p), p.Value)).ToList());
                first = 0;
                bool noCount = _noCount;
                ok = RunBatch(null, vars, inProc: true, stmts: Tsql.Parse(def.Body));
                _noCount = noCount;
            }
            // The return status is only 0 or -6, chosen by outcome; SQL Server sends the value the
            // procedure RETURNs.
            W.Byte(0x79); W.Int(ok ? 0 : -6);
            for (int i = first; i < ps.Count; i++)
            {
                if ((ps[i].Status & 1) == 0 || ps[i].Name == "") continue;
                var p = ps[i];
                var v = vars[p.Name.StartsWith("@") ? p.Name : "@" + p.Name];
                TdsType t = Writable(p.Type, v.Value);
                W.Byte(0xAC); W.UShort(p.Ordinal); W.BVarChar(p.Name); W.Byte(1); W.Int(0); W.UShort(1);
                W.TypeInfo(t);
                W.Value(t, Coerce(v.Value, p.Type.SqlName));
            }
            W.Done(0xFE, ok ? 0 : 0x02, 0xE0, 0);
        }

        private sealed class Param { public string Name; public byte Status; public TdsType Type; public object Value; public int Ordinal; }

        /// <summary>The type in which a value of declared type goes back to the client.</summary>
        private static TdsType Writable(TdsType d, object v)
        {
            switch (d.SqlName)
            {
                case "tinyint": case "smallint": case "int": case "bigint": return TdsType.Int(d.Length);
                case "bit": return TdsType.Bit();
                case "real": case "float": return TdsType.Float(d.Length == 4 ? 4 : 8);
                case "money": case "smallmoney": return TdsType.Money();
                case "decimal": return TdsType.Decimal(d.Precision, d.Scale);
                // Output parameters of smalldatetime, datetime2 and datetimeoffset come back as
                // datetime, time always at scale 7, and char, varchar and every other type not
                // listed as nvarchar; SQL Server sends back the declared type.
                case "datetime": case "smalldatetime": case "datetime2": case "datetimeoffset": return TdsType.DateTime();
                case "date": return TdsType.Date();
                case "time": return TdsType.Time();
                case "uniqueidentifier": return TdsType.Guid();
                case "binary": case "varbinary": case "image": return TdsType.VarBinary(v is byte[] && ((byte[])v).Length > 8000 ? -1 : 8000);
                default: return TdsType.NVarChar(d.IsMax || (v is string && ((string)v).Length > 4000) ? -1 : 4000);
            }
        }
    }
}
