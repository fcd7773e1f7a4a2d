Imports System.Data
Imports System.IO
Imports DorleZa.Reporting
Imports Xunit

''' <summary>
''' The pallet type breakdown that the consignment notes print in their footer: they hand the
''' subreport their own vw_DeliveryDocket table, and its BeforePrint turns it into one line per
''' pallet type and grade with the pallet count.
''' </summary>
Public Class PalletTypeSubReportTests

    <Fact>
    Public Sub ConsignmentNotePalletTypeBreakdownPrintsOneCountedLinePerPalletTypeAndGrade()
        Dim lines = PrintedLines({"900001", "CHEP", "Chep Pallet", 1, "Class 1", 60},
                                 {"900002", "CHEP", "Chep Pallet", 1, "Class 1", 48},
                                 {"900003", "LOSCAM", "Loscam Pallet", 2, "Class 2", 30})

        Assert.Contains("Chep Pallet - Class 1" & vbTab & "2", lines)
        Assert.Contains("Loscam Pallet - Class 2" & vbTab & "1", lines)
        Assert.DoesNotContain(lines, Function(l) l.Contains("60") OrElse l.Contains("900001"))
    End Sub

    <Fact>
    Public Sub EachGradeOfOnePalletTypeCountsOnlyItsOwnPallets()
        Dim lines = PrintedLines({"900001", "CHEP", "Chep Pallet", 1, "Class 1", 60},
                                 {"900002", "CHEP", "Chep Pallet", 2, "Class 2", 48},
                                 {"900003", "CHEP", "Chep Pallet", 2, "Class 2", 30})

        Assert.Contains("Chep Pallet - Class 1" & vbTab & "1", lines)
        Assert.Contains("Chep Pallet - Class 2" & vbTab & "2", lines)
    End Sub

    ''' <summary>The subreport's printed lines for vw_DeliveryDocket rows (PalletNumber, PalletTypeCode, PalletTypeDescription, GradeId, GradeDescription, Quantity).</summary>
    Private Shared Function PrintedLines(ParamArray rows As Object()()) As List(Of String)
        Dim dt As New DataTable("vw_DeliveryDocket")
        dt.Columns.Add("PalletNumber", GetType(String))
        dt.Columns.Add("PalletTypeCode", GetType(String))
        dt.Columns.Add("PalletTypeDescription", GetType(String))
        dt.Columns.Add("GradeId", GetType(Integer))
        dt.Columns.Add("GradeDescription", GetType(String))
        dt.Columns.Add("Quantity", GetType(Integer))
        For Each r In rows
            dt.Rows.Add(r)
        Next
        ' As ConsignmentTransportNoteCalsaVel's ReportFooter does it.
        Dim subReport As New DeliveryDocketPalletTypeSubReport()
        subReport.DataSource = dt
        subReport.CreateDocument()
        Using ms As New MemoryStream()
            subReport.ExportToText(ms)
            Return System.Text.Encoding.UTF8.GetString(ms.ToArray()).Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries).Select(Function(l) l.Trim()).ToList()
        End Using
    End Function

End Class
