// Part of the stand-in for Microsoft SQL Server: SqlBulkCopy's bulk load - the "insert bulk" statement that names
// the destination and its columns, then the bulk load message (packet type 7: COLMETADATA, one ROW token a row),
// whose rows are inserted one by one into MariaDB.
using System;
using System.Collections.Generic;
using System.Linq;

namespace SqlServerStandIn
{
    internal sealed partial class Session
    {
        private string _bulkInsert;

        /// <summary>insert bulk table ([column] type, ...) [with (...)]: keeps the INSERT that the rows to come go through.</summary>
        private void BulkInsert(List<Tok> t)
        {
            int at = 2;
            var table = new List<string>();
            while (at < t.Count && t[at].Kind != K.Paren) table.Add(t[at++].IsName ? "[" + t[at - 1].Text + "]" : t[at - 1].Text);
            if (at == t.Count) throw NotSupported(t, 3);
            var columns = Tsql.SplitCommas(t[at].Kids).Select(c => "[" + c[0].Text + "]").ToList();
            _bulkInsert = "INSERT INTO " + string.Join("", table) + " (" + string.Join(", ", columns) + ") VALUES ("
                + string.Join(", ", columns.Select((c, i) => "@bulk" + i)) + ")";
        }

        /// <summary>The bulk load message: each ROW goes through the kept INSERT, its values as parameters.</summary>
        private void BulkLoad(byte[] m)
        {
            if (_bulkInsert == null) throw new SqlError(4022, "Bulk load data was expected but not sent. The batch will be terminated.");
            var r = new TdsReader(m, 0);
            if (r.Byte() != 0x81) throw new SqlError(4022, "The bulk load data does not start with COLMETADATA.");
            var types = new TdsType[r.UShort()];
            for (int i = 0; i < types.Length; i++)
            {
                r.Int(); r.UShort();   // user type, flags
                types[i] = r.TypeInfo();
                if (types[i].Code == 0x63 || types[i].Code == 0x23 || types[i].Code == 0x22)
                    throw new SqlError(4816, "Bulk load of text, ntext and image columns is not supported by the SQL Server stand-in.");
                r.BVarChar();
            }
            var insert = Tsql.Parse(_bulkInsert);
            _bulkInsert = null;
            long rows = 0;
            while (!r.AtEnd && m[r.Pos] == 0xD1)
            {
                r.Byte();
                _vars = new Dictionary<string, Var>(StringComparer.OrdinalIgnoreCase);
                for (int i = 0; i < types.Length; i++) _vars["@bulk" + i] = new Var { Type = types[i].SqlName, Value = r.Value(types[i]) };
                foreach (var s in insert) Run(s);
                rows++;
            }
            W.Clear();
            W.Done(0xFD, 0x10, 0, rows);
        }
    }
}
