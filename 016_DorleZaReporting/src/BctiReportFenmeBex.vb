' Fills in the header of a DevExpress payment-invoice report from the payment invoice given to the
' constructor, the application registry settings and the first row of the bound DataTable. It can
' also put a cover letter with a page break ahead of the invoice. The constructor stores the
' system arguments and the invoice, which both header routines read later. When the report
' renders, the report header's BeforePrint calls LoadReportHeaderDetails, and that calls
' SetGrowerAddress. The report footer's BeforePrint calls LoadReportFooterDetail.
Imports DevExpress.XtraReports.UI
Imports System.Drawing.Printing
Imports System.Text
Imports Torvovia.Interfaces
Imports DorleZa.BusinessObjects
Imports DorleZa.RegistryWrappers
Imports DevExpress.XtraPrinting
Imports Torvovia.Core

Partial Public Class BctiReportFenmeBex
    Inherits DevExpress.XtraReports.UI.XtraReport

    ''' <summary>
    ''' These are controls placed by the designer. The code below sets text, images or visibility on
    ''' only some of them.
    ''' </summary>
    Friend WithEvents lblFromAddress As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents txtDocName As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents pbLogo As DevExpress.XtraReports.UI.XRPictureBox
    Friend WithEvents lblGrowerAddress As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents txtGrowerNo As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents txtDatePaid As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents txtInvoiceNo As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents txtPoolGstNo As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents txtGrowerGstNo As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel9 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel7 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel5 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel3 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents txtProduct As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents txtPaymentPool As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents txtBinsTipped As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel12 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLine1 As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents XrLabel11 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel10 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents txtInvoiceNetTotal As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel27 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents txtSaleGst As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblSalesGst As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblTotalSales As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel18 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel19 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents txtCostNetTotal As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents txtCostGst As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents txtSaleNetTotal As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel24 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel25 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents subAverageSize As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents XrTableCell31 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents txtNotes As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel14 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLine2 As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents XrPanel1 As DevExpress.XtraReports.UI.XRPanel
    Friend WithEvents XrPanel2 As DevExpress.XtraReports.UI.XRPanel
    Friend WithEvents XrPanel3 As DevExpress.XtraReports.UI.XRPanel
    Friend WithEvents subCostTypes As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents XrLabel17 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel1 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrPageBreak1 As DevExpress.XtraReports.UI.XRPageBreak
    Friend WithEvents txtCoverLetter As DevExpress.XtraReports.UI.XRRichText
    Friend WithEvents XrLabel20 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel21 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrPanel4 As DevExpress.XtraReports.UI.XRPanel
    Friend WithEvents pbLogoTop As DevExpress.XtraReports.UI.XRPictureBox
    Friend WithEvents pnlImASpace As DevExpress.XtraReports.UI.XRPanel
    Friend WithEvents lblICreateSpace As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel22 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents txtTotalKgs As DevExpress.XtraReports.UI.XRLabel

    ''' <summary>
    ''' CType will not convert a DataSource that is some other type. The header code reads Rows(0),
    ''' so the bound table must hold at least one row before the header prints.
    ''' </summary>
    Private ReadOnly Property ReportData As DataTable
        Get
            Return CType(MyBase.DataSource, DataTable)
        End Get
    End Property

    ''' <summary>
    ''' Set once in the constructor and only read afterwards, by the print-time handlers.
    ''' </summary>
    Private _sysArgs As ISystemArguments
    Private _paymentInvoice As PaymentInvoice

    ''' <summary>
    ''' When isDraft is true, the watermark is added once here, so it appears on every rendering of
    ''' this instance.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments, paymentInvoice As PaymentInvoice, isDraft As Boolean)
        ' This call is required by the designer
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        _sysArgs = sysArgs
        _paymentInvoice = paymentInvoice
        If isDraft Then
            WatermarkGenerator.AddWaterMark(Me, WatermarkGenerator.WaterMarkType.Draft)
        End If
    End Sub

    ''' <summary>
    ''' BeforePrint runs just before the band renders, so values set here show in the output.
    ''' </summary>
    Private Sub ReportHeader_BeforePrint(sender As Object, e As PrintEventArgs) Handles ReportHeader.BeforePrint
        LoadReportHeaderDetails()
    End Sub

    Private Sub ReportFooter_BeforePrint(sender As Object, e As PrintEventArgs) Handles ReportFooter.BeforePrint
        LoadReportFooterDetail()
    End Sub

    Private Sub LoadReportHeaderDetails()
        ' This pool is opened from the current row's PaymentPoolId only to reach its payment run's
        ' cover-letter path.
        Dim paymentPool = New PaymentPool(_sysArgs)
        paymentPool.OpenRecord(GetCurrentColumnValue("PaymentPoolId"))
        Dim bctiFilePath = paymentPool.PaymentRun.BctiCoverLetterPath

        ' The cover letter shows only when a path is set and the registry flag is on. In that case
        ' the spacer panel and label are hidden so the letter takes their place. Otherwise the
        ' letter, its page break and the top logo are all hidden.
        If (Not String.IsNullOrEmpty(bctiFilePath)) AndAlso Registry.AppReg(_sysArgs).EnableBCTICoverPage Then
            txtCoverLetter.Visible = True
            XrPageBreak1.Visible = True
            ' The file is read when the header prints, so the path must be reachable from the
            ' machine producing the report.
            txtCoverLetter.LoadFile(bctiFilePath)
            txtCoverLetter.Padding = New PaddingInfo(4, 0, 0, 0)
            pnlImASpace.Visible = False
            lblICreateSpace.Visible = False
        Else
            txtCoverLetter.Visible = False
            XrPageBreak1.Visible = False
            pbLogoTop.Visible = False
        End If

        Dim appReg = Registry.AppReg(_sysArgs)
        lblFromAddress.Text = appReg.PaymentInvoiceAddressText
        pbLogo.Image = appReg.InvoiceLogo
        pbLogoTop.Image = appReg.InvoiceLogo
        Dim paymentInvoiceTypeOfAddressToUseId = appReg.PaymentInvoiceAddressTypeId
        Dim poolGstNo = appReg.OrganisationGstNumber
        Dim docName = appReg.SupplierPaymentDOCName
        ' The registry's address type picks which of the supplier entity's addresses is printed.
        SetGrowerAddress(paymentInvoiceTypeOfAddressToUseId)

        txtGrowerNo.Text = _paymentInvoice.Supplier.SupplierCode
        ' In a custom format the slash is the culture's date separator, so the output is day,
        ' month and four-digit year, zero-padded, joined by that separator.
        txtDatePaid.Text = _paymentInvoice.InvoiceDate.ToString("dd/MM/yyyy")
        txtInvoiceNo.Text = _paymentInvoice.InvoiceNumber
        txtPoolGstNo.Text = poolGstNo
        txtGrowerGstNo.Text = _paymentInvoice.Supplier.Entity.GstRegistrationNo
        txtPaymentPool.Text = _paymentInvoice.PaymentPool.PaymentPoolDescription
        ' An empty registry value keeps the document name set in the designer.
        If Not String.IsNullOrEmpty(docName) Then
            txtDocName.Text = docName
        End If

        ' The tipped-bin totals and the product description both come from this first row. Any
        ' later rows are not consulted here.
        Dim firstRecord = ReportData.Rows(0)

        ' GetInwards BinCount and KGS Total
        Dim paymentPool2 = New PaymentPool(_sysArgs)
        ' A second pool is opened from the first row so that its payment run's start and end dates
        ' can bound the inwards query.
        paymentPool2.OpenRecord(CType(firstRecord("PaymentPoolId"), Integer))

        Dim args = New vw_BctiReportInwardsBins.FilterArguments()
        ' The filter selects inwards bins receipted within the run's date range for the first
        ' row's supplier only.
        args.ReceiptedDateRangeSet(paymentPool2.PaymentRun.StartDate, paymentPool2.PaymentRun.EndDate)
        args.SupplierId("=") = CType(firstRecord("SupplierId"), Integer)

        Dim vw = New vw_BctiReportInwardsBins(_sysArgs, Nothing).ListAsDataTable(args)
        ' Both sums run over every returned row. An empty result gives 0 bins and 0 kg.
        Dim inwardBins = Aggregate s In vw Into Sum(s.NzInt("TippedBins"))
        Dim totalKgs = Aggregate s In vw Into Sum(s.NzDec("TippedWeight"))

        txtBinsTipped.Text = CStr(inwardBins)
        ' As a worked example, 12345.5 formats as "12,345.50". A zero total has no integer digit
        ' for the # placeholders to show, so it prints as ".00".
        txtTotalKgs.Text = Format(totalKgs, "#,#.00")

        txtProduct.Text = ReportData.Rows(0).NzStr("ProduceDescription")

    End Sub

    ''' <summary>
    ''' Builds the multi-line grower address. The first line is always the supplier description. Up
    ''' to three address lines follow, taken from the first entity address whose EntityAddressTypeId
    ''' equals the given type. A type of zero or less, or no matching address, leaves only the
    ''' description.
    ''' </summary>
    Private Sub SetGrowerAddress(invoiceAddressTypeId As Integer)
        Dim txt = New StringBuilder
        Dim supplierDetail = _paymentInvoice.Supplier
        txt.Append(String.Format("{0}{1}", supplierDetail.SupplierDescription, vbNewLine))

        If invoiceAddressTypeId > 0 Then
            Dim grower = _paymentInvoice.Supplier.Entity
            Dim growerAddress = grower.EntityAddresss.
                    Where(Function(s) CType(s.GetDataRowValue("EntityAddressTypeId"), Integer) = invoiceAddressTypeId).
                    FirstOrDefault()
            If growerAddress IsNot Nothing Then
                ' Trim drops the joining space when either part is empty. For example, an empty
                ' street number with road "Main Rd" gives "Main Rd", and two empty parts give "",
                ' which is then skipped.
                Dim line1 = String.Format("{0} {1}", growerAddress.StreetNumber, growerAddress.StreetRoad).Trim()
                Dim line2 = growerAddress.Suburb
                Dim line3 = String.Format("{0} {1}", growerAddress.CityTown, growerAddress.PostalCode).Trim()

                ' Each line is added only when it is non-empty, so missing parts leave no blank
                ' lines.
                If Not String.IsNullOrEmpty(line1) Then txt.Append(String.Format("{0}{1}", line1, vbNewLine))
                If Not String.IsNullOrEmpty(line2) Then txt.Append(String.Format("{0}{1}", line2, vbNewLine))
                If Not String.IsNullOrEmpty(line3) Then txt.Append(String.Format("{0}{1}", line3, vbNewLine))
            End If
        End If

        ' Every appended line ends with vbNewLine, the last one included, so the label text always
        ' ends with a line break.
        lblGrowerAddress.Text = txt.ToString
    End Sub

End Class
