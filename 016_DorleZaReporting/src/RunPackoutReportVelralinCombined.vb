' Builds a combined packout report covering one or more packruns, starting from the filtered rows
' the report is bound to. LoadReport must run after that binding and before printing. It gathers
' the packrun ids, optionally adding linked regrade runs, then reloads packout summary rows
' filtered by mode, adds a tipped-weight total and rebinds the report to the result. The print
' handlers then use that rebound table and the fields LoadReport filled to set the header labels,
' the charts and the grade and year-to-date subreports.
Imports DorleZa.BusinessObjects
Imports Torvovia.Interfaces
Imports Torvovia.Core

Partial Public Class RunPackoutReportVelralinCombined
    Implements CombinedPackoutReportFactory.ICombinedPackoutReport

    Private _sysArgs As ISystemArguments
    Private _packrunIds As List(Of Integer)
    Private _batchCodes As List(Of String)
    ''' <summary>
    ''' Keeps regrade rows even in Final mode; only the table the report is rebound to drops them.
    ''' </summary>
    Private _packoutReportDt As DataTable = New DataTable
    Private _tippedReportDt As DataTable = New DataTable
    Private _ytdData As DataTable = New DataTable
    Private _reportMode As CombinedPackoutReportFactory.ReportMode
    Private _showChildPackruns As Boolean
    Private _growerNote As String
    Private _ytdStartDate As Date

    ''' <summary>
    ''' Stores settings and sets the title and organisation details; no packout data is read until
    ''' LoadReport runs.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments, reportTitle As String, showInwardsReceiptInformation As Boolean, showChildPackruns As Boolean, growerNote As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _sysArgs = sysArgs
        _showChildPackruns = showChildPackruns
        _growerNote = growerNote

        'The datasource is set on the base report when it is loaded because it needs to be a filtered datasource

        lblTitle.Text = reportTitle

        SetOrganiationDetails()

    End Sub

    Public Sub LoadReport(reportMode As CombinedPackoutReportFactory.ReportMode) Implements CombinedPackoutReportFactory.ICombinedPackoutReport.LoadReport

        _reportMode = reportMode

        ' Me.DataSource must already be a DataTable here, and its distinct PackrunID values seed
        ' the run list.
        _packrunIds = (From x In DirectCast(Me.DataSource, DataTable) Select CInt(x("PackrunID"))).Distinct.ToList
        ' Keeps the packrun filter from ever receiving an empty list.
        _packrunIds = If(_packrunIds.Count = 0, New Integer() {-99}.ToList, _packrunIds)

        If _showChildPackruns Then
            Dim packrun As New Packrun(_sysArgs)
            ' The loop runs over a snapshot because it adds to _packrunIds while iterating. Only
            ' the regrade run linked directly to each starting id is added, not regrades of those
            ' regrades.
            For Each pId As Integer In _packrunIds.ToList
                If packrun.OpenRecord(pId).Result = IMethodResult.MethodResultStatus.Success AndAlso packrun.RegradePackrunId > 0 Then
                    _packrunIds.Add(packrun.RegradePackrunId)
                End If
            Next
        End If

        Dim packoutFilter As New vw_RunPackoutSummaryReport.FilterArguments
        packoutFilter.PackrunIds("=") = _packrunIds

        ' Modes other than these two set no packrun type filter.
        Select Case reportMode
            Case CombinedPackoutReportFactory.ReportMode.Original
                packoutFilter.PackrunTypeIds("=") = New Integer() {1}.ToList
            Case CombinedPackoutReportFactory.ReportMode.Final
                packoutFilter.PackrunTypeIds("=") = New Integer() {1, 4}.ToList
        End Select

        ' The latest run start, moved to end of day, is passed to the year-to-date subreport. With
        ' no source rows it is the default Date.
        _ytdStartDate = (From x In DirectCast(Me.DataSource, DataTable) Select CDate(x("StartDateTime")).EndOfDay).DefaultIfEmpty().Max()

        Dim packoutReportData = New vw_RunPackoutSummaryReport(_sysArgs, Nothing).ListAsDataTable(packoutFilter)
        ' An empty result keeps the view's columns with no rows.
        _packoutReportDt = (From x In packoutReportData Order By x("Tag")).CopyToDataTableElseClone

        ' These distinct batch codes are also passed to the year-to-date subreport.
        _batchCodes = (From row In _packoutReportDt Select row.NzStr("BatchCode")).Distinct.ToList

        Dim tippedWeight As Decimal
        If reportMode = CombinedPackoutReportFactory.ReportMode.Final Then
            ' In Final mode the total sums the packed weight of non-regrade rows only.
            tippedWeight = (From row In _packoutReportDt Where Not CBool(row("IsRegrade")) Select row.NzDec("PackedWeight")).Sum
        Else
            If _packoutReportDt.Rows.Count > 0 Then
                ' TotalPackedWeight repeats on every row of a packrun, so one value is taken per
                ' run. For example, runs with 1200 and 800 give 2000 however many rows each has.
                ' CDec keeps each value's fractional part.
                tippedWeight = _packoutReportDt.AsEnumerable.GroupBy(Function(x) x("PackrunId")).Sum(Function(g) CDec(g.First()("TotalPackedWeight")))
            End If
        End If

        ' Adding a column with a default value fills every existing row, so each row carries the
        ' same report-wide total.
        Dim weightColumn As New DataColumn("TippedWeight", GetType(Decimal))
        weightColumn.DefaultValue = tippedWeight
        _packoutReportDt.Columns.Add(weightColumn)

        Dim pdv As New DataView(_packoutReportDt)
        If reportMode = CombinedPackoutReportFactory.ReportMode.Final Then
            pdv.RowFilter = "IsRegrade = False"
        End If

        ' Rebinding replaces the source rows, so later handlers and any second call to LoadReport
        ' read this table. The grade subreport still receives the unfiltered _packoutReportDt.
        Me.DataSource = pdv.ToTable

    End Sub

#Region "Report level properties and methods"

    ''' <summary>
    ''' Fills the logo and organisation name from application registry settings, locating each
    ''' control by its name.
    ''' </summary>
    Private Sub SetOrganiationDetails()

        Dim appReg As RegistryWrappers.AppRegistryWraper = Registry.AppReg(_sysArgs)

        ReportHelper.SetPictureBoxImage(Me, pbCompanyLogo.Name, appReg.CompanyLogo)
        ReportHelper.SetLabelText(Me, lblOrganisationName.Name, appReg.OrganisationName)

        appReg = Nothing

    End Sub

    Private Sub GroupFooter1_BeforePrint(sender As Object, e As Drawing.Printing.PrintEventArgs)

    End Sub

    Private Sub GroupFooter2_BeforePrint(sender As Object, e As Drawing.Printing.PrintEventArgs)

    End Sub

    ''' <summary>
    ''' Despite its name, this handler is wired to GroupHeader1, so the charts and both subreports
    ''' are rebuilt each time that header prints.
    ''' </summary>
    Private Sub ReportFooter_BeforePrint(sender As Object, e As Drawing.Printing.PrintEventArgs) Handles GroupHeader1.BeforePrint

        SetChartData()
        LoadSummaryData()

        Dim packoutReportSub As New RunPackoutReportVelralinSub(_sysArgs)
        packoutReportSub.DataSource = _packoutReportDt
        packoutReportSub.DataMember = ""
        packoutReportSub.DataAdapter = Nothing
        XrSubGrade.ReportSource = packoutReportSub

    End Sub


    Private Sub GroupHeader1_BeforePrint(sender As Object, e As Drawing.Printing.PrintEventArgs) Handles GroupHeader1.BeforePrint

        If Registry.AppReg(_sysArgs).IncludePackoutReportText Then

            ' The round trip through a short date string drops the time of day, so the range test
            ' compares calendar dates. For example, a run starting at 14:30 on a range's last day
            ' counts as that day.
            Dim packoutStartDate As Date = CType(CType(Me.GetCurrentColumnValue("StartDateTime"), Date).ToShortDateString, Date)

            Dim packoutReportTexts = New PackoutReportText(_sysArgs).ListAsPackoutReportTexts
            lblPackoutReportText.Text = String.Empty
            If packoutReportTexts.Count > 0 Then
                For Each prt In packoutReportTexts
                    ' If several ranges match, the last one wins. If none match, the label is
                    ' left empty.
                    If packoutStartDate >= prt.PackedOnFrom And packoutStartDate <= prt.PackedOnTo Then
                        lblPackoutReportText.Text = prt.ReportText
                    End If
                Next
            End If

        End If

    End Sub

    Private Sub LoadSummaryData()

        ' Relies on the fields LoadReport sets, so LoadReport must have run before printing.
        Dim packoutSubrpt As New PackrunSummaryYTDSubVelralin(_sysArgs, _reportMode, _packrunIds, _batchCodes, _ytdStartDate)
        packoutSubrpt.DataMember = ""
        packoutSubrpt.DataAdapter = Nothing
        XrSubYtdSummary.ReportSource = packoutSubrpt

    End Sub

    Private Sub PageHeader_BeforePrint(sender As Object, e As Drawing.Printing.PrintEventArgs) Handles PageHeader.BeforePrint

        txtGrowerNote.Text = _growerNote

        Dim r As EnumerableRowCollection(Of DataRow) = DirectCast(Me.DataSource, DataTable).AsEnumerable
        If Not r.Any() Then Exit Sub

        'If we only have one supplier just print the supplier code, otherwise print "mixed suppliers"
        If (From x In r Select x("SupplierCode")).Distinct.Count > 1 Then
            lblSupplier.Text = "Mixed supplier"
        Else
            ' The choice is made on supplier code alone; the description shown is taken from the
            ' first row.
            lblSupplier.Text = String.Format("{0} - {1}", (From x In r Select x("SupplierCode")).First, (From x In r Select x("SupplierDescription")).First)
        End If

        If (From x In r Select x("ProduceDescription")).Distinct.Count > 1 Then
            lblProduce.Text = "Mixed Produce"
        Else
            lblProduce.Text = (From x In r Select x("ProduceDescription")).First
        End If

        If (From x In r Select x("VarietyDescription")).Distinct.Count > 1 Then
            lblVarieties.Text = "Mixed Variety"
        Else
            lblVarieties.Text = (From x In r Select x("VarietyDescription")).First
        End If

        ' The range runs from the earliest to the latest run start among the bound rows.
        Dim runDateStart As Date = Aggregate x In r Into Min(CDate(x("StartDateTime")))
        Dim runDateEnd As Date = Aggregate x In r Into Max(CDate(x("StartDateTime")))

        lblRunDate.Text = runDateStart.ToShortDateString & " - " & runDateEnd.ToShortDateString

        r = Nothing

    End Sub

#End Region

    Private Sub SetChartData()
        ' Charts are drawn from the rebound table, so in Final mode they exclude regrade rows.
        PackoutChartData.SetChartData(xrSizeDistChart, xrGradeDistChart, CType(Me.DataSource, DataTable))
    End Sub

End Class
