' Builds the data behind a run packout report for one or more packruns. The constructor stores the
' arguments, sets the title and organisation header, then loads data. Summary rows are read for
' the first run's planting up to that run's start day, ordered by Tag, and narrowed to the
' selected runs. Packed weight, units and crates are added as columns on every row. The result
' becomes the report's data source, without regrade rows when several runs are chosen.
#Region "Imports"

Imports System.ComponentModel
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraCharts
Imports DorleZa.BusinessObjects
Imports Torvovia.Core
Imports Torvovia.Reporting
Imports Torvovia.Interfaces
Imports DorleZa.ApplicationLogic
Imports System.Data.Common
Imports DevExpress.DataAccess.Native
Imports System.Drawing.Printing

#End Region

Partial Public Class RunPackoutReportANT
    Inherits XtraReport

#Region "Private Properties"

    Private _packoutReportDt As New DataTable
    Private _tippedReportDt As New DataTable
    Private _rejectAnalysisReport As New DataTable
    Private _ytdData As New DataTable
    Private _totalMarketableTces As Decimal = 0
    Private _totalMarketableKgs As Decimal = 0
#End Region

    Public Sub New(sysArgs As ISystemArguments, packrunIds As List(Of Integer), reportTitle As String, rejectAnalysisReport As DataTable)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _sysArgs = sysArgs
        _packrunIds = packrunIds
        lblTitle.Text = reportTitle
        _rejectAnalysisReport = rejectAnalysisReport
        SetOrganiationDetails()
        LoadReportData()


    End Sub

    Public Property IsSummmary As Boolean

#Region "Private Methods"
    ''' <summary>
    ''' The logo and organisation name come from the application registry and are applied by looking
    ''' up each control by its name.
    ''' </summary>
    Private Sub SetOrganiationDetails()
        Dim appReg = DorleZa.BusinessObjects.Registry.AppReg(_sysArgs)
        ReportHelper.SetPictureBoxImage(Me, pbCompanyLogo.Name, appReg.CompanyLogo)
        ReportHelper.SetLabelText(Me, lblOrganisationName.Name, appReg.OrganisationName)
        appReg = Nothing
    End Sub


    Private Sub LoadReportData()
        'load tables.
        Dim packrun As New Packrun(_sysArgs)
        ' Only the first id is opened, and its planting and start day bound the rows fetched for
        ' all selected runs. First throws on an empty list, so at least one id is needed.
        packrun.OpenRecord(_packrunIds.First())


        Dim packrunDisplayJoinsCriteria As New vw_RunPackoutSummaryReport.FilterArguments()
        packrunDisplayJoinsCriteria.PlantingId("=") = CInt(packrun.Planting.ID)
        ' EndOfDay makes the bound include the whole start day, so any run of the planting started
        ' on or before that day is returned.
        packrunDisplayJoinsCriteria.StartDateTime("<=") = packrun.StartDateTime.EndOfDay
        Dim saReportDisplayJoinsView As vw_RunPackoutSummaryReport = New vw_RunPackoutSummaryReport(_sysArgs)
        Dim productDisplayJoinsDt As DataTable = saReportDisplayJoinsView.ListAsDataTable(packrunDisplayJoinsCriteria)

        ' CopyToDataTable throws on an empty sequence, so an empty result is kept as it is.
        If productDisplayJoinsDt.Rows.Count > 0 Then
            _ytdData = (From x In productDisplayJoinsDt.AsEnumerable()
                        Order By x("Tag")
                       Select x).CopyToDataTable()
        Else
            _ytdData = productDisplayJoinsDt
        End If

        ' The query is deferred, so Count and CopyToDataTable each run this filter over _ytdData
        ' again.
        Dim packoutReportRows = (From row In _ytdData.AsEnumerable
                               Where _packrunIds.Any(Function(id) row.NzStr("PackrunId") = id))


        ' The report cannot be built without a summary row for the selected runs, so this throws
        ' instead of showing an empty report.
        If packoutReportRows.Count > 0 Then
            _packoutReportDt = packoutReportRows.CopyToDataTable
        Else
            Throw New Exception("Unable to Load Report data. Please make sure Packrun has been completed or summary data has been recalculated.")
        End If

        ' Groups under GroupHeader1 are ordered by the smallest MMCountMin found in each group,
        ' ascending.
        Dim summary As New XRGroupSortingSummary With {
            .Enabled = True,
            .FieldName = "MMCountMin",
            .Function = SortingSummaryFunction.Min,
            .SortOrder = XRColumnSortOrder.Ascending
   }

        GroupHeader1.SortingSummary = summary

        Dim packedWeight As Decimal
        ' With several runs, packed weight is summed from the non-regrade rows. For example, rows
        ' of 100 and 250 plus a regrade row of 40 give 350. A single run uses the stored
        ' TotalPackedWeight of its first row.
        If _packrunIds.Count > 1 Then
            packedWeight = (From row In _packoutReportDt.AsEnumerable Where row("IsRegrade") = False Select row.NzDec("PackedWeight")).Sum()
        ElseIf _packoutReportDt.Rows.Count > 0 Then
            packedWeight = _packoutReportDt.AsEnumerable.FirstOrDefault().Item("TotalPackedWeight")
        End If

        ' The column named TippedWeight holds the packed weight from above. Adding it with a
        ' default gives every existing row that same value.
        Dim colDataTotalPackedWeight As New DataColumn("TippedWeight", GetType(Decimal))
        colDataTotalPackedWeight.DefaultValue = packedWeight
        _packoutReportDt.Columns.Add(colDataTotalPackedWeight)

        'get totals 

        Dim commandText As String = "SELECT SUM([Bins]) AS Units,SUM([TippedWeight]) AS TippedWeight, SUM([Crates]) AS Crates " &
                    "FROM [vw_RunPackoutTipped] Where PackrunId = @PackrunId"
        Dim sysArgs As SystemArguments = CType(_sysArgs, SystemArguments)
        Dim db = sysArgs.Db

        Dim units As Integer
        Dim command As DbCommand

        Dim dt As DataTable
        Try
            command = db.GetSqlStringCommand(commandText)
            ' Units and crates come from the first run id only, even when several runs are
            ' selected.
            db.AddInParameter(command, "PackrunId", DbType.Int32, _packrunIds.First)
            dt = Data.ExecuteDataTable(_sysArgs, Nothing, command)
            If dt.Rows.Count > 0 Then
                Try
                    ' SUM over no matching rows yields NULL, which fails the Integer conversion,
                    ' so the catch turns that case into 0.
                    units = dt.Rows(0)("Units")
                Catch ex As Exception
                    units = 0
                End Try
                ' The Units and Crates columns are added only when the query returns a row. A
                ' failed query is raised to the caller, so no report is built without them.
                Dim colData As New DataColumn("Units", GetType(Integer))
                colData.DefaultValue = units
                _packoutReportDt.Columns.Add(colData)

                Dim crates As Integer = 0
                Try
                    crates = dt.Rows(0)("Crates")
                Catch ex As Exception
                    crates = 0
                End Try
                colData = New DataColumn("Crates", GetType(Integer))
                colData.DefaultValue = crates
                _packoutReportDt.Columns.Add(colData)

            End If
        Catch ex As Exception
            Throw
        End Try


        Dim dv As DataView = _packoutReportDt.DefaultView
        If _packrunIds.Count > 1 Then
            ' Regrade rows are dropped only for multi-run reports, which matches how packed weight
            ' was summed. ToTable copies the filtered rows into the new table the report binds to.
            dv.RowFilter = "IsRegrade = False"
        End If
        Me.DataSource = dv.ToTable()
    End Sub

#End Region

End Class
