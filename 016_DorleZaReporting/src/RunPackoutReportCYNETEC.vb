' Builds a packout report for one packrun and attaches a tipped-fruit subreport to it. The
' constructor copies registry settings into fields, then fills the logo and organisation labels,
' then calls LoadReportData. LoadReportData picks a summary or detail view, applies sort and
' size-grouping rules, binds the resulting table as the DataSource and loads the tipped-fruit
' table. When GroupHeader3 prints, its handler attaches a tipped subreport built either from a
' Packrun record or from the preloaded tipped table. Every data and registry call shares _sysArgs,
' and InitializeComponent must run before any control is touched.
Imports Torvovia.Interfaces
Imports DorleZa.BusinessObjects
Imports Torvovia.Core
Imports Torvovia.Reporting

Partial Public Class RunPackoutReportCYNETEC
    Inherits DevExpress.XtraReports.UI.XtraReport

    ''' <summary>
    ''' LoadReportData may rewrite the SortFields of this band, depending on the sort and
    ''' size-grouping settings.
    ''' </summary>
    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    ''' <summary>
    ''' ReportSource is set only in the GroupHeader3 BeforePrint handler, and only when there is
    ''' tipped data to show.
    ''' </summary>
    Friend WithEvents srTippedReport As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents XrTableCell10 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents pbCompanyLogo As DevExpress.XtraReports.UI.XRPictureBox
    Friend WithEvents lblOrganisationName As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel7 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrTableRow12 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell28 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell29 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow11 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell26 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell27 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow14 As DevExpress.XtraReports.UI.XRTableRow
    ''' <summary>
    ''' This cell, lblFruitTipped, XrTableCell31 and XrTableCell33 are shown or hidden together by
    ''' the FruitTippedAndProductInOnPackrun setting.
    ''' </summary>
    Friend WithEvents lblProductIn As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell33 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow13 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblFruitTipped As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell31 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell30 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell32 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents srAverageSizesReport As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents XrSubRejectAnalysis As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents XrPageBreak1 As DevExpress.XtraReports.UI.XRPageBreak
    Friend WithEvents xrtCYNETEC As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow15 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell34 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow16 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell36 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow17 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell35 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow18 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell37 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell38 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell39 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell40 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell41 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupFooter2 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents lblPackoutReportComments As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrTable4 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow6 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell23 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblblank1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblblank As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblPackedWeightTotal As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblCountTotal As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblPackoutSubTotal As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell42 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell43 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell18 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell45 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblUnitTotal As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell17 As DevExpress.XtraReports.UI.XRTableCell

#Region "   Private Vars"

    ''' <summary>
    ''' Passed to every Registry.AppReg call and to every view constructor in this class.
    ''' </summary>
    Private _sysArgs As ISystemArguments
    Private _packrunId As Integer
    ''' <summary>
    ''' Replaced by LoadReportData and then used both as the report DataSource and as the binding
    ''' source for XrTableCell10.
    ''' </summary>
    Private _packoutReportDt As New DataTable
    ''' <summary>
    ''' Read only by the non-EvtaLia branch of the header handler.
    ''' </summary>
    Private _tippedReportDt As New DataTable
    ''' <summary>
    ''' These flags are copied from the registry once, in the constructor, so later registry changes
    ''' do not affect this instance.
    ''' </summary>
    Private _packoutReportBySize As Boolean
    Private _sortPackoutReports As Boolean
    Private _companyLogo As Image
    Private _organisationName As String
    Private _veldeRixDocuments As Boolean
    Private _rejectAnalysisReport As New DataTable
    Private _IsSummmary As Boolean

#End Region

#Region "   Properties"

    ''' <summary>
    ''' Read only by LoadReportData, which runs inside the constructor, so setting this afterwards
    ''' does not reload the data.
    ''' </summary>
    Public Property IsSummmary() As Boolean
        Get
            Return _IsSummmary
        End Get
        Set(ByVal value As Boolean)
            _IsSummmary = value
        End Set
    End Property

#End Region

#Region "   Constructor"

    ''' <summary>
    ''' The order matters: controls exist only after InitializeComponent, the fields must be set
    ''' before the registry read, and both loaders read the copied fields.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal packrunId As Integer, ByVal isSummary As Boolean, ByVal rejectAnalysisReport As DataTable)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        _sysArgs = sysArgs
        _packrunId = packrunId
        Me.IsSummmary = isSummary
        _rejectAnalysisReport = rejectAnalysisReport

        With Registry.AppReg(_sysArgs)
            _companyLogo = .CompanyLogo
            _organisationName = .OrganisationName
            _packoutReportBySize = .PackoutReportBySize
            _sortPackoutReports = .SortPackoutReports
            ' _veldeRixDocuments follows the UseObneTiaConsignmentNote setting and selects the V2
            ' detail view in LoadReportData.
            _veldeRixDocuments = .UseObneTiaConsignmentNote
        End With

        ' This call must come after the registry block because it reads _companyLogo and
        ' _organisationName.
        SetOrganiationDetails()
        LoadReportData()
    End Sub

#End Region

#Region "   Set Organisation Details"

    Private Sub SetOrganiationDetails()
        With Registry.AppReg(_sysArgs)
            ' The helper receives each control's Name together with the report instead of the
            ' control itself.
            ReportHelper.SetPictureBoxImage(Me, pbCompanyLogo.Name, _companyLogo)
            ReportHelper.SetLabelText(Me, lblOrganisationName.Name, _organisationName)
        End With
    End Sub

#End Region

#Region "   Load Report Data"

    ''' <summary>
    ''' Fills _packoutReportDt, sets up sorting and grouping, binds the data and loads the tipped
    ''' table; the sort steps assume the report's data columns include MMCountMin, FruitPerPack,
    ''' ProductSizeCode and ProductCode.
    ''' </summary>
    Private Sub LoadReportData()
        If Me.IsSummmary Then
            ' The summary path filters on the packrun only, so it ignores both the palletised-only
            ' setting and the V2 view choice.
            Dim filterArgs As New vw_RunPackoutSummaryReport.FilterArguments
            filterArgs.PackrunId("=") = _packrunId
            _packoutReportDt = New vw_RunPackoutSummaryReport(_sysArgs, Nothing).ListAsDataTable(filterArgs)
        Else
            ' The view name used for the filter parameters must match the view queried below. Both
            ' follow _veldeRixDocuments, so change them together.
            Dim viewname As String = If(_veldeRixDocuments, "vw_RunPackoutReportV2", "vw_RunPackoutReport")
            Dim args As New FilterArguments

            ' For packrun 42 this adds the condition PackrunId = 42 against the selected view.
            args.AddParameter(viewname, "PackrunId", DbType.Int32, _packrunId, "=")
            If Registry.AppReg(_sysArgs).PalletisedProductOnlyForReporting Then
                ' When palletised-only reporting is on, rows whose PalletId equals -1 are
                ' excluded.
                args.AddParameter(viewname, "PalletId", DbType.Int32, -1, "<>")
            End If

            If _veldeRixDocuments Then
                _packoutReportDt = New vw_RunPackoutReportV2(_sysArgs, Nothing).ListAsDataTable(args, False)
            Else
                _packoutReportDt = New vw_RunPackoutReport(_sysArgs, Nothing).ListAsDataTable(args, False, 0D)
            End If
        End If

        '   Sort the pack out line items
        If _sortPackoutReports Then
            ' Cleared first so the added fields fully replace any sort order set in the designer.
            Detail.SortFields.Clear()

            Dim sortField As DevExpress.XtraReports.UI.GroupField
            ' Rows sort by MMCountMin, and FruitPerPack then breaks ties.
            sortField = New DevExpress.XtraReports.UI.GroupField("MMCountMin")
            sortField.SortOrder = DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending
            Detail.SortFields.Add(sortField)

            sortField = New DevExpress.XtraReports.UI.GroupField("FruitPerPack")
            sortField.SortOrder = DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending
            Detail.SortFields.Add(sortField)
        End If

        '   Group the report by size
        If _packoutReportBySize Then
            '   Remove the datagrouped on description and replace with packout size            
            XrTableCell10.DataBindings.Clear()
            ' A precondition is that the table has a ProductSizeCode column; if not, Columns
            ' returns Nothing and reading Caption throws.
            XrTableCell10.DataBindings.Add("Text", _packoutReportDt, _packoutReportDt.Columns("ProductSizeCode").Caption)
            ' With both flags on, the final order is MMCountMin, FruitPerPack, ProductSizeCode,
            ' ProductCode, so size acts only as a tie-breaker. With sorting off, the fields are
            ' cleared so that size leads.
            If Not _sortPackoutReports Then
                Detail.SortFields.Clear()
            End If
            ' No SortOrder is set on these two fields, so the GroupField default applies.
            Dim sizeSortField As New DevExpress.XtraReports.UI.GroupField("ProductSizeCode")
            Dim productsortField As New DevExpress.XtraReports.UI.GroupField("ProductCode")

            Detail.SortFields.Add(sizeSortField)
            Detail.SortFields.Add(productsortField)
        End If

        ' Assigned after the sort fields and the cell binding are configured, using the same table
        ' as the cell binding.
        Me.DataSource = _packoutReportDt

        '   Load the tipped fruit reportsource
        Dim args1 As New vw_RunPackoutTipped.FilterArguments
        ' The same packrun filter as the main data, but expressed through the typed
        ' FilterArguments of the tipped view.
        args1.PackrunId("=") = _packrunId
        ' Loaded for every run, even though the UseEvtaLiaDocuments branch of the header handler
        ' does not use this table.
        _tippedReportDt = New vw_RunPackoutTipped(_sysArgs, Nothing).ListAsDataTable(args1)

        With Registry.AppReg(_sysArgs)
            ' The registry is read again here, not from a cached field, so the visibility reflects
            ' the setting at the time of loading.
            XrTableCell31.Visible = .FruitTippedAndProductInOnPackrun
            XrTableCell33.Visible = .FruitTippedAndProductInOnPackrun
            lblFruitTipped.Visible = .FruitTippedAndProductInOnPackrun
            lblProductIn.Visible = .FruitTippedAndProductInOnPackrun
        End With
    End Sub

#End Region

#Region "   Report Header before print"

    ''' <summary>
    ''' Runs each time GroupHeader3 prints, and reads PackrunId from the report's current row.
    ''' </summary>
    Private Sub ReportHeader_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles GroupHeader3.BeforePrint
        If Registry.AppReg(_sysArgs).UseEvtaLiaDocuments Then
            '   Determine if the tipped fruit report should be printed
            Dim pr As New Packrun
            pr.OpenRecord(Me.GetCurrentColumnValue("PackrunId"))
            ' Both values must be zero to skip the subreport; for example, TippedQuantity 0 with
            ' Inweight 150 still attaches it.
            Dim tr As Boolean = pr.TippedQuantity > 0 OrElse pr.Inweight > 0

            '   If the tipped fruit report should be printed
            If tr Then
                Dim tippedRpt As New RunPackoutTippedReportEvtaLia
                ' The current-row value is converted with CInt, so a non-numeric PackrunId would
                ' throw here.
                tippedRpt.PackrunId = CInt(Me.GetCurrentColumnValue("PackrunId"))
                srTippedReport.ReportSource = tippedRpt
            End If
        Else
            '   If there is some tipped fruit
            If _tippedReportDt.Rows.Count > 0 Then
                '   Load the tipped fruit report
                Dim rptObj As New RunPackoutTippedReport
                rptObj.DataSource = _tippedReportDt
                srTippedReport.ReportSource = rptObj
            End If
        End If
    End Sub

#End Region


End Class
