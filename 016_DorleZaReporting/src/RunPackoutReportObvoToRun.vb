' Prints the packout report for one pack run, with summary labels and sub-reports for packed,
' tipped and reject-analysis figures. The constructor reads the company logo, then loads the
' packout rows (the report's data source) and the tipped rows, each filtered by the pack run id.
' The reject-analysis table is supplied by the caller. Each BeforePrint handler then derives its
' label text from these three tables or attaches a freshly built sub-report, so the tables must be
' filled before printing starts.
Imports DevExpress.XtraReports.UI
Imports DorleZa.BusinessObjects

Public Class RunPackoutReportObvoToRun

    Private _sysArgs As Torvovia.Interfaces.ISystemArguments
    Private _packrunId As Integer

    Private _packoutReportDt As New DataTable
    Private _rejectAnalysisReport As New DataTable
    Private _tippedReportDt As New DataTable

    Private _sortPackoutReports As Boolean
    Private _companyLogo As Image


    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments,
                   ByVal packrunId As Integer,
                   ByVal rejectAnalysisReport As DataTable)

        InitializeComponent()

        _sysArgs = sysArgs
        _packrunId = packrunId
        ' The reject-analysis rows are not loaded here; GroupFooter3 prints them only if this
        ' table has rows.
        _rejectAnalysisReport = rejectAnalysisReport

        Dim appRegistry = Registry.AppReg(_sysArgs)
        _companyLogo = appRegistry.CompanyLogo
        appRegistry = Nothing

        SetOrganiationDetails()
        LoadReportData()
    End Sub

    Private Sub SetOrganiationDetails()
        Registry.AppReg(_sysArgs)

        ' Places the logo read in the constructor into the picture box found by its control name.
        ReportHelper.SetPictureBoxImage(Me, Me.pbCompanyLogo.Name, _companyLogo)
    End Sub

    Private Sub LoadReportData()

        Dim objectName = "vw_RunPackoutReportTreeRun"
        Dim filterArgs = New Torvovia.Core.FilterArguments
        Dim filterArgsTippedReport = New vw_RunPackoutReportTreeRunTipped.FilterArguments
        filterArgsTippedReport.PackrunId = _packrunId
        ' Both views are limited to the same pack run: the packout view through a generic
        ' "PackrunId =" parameter, and the tipped view through its own typed filter.
        filterArgs.AddParameter(objectName, "PackrunId", DbType.Int32, _packrunId, "=")

        Dim BizvwRunPackoutReport1 = New vw_RunPackoutReportTreeRun(_sysArgs)
        Me._packoutReportDt = BizvwRunPackoutReport1.ListAsDataTable(filterArgs)
        Dim BizvwRunPackoutReport2 = New vw_RunPackoutReportTreeRunTipped(_sysArgs)
        Me._tippedReportDt = BizvwRunPackoutReport2.ListAsDataTable(filterArgsTippedReport)

        ' Binding the packout table as DataSource is what lets GetCurrentColumnValue and the
        ' DataSource checks in later handlers see these same rows.
        Me.DataSource = Me._packoutReportDt
    End Sub

    Private Sub GroupHeader2_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles GroupHeader2.BeforePrint
        Dim tippedSubReport As New RunPackoutObvoToRunTippedSubReport(_sysArgs)

        tippedSubReport.DataSource = Me._tippedReportDt
        tippedSubReport.DataMember = String.Empty
        ' With DataMember empty and no adapter, the sub-report binds straight to the whole table
        ' handed to it.
        tippedSubReport.DataAdapter = Nothing
        Me.XrSubTipped.ReportSource = tippedSubReport
    End Sub


    Private Sub GroupHeader1_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles GroupHeader1.BeforePrint

        Dim rptPacked As New RunPackoutObvoToRunPackedSubReport(_sysArgs)

        rptPacked.DataSource = Me._packoutReportDt
        rptPacked.DataAdapter = Nothing
        rptPacked.DataMember = String.Empty

        Me.XrSubPacked.ReportSource = rptPacked
    End Sub

    Private Sub lblTotalRunTime_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles lblTotalRunTime.BeforePrint
        ' Start and end times are read from the first row only, on the basis that every row of the
        ' run carries the same times.
        If (Me._packoutReportDt IsNot Nothing) And (Me._packoutReportDt.Rows.Count > 0) Then
            Dim startDateTime = CType(Me._packoutReportDt.Rows(0)("StartDateTime"), Date)
            Dim endDateTime = CType(Me._packoutReportDt.Rows(0)("EndDateTime"), Date)

            ' The empty-date constant marks a run with no recorded end, so the label stays blank
            ' rather than showing a time span.
            If endDateTime = Torvovia.Interfaces.Constants.EmptyDateValue Then
                lblTotalRunTime.Text = String.Empty
                Return
            End If

            Dim timeElapsed = endDateTime.Subtract(startDateTime)

            ' Any part minute rounds up to the next whole minute, and hours are taken from the
            ' total minutes, so 95 minutes 30 seconds elapsed shows as "1h 36m" and 95 minutes
            ' exactly as "1h 35m".
            Dim totalMinutes As Int64 = (timeElapsed.Ticks + TimeSpan.TicksPerMinute - 1) \ TimeSpan.TicksPerMinute
            lblTotalRunTime.Text = String.Format("{0}h {1}m", totalMinutes \ 60, totalMinutes Mod 60)
        Else
            lblTotalRunTime.Text = String.Empty
        End If
    End Sub

    Private Sub lblBUTipped_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles lblBUTipped.BeforePrint
        If (Me._tippedReportDt IsNot Nothing) And (Me._tippedReportDt.Rows.Count > 0) Then

            ' Sums Bushels over all tipped rows; "n1" gives one decimal with thousands grouping,
            ' so 1234.56 shows as "1,234.6".
            lblBUTipped.Text = Format(Me._tippedReportDt.AsEnumerable.Sum(Function(s) CType(s("Bushels"), Decimal)), "n1")

        Else
            lblBUTipped.Text = String.Empty
        End If
    End Sub


    Private Sub lblSpeed_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles lblSpeed.BeforePrint
        If (Me._packoutReportDt IsNot Nothing) And (Me._packoutReportDt.Rows.Count > 0) Then

            Dim totalBUMade = Me._packoutReportDt.AsEnumerable.Sum(Function(s) CType(s("Bushels"), Decimal))

            Dim startDateTime = CType(Me._packoutReportDt.Rows(0)("StartDateTime"), Date)
            Dim endDateTime = CType(Me._packoutReportDt.Rows(0)("EndDateTime"), Date)

            If endDateTime = Torvovia.Interfaces.Constants.EmptyDateValue Then
                lblSpeed.Text = String.Empty
                Return
            End If

            Dim timeElapsed As TimeSpan = endDateTime.Subtract(startDateTime)

            ' CInt rounds the elapsed minutes to the nearest whole minute instead of rounding up
            ' as the run-time label does. For example, 120 bushels over 90.4 minutes gives 120 /
            ' 90 * 60 = "80.0 Bu/hr".
            Dim bushelsPerHour = (totalBUMade / CInt(timeElapsed.TotalMinutes)) * 60

            lblSpeed.Text = String.Format("{0} Bu/hr", Format(bushelsPerHour, "n1"))
        Else
            lblSpeed.Text = String.Empty
        End If
    End Sub
    Private Sub lblGainLoss_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles lblGainLoss.BeforePrint
        If (Me._packoutReportDt IsNot Nothing) And (Me._packoutReportDt.Rows.Count > 0) AndAlso (Me._tippedReportDt IsNot Nothing) And (Me._tippedReportDt.Rows.Count > 0) Then
            Dim totalBUMade = Me._packoutReportDt.AsEnumerable.Sum(Function(s) CType(s("Bushels"), Decimal))
            Dim totalBUTipped = Me._tippedReportDt.AsEnumerable.Sum(Function(s) CType(s("Bushels"), Decimal))

            ' Packed bushels as a percentage of tipped bushels, so 950 packed from 1000 tipped
            ' shows as "95%".
            Dim gainLoss = (totalBUMade / totalBUTipped) * 100
            lblGainLoss.Text = String.Format("{0}%", Format(gainLoss, "n0"))
        Else
            lblGainLoss.Text = String.Empty
        End If
    End Sub


    Private Sub lblTotalNetBU_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles lblTotalNetBU.BeforePrint
        Dim netPerBu As Decimal = 0
        Dim bUMade As Decimal = 0
        Dim netBu As Decimal = 0
        Dim totalBu As Decimal = 0

        ' Works only on rows of the variety currently printing, so the figure is per variety
        ' group.
        Dim reportDt As DataTable = Me.DataSource

        If (reportDt IsNot Nothing) AndAlso (reportDt.Rows.Count > 0) Then
            Dim dt As DataTable = reportDt.AsEnumerable.Where(Function(w) w.Item("VarietyCode") = Me.GetCurrentColumnValue("VarietyCode")).CopyToDataTable

            ' Rows sharing all six codes form one product line. That line's bushels are summed,
            ' and its NetBu is taken from its first row.
            For Each grp In dt.AsEnumerable.GroupBy(Function(g) New With {Key .Grade = g.Item("GradeCode"), Key .PackType = g.Item("PackTypeCode"),
                                                                          Key .HandlingUnit = g.Item("HandlingUnitCode"), Key .ItemBrand = g.Item("ItemBrandCode"),
                                                                          Key .ProductSize = g.Item("ProductSizeCode"), Key .LabelType = g.Item("LabelTypeDescription")})
                bUMade = grp.Sum(Function(g) CType(g.Item("Bushels"), Decimal))
                netBu = CType(grp(0).Item("NetBu"), Decimal)

                totalBu = totalBu + bUMade
                ' Accumulates bushel-weighted NetBu so the label shows a weighted average. For
                ' example, 100 bu at 40 and 50 bu at 46 give (4000 + 2300) / 150 = "42.0".
                netPerBu = netPerBu + (bUMade * netBu)
            Next

            Me.lblTotalNetBU.Text = Format((netPerBu / totalBu), "n1")
        Else
            Me.lblTotalNetBU.Text = String.Empty
        End If
    End Sub

    Private Sub lblRunType_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles lblRunType.BeforePrint
        Dim PackrunType As String = String.Empty

        Dim dt As DataTable = Me.DataSource

        If (dt IsNot Nothing) AndAlso (dt.Rows.Count > 0) Then
            PackrunType = Me.GetCurrentColumnValue("PackrunTypeDescription")
        End If

        ' The "Normal" run type is shown as "Tree Run"; any other description shows unchanged, and
        ' a report with no rows shows an empty label.
        If PackrunType = "Normal" Then
            Me.lblRunType.Text = "Tree Run"
        Else
            Me.lblRunType.Text = PackrunType
        End If
    End Sub

    Private Sub lblStopTime_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles lblStopTime.BeforePrint
        Dim dt As DataTable = Me.DataSource

        If (dt IsNot Nothing) AndAlso (dt.Rows.Count > 0) Then
            ' Reads _packoutReportDt after checking DataSource, which holds the same table once
            ' LoadReportData has set it.
            Dim EndDate As Date = CType(Me._packoutReportDt.Rows(0)("EndDateTime"), Date)

            If EndDate = Torvovia.Interfaces.Constants.EmptyDateValue Then
                Me.lblStopTime.Text = String.Empty
            Else
                Me.lblStopTime.Text = EndDate.ToShortTimeString
            End If
        Else
            Me.lblStopTime.Text = String.Empty
        End If
    End Sub

    Private Sub PageHeader_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PageHeader.BeforePrint
        ' Shows the run's start date in the current UI culture's short date pattern.
        Me.XrTableCell4.Text = Format(Me.GetCurrentColumnValue("StartDateTime"), System.Globalization.CultureInfo.CurrentUICulture.DateTimeFormat.ShortDatePattern)

    End Sub

    Private Sub GroupFooter3_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles GroupFooter3.BeforePrint
        ' Cancelling suppresses the whole footer, sub-report included, when there is no reject
        ' analysis to show.
        If (Me._rejectAnalysisReport Is Nothing) OrElse (Me._rejectAnalysisReport.Rows.Count = 0) Then
            e.Cancel = True
            Exit Sub
        End If

        Dim rptRejectAnalysis As New RejectAnalysisReport(_sysArgs)

        rptRejectAnalysis.DataSource = Me._rejectAnalysisReport
        rptRejectAnalysis.DataMember = ""
        rptRejectAnalysis.DataAdapter = Nothing
        Me.XrSubRejectAnalysis.ReportSource = rptRejectAnalysis
    End Sub

    Private Sub GroupFooter4_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles GroupFooter4.BeforePrint
        ' Convert.ToString turns a null or DBNull comment into an empty string, so the label
        ' simply prints blank.
        Dim comments As String = Convert.ToString(Me.GetCurrentColumnValue("PackoutReportComments"))
        Me.lblPackoutReportComments.Text = comments
    End Sub
End Class
