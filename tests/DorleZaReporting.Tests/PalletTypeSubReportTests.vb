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
        Dim dt As New DataTable("vw_DeliveryDocket")
        dt.Columns.Add("PalletNumber", GetType(String))
        dt.Columns.Add("PalletTypeCode", GetType(String))
        dt.Columns.Add("PalletTypeDescription", GetType(String))
        dt.Columns.Add("GradeId", GetType(Integer))
        dt.Columns.Add("GradeDescription", GetType(String))
        dt.Columns.Add("Quantity", GetType(Integer))
        dt.Rows.Add("900001", "CHEP", "Chep Pallet", 1, "Class 1", 60)
        dt.Rows.Add("900002", "CHEP", "Chep Pallet", 1, "Class 1", 48)
        dt.Rows.Add("900003", "LOSCAM", "Loscam Pallet", 2, "Class 2", 30)

        ' As ConsignmentTransportNoteCalsaVel's ReportFooter does it.
        Dim subReport As DeliveryDocketPalletTypeSubReport = New DeliveryDocketPalletTypeSubReport()
        subReport.DataSource = dt
        subReport.CreateDocument()
        Dim output As String
        Using ms As New MemoryStream()
            subReport.ExportToText(ms)
            output = System.Text.Encoding.UTF8.GetString(ms.ToArray())
        End Using
        Dim lines = output.Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries).Select(Function(l) l.Trim()).ToList()

        Assert.Contains("Chep Pallet - Class 1" & vbTab & "2", lines)
        Assert.Contains("Loscam Pallet - Class 2" & vbTab & "1", lines)
        Assert.DoesNotContain(lines, Function(l) l.Contains("60") OrElse l.Contains("900001"))
    End Sub

    <Fact>
    Public Sub EachGradeOfOnePalletTypeCountsOnlyItsOwnPallets()
        Dim dt As New DataTable("vw_DeliveryDocket")
        dt.Columns.Add("PalletNumber", GetType(String))
        dt.Columns.Add("PalletTypeCode", GetType(String))
        dt.Columns.Add("PalletTypeDescription", GetType(String))
        dt.Columns.Add("GradeId", GetType(Integer))
        dt.Columns.Add("GradeDescription", GetType(String))
        dt.Columns.Add("Quantity", GetType(Integer))
        dt.Rows.Add("900001", "CHEP", "Chep Pallet", 1, "Class 1", 60)
        dt.Rows.Add("900002", "CHEP", "Chep Pallet", 2, "Class 2", 48)
        dt.Rows.Add("900003", "CHEP", "Chep Pallet", 2, "Class 2", 30)

        Dim subReport As DeliveryDocketPalletTypeSubReport = New DeliveryDocketPalletTypeSubReport()
        subReport.DataSource = dt
        subReport.CreateDocument()
        Dim output As String
        Using ms As New MemoryStream()
            subReport.ExportToText(ms)
            output = System.Text.Encoding.UTF8.GetString(ms.ToArray())
        End Using
        Dim lines = output.Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries).Select(Function(l) l.Trim()).ToList()

        Assert.Contains("Chep Pallet - Class 1" & vbTab & "1", lines)
        Assert.Contains("Chep Pallet - Class 2" & vbTab & "2", lines)
    End Sub

End Class
