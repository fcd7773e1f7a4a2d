' Builds the data source for a packout report over one or more packruns. The constructor stores
' the system arguments and packrun ids, then fills the organisation header and calls
' LoadReportData, which reads both. Summary rows are loaded for the first packrun's planting up to
' the end of its start day, sorted by Tag and narrowed to that packrun. Tipped weight, units and
' crates are then attached as constant columns before the table becomes the report's DataSource.
Imports DorleZa.BusinessObjects
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DevExpress.XtraCharts
Imports DevExpress.XtraReports.UI
Imports System.ComponentModel

Partial Public Class RunPackoutReportEVRETO
    Inherits DevExpress.XtraReports.UI.XtraReport

#Region "Members"
    Private _packoutReportDt As DataTable = New DataTable
    Private _tippedReportDt As DataTable = New DataTable
    Private _rejectAnalysisReport As DataTable = New DataTable
    Private _ytdData As DataTable = New DataTable
    Private _totalMarketableTces As Decimal = 0
    Private _totalMarketableKgs As Decimal = 0
#End Region
#Region " Methods "
    Public Property IsSummmary() As Boolean
        Get
            Return Me._IsSummmary
        End Get
        Set(ByVal value As Boolean)
            Me._IsSummmary = value
        End Set
    End Property

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal packrunIds As List(Of Integer), ByVal reportTitle As String, rejectAnalysisReport As DataTable)

        ' This call is required by the designer.
        InitializeComponent()
        ' These assignments must come before SetOrganiationDetails and LoadReportData, which both
        ' read _sysArgs and _packrunIds.
        _sysArgs = sysArgs
        _packrunIds = packrunIds
        lblTitle.Text = reportTitle
        _rejectAnalysisReport = rejectAnalysisReport
        Me.SetOrganiationDetails()
        Me.LoadReportData()
    End Sub

    Private Sub SetOrganiationDetails()
        With Registry.AppReg(_sysArgs)
            ReportHelper.SetPictureBoxImage(Me, pbCompanyLogo.Name, .CompanyLogo)
            ReportHelper.SetLabelText(Me, lblOrganisationName.Name, .OrganisationName)
        End With
    End Sub
    Private Sub LoadReportData()
        Dim oProductionRun As Packrun = New Packrun(_sysArgs)
        ' Only the first id is opened, and its planting and start date set the filter used for
        ' every id passed in.
        oProductionRun.OpenRecord(_packrunIds.First)

        'Load Summary Data
        Dim myFilterArguments As New vw_RunPackoutSummaryReport.FilterArguments
        myFilterArguments.PlantingId("=") = CInt(oProductionRun.Planting.ID)
        ' EndOfDay widens the bound so that runs starting at any time on the first run's start day
        ' still match.
        myFilterArguments.StartDateTime("<=") = oProductionRun.StartDateTime.EndOfDay
        Dim dtAllSummaryData = New vw_RunPackoutSummaryReport(_sysArgs, Nothing).ListAsDataTable(myFilterArguments)
        ' CopyToDataTable throws on an empty sequence, so an empty result is kept as the table
        ' itself.
        If dtAllSummaryData.Rows.Count > 0 Then
            _ytdData = dtAllSummaryData.AsEnumerable.OrderBy(Function(x) x.Item("Tag")).CopyToDataTable
        Else
            _ytdData = dtAllSummaryData
        End If

        ' Only the first packrun's rows are kept, even when several ids are given. PackrunId is
        ' read through NzStr and converted to a number before the comparison.
        Dim packrunRows = From a In _ytdData.AsEnumerable Where CDbl(a.NzStr("PackrunId")) = _packrunIds.First

        ' No rows for the packrun stops the report with an error rather than rendering it empty.
        If packrunRows.Count > 0 Then
            _packoutReportDt = packrunRows.CopyToDataTable
        Else
            Throw New Exception("Unable to Load Report data. Please make sure Packrun has been completed or summary data has been recalculated.")
        End If

        'Set Sort Order to target size
        Dim TargetSizeGroupSortingSummary As New XRGroupSortingSummary
        ' Groups are ordered by the largest MMCountMin in each group, smallest first.
        TargetSizeGroupSortingSummary.Enabled = True
        TargetSizeGroupSortingSummary.FieldName = "MMCountMin"
        TargetSizeGroupSortingSummary.Function = SortingSummaryFunction.Max
        TargetSizeGroupSortingSummary.SortOrder = XRColumnSortOrder.Ascending
        Me.GroupHeader1.SortingSummary = TargetSizeGroupSortingSummary

        Dim TippedKgs As Decimal
        If _packrunIds.Count > 1 Then
            ' With several ids, tipped weight is the PackedWeight total of non-regrade rows. For
            ' example, rows of 100 and 50 plus a regrade row of 20 give 150.
            TippedKgs = (From row In _packoutReportDt.AsEnumerable Where Not CBool(row.Item("IsRegrade")) Select row.NzDec("PackedWeight")).Sum
        Else
            If _packoutReportDt.Rows.Count > 0 Then
                ' With one id, the TotalPackedWeight of the first row is used.
                TippedKgs = CDec(_packoutReportDt.AsEnumerable.FirstOrDefault.Item("TotalPackedWeight"))
            End If
        End If

        Dim TippedWeightColumn As DataColumn = New DataColumn("TippedWeight", GetType(System.Decimal))
        ' Adding a column with a DefaultValue fills every existing row with that value, so all
        ' rows carry the same tipped weight.
        TippedWeightColumn.DefaultValue = TippedKgs
        _packoutReportDt.Columns.Add(TippedWeightColumn)

        'Add Units and Crates to report data
        Const cBinsSql As String = "SELECT SUM([Bins]) AS Units,SUM([TippedWeight]) AS TippedWeight, SUM([Crates]) AS Crates FROM [vw_RunPackoutTipped] Where PackrunId = @PackrunId"
        With CType(_sysArgs, SystemArguments).Db
            Dim BinsTippedDt As DataTable
            Try
                Dim binsSum As Int32
                ' The packrun id is passed as a parameter rather than joined into the SQL text.
                Dim oSqlCommand = .GetSqlStringCommand(cBinsSql)
                .AddInParameter(oSqlCommand, "PackrunId", DbType.Int32, _packrunIds.First)
                BinsTippedDt = Data.ExecuteDataTable(_sysArgs, Nothing, oSqlCommand)
                ' An aggregate query without GROUP BY returns one row, so Units and Crates are
                ' added whenever the query succeeds. If it throws, the outer catch passes the
                ' error on to the caller.
                If BinsTippedDt.Rows.Count > 0 Then

                    Try
                        ' SUM over no matching rows gives NULL, which CInt cannot convert, so
                        ' Units falls back to 0. Crates is handled the same way below.
                        binsSum = CInt(BinsTippedDt.Rows(0).Item("Units"))
                    Catch ex As Exception
                        binsSum = 0
                    End Try

                    Dim UnitsColumn As DataColumn = New DataColumn("Units", GetType(System.Int32))
                    UnitsColumn.DefaultValue = binsSum
                    Me._packoutReportDt.Columns.Add(UnitsColumn)

                    Dim binsCrates As Int32 = 0
                    Try
                        binsCrates = CInt(BinsTippedDt.Rows(0).Item("Crates"))
                    Catch ex As Exception
                        binsCrates = 0
                    End Try

                    Dim cratesColumn As DataColumn = New DataColumn("Crates", GetType(System.Int32))
                    cratesColumn.DefaultValue = binsCrates
                    Me._packoutReportDt.Columns.Add(cratesColumn)
                End If
            Catch ex As Exception
                Throw
            End Try

            Dim dvView = Me._packoutReportDt.DefaultView
            ' The regrade filter applies only to several ids. ToTable copies just the visible rows
            ' into the table that is bound.
            If _packrunIds.Count > 1 Then dvView.RowFilter = "IsRegrade = False"
            Me.DataSource = dvView.ToTable()

        End With
    End Sub

#End Region
End Class
