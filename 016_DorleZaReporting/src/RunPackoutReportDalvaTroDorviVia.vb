' Builds a DevExpress packout report for a list of packrun ids, with most data driven by the first
' id in that list. The constructor stores its arguments and sets the title, then fills the logo
' and organisation name from the application registry. It then loads data: it reads a summary view
' for the packrun's planting, keeps the first packrun's rows, and attaches a packed-weight total
' and tipped bin and crate totals as constant columns. The result becomes the report's DataSource.
' When more than one id is passed, the total is summed from non-regrade rows and regrade rows are
' filtered out of the final source.
Imports Torvovia.Core
Imports DorleZa.ApplicationLogic
Imports System.Drawing.Printing
Imports DorleZa.BusinessObjects
Imports DorleZa.RegistryWrappers
Imports Torvovia.Interfaces
Imports DevExpress.XtraReports.UI
Imports System.Drawing

Partial Public Class RunPackoutReportDalvaTroDorviVia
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
    Friend WithEvents XrTableCell4 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell5 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblTraysComment As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrSubPackrunSizeData As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents GroupFooter5 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents lblPackoutReportComments As DevExpress.XtraReports.UI.XRLabel

    ''' <summary>
    ''' Shared by the constructor helpers and the database query; must be set before any of them
    ''' runs.
    ''' </summary>
    Private _sysArgs As ISystemArguments
    ''' <summary>
    ''' Only First and Count are read, so an empty list makes LoadReportData fail on First.
    ''' </summary>
    Private _packrunIds As List(Of Integer)

    ''' <summary>
    ''' Holds the first packrun's summary rows, later extended with TippedWeight, Units and Crates
    ''' columns.
    ''' </summary>
    Private _packoutReportDt As New DataTable
    Private _tippedReportDt As New DataTable
    Private _rejectAnalysisReport As New DataTable
    ''' <summary>
    ''' Every summary row for the planting up to the packrun's day, ordered by Tag.
    ''' </summary>
    Private _ytdData As New DataTable

    Private _totalMarketableTces As Decimal = 0
    Private _totalMarketableKgs As Decimal = 0

#Region "Initialisation"
    ''' <summary>
    ''' The assignments must come before SetOrganiationDetails and LoadReportData, which read
    ''' _sysArgs and _packrunIds. A load failure therefore surfaces as an exception from the
    ''' constructor.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments,
                   ByVal packrunIds As List(Of Integer),
                   ByVal reportTitle As String,
                   ByVal rejectAnalysisReport As DataTable)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _sysArgs = sysArgs
        _packrunIds = packrunIds
        Me.lblTitle.Text = reportTitle
        _rejectAnalysisReport = rejectAnalysisReport
        SetOrganiationDetails()
        LoadReportData()
    End Sub


#End Region
    Public Property IsSummmary As Boolean

    Private Sub SetOrganiationDetails()
        With Registry.AppReg(_sysArgs)
            ReportHelper.SetPictureBoxImage(Me, Me.pbCompanyLogo.Name, .CompanyLogo)
            ReportHelper.SetLabelText(Me, Me.lblOrganisationName.Name, .OrganisationName)
        End With
    End Sub

    Private Sub LoadReportData()
        ' GET THE TOTAL MARKETABLE TCES
        Dim pack As New Packrun(_sysArgs)
        ' The first id supplies the planting and date that bound the summary query.
        pack.OpenRecord(_packrunIds.First)
        Dim filter As New vw_RunPackoutSummaryReport.FilterArguments
        filter.PlantingId("=") = CInt(pack.Planting.ID)
        ' Limits rows to those whose StartDateTime is no later than EndOfDay of the packrun's
        ' start, giving earlier runs of the same planting as well as this one.
        filter.StartDateTime("<=") = pack.StartDateTime.EndOfDay
        Dim dtVw As DataTable = (New vw_RunPackoutSummaryReport(_sysArgs, Nothing)).ListAsDataTable(filter)

        ' CopyToDataTable throws on an empty sequence, so an empty view is kept as-is instead.
        If dtVw.Rows.Count > 0 Then
            _ytdData = (From row In dtVw
                        Order By row("Tag")
                        Select row).CopyToDataTable
        Else
            _ytdData = dtVw
        End If

        Dim rows = From row In _ytdData
                   Where row.NzStr("PackrunId") = _packrunIds.First

        ' No summary rows for the packrun means the report cannot be built, so construction is
        ' aborted with a user-facing message.
        If rows.Count > 0 Then
            _packoutReportDt = rows.CopyToDataTable()
        Else
            Throw New Exception("Unable to Load Report data. Please make sure Packrun has been completed or summary data has been recalculated.")
        End If

        ' Groups under GroupHeader1 are ordered by how many MMCountMin values they hold, largest
        ' group first.
        Dim gss_for_marketable As New DevExpress.XtraReports.UI.XRGroupSortingSummary
        gss_for_marketable.Enabled = True
        gss_for_marketable.FieldName = "MMCountMin"
        gss_for_marketable.Function = DevExpress.XtraReports.UI.SortingSummaryFunction.Count
        gss_for_marketable.SortOrder = DevExpress.XtraReports.UI.XRColumnSortOrder.Descending
        Me.GroupHeader1.SortingSummary = gss_for_marketable

        Dim _marketableTcesTotal As Decimal
        ' Several ids: sums PackedWeight over non-regrade rows, for example 100, 30 and a regrade
        ' 50 give 130. One id: takes TotalPackedWeight from the first row.
        If _packrunIds.Count > 1 Then
            _marketableTcesTotal = (From row In _packoutReportDt Where Not CBool(row("IsRegrade")) Select row.NzDec("PackedWeight")).Sum
        Else
            If _packoutReportDt.Rows.Count > 0 Then
                _marketableTcesTotal = _packoutReportDt.AsEnumerable.FirstOrDefault.Item("TotalPackedWeight")
            End If
        End If

        ' Add TippedWeight to datatable
        Dim dc As New DataColumn("TippedWeight", GetType(Decimal))
        ' Adding a column with a DefaultValue fills existing rows with it, so every row carries
        ' the same total.
        dc.DefaultValue = _marketableTcesTotal
        _packoutReportDt.Columns.Add(dc)

        ' SUM without GROUP BY returns one row even when no tipped rows match, with NULL sums in
        ' that case.
        Dim unitsSql As String = "SELECT SUM([Bins]) AS Units,SUM([TippedWeight]) AS TippedWeight, SUM([Crates]) AS Crates FROM [vw_RunPackoutTipped] " &
                                 "Where PackrunId = @PackrunId"

        With DirectCast(_sysArgs, SystemArguments).Db
            Try
                Dim command As System.Data.Common.DbCommand = .GetSqlStringCommand(unitsSql)
                .AddInParameter(command, "PackrunId", DbType.Int32, _packrunIds.First)

                Dim dtTipped As DataTable = Torvovia.Core.Data.ExecuteDataTable(_sysArgs, Nothing, command)
                Dim units As Integer

                If dtTipped.Rows.Count > 0 Then
                    Try
                        ' A NULL sum cannot convert to Integer, so the catch turns it into 0;
                        ' Crates is handled the same way.
                        units = dtTipped.Rows(0).Item("Units")
                    Catch ex As Exception
                        units = 0
                    End Try

                    dc = New DataColumn("Units", GetType(Integer))
                    dc.DefaultValue = units
                    _packoutReportDt.Columns.Add(dc)

                    Dim crates As Integer = 0
                    Try
                        crates = dtTipped.Rows(0).Item("Crates")
                    Catch ex As Exception
                        crates = 0
                    End Try

                    dc = New DataColumn("Crates", GetType(Integer))
                    dc.DefaultValue = crates
                    _packoutReportDt.Columns.Add(dc)
                End If
            Catch ex As Exception
                Throw
            End Try
        End With

        ' ToTable copies only the rows passing the filter, so with several ids the report never
        ' sees regrade rows.
        Dim dvPackOutReport As DataView = _packoutReportDt.DefaultView
        If _packrunIds.Count > 1 Then
            dvPackOutReport.RowFilter = "IsRegrade = False"
        End If

        Me.DataSource = dvPackOutReport.ToTable
    End Sub

End Class
