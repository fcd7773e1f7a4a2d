Imports System.Data
Imports DorleZa.ApplicationLogic.Calculators
Imports Xunit

''' <summary>
''' The voice pick code the pack labels print (LabelGenerator hands its label table to
''' ComputeForDataTable) and the ASN export sends (Compute): the last four decimal digits of the
''' CRC-16 of GTIN + lot + pack date (yyMMdd), split into two 2-digit halves on the label.
''' </summary>
Public Class VoicePickCodeTests

    <Fact>
    Public Sub VoicePickCodeIsTheCrc16OfGtinLotAndPackDateWithReceiptNumberStandingInForMissingGtinOrLot()
        ' CRC-16/ARC of "123456789" is the standard check value 0xBB3D = 47933.
        Assert.Equal("7933", VoicePickCodeCalculator.Compute("12345", "6789", Nothing))

        Dim dt As New DataTable()
        For Each c In {"ExternalProductCode", "PackrunCode", "InwardsReceiptNumber"} : dt.Columns.Add(c, GetType(String)) : Next
        dt.Columns.Add("PackedOnDate", GetType(DateTime))
        dt.Rows.Add("12345", "6789", "R1", DBNull.Value)
        dt.Rows.Add("", "N/A", "R1001", New DateTime(2024, 3, 5))          ' CRC("R1001R1001240305") = 37170
        dt.Rows.Add("09312345678907", "L123", "R9", New DateTime(2024, 11, 30)) ' CRC = 10102, kept as 4 digits
        VoicePickCodeCalculator.ComputeForDataTable(dt)

        Dim codes = dt.Rows.Cast(Of DataRow)().Select(Function(r) r("VoicePickCodeLeastSignificant").ToString() & "|" & r("VoicePickCodeMostSignificant").ToString()).ToArray()
        Assert.Equal({"79|33", "71|70", "01|02"}, codes)

        ' A label table without the lot/GTIN/receipt fields is left as it is.
        Dim plain As New DataTable()
        For Each c In {"ExternalProductCode", "PackrunCode"} : plain.Columns.Add(c, GetType(String)) : Next
        plain.Rows.Add("12345", "6789")
        VoicePickCodeCalculator.ComputeForDataTable(plain)
        Assert.False(plain.Columns.Contains("VoicePickCodeLeastSignificant"))
    End Sub

End Class
