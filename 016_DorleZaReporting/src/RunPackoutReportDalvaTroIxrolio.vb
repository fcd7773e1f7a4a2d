' Builds a DevExpress packout report for one packrun from the season's year-to-date packout
' summary view, with extra totals for tipped units and crates. The constructor lays out the
' controls, sets the title, reads the scale-rebate flag, fills the logo and organisation name, and
' then loads the data, which can throw if no summary rows exist. LoadReportData takes rows for the
' first packrun id from the year-to-date set, adds TippedWeight, Units and Crates as constant
' columns, and binds the result as the report's DataSource.
Imports DorleZa.BusinessObjects
Imports Torvovia.Core

Partial Public Class RunPackoutReportDalvaTroIxrolio
    Inherits DevExpress.XtraReports.UI.XtraReport

    Friend WithEvents GroupHeader1 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents pbCompanyLogo As DevExpress.XtraReports.UI.XRPictureBox
    Friend WithEvents lblOrganisationName As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblTitle As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel14 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblMailingAddress1 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrTableCell1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupFooter4 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents lblEntityName As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrTableCell2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblMailingAddress2 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrPageBreak1 As DevExpress.XtraReports.UI.XRPageBreak
    Friend WithEvents XrSubRejectAnalysis As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents XrLabel24 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel25 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblPackDate As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel23 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblPickDate As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel21 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel16 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel19 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblKgsDetail As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblKGsTotal As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lbllblTotalKGMarketable As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrSubSummaryYTD As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents XrLabel20 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblNoOfBins As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblTraysComment As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrSubYtdSizeData As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents XrSubPackrunSizeData As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents GroupFooter5 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents lblPackoutReportComments As DevExpress.XtraReports.UI.XRLabel

    Private _sysArgs As Torvovia.Interfaces.ISystemArguments
    ''' <summary>
    ''' Only element 0 is opened and queried, so an empty list fails at the first index. A count
    ''' above one changes how the produce total is computed and excludes regrade rows from the bound
    ''' data.
    ''' </summary>
    Private _packrunIds As List(Of Integer)
    Private _packoutReportDt As New DataTable
    Private _tippedReportDt As New DataTable
    Private _rejectAnalysisReport As New DataTable
    Private _ytdData As New DataTable
    Private _useScaleRebate As Boolean
    Private _totalMarketableTces As Decimal = 0.0
    Private _totalMarketableKgs As Decimal = 0.0

    ''' <summary>
    ''' InitializeComponent has to run first because lblTitle and the other controls touched
    ''' afterwards are created there.
    ''' </summary>
    Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments, packrunIds As List(Of Integer), reportTitle As String, rejectAnalysisReport As DataTable)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        _sysArgs = sysArgs
        _packrunIds = packrunIds
        Me.lblTitle.Text = reportTitle
        _rejectAnalysisReport = rejectAnalysisReport
        _useScaleRebate = Registry.AppReg(_sysArgs).UseScaleRebates
        SetOrganiationDetails()
        LoadReportData()
    End Sub


    Private _IsSummmary As Boolean

    Public Property IsSummmary As Boolean
        Get
            Return _IsSummmary
        End Get
        Set(ByVal value As Boolean)
            _IsSummmary = value
        End Set
    End Property

    ''' <summary>
    ''' Controls are located by name through ReportHelper, so renaming pbCompanyLogo or
    ''' lblOrganisationName in the designer still works.
    ''' </summary>
    Private Sub SetOrganiationDetails()
        Dim reg = Registry.AppReg(_sysArgs)
        ReportHelper.SetPictureBoxImage(Me, Me.pbCompanyLogo.Name, reg.CompanyLogo)
        ReportHelper.SetLabelText(Me, Me.lblOrganisationName.Name, reg.OrganisationName)
    End Sub

    Private Sub LoadReportData()
        Dim runPack As New Packrun(_sysArgs)
        ' The packrun record supplies the season, supplier and start time that the year-to-date
        ' filter needs.
        runPack.OpenRecord(_packrunIds(0))

        Dim filterArgs As New vw_RunPackoutSummaryReport.FilterArguments
        filterArgs.SeasonId("=") = runPack.Planting.SeasonId
        filterArgs.SupplierId("=") = runPack.Planting.SupplierModule.SupplierId
        ' Keeps summary rows whose start time is no later than EndOfDay of this packrun's start,
        ' so the set covers this supplier's season up to and including that day.
        filterArgs.StartDateTime("<=") = runPack.StartDateTime.EndOfDay

        Dim currYearDt = New vw_RunPackoutSummaryReport(_sysArgs, Nothing).ListAsDataTable(filterArgs)
        ' CopyToDataTable throws on an empty sequence, so an empty result is kept as the unsorted
        ' table instead.
        If currYearDt.Rows.Count > 0 Then
            _ytdData = (From x In currYearDt Order By x("Tag")).CopyToDataTable
        Else
            _ytdData = currYearDt
        End If

        ' The packout rows are the subset of the year-to-date rows that belong to the first
        ' packrun.
        Dim packoutQuery = From row In _ytdData Where row.NzStr("PackrunId") = _packrunIds(0)
        If packoutQuery.Count > 0 Then
            _packoutReportDt = packoutQuery.CopyToDataTable
        Else
            ' An empty subset means the report has nothing to show, so loading stops here rather
            ' than binding an empty table.
            Throw New Exception("Unable to Load Report data. Please make sure Packrun has been completed or summary data has been recalculated.")
        End If

        Dim sortOrder = New DevExpress.XtraReports.UI.XRGroupSortingSummary
        sortOrder.Enabled = True
        sortOrder.FieldName = "MMCountMin"
        ' The Custom function means the group order depends on a custom summary calculation rather
        ' than a built-in one.
        sortOrder.Function = DevExpress.XtraReports.UI.SortingSummaryFunction.Custom
        sortOrder.SortOrder = DevExpress.XtraReports.UI.XRColumnSortOrder.Descending
        Me.GroupHeader1.SortingSummary = sortOrder

        Dim totalProduce As Decimal

        'Get Total Produce from previous packruns:
        If _packrunIds.Count > 1 Then
            ' For several ids the total is summed over non-regrade rows. For example, PackedWeight
            ' values of 100, 50 (regrade) and 30 give 130.
            totalProduce = (From row In _packoutReportDt Where Not CBool(row("IsRegrade")) Select row.NzDec("PackedWeight")).Sum
        ElseIf _packoutReportDt.Rows.Count > 0 Then
            ' For a single packrun the precomputed TotalPackedWeight is read from the first row
            ' only.
            totalProduce = CDec(_packoutReportDt.AsEnumerable.FirstOrDefault()("TotalPackedWeight"))
        End If

        Dim tippedWeightCol = New DataColumn("TippedWeight", GetType(Decimal))
        ' Adding a column with a DefaultValue fills every existing row with that value, so each
        ' row carries the same total.
        tippedWeightCol.DefaultValue = totalProduce

        _packoutReportDt.Columns.Add(tippedWeightCol)

        ' Add Units From Tipped Weight Record
        Dim tippedQuery As String = "SELECT SUM([Bins]) AS Units,SUM([TippedWeight]) AS TippedWeight, SUM([Crates]) AS Crates FROM [vw_RunPackoutTipped] Where PackrunId = @PackrunId"
        ' The cast assumes the arguments object is a SystemArguments, because its Db supplies the
        ' command builder. The packrun id is passed as a parameter rather than concatenated into
        ' the SQL text.
        With CType(_sysArgs, SystemArguments).Db
            ' If the query fails, the error is passed on to the caller.
            Try
                Dim sqlCmd = .GetSqlStringCommand(tippedQuery)
                .AddInParameter(sqlCmd, "PackrunId", DbType.Int32, _packrunIds(0))
                Dim tippedTable = Data.ExecuteDataTable(_sysArgs, Nothing, sqlCmd)
                Dim units As Integer
                ' A SUM query with no matching rows still returns one row with NULL values. CInt
                ' then fails on DBNull, and the catch turns that into 0.
                If tippedTable.Rows.Count > 0 Then
                    Try
                        units = CInt(tippedTable.Rows(0)("Units"))
                    Catch ex As Exception
                        units = 0
                    End Try
                    ' The same variable is reused, and Units and Crates become constant columns in
                    ' the same way as TippedWeight.
                    tippedWeightCol = New DataColumn("Units", GetType(Int32))
                    tippedWeightCol.DefaultValue = units
                    _packoutReportDt.Columns.Add(tippedWeightCol)

                    Dim crates As Integer = 0
                    Try
                        crates = CInt(tippedTable.Rows(0)("Crates"))
                    Catch ex As Exception
                        crates = 0
                    End Try
                    tippedWeightCol = New DataColumn("Crates", GetType(Int32))
                    tippedWeightCol.DefaultValue = crates
                    _packoutReportDt.Columns.Add(tippedWeightCol)
                End If
            Catch ex As Exception
                ' The bare Throw rethrows the original exception with its stack trace intact.
                Throw
            End Try
        End With

        Dim packoutView = _packoutReportDt.DefaultView
        If _packrunIds.Count > 1 Then
            ' The regrade filter applies only when several ids were given, matching the exclusion
            ' used for the total. ToTable copies the filtered rows into the table the report binds
            ' to.
            packoutView.RowFilter = "IsRegrade = False"
        End If
        Me.DataSource = packoutView.ToTable
    End Sub

End Class
