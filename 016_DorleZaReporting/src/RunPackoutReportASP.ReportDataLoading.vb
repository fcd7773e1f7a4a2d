' Builds the data source for a packout report from the summary and tipped views, starting from the
' first packrun in the list. The constructor stores the arguments, fills the logo and organisation
' name from the registry, then loads the data. The loading step gathers the planting's summary
' rows into _ytdData and copies the first packrun's rows into _packoutReportDt. It then adds
' TippedWeight, Units and Crates columns to those rows and binds the result as DataSource.
' _sysArgs and _packrunIds must be set before either helper runs, because both read them.
Imports DorleZa.ApplicationLogic
Imports DorleZa.BusinessObjects
Imports DorleZa.BusinessObjects.vw_RunPackoutSummaryReportASP
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Reporting
Imports Torvovia.Interfaces
Imports System.Drawing.Printing
Imports System.Runtime.CompilerServices
Imports DevExpress.XtraReports.UI
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.SqlClient

Partial Public Class RunPackoutReportASP
    Inherits DevExpress.XtraReports.UI.XtraReport

    ''' <summary>
    ''' Holds only the first packrun's summary rows plus the added columns; it becomes the report's
    ''' data source.
    ''' </summary>
    Private _packoutReportDt As New DataTable
    Private _tippedReportDt As New DataTable
    Private _rejectAnalysisReport As New DataTable
    ''' <summary>
    ''' Summary rows for the whole planting up to the packrun's start, sorted by Tag.
    ''' </summary>
    Private _ytdData As New DataTable
    Private _totalMarketableTces As Decimal = 0D
    Private _totalMarketableKgs As Decimal = 0D

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal packrunIds As List(Of Integer), ByVal reportTitle As String, ByVal rejectAnalysisReport As DataTable)
        ' This call is required by the designer.
        InitializeComponent()
        _sysArgs = sysArgs
        _packrunIds = packrunIds
        lblTitle.Text = reportTitle
        _rejectAnalysisReport = rejectAnalysisReport

        ' Both calls depend on the fields assigned above, so this order must be kept.
        SetOrganiationDetails()
        LoadReportData()
    End Sub

    Public Property IsSummmary As Boolean

    Private Sub SetOrganiationDetails()

        With Registry.AppReg(_sysArgs)
            ReportHelper.SetPictureBoxImage(Me, pbCompanyLogo.Name, .CompanyLogo)
            ReportHelper.SetLabelText(Me, lblOrganisationName.Name, .OrganisationName)
        End With
    End Sub

    Private Sub LoadReportData()
        Dim packrun As New Packrun(_sysArgs)
        ' Only the first id is opened; the other ids affect just the weight total and the regrade
        ' filter. An empty list makes First throw.
        packrun.OpenRecord(_packrunIds.First)

        Dim fi = New vw_RunPackoutSummaryReportASP.FilterArguments()
        fi.PlantingId("=") = CInt(packrun.Planting.ID)
        ' Keeps planting rows whose StartDateTime is at or before the packrun start's EndOfDay
        ' value.
        fi.StartDateTime("<=") = packrun.StartDateTime.EndOfDay
        Dim summaryData As DataTable = New vw_RunPackoutSummaryReportASP(_sysArgs, Nothing).ListAsDataTable(fi)

        If summaryData.Rows.Count > 0 Then
            ' CopyToDataTable throws on an empty sequence, so the empty table is kept unchanged
            ' instead.
            _ytdData = summaryData.AsEnumerable.OrderBy(Function(x) x("Tag")).CopyToDataTable
        Else
            _ytdData = summaryData
        End If

        Dim selectedRows = From row In _ytdData
                           Where CDbl(row.NzStr("PackrunId")) = _packrunIds.First

        If selectedRows.Count > 0 Then
            _packoutReportDt = selectedRows.CopyToDataTable
        Else
            Throw New Exception("Unable to Load Report data. Please make sure Packrun has been completed or summary data has been recalculated.")
        End If


        Dim summary = New DevExpress.XtraReports.UI.XRGroupSortingSummary()
        summary.Enabled = True
        summary.FieldName = "MMCountMin"
        summary.Function = DevExpress.XtraReports.UI.SortingSummaryFunction.Min
        summary.SortOrder = DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending
        ' Orders groups ascending by the smallest MMCountMin value found in each group.
        GroupHeader1.SortingSummary = summary

        Dim totalPackedWeight As Decimal
        If _packrunIds.Count > 1 Then
            ' With several ids, regrade rows are excluded: PackedWeight 100 (normal), 50
            ' (regrade), 30 (normal) gives 130.
            totalPackedWeight = (From row In _packoutReportDt
                                Where CBool(row("IsRegrade")) = False
                                Select row.NzDec("PackedWeight")).Sum()
        Else
            ' With one id, the precomputed TotalPackedWeight of the first row is used.
            If _packoutReportDt.Rows.Count > 0 Then totalPackedWeight = CDec(_packoutReportDt.AsEnumerable.FirstOrDefault()("TotalPackedWeight"))
        End If

        Dim unitsInt As Integer

        Dim dtColumn As New DataColumn("TippedWeight", GetType(Decimal))
        ' Adding a column with a DefaultValue fills every existing row with that value, so each
        ' row carries totalPackedWeight.
        dtColumn.DefaultValue = totalPackedWeight
        _packoutReportDt.Columns.Add(dtColumn)

        'retrieve Units from vw_RunPackoutTipped for the selected packrun
        Dim sql = "SELECT SUM([Bins]) AS Units,SUM([TippedWeight]) AS TippedWeight, SUM([Crates]) AS Crates FROM [vw_RunPackoutTipped] Where PackrunId = @PackrunId"
        With ((CType(_sysArgs, SystemArguments)).Db)
            ' Any failure here is raised to the caller, so the report is not built without the
            ' Units and Crates columns.
            Try
                Dim cmd = .GetSqlStringCommand(sql)
                .AddInParameter(cmd, "PackrunId", DbType.Int32, _packrunIds.First)
                Dim tippedCountDt = Data.ExecuteDataTable(_sysArgs, Nothing, cmd)

                If tippedCountDt.Rows.Count > 0 Then
                    Try
                        ' SUM over no matching rows returns NULL, which CInt cannot convert, so
                        ' Units falls back to 0.
                        unitsInt = CInt(tippedCountDt.Rows(0)("Units"))
                    Catch ex As Exception
                        unitsInt = 0
                    End Try

                    ' Add Units column back into PackoutReportDt
                    dtColumn = New DataColumn("Units", GetType(Integer))
                    dtColumn.DefaultValue = unitsInt
                    _packoutReportDt.Columns.Add(dtColumn)

                    'get tipped crates from vw_packoutTipped and add to _packoutReportDt
                    Dim tippedCratesInt As Integer = 0
                    Try
                        ' Same NULL fallback as Units; an empty sum gives 0 crates.
                        tippedCratesInt = CInt(tippedCountDt.Rows(0)("Crates"))
                    Catch ex As Exception
                        tippedCratesInt = 0
                    End Try
                    dtColumn = New DataColumn("Crates", GetType(Integer))
                    dtColumn.DefaultValue = tippedCratesInt
                    _packoutReportDt.Columns.Add(dtColumn)

                End If

            Catch ex As Exception
                Throw
            End Try
        End With

        Dim dv = _packoutReportDt.DefaultView
        If _packrunIds.Count > 1 Then
            ' Regrade rows are hidden only when several packruns are reported.
            dv.RowFilter = "IsRegrade = False"
        End If


        ' ToTable copies only the rows the filter lets through, so the report binds to that
        ' filtered snapshot.
        DataSource = dv.ToTable

    End Sub

End Class
