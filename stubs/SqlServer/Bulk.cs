// Part of the stand-in for Microsoft SQL Server: bulk copy as SqlBulkCopy does it - the column collations it
// asks for (sp_tablecollations_100), the INSERT BULK statement naming the columns, then the BULK LOAD message
// (TDS packet 0x07) with the rows, inserted into the MariaDB table in the session's transaction.
using System;
using System.Collections.Generic;
using System.Linq;
using MySqlConnector;

namespace SqlServerStandIn
{
    internal sealed partial class Session
    {
        private string _bulkTable;
        private bool _bulkKeepNulls;

        /// <summary>exec sp_tablecollations_100 N'table': one row per column in table order, no collations.</summary>
        private void TableCollations(string table)
        {
            var p = SplitObjectName(table);
            using (var c = Command("SELECT CAST(ORDINAL_POSITION AS SIGNED) AS colid, COLUMN_NAME AS name, CAST(NULL AS BINARY(5)) AS tds_collation_100, "
                + "CAST(NULL AS CHAR(128)) AS collation_name FROM information_schema.COLUMNS WHERE TABLE_SCHEMA = " + Lit(Db(p[0], p[1]))
                + " AND TABLE_NAME = " + Lit(p[2].ToLowerInvariant()) + " ORDER BY ORDINAL_POSITION"))
            using (var rd = c.ExecuteReader())
                SendResults(rd);
        }

        /// <summary>INSERT BULK table (col type, ...) [WITH (options)]: the table and columns of the BULK LOAD to come.</summary>
        private void InsertBulk(List<Tok> t)
        {
            int paren = t.FindIndex(2, k => k.Kind == K.Paren);
            if (paren < 0) throw NotSupported(t);
            var p = SplitObjectName(string.Join("", t.GetRange(2, paren - 2).Select(k => k.Kind == K.Quoted ? "[" + k.Text + "]" : k.Text)));
            _bulkTable = Q(Db(p[0], p[1])) + "." + Q(p[2].ToLowerInvariant());
            _bulkKeepNulls = t.Skip(paren + 1).Any(k => k.Kind == K.Paren && k.Kids.Any(o => o.Is("KEEP_NULLS")));
            W.Done(DoneToken, 0, 0, 0);
        }

        /// <summary>BULK LOAD: COLMETADATA, ROW tokens, DONE; the rows go into the table INSERT BULK named.</summary>
        private void BulkLoad(byte[] m)
        {
            if (_bulkTable == null) throw new SqlError(4804, "A BULK LOAD came without an INSERT BULK before it.");
            var r = new TdsReader(m, 0);
            if (r.Byte() != 0x81) throw new SqlError(4804, "The BULK LOAD does not start with its column metadata.");
            int count = r.UShort();
            var types = new TdsType[count];
            var names = new string[count];
            for (int i = 0; i < count; i++)
            {
                r.Int(); r.UShort();                                      // user type, flags
                types[i] = r.TypeInfo();
                if (types[i].Code == 0x63 || types[i].Code == 0x23 || types[i].Code == 0x22)
                    for (int parts = r.Byte(); parts > 0; parts--) r.Unicode(r.UShort());
                names[i] = r.BVarChar();
            }
            var rows = new List<object[]>();
            while (!r.AtEnd && m[r.Pos] == 0xD1)
            {
                r.Byte();
                var row = new object[count];
                for (int i = 0; i < count; i++) row[i] = r.Value(types[i]);
                rows.Add(row);
            }
            string head = "INSERT INTO " + _bulkTable + " (" + string.Join(", ", names.Select(Q)) + ") VALUES ";
            foreach (var batch in rows.Select((row, i) => new { row, i }).GroupBy(x => x.i / 200, x => x.row))
            {
                using (var c = Command(head))
                {
                    var values = new List<string>();
                    foreach (var row in batch)
                    {
                        var cells = new List<string>();
                        for (int i = 0; i < count; i++)
                        {
                            if (row[i] is DBNull && !_bulkKeepNulls) { cells.Add("DEFAULT"); continue; }
                            string name = "@b" + c.Parameters.Count;
                            c.Parameters.AddWithValue(name, row[i]);
                            cells.Add(name);
                        }
                        values.Add("(" + string.Join(", ", cells) + ")");
                    }
                    c.CommandText = head + string.Join(", ", values);
                    c.ExecuteNonQuery();
                }
            }
            _bulkTable = null;
            W.Done(0xFD, 0x10, 0, rows.Count);
        }
    }
}
