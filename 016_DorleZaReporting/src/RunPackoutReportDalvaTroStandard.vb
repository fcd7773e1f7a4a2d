' Builds a DevExpress packout report for a packrun, with all data loaded in the constructor. The
' constructor sets the title and the organisation logo and name, then calls LoadReportData.
' LoadReportData reads packout summary rows for the packrun's planting and orders them by Tag. It
' keeps the rows for the first packrun ID as the report rows and appends constant TippedWeight,
' Units and Crates columns. When several IDs are passed, it drops regrade rows and binds the
' result as the report's DataSource.
Imports System.Drawing.Printing
Imports DevExpress.XtraReports.UI
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.BusinessObjects

Partial Public Class RunPackoutReportDalvaTroStandard
    Inherits DevExpress.XtraReports.UI.XtraReport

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
    Friend WithEvents lblTraysComment As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrSubPackrunSizeData As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents GroupFooter5 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents lblPackoutReportComments As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents GroupHeader1 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents pbCompanyLogo As DevExpress.XtraReports.UI.XRPictureBox
    Friend WithEvents lblOrganisationName As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblTitle As DevExpress.XtraReports.UI.XRLabel

    Private _sysArgs As ISystemArguments
    Private _packrunIds As List(Of Integer)
    ''' <summary>
    ''' Rows for the first packrun ID, which become the report's bound data once the extra columns
    ''' and filter are applied.
    ''' </summary>
    Private _packoutReportDt As New DataTable
    Private _tippedReportDt As New DataTable
    Private _rejectAnalysisReport As New DataTable
    ''' <summary>
    ''' Every summary row for the planting up to the end of the packrun's start day, ordered by Tag.
    ''' </summary>
    Private _ytdData As New DataTable
    Private _totalMarketableTces As Decimal = 0
    Private _totalMarketableKgs As Decimal = 0

    ''' <summary>
    ''' InitializeComponent must run first because lblTitle and the other controls are created
    ''' there. Load errors surface to the caller as exceptions from this constructor.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments, packrunIds As List(Of Integer), reportTitle As String,
                   rejectAnalysisReport As DataTable)
        InitializeComponent()
        _sysArgs = sysArgs
        _packrunIds = packrunIds
        lblTitle.Text = reportTitle
        _rejectAnalysisReport = rejectAnalysisReport

        SetOrganiationDetails()

        LoadReportData()

    End Sub

    Public Property IsSummmary As Boolean

    Private Sub SetOrganiationDetails()

        Dim appReg = BusinessObjects.Registry.AppReg(_sysArgs)
        ' ReportHelper finds the control by its Name on this report, so renaming a control in the
        ' designer is safe.
        ReportHelper.SetPictureBoxImage(Me, pbCompanyLogo.Name, appReg.CompanyLogo)
        ReportHelper.SetLabelText(Me, lblOrganisationName.Name,
                                       appReg.OrganisationName)

    End Sub

    Private Sub LoadReportData()

        Dim curPackrun As Packrun = New Packrun(_sysArgs)
        ' Only the first ID decides the planting and date window, even when several IDs are given.
        curPackrun.OpenRecord(_packrunIds.First)

        Dim packoutArgs As New vw_RunPackoutSummaryReport.FilterArguments
        packoutArgs.PlantingId("=") = curPackrun.Planting.ID
        ' EndOfDay takes in runs that started later on the same calendar day as this packrun.
        packoutArgs.StartDateTime("<=") = curPackrun.StartDateTime.EndOfDay()

        Dim vwPackout As New vw_RunPackoutSummaryReport(_sysArgs, Nothing)
        Dim packrunData As DataTable = vwPackout.ListAsDataTable(packoutArgs)

        If BusinessObjects.Registry.AppReg(_sysArgs).WeightToTce > 0 Then

            For Each row As DataRow In packrunData.Rows
            Next

        End If

        If packrunData.Rows.Count > 0 Then
            ' CopyToDataTable throws on an empty sequence, so the empty table is kept as is in the
            ' Else branch.
            _ytdData = packrunData.AsEnumerable.OrderBy(Function(x) x.Item("Tag")).CopyToDataTable
        Else
            _ytdData = packrunData
        End If

        Dim reportData = From row In _ytdData.AsEnumerable
                         Where row.NzStr("PackrunId") = _packrunIds.First
        ' No rows means the summary view has nothing yet for this packrun, so the report cannot be
        ' built.
        If reportData.Count > 0 Then
            _packoutReportDt = reportData.CopyToDataTable
        Else
            Throw New Exception("Unable to Load Report data. Please make sure Packrun has been completed or summary data has been recalculated.")
        End If
        ' Orders GroupHeader1 groups by the average of MMCountMin within each group, smallest
        ' first.
        Dim sortingSum As New DevExpress.XtraReports.UI.XRGroupSortingSummary
        sortingSum.Enabled = True
        sortingSum.FieldName = "MMCountMin"
        sortingSum.[Function] = SortingSummaryFunction.Avg
        sortingSum.SortOrder = XRColumnSortOrder.Ascending
        GroupHeader1.SortingSummary = sortingSum

        Dim packedFruitWeight As Decimal
        ' With several IDs, PackedWeight is summed over non-regrade rows. With one ID, the
        ' TotalPackedWeight already held on the first row is used. For example, rows of 120 and 80
        ' plus a regrade row give 200.
        If _packrunIds.Count > 1 Then
            packedFruitWeight = (Aggregate row In _packoutReportDt.AsEnumerable()
                                 Where Not CBool(row("IsRegrade"))
                                 Into Sum(row.NzDec("PackedWeight")))
        ElseIf _packoutReportDt.Rows.Count > 0 Then
            packedFruitWeight = _packoutReportDt.AsEnumerable.FirstOrDefault.Item("TotalPackedWeight")
        End If

        Dim tippedWeightColumn = New DataColumn("TippedWeight", GetType(Decimal))
        ' Adding a column with a DefaultValue fills the rows already in the table, so every row
        ' gets the same value.
        tippedWeightColumn.DefaultValue = packedFruitWeight
        Me._packoutReportDt.Columns.Add(tippedWeightColumn)


        Dim unitCount As Integer
        Dim sql As String = "SELECT SUM([Bins]) AS Units,SUM([TippedWeight]) AS TippedWeight, SUM([Crates]) AS Crates FROM [vw_RunPackoutTipped] Where PackrunId = @PackrunId"
        ' The cast needs the concrete SystemArguments type, and any other ISystemArguments
        ' implementation raises InvalidCastException here.
        Dim db = CType(_sysArgs, SystemArguments).Db
        Try
            Dim cmd = db.GetSqlStringCommand(sql)
            db.AddInParameter(cmd, "PackrunId", DbType.Int32, _packrunIds.First)
            Dim tippedDt = Data.ExecuteDataTable(_sysArgs, Nothing, cmd)
            If tippedDt.Rows.Count > 0 Then
                Try
                    ' SUM over no matching rows still returns one row, holding NULL. Converting
                    ' that DBNull throws, so Units falls back to 0.
                    unitCount = tippedDt.Rows(0).Item("Units")
                Catch ex As Exception
                    unitCount = 0
                End Try
                ' As with TippedWeight, each existing row takes this count through DefaultValue.
                Dim unitsColumn = New DataColumn("Units", GetType(Integer))
                unitsColumn.DefaultValue = unitCount
                Me._packoutReportDt.Columns.Add(unitsColumn)

                Dim cratesCount As Integer = 0
                Try
                    cratesCount = tippedDt.Rows(0).Item("Crates")
                Catch ex As Exception
                    cratesCount = 0
                End Try
                Dim unitsColumn2 = New DataColumn("Crates", GetType(Integer))
                unitsColumn2.DefaultValue = cratesCount
                Me._packoutReportDt.Columns.Add(unitsColumn2)
            End If


        Catch ex As Exception
            Throw
        End Try

        ' The row filter applies only for multiple IDs, and ToTable copies just the rows visible
        ' through the view.
        Dim dv = _packoutReportDt.DefaultView
        If _packrunIds.Count > 1 Then
            dv.RowFilter = "IsRegrade = False"
        End If

        Me.DataSource = dv.ToTable

    End Sub


End Class
