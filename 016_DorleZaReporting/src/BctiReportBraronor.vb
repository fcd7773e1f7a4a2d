' Builds the printed payment invoice for one supplier payment from three sources: a PaymentInvoice
' passed in, application registry settings, and the DataTable the report is bound to. The
' constructor only stores its inputs and may add a watermark, so nothing on the page is filled
' until printing starts. When the report header prints, LoadReportHeaderDetails opens the payment
' pool to decide whether a cover letter page appears. It then fills the header labels from the
' registry and the invoice, and calls SetGrowerAddress for the address block. When the footer
' prints, the footer handler hands off to LoadReportFooterDetail.
Imports DorleZa.BusinessObjects
Imports DorleZa.Interfaces
Imports Torvovia.Interfaces
Imports Torvovia.Reporting
Imports System.Text
Imports DorleZa.RegistryWrappers
Imports Torvovia.Core
Imports System.Drawing.Printing

Partial Public Class BctiReportBraronor
    Inherits DevExpress.XtraReports.UI.XtraReport

    Friend WithEvents XrLabel8 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel9 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel6 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel7 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel5 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel3 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents txtProduct As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents txtPaymentPool As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents txtCommissionRate As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel12 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLine1 As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents XrLabel11 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel10 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents txtInvoiceNetTotal As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel27 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents txtSaleGst As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel15 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel16 As DevExpress.XtraReports.UI.XRLabel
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
    Friend WithEvents lblFromAddress As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents txtDocName As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents pbLogo As DevExpress.XtraReports.UI.XRPictureBox
    Friend WithEvents lblGrowerAddress As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents txtGrowerNo As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents txtDatePaid As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents txtInvoiceNo As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents txtPoolGstNo As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents txtGrowerGstNo As DevExpress.XtraReports.UI.XRLabel

#Region "Class Variables"

    ''' <summary>
    ''' Set once in the constructor and used later by the print handlers to open records and read
    ''' registry settings.
    ''' </summary>
    Private _sysArgs As ISystemArguments
    Private _paymentInvoice As PaymentInvoice

#End Region

#Region "Class Properties"

    ''' <summary>
    ''' Header code reads Rows(0) through this property, so DataSource must be a DataTable with at
    ''' least one row by the time the header prints.
    ''' </summary>
    Private ReadOnly Property ReportData As DataTable
        Get
            Return CType(Me.DataSource, DataTable)
        End Get
    End Property

#End Region

#Region "Constructors"

    ''' <summary>
    ''' isDraft only adds a Draft watermark and leaves the invoice content unchanged.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal paymentInvoice As PaymentInvoice, ByVal isDraft As Boolean)

        Me.InitializeComponent()

        _sysArgs = sysArgs
        _paymentInvoice = paymentInvoice
        If isDraft Then
            WatermarkGenerator.AddWaterMark(Me, WatermarkGenerator.WaterMarkType.Draft)
        End If
    End Sub

#End Region

#Region "Form Events"

    ''' <summary>
    ''' Header fields are filled here rather than in the constructor because GetCurrentColumnValue
    ''' needs the bound data to be positioned on a row.
    ''' </summary>
    Private Sub ReportHeader_BeforePrint(sender As Object, e As PrintEventArgs) Handles ReportHeader.BeforePrint
        LoadReportHeaderDetails()
    End Sub


    Private Sub ReportFooter_BeforePrint(sender As Object, e As PrintEventArgs) Handles ReportFooter.BeforePrint
        LoadReportFooterDetail()
    End Sub

#End Region

#Region "Procedures"

    Private Sub LoadReportHeaderDetails()
        Dim paymentRun As New PaymentPool(_sysArgs)
        ' The pool is opened by the PaymentPoolId in the current data row, not through
        ' _paymentInvoice.PaymentPool, which is used below only for its description.
        paymentRun.OpenRecord(GetCurrentColumnValue("PaymentPoolId"))
        Dim coverLetterPath As String = paymentRun.PaymentRun.BctiCoverLetterPath
        ' The cover letter appears only when both conditions hold. For example, a path is set but
        ' EnableBCTICoverPage is false: the else branch runs, hiding the letter, its page break
        ' and the top logo.
        If Not String.IsNullOrEmpty(coverLetterPath) AndAlso Registry.AppReg(_sysArgs).EnableBCTICoverPage Then
            txtCoverLetter.Visible = True
            XrPageBreak1.Visible = True
            txtCoverLetter.LoadFile(coverLetterPath)
            txtCoverLetter.Padding = New DevExpress.XtraPrinting.PaddingInfo(4, 0, 0, 0)
            ' These two spacing controls are hidden only when the cover letter is shown; otherwise
            ' they keep their designed visibility.
            pnlImASpace.Visible = False
            lblICreateSpace.Visible = False
        Else
            txtCoverLetter.Visible = False
            XrPageBreak1.Visible = False
            pbLogoTop.Visible = False
        End If

        ' Registry values are captured in one With block so they can be used after it ends.
        Dim invoiceAddressTypeId As Integer
        Dim orgGstNumber As String
        Dim supplierPaymentDocName As String
        With Registry.AppReg(_sysArgs)
            lblFromAddress.Text = .PaymentInvoiceAddressText
            pbLogo.Image = .InvoiceLogo
            pbLogoTop.Image = .InvoiceLogo
            invoiceAddressTypeId = .PaymentInvoiceAddressTypeId
            orgGstNumber = .OrganisationGstNumber
            supplierPaymentDocName = .SupplierPaymentDOCName
        End With
        ' The address type read from the registry picks which of the supplier's addresses is
        ' printed.
        SetGrowerAddress(invoiceAddressTypeId)
        txtGrowerNo.Text = _paymentInvoice.Supplier.SupplierCode
        txtDatePaid.Text = _paymentInvoice.InvoiceDate.ToString("dd/MM/yyyy")
        txtInvoiceNo.Text = _paymentInvoice.InvoiceNumber
        txtPoolGstNo.Text = orgGstNumber
        txtGrowerGstNo.Text = _paymentInvoice.Supplier.Entity.GstRegistrationNo
        txtPaymentPool.Text = _paymentInvoice.PaymentPool.PaymentPoolDescription
        ' An empty registry name leaves txtDocName with its designed text.
        If Not String.IsNullOrEmpty(supplierPaymentDocName) Then
            txtDocName.Text = supplierPaymentDocName
        End If

        ' The commission rate comes from the first cost line whose cost type is a commission cost,
        ' and it shows that type's DefaultRate, not any amount on the line.
        Dim commissionCostType As CostType = _paymentInvoice.PaymentInvoiceCostLines.Where(Function(line) line.CostType.IsCommissionCost).Select(Function(line) line.CostType).FirstOrDefault()
        ' With no commission line, txtCommissionRate keeps its designed text.
        If commissionCostType IsNot Nothing Then
            ' The "n" format follows the current culture. Where it gives two decimals, a
            ' DefaultRate of 7.5 prints as "7.50%".
            txtCommissionRate.Text = String.Format("{0}%", commissionCostType.DefaultRate.ToString("n"))
        End If

        ' Product text is taken from the first data row only, regardless of which row is current.
        txtProduct.Text = ReportData.Rows(0).NzStr("ProduceDescription")
    End Sub

    ''' <summary>
    ''' The supplier description is always the first line, followed by up to three lines from the
    ''' first address whose type matches. A type id of zero or less, or no matching address, leaves
    ''' only the description line.
    ''' </summary>
    Private Sub SetGrowerAddress(invoiceAddressTypeId As Integer)

        Dim sb As New StringBuilder
        sb.Append(String.Format("{0}{1}", _paymentInvoice.Supplier.SupplierDescription, vbCrLf))

        If invoiceAddressTypeId > 0 Then
            Dim address As EntityAddress = _paymentInvoice.Supplier.Entity.EntityAddresss.Where(Function(e) e.EntityAddressTypeId = invoiceAddressTypeId).FirstOrDefault
            If address IsNot Nothing Then

                ' Joining with a space and then trimming drops a missing part. StreetNumber ""
                ' with StreetRoad "Main Rd" gives " Main Rd", which becomes "Main Rd"; if both
                ' parts are empty the result is "" and the line is skipped.
                Dim streetNumberRoad As String = String.Format("{0} {1}", address.StreetNumber, address.StreetRoad).Trim()
                Dim suburb As String = address.Suburb
                Dim cityTown As String = String.Format("{0} {1}", address.CityTown, address.PostalCode).Trim()

                If Not String.IsNullOrEmpty(streetNumberRoad) Then
                    sb.Append(String.Format("{0}{1}", streetNumberRoad, vbCrLf))
                End If
                If Not String.IsNullOrEmpty(suburb) Then
                    sb.Append(String.Format("{0}{1}", suburb, vbCrLf))
                End If
                If Not String.IsNullOrEmpty(cityTown) Then
                    sb.Append(String.Format("{0}{1}", cityTown, vbCrLf))
                End If
            End If
        End If

        ' Every appended line ends in vbCrLf, including the last, so the text always ends with a
        ' line break.
        lblGrowerAddress.Text = sb.ToString
    End Sub

#End Region

End Class
