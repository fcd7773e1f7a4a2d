/*
 * Derives a four-digit voice pick code from a product code, a lot code and an optional packed-on
 * date, and writes it into a DataTable as two two-character columns. ComputeForDataTable reads
 * each row's values, falls back to the inwards receipt number when the product or lot code is
 * blank, and passes them to Compute.
 */
using System;
using System.Data;
using System.Linq;
using System.Text;
using DorleZa.ApplicationLogic.Security;
using DorleZa.BusinessObjects;
using Torvovia.Core;

namespace DorleZa.ApplicationLogic.Calculators
{
    public class VoicePickCodeCalculator
    {
        /// <summary>
        /// When a date is given it is appended as a six-digit yyMMdd string; without one, only GTIN
        /// plus lot code go into the checksum. The remainder modulo 10000 is zero-padded to four
        /// digits, so a checksum of 51234 gives "1234" and one of 42 gives "0042".
        /// </summary>
        public static string Compute(string GTIN, string lotCode, DateTime? packedOnDate)
        {
            var _packedOnDate = packedOnDate.HasValue ? packedOnDate.Value.ToString("yyMMdd") : string.Empty;
            var crc = Crc16.ComputeChecksum(Encoding.ASCII.GetBytes(GTIN + lotCode + _packedOnDate));
            return string.Format("{0:0000}", crc % 10000);
        }

        public static void ComputeForDataTable(DataTable table)
        {
            // If any of the three source columns is absent, the table is left unchanged and no
            // code columns are added.
            if (!table.Columns.Contains("PackrunCode") || !table.Columns.Contains("ExternalProductCode") || !table.Columns.Contains("InwardsReceiptNumber"))
                return;

            if (!table.Columns.Contains("VoicePickCodeLeastSignificant"))
            {
                DataColumn lsg = new DataColumn("VoicePickCodeLeastSignificant", typeof(string));
                lsg.DefaultValue = "00";
                table.Columns.Add(lsg);
            }
            if (!table.Columns.Contains("VoicePickCodeMostSignificant"))
            {
                DataColumn lsg = new DataColumn("VoicePickCodeMostSignificant", typeof(string));
                lsg.DefaultValue = "00";
                table.Columns.Add(lsg);
            }

            foreach (DataRow row in table.Rows)
            {
                var gtin = row.NzStr("ExternalProductCode");
                var lot = row.NzStr("PackrunCode");
                var recNum = row.NzStr("InwardsReceiptNumber");
                
                DateTime? packedOnDate = row.NzDate("PackedOnDate");

                if (string.IsNullOrWhiteSpace(gtin))
                    gtin = recNum;
                // A lot code of "N/A", even with surrounding spaces, is treated like a blank one.
                if (string.IsNullOrWhiteSpace(lot) || lot.Trim() == "N/A")
                    lot = recNum;

                var voicePickCode = Compute(gtin, lot, packedOnDate);
                // The first two digits of the code go into the LeastSignificant column and the
                // last two into the MostSignificant column.
                row.SetField("VoicePickCodeLeastSignificant", voicePickCode.Substring(0, 2));
                row.SetField("VoicePickCodeMostSignificant", voicePickCode.Substring(2, 2));
   
            }
        }
    }
}
