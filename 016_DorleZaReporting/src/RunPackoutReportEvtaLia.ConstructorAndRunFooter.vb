' Loads the packout summary rows for the given packruns and binds them as the report's data, then
' fills the group footer's charts and totals from the current row and that table just before the
' footer prints. With one packrun, the footer attaches a reject-analysis subreport from the table
' passed in, or hides it with its page break, and hides the repack-loss row. With several
' packruns, it shows repack losses instead.
Imports DevExpress.XtraReports.UI
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.BusinessObjects
Imports DorleZa.Enumerations

Partial Public Class RunPackoutReportEvtaLia
    Inherits DevExpress.XtraReports.UI.XtraReport

    Private _sysArgs As ISystemArguments
    Private _packrunIds As List(Of Integer)
    Private _packoutReportDt As DataTable
    Private _rejectAnalysisReport As DataTable

    ''' <summary>
    ''' The fields are set before the query because the footer handler reads all of them later.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal packrunIds As List(Of Integer), ByVal reportTitle As String, ByVal rejectAnalysisReport As DataTable)
        InitializeComponent()
        _sysArgs = sysArgs
        _packrunIds = packrunIds
        _rejectAnalysisReport = rejectAnalysisReport
        Me.DisplayName = reportTitle
        ' The packout rows of the packruns, as the other packout reports load them.
        Dim filter As New vw_RunPackoutSummaryReport.FilterArguments
        filter.PackrunIds("=") = _packrunIds
        _packoutReportDt = New vw_RunPackoutSummaryReport(_sysArgs).ListAsDataTable(filter)
        Me.DataSource = _packoutReportDt
    End Sub

    Friend WithEvents XrTableCell33 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell36 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblTotal As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell24 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents tableRowRepackLosses As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblRepackLosses As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblClass1TraysPerBin As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrPageBreak1 As DevExpress.XtraReports.UI.XRPageBreak
    Friend WithEvents XrSubRejectAnalysis As DevExpress.XtraReports.UI.XRSubreport

#Region " Event Handlers "

    Private Sub GroupFooter5_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles GroupFooter5.BeforePrint
        SetChartData()

        Dim packrun = New Packrun
        packrun.OpenRecord(GetCurrentColumnValue("PackrunId"))
        XrTableCell36.Text = packrun.TippedQuantity
        lblTotal.Text = packrun.TippedQuantity
        ' Starts from the current row's Inweight; with the setting on, it becomes the sum of
        ' PackedWeight over every row of the table, so rows of 100 and 250 give 350.
        Dim totalPackedweight = CDec(GetCurrentColumnValue("Inweight"))

        If AppReg(_sysArgs).TippedWeightFromPackedWeight Then
            totalPackedweight = _packoutReportDt.AsEnumerable.Sum(Function(s) s.NzDec("PackedWeight"))
        End If

        ' A zero tipped quantity shows "0.00" instead of dividing; otherwise 350 over 7 shows
        ' "50.00".
        If CDec(GetCurrentColumnValue("TippedQuantity")) <> 0 Then
            XrTableCell33.Text = Format((totalPackedweight / CDec(GetCurrentColumnValue("TippedQuantity"))), "#,0.00")
        Else
            XrTableCell33.Text = "0.00"
        End If

        XrTableCell24.Text = Format(totalPackedweight, "#,0.00")

        ' Matches the exact grade text "Class 1" across the whole bound table, not only the
        ' current group.
        Dim class1Grade As IEnumerable(Of DataRow) = CType(DataSource, DataTable).AsEnumerable.Where(Function(x) "Class 1" = CStr(x("GradeDescription")))
        ' Trays per bin is the Class 1 TCEs sum over tipped quantity, so 140 TCEs over 7 bins
        ' gives "20.00".
        If class1Grade.Count > 0 AndAlso GetCurrentColumnValue("TippedQuantity") > 0 Then
            lblClass1TraysPerBin.Text = Format(class1Grade.Sum(Function(y) y.NzDec("TCEs")) / GetCurrentColumnValue("TippedQuantity"), "#,0.00")
        Else
            lblClass1TraysPerBin.Text = 0.0
        End If

        If _packrunIds.Count = 1 Then
            If _rejectAnalysisReport Is Nothing Then
                XrPageBreak1.Visible = False
                XrSubRejectAnalysis.Visible = False
            Else
                ' The subreport binds straight to the passed table, so DataMember is emptied and
                ' DataAdapter cleared.
                Dim rejectAnalysis = New RejectAnalysisReport(_sysArgs)
                rejectAnalysis.DataSource = _rejectAnalysisReport
                rejectAnalysis.DataMember = ""
                rejectAnalysis.DataAdapter = Nothing
                XrSubRejectAnalysis.ReportSource = rejectAnalysis
            End If
            tableRowRepackLosses.Visible = False
        Else
            Dim manyPackruns = _packoutReportDt.AsEnumerable.Where(Function(row) _packrunIds.Contains(CInt(row("PackrunId"))))
            ' Each packrun's total is taken once, from its first row, however many rows repeat it.
            Dim totalPackout = manyPackruns.GroupBy(Function(row) CInt(row("PackrunId"))).Sum(Function(g) g.First().NzDec("TotalPackedWeight"))
            ' Tipped weight is read from the first row of the table, so 1,200 packed against 1,000
            ' tipped shows a loss of 200.
            Dim totalTippedWeight = CDec(_packoutReportDt.AsEnumerable.FirstOrDefault()("TippedWeight"))
            lblRepackLosses.Text = totalPackout - totalTippedWeight
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Hands the size and grade chart controls and the bound table to PackoutChartData to fill.
    ''' </summary>
    Private Sub SetChartData()
        PackoutChartData.SetChartData(xrSizeDistChart, xrGradeDistChart, CType(Me.DataSource, DataTable))
    End Sub

End Class
