' Fills a pallet card report from the DataTable bound as its DataSource just before the report
' header prints. The header handler passes that same table to a product sub-report, copies
' organisation details from the first row onto labels, picks a product description and a logo, and
' rewrites the first row's LabelPrefix. The export flag decides whether the market grid is shown
' and filled, and the card format supplies the prefix and the preferred logo. The handler reads
' the card format, so it relies on the constructor that takes one.
Imports DorleZa.BusinessObjects
Imports DevExpress.XtraReports.UI
Imports System.Drawing.Printing
Imports System.IO
Imports Torvovia.Interfaces

Public Class SelriVelPalletCard

#Region "Variables"

    Private _cardFormat As PalletCardFormat
    Private _sysArgs As ISystemArguments
    Private _isExport As Boolean

#End Region

#Region "Public Routines"
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal cardFormat As PalletCardFormat, ByVal isExport As Boolean)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _cardFormat = cardFormat
        _sysArgs = sysArgs
        _isExport = isExport
    End Sub

#End Region

    Private Sub ReportHeader_BeforePrint(sender As Object, e As PrintEventArgs) Handles ReportHeader.BeforePrint

        ' Every lookup below reads row 0, so the table needs at least one row.
        Dim dt As DataTable = DataSource


        Dim report As New SelriVelProductSubReport
        report.DataSource = dt
        report.DataAdapter = Nothing
        report.DataMember = ""

        XrSubProduct.ReportSource = report

        XrLabel16.Text = dt.Rows(0)("OrganisationName")
        XrLabel14.Text = $"{dt.Rows(0)("OrganisationAddress1")}, {dt.Rows(0)("OrganisationAddress2")}, {dt.Rows(0)("OrganisationAddress3")}"
        XrLabel24.Text = $"Phone: {dt.Rows(0)("OrganisationPhone")}, Fax: {dt.Rows(0)("OrganisationFax")}, Email: {dt.Rows(0)("OrganisationEmail")}"
        PopulateProductDescription(dt)
        PopulateLogo(dt)

        ' With prefix "PC" and pallet number 1234 this gives "PC 1234", while an empty prefix
        ' leaves just 1234.
        If Not String.IsNullOrEmpty(_cardFormat.LabelPrefix) Then
            dt.Rows(0)("LabelPrefix") = $"{_cardFormat.LabelPrefix} {dt(0)("PalletNumber")}"
        Else
            dt.Rows(0)("LabelPrefix") = dt(0)("PalletNumber")
        End If

        ' Local cards hide the grid and never query markets.
        If _isExport Then
            XrLabel32.Text = "Export"
            ShowExportGrid(_isExport)
            SetMarketDetails(dt)
        Else
            XrLabel32.Text = "Local"
            ShowExportGrid(_isExport)
        End If

    End Sub

    Private Sub SetMarketDetails(ByVal dt As Data.DataTable)
        Dim palletId As Integer
        Dim count = 1
        Dim dtAvail As New DataTable
        ' The pallet number reopens the pallet record, and its ID keys the available-markets
        ' query.
        Dim palletNumber As String = dt.Rows(0)!PalletNumber

        Dim pallet As New BusinessObjects.Pallet(_sysArgs)
        pallet.OpenRecordByPalletNumber(palletNumber)

        palletId = pallet.ID
        dtAvail = (New Market(_sysArgs)).LoadAvailableMarketsForPallet(palletId)

        ' Markets fill XrTableCell1, XrTableCell2 and onward in query order, with count as the
        ' 1-based cell index.
        For Each _dRow As DataRow In dtAvail.Rows
            AddDataToGrid(count, _dRow!MarketDescription)

            count += 1
        Next
    End Sub

    Private Sub AddDataToGrid(count As Integer, market As String)
        ' A market beyond the last existing cell fails the lookup, and the empty Catch drops it
        ' without notice.
        Try
            FindControl($"XrTableCell{count}", True).Text = market
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ShowExportGrid(export As Boolean)

        XrTable1.Visible = export
        XrLabel33.Visible = export
        XrLabel35.Visible = export
        XrLabel34.Visible = export
        XrLabel36.Visible = export
    End Sub

    Private Sub PopulateProductDescription(ByVal dt As Data.DataTable)
        ' Rows with 40, 60 and 60 units give the description of the first 60-unit row.
        Dim productDescr As String = dt.AsEnumerable().Where(Function(t) t.Item("Units") = dt.AsEnumerable().Max(Function(y) y.Item("Units"))).ElementAtOrDefault(0).Item("ProductDescription")

        ' The same description goes to lblProdDesc1 through lblProdDesc3, and a missing label is
        ' skipped.
        For index = 1 To 3
            Try
                Dim lbl As XRLabel = FindControl(String.Format("lblProdDesc{0}", index, dt(0)("PalletNumber")), True)
                lbl.Text = productDescr
            Catch ex As Exception
            End Try
        Next

    End Sub

    Private Sub PopulateLogo(ByVal dt As Data.DataTable)
        Try
            ' The card format's logo bytes come first, and the organisation logo from row 0 is the
            ' fallback.
            Dim ms As MemoryStream = If(_cardFormat.PalletCardLogo Is Nothing, Nothing, New MemoryStream(_cardFormat.PalletCardLogo))
            pbCompanyLogo.Image = If(ms Is Nothing, Nothing, System.Drawing.Image.FromStream(ms))


            If pbCompanyLogo.Image Is Nothing AndAlso dt(0)("OrganisationLogo") IsNot Nothing Then
                pbCompanyLogo.Image = dt(0)!OrganisationLogo
            End If

        Catch ex As Exception
            ' Unreadable image bytes leave the card with no logo.
            pbCompanyLogo.Image = Nothing
        End Try
    End Sub

End Class
