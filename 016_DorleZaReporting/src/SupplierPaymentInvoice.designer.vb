<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SupplierPaymentInvoice
	Inherits DevExpress.XtraReports.UI.XtraReport

	'XtraReport overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing AndAlso (components IsNot Nothing) Then
			components.Dispose()
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Required by the XtraReports Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the report Designer
	'It can be modified using the report Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        Me.PageHeader = New DevExpress.XtraReports.UI.PageHeaderBand()
        Me.XrTable5 = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow3 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell16 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblGstNumber = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow4 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell18 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell11 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow5 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell19 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell12 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow6 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell20 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell13 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTable4 = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow15 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.lblCustomerName = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow23 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell24 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow16 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.lblSupplierAddress0 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow18 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.lblSupplierAddress1 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow19 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.lblSupplierAddress2 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow17 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.lblSupplierAddress3 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow1 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.lblSupplierAddress4 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow2 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.lblSupplierAddress5 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblDocName = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblOrganisationName = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrTable2 = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow9 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell3 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblAddress1 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow10 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell4 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblAddress2 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow11 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell17 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblAddress3 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow12 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell23 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblPhone = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow13 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell25 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblFax = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow14 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell27 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblEmail = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrPictureBox1 = New DevExpress.XtraReports.UI.XRPictureBox()
        Me.PageFooter = New DevExpress.XtraReports.UI.PageFooterBand()
        Me.ghPayments = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.xrsubPayments = New DevExpress.XtraReports.UI.XRSubreport()
        Me.GroupFooter1 = New DevExpress.XtraReports.UI.GroupFooterBand()
        Me.GroupFooter2 = New DevExpress.XtraReports.UI.GroupFooterBand()
        Me.XrLine1 = New DevExpress.XtraReports.UI.XRLine()
        Me.tblTotals = New DevExpress.XtraReports.UI.XRTable()
        Me.tblRowSubTotal = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell2 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblSubTotal = New DevExpress.XtraReports.UI.XRTableCell()
        Me.tblRowGstTotal = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell1 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblTotalGst = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow20 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.lblTotal = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblTotalValue = New DevExpress.XtraReports.UI.XRTableCell()
        Me.SupplierPaymentInvoiceDataSource1 = New DorleZa.Reporting.SupplierPaymentInvoiceDataSource()
        Me.ghInvoiceHeader = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.lblGSTNo = New DevExpress.XtraReports.UI.XRLabel()
        Me.ghCosts = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.xrsubCosts = New DevExpress.XtraReports.UI.XRSubreport()
        Me.GroupFooter3 = New DevExpress.XtraReports.UI.GroupFooterBand()
        Me.ghProductSupplied = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.xrsubProductSupplied = New DevExpress.XtraReports.UI.XRSubreport()
        CType(Me.XrTable5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XrTable4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XrTable2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tblTotals, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SupplierPaymentInvoiceDataSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.Dpi = 100.0!
        Me.Detail.HeightF = 0.0!
        Me.Detail.Name = "Detail"
        Me.Detail.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.Detail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'TopMargin
        '
        Me.TopMargin.Dpi = 100.0!
        Me.TopMargin.HeightF = 10.41667!
        Me.TopMargin.Name = "TopMargin"
        Me.TopMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.TopMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'BottomMargin
        '
        Me.BottomMargin.Dpi = 100.0!
        Me.BottomMargin.HeightF = 29.75006!
        Me.BottomMargin.Name = "BottomMargin"
        Me.BottomMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.BottomMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'PageHeader
        '
        Me.PageHeader.Dpi = 100.0!
        Me.PageHeader.HeightF = 0.0!
        Me.PageHeader.Name = "PageHeader"
        '
        'XrTable5
        '
        Me.XrTable5.Dpi = 100.0!
        Me.XrTable5.LocationFloat = New DevExpress.Utils.PointFloat(494.0834!, 149.7083!)
        Me.XrTable5.Name = "XrTable5"
        Me.XrTable5.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow3, Me.XrTableRow4, Me.XrTableRow5, Me.XrTableRow6})
        Me.XrTable5.SizeF = New System.Drawing.SizeF(282.4166!, 80.0!)
        Me.XrTable5.StylePriority.UseTextAlignment = False
        Me.XrTable5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrTableRow3
        '
        Me.XrTableRow3.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell16, Me.lblGstNumber})
        Me.XrTableRow3.Dpi = 100.0!
        Me.XrTableRow3.Name = "XrTableRow3"
        Me.XrTableRow3.Weight = 0.781249836023527R
        '
        'XrTableCell16
        '
        Me.XrTableCell16.Dpi = 100.0!
        Me.XrTableCell16.Name = "XrTableCell16"
        Me.XrTableCell16.Text = "Invoice Number"
        Me.XrTableCell16.Weight = 0.966405952253344R
        '
        'lblGstNumber
        '
        Me.lblGstNumber.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PaymentInvoicePayments.InvoiceNumber")})
        Me.lblGstNumber.Dpi = 100.0!
        Me.lblGstNumber.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.lblGstNumber.Name = "lblGstNumber"
        Me.lblGstNumber.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 0, 0, 0, 100.0!)
        Me.lblGstNumber.StylePriority.UseFont = False
        Me.lblGstNumber.StylePriority.UsePadding = False
        Me.lblGstNumber.Weight = 1.20451787246309R
        '
        'XrTableRow4
        '
        Me.XrTableRow4.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell18, Me.XrTableCell11})
        Me.XrTableRow4.Dpi = 100.0!
        Me.XrTableRow4.Name = "XrTableRow4"
        Me.XrTableRow4.Weight = 0.78124990150898R
        '
        'XrTableCell18
        '
        Me.XrTableCell18.Dpi = 100.0!
        Me.XrTableCell18.Name = "XrTableCell18"
        Me.XrTableCell18.Text = "Invoice Date"
        Me.XrTableCell18.Weight = 0.966405952253344R
        '
        'XrTableCell11
        '
        Me.XrTableCell11.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PaymentInvoicePayments.InvoiceDate", "{0:dd/MM/yyyy}")})
        Me.XrTableCell11.Dpi = 100.0!
        Me.XrTableCell11.Multiline = True
        Me.XrTableCell11.Name = "XrTableCell11"
        Me.XrTableCell11.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 0, 0, 0, 100.0!)
        Me.XrTableCell11.StylePriority.UsePadding = False
        Me.XrTableCell11.StylePriority.UseTextAlignment = False
        Me.XrTableCell11.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.XrTableCell11.Weight = 1.20451787246309R
        '
        'XrTableRow5
        '
        Me.XrTableRow5.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell19, Me.XrTableCell12})
        Me.XrTableRow5.Dpi = 100.0!
        Me.XrTableRow5.Name = "XrTableRow5"
        Me.XrTableRow5.Weight = 0.781249794794291R
        '
        'XrTableCell19
        '
        Me.XrTableCell19.Dpi = 100.0!
        Me.XrTableCell19.Name = "XrTableCell19"
        Me.XrTableCell19.Text = "Payment Run Dates"
        Me.XrTableCell19.Weight = 0.966405952253344R
        '
        'XrTableCell12
        '
        Me.XrTableCell12.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PaymentInvoicePayments.StartDate", "{0:dd/MM/yyyy}")})
        Me.XrTableCell12.Dpi = 100.0!
        Me.XrTableCell12.Name = "XrTableCell12"
        Me.XrTableCell12.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 0, 0, 0, 100.0!)
        Me.XrTableCell12.StylePriority.UsePadding = False
        Me.XrTableCell12.Weight = 1.20451787246309R
        '
        'XrTableRow6
        '
        Me.XrTableRow6.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell20, Me.XrTableCell13})
        Me.XrTableRow6.Dpi = 100.0!
        Me.XrTableRow6.Name = "XrTableRow6"
        Me.XrTableRow6.Weight = 0.781249767653467R
        '
        'XrTableCell20
        '
        Me.XrTableCell20.Dpi = 100.0!
        Me.XrTableCell20.Name = "XrTableCell20"
        Me.XrTableCell20.Weight = 0.966405952253344R
        '
        'XrTableCell13
        '
        Me.XrTableCell13.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PaymentInvoicePayments.EndDate", "{0:dd/MM/yyyy}")})
        Me.XrTableCell13.Dpi = 100.0!
        Me.XrTableCell13.Name = "XrTableCell13"
        Me.XrTableCell13.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 0, 0, 0, 100.0!)
        Me.XrTableCell13.StylePriority.UsePadding = False
        Me.XrTableCell13.Weight = 1.20451787246309R
        '
        'XrTable4
        '
        Me.XrTable4.Dpi = 100.0!
        Me.XrTable4.LocationFloat = New DevExpress.Utils.PointFloat(22.41669!, 134.7083!)
        Me.XrTable4.Name = "XrTable4"
        Me.XrTable4.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow15, Me.XrTableRow23, Me.XrTableRow16, Me.XrTableRow18, Me.XrTableRow19, Me.XrTableRow17, Me.XrTableRow1, Me.XrTableRow2})
        Me.XrTable4.SizeF = New System.Drawing.SizeF(315.7405!, 160.0!)
        Me.XrTable4.StylePriority.UseTextAlignment = False
        Me.XrTable4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrTableRow15
        '
        Me.XrTableRow15.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lblCustomerName})
        Me.XrTableRow15.Dpi = 100.0!
        Me.XrTableRow15.Name = "XrTableRow15"
        Me.XrTableRow15.Weight = 0.781249836023527R
        '
        'lblCustomerName
        '
        Me.lblCustomerName.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PaymentInvoicePayments.SupplierDescription")})
        Me.lblCustomerName.Dpi = 100.0!
        Me.lblCustomerName.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCustomerName.Name = "lblCustomerName"
        Me.lblCustomerName.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 0, 0, 0, 100.0!)
        Me.lblCustomerName.StylePriority.UseFont = False
        Me.lblCustomerName.StylePriority.UsePadding = False
        Me.lblCustomerName.Weight = 2.42708312988281R
        '
        'XrTableRow23
        '
        Me.XrTableRow23.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell24})
        Me.XrTableRow23.Dpi = 100.0!
        Me.XrTableRow23.Name = "XrTableRow23"
        Me.XrTableRow23.Weight = 0.78124990150898R
        '
        'XrTableCell24
        '
        Me.XrTableCell24.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PaymentInvoicePayments.EntityName")})
        Me.XrTableCell24.Dpi = 100.0!
        Me.XrTableCell24.Name = "XrTableCell24"
        Me.XrTableCell24.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 0, 0, 0, 100.0!)
        Me.XrTableCell24.StylePriority.UsePadding = False
        Me.XrTableCell24.Text = "[GrowerCode]"
        Me.XrTableCell24.Weight = 2.42708312988281R
        '
        'XrTableRow16
        '
        Me.XrTableRow16.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lblSupplierAddress0})
        Me.XrTableRow16.Dpi = 100.0!
        Me.XrTableRow16.Name = "XrTableRow16"
        Me.XrTableRow16.Weight = 0.78124990150898R
        '
        'lblSupplierAddress0
        '
        Me.lblSupplierAddress0.Dpi = 100.0!
        Me.lblSupplierAddress0.Multiline = True
        Me.lblSupplierAddress0.Name = "lblSupplierAddress0"
        Me.lblSupplierAddress0.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 0, 0, 0, 100.0!)
        Me.lblSupplierAddress0.StylePriority.UsePadding = False
        Me.lblSupplierAddress0.StylePriority.UseTextAlignment = False
        Me.lblSupplierAddress0.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lblSupplierAddress0.Weight = 2.42708312988281R
        '
        'XrTableRow18
        '
        Me.XrTableRow18.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lblSupplierAddress1})
        Me.XrTableRow18.Dpi = 100.0!
        Me.XrTableRow18.Name = "XrTableRow18"
        Me.XrTableRow18.Weight = 0.781249794794291R
        '
        'lblSupplierAddress1
        '
        Me.lblSupplierAddress1.Dpi = 100.0!
        Me.lblSupplierAddress1.Name = "lblSupplierAddress1"
        Me.lblSupplierAddress1.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 0, 0, 0, 100.0!)
        Me.lblSupplierAddress1.StylePriority.UsePadding = False
        Me.lblSupplierAddress1.Weight = 2.42708312988281R
        '
        'XrTableRow19
        '
        Me.XrTableRow19.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lblSupplierAddress2})
        Me.XrTableRow19.Dpi = 100.0!
        Me.XrTableRow19.Name = "XrTableRow19"
        Me.XrTableRow19.Weight = 0.781249767653467R
        '
        'lblSupplierAddress2
        '
        Me.lblSupplierAddress2.Dpi = 100.0!
        Me.lblSupplierAddress2.Name = "lblSupplierAddress2"
        Me.lblSupplierAddress2.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 0, 0, 0, 100.0!)
        Me.lblSupplierAddress2.StylePriority.UsePadding = False
        Me.lblSupplierAddress2.Weight = 2.42708312988281R
        '
        'XrTableRow17
        '
        Me.XrTableRow17.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lblSupplierAddress3})
        Me.XrTableRow17.Dpi = 100.0!
        Me.XrTableRow17.Name = "XrTableRow17"
        Me.XrTableRow17.Weight = 0.781249767653467R
        '
        'lblSupplierAddress3
        '
        Me.lblSupplierAddress3.Dpi = 100.0!
        Me.lblSupplierAddress3.Name = "lblSupplierAddress3"
        Me.lblSupplierAddress3.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 0, 0, 0, 100.0!)
        Me.lblSupplierAddress3.StylePriority.UsePadding = False
        Me.lblSupplierAddress3.Weight = 2.42708312988281R
        '
        'XrTableRow1
        '
        Me.XrTableRow1.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lblSupplierAddress4})
        Me.XrTableRow1.Dpi = 100.0!
        Me.XrTableRow1.Name = "XrTableRow1"
        Me.XrTableRow1.Weight = 0.781249767653467R
        '
        'lblSupplierAddress4
        '
        Me.lblSupplierAddress4.Dpi = 100.0!
        Me.lblSupplierAddress4.Name = "lblSupplierAddress4"
        Me.lblSupplierAddress4.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 0, 0, 0, 100.0!)
        Me.lblSupplierAddress4.StylePriority.UsePadding = False
        Me.lblSupplierAddress4.Weight = 2.42708312988281R
        '
        'XrTableRow2
        '
        Me.XrTableRow2.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lblSupplierAddress5})
        Me.XrTableRow2.Dpi = 100.0!
        Me.XrTableRow2.Name = "XrTableRow2"
        Me.XrTableRow2.Weight = 0.781249767653467R
        '
        'lblSupplierAddress5
        '
        Me.lblSupplierAddress5.Dpi = 100.0!
        Me.lblSupplierAddress5.Name = "lblSupplierAddress5"
        Me.lblSupplierAddress5.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 0, 0, 0, 100.0!)
        Me.lblSupplierAddress5.StylePriority.UsePadding = False
        Me.lblSupplierAddress5.Weight = 2.42708312988281R
        '
        'lblDocName
        '
        Me.lblDocName.Dpi = 100.0!
        Me.lblDocName.Font = New System.Drawing.Font("Tahoma", 11.0!)
        Me.lblDocName.LocationFloat = New DevExpress.Utils.PointFloat(192.8333!, 35.00001!)
        Me.lblDocName.Name = "lblDocName"
        Me.lblDocName.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblDocName.SizeF = New System.Drawing.SizeF(360.0432!, 20.0!)
        Me.lblDocName.StylePriority.UseFont = False
        Me.lblDocName.StylePriority.UseTextAlignment = False
        Me.lblDocName.Text = "SUPPLIER PAYMENT INVOICE"
        Me.lblDocName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'lblOrganisationName
        '
        Me.lblOrganisationName.Dpi = 100.0!
        Me.lblOrganisationName.Font = New System.Drawing.Font("Tahoma", 15.0!, System.Drawing.FontStyle.Bold)
        Me.lblOrganisationName.LocationFloat = New DevExpress.Utils.PointFloat(192.8333!, 10.00001!)
        Me.lblOrganisationName.Name = "lblOrganisationName"
        Me.lblOrganisationName.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblOrganisationName.SizeF = New System.Drawing.SizeF(360.0432!, 25.0!)
        Me.lblOrganisationName.StylePriority.UseFont = False
        Me.lblOrganisationName.StylePriority.UseTextAlignment = False
        Me.lblOrganisationName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'XrTable2
        '
        Me.XrTable2.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.XrTable2.Dpi = 100.0!
        Me.XrTable2.LocationFloat = New DevExpress.Utils.PointFloat(553.8765!, 10.0!)
        Me.XrTable2.Name = "XrTable2"
        Me.XrTable2.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow9, Me.XrTableRow10, Me.XrTableRow11, Me.XrTableRow12, Me.XrTableRow13, Me.XrTableRow14})
        Me.XrTable2.SizeF = New System.Drawing.SizeF(223.6235!, 120.0!)
        Me.XrTable2.StylePriority.UseBorders = False
        Me.XrTable2.StylePriority.UseTextAlignment = False
        Me.XrTable2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrTableRow9
        '
        Me.XrTableRow9.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell3, Me.lblAddress1})
        Me.XrTableRow9.Dpi = 100.0!
        Me.XrTableRow9.Name = "XrTableRow9"
        Me.XrTableRow9.Weight = 1.0R
        '
        'XrTableCell3
        '
        Me.XrTableCell3.Dpi = 100.0!
        Me.XrTableCell3.Name = "XrTableCell3"
        Me.XrTableCell3.Weight = 0.5829785548073232R
        '
        'lblAddress1
        '
        Me.lblAddress1.Dpi = 100.0!
        Me.lblAddress1.Name = "lblAddress1"
        Me.lblAddress1.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 10, 0, 0, 100.0!)
        Me.lblAddress1.StylePriority.UsePadding = False
        Me.lblAddress1.StylePriority.UseTextAlignment = False
        Me.lblAddress1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lblAddress1.Weight = 2.065765506714406R
        '
        'XrTableRow10
        '
        Me.XrTableRow10.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell4, Me.lblAddress2})
        Me.XrTableRow10.Dpi = 100.0!
        Me.XrTableRow10.Name = "XrTableRow10"
        Me.XrTableRow10.Weight = 1.0R
        '
        'XrTableCell4
        '
        Me.XrTableCell4.Dpi = 100.0!
        Me.XrTableCell4.Name = "XrTableCell4"
        Me.XrTableCell4.Weight = 0.5829785548073232R
        '
        'lblAddress2
        '
        Me.lblAddress2.Dpi = 100.0!
        Me.lblAddress2.Name = "lblAddress2"
        Me.lblAddress2.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 10, 0, 0, 100.0!)
        Me.lblAddress2.StylePriority.UsePadding = False
        Me.lblAddress2.StylePriority.UseTextAlignment = False
        Me.lblAddress2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lblAddress2.Weight = 2.065765506714406R
        '
        'XrTableRow11
        '
        Me.XrTableRow11.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell17, Me.lblAddress3})
        Me.XrTableRow11.Dpi = 100.0!
        Me.XrTableRow11.Name = "XrTableRow11"
        Me.XrTableRow11.Weight = 1.0R
        '
        'XrTableCell17
        '
        Me.XrTableCell17.Dpi = 100.0!
        Me.XrTableCell17.Name = "XrTableCell17"
        Me.XrTableCell17.Weight = 0.5829785548073232R
        '
        'lblAddress3
        '
        Me.lblAddress3.Dpi = 100.0!
        Me.lblAddress3.Name = "lblAddress3"
        Me.lblAddress3.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 10, 0, 0, 100.0!)
        Me.lblAddress3.StylePriority.UsePadding = False
        Me.lblAddress3.StylePriority.UseTextAlignment = False
        Me.lblAddress3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lblAddress3.Weight = 2.065765506714406R
        '
        'XrTableRow12
        '
        Me.XrTableRow12.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell23, Me.lblPhone})
        Me.XrTableRow12.Dpi = 100.0!
        Me.XrTableRow12.Name = "XrTableRow12"
        Me.XrTableRow12.Weight = 1.0R
        '
        'XrTableCell23
        '
        Me.XrTableCell23.Dpi = 100.0!
        Me.XrTableCell23.Name = "XrTableCell23"
        Me.XrTableCell23.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 10, 0, 0, 100.0!)
        Me.XrTableCell23.StylePriority.UsePadding = False
        Me.XrTableCell23.StylePriority.UseTextAlignment = False
        Me.XrTableCell23.Text = "Ph :"
        Me.XrTableCell23.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrTableCell23.Weight = 0.582979254832655R
        '
        'lblPhone
        '
        Me.lblPhone.Dpi = 100.0!
        Me.lblPhone.Name = "lblPhone"
        Me.lblPhone.Weight = 2.0657648066890686R
        '
        'XrTableRow13
        '
        Me.XrTableRow13.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell25, Me.lblFax})
        Me.XrTableRow13.Dpi = 100.0!
        Me.XrTableRow13.Name = "XrTableRow13"
        Me.XrTableRow13.Weight = 1.0R
        '
        'XrTableCell25
        '
        Me.XrTableCell25.Dpi = 100.0!
        Me.XrTableCell25.Name = "XrTableCell25"
        Me.XrTableCell25.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 10, 0, 0, 100.0!)
        Me.XrTableCell25.StylePriority.UsePadding = False
        Me.XrTableCell25.StylePriority.UseTextAlignment = False
        Me.XrTableCell25.Text = "Fax :"
        Me.XrTableCell25.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrTableCell25.Weight = 0.582979254832655R
        '
        'lblFax
        '
        Me.lblFax.Dpi = 100.0!
        Me.lblFax.Name = "lblFax"
        Me.lblFax.Weight = 2.0657648066890686R
        '
        'XrTableRow14
        '
        Me.XrTableRow14.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell27, Me.lblEmail})
        Me.XrTableRow14.Dpi = 100.0!
        Me.XrTableRow14.Name = "XrTableRow14"
        Me.XrTableRow14.Weight = 1.0R
        '
        'XrTableCell27
        '
        Me.XrTableCell27.Dpi = 100.0!
        Me.XrTableCell27.Name = "XrTableCell27"
        Me.XrTableCell27.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 10, 0, 0, 100.0!)
        Me.XrTableCell27.StylePriority.UsePadding = False
        Me.XrTableCell27.StylePriority.UseTextAlignment = False
        Me.XrTableCell27.Text = "Email :"
        Me.XrTableCell27.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrTableCell27.Weight = 0.582979254832655R
        '
        'lblEmail
        '
        Me.lblEmail.Dpi = 100.0!
        Me.lblEmail.Name = "lblEmail"
        Me.lblEmail.Weight = 2.0657648066890686R
        '
        'XrPictureBox1
        '
        Me.XrPictureBox1.Dpi = 100.0!
        Me.XrPictureBox1.LocationFloat = New DevExpress.Utils.PointFloat(9.5!, 10.0!)
        Me.XrPictureBox1.Name = "XrPictureBox1"
        Me.XrPictureBox1.SizeF = New System.Drawing.SizeF(183.3333!, 120.0!)
        Me.XrPictureBox1.Sizing = DevExpress.XtraPrinting.ImageSizeMode.Squeeze
        '
        'PageFooter
        '
        Me.PageFooter.Dpi = 100.0!
        Me.PageFooter.HeightF = 0.0!
        Me.PageFooter.Name = "PageFooter"
        '
        'ghPayments
        '
        Me.ghPayments.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.xrsubPayments})
        Me.ghPayments.Dpi = 100.0!
        Me.ghPayments.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("PaymentInvoiceId", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.ghPayments.HeightF = 40.20831!
        Me.ghPayments.Level = 1
        Me.ghPayments.Name = "ghPayments"
        '
        'xrsubPayments
        '
        Me.xrsubPayments.Dpi = 100.0!
        Me.xrsubPayments.LocationFloat = New DevExpress.Utils.PointFloat(10.0!, 0.0!)
        Me.xrsubPayments.Name = "xrsubPayments"
        Me.xrsubPayments.SizeF = New System.Drawing.SizeF(758.0!, 23.0!)
        '
        'GroupFooter1
        '
        Me.GroupFooter1.Dpi = 100.0!
        Me.GroupFooter1.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.GroupFooter1.HeightF = 0.0!
        Me.GroupFooter1.Level = 1
        Me.GroupFooter1.Name = "GroupFooter1"
        Me.GroupFooter1.StylePriority.UseFont = False
        '
        'GroupFooter2
        '
        Me.GroupFooter2.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLine1, Me.tblTotals})
        Me.GroupFooter2.Dpi = 100.0!
        Me.GroupFooter2.HeightF = 75.62498!
        Me.GroupFooter2.KeepTogether = True
        Me.GroupFooter2.Level = 2
        Me.GroupFooter2.Name = "GroupFooter2"
        Me.GroupFooter2.PageBreak = DevExpress.XtraReports.UI.PageBreak.BeforeBandExceptFirstEntry
        '
        'XrLine1
        '
        Me.XrLine1.Dpi = 100.0!
        Me.XrLine1.LocationFloat = New DevExpress.Utils.PointFloat(595.5424!, 10.00004!)
        Me.XrLine1.Name = "XrLine1"
        Me.XrLine1.SizeF = New System.Drawing.SizeF(172.458!, 4.041608!)
        '
        'tblTotals
        '
        Me.tblTotals.Borders = DevExpress.XtraPrinting.BorderSide.Top
        Me.tblTotals.Dpi = 100.0!
        Me.tblTotals.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.tblTotals.LocationFloat = New DevExpress.Utils.PointFloat(595.5424!, 14.04165!)
        Me.tblTotals.Name = "tblTotals"
        Me.tblTotals.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.tblRowSubTotal, Me.tblRowGstTotal, Me.XrTableRow20})
        Me.tblTotals.SizeF = New System.Drawing.SizeF(172.4581!, 60.0!)
        Me.tblTotals.StylePriority.UseBorders = False
        Me.tblTotals.StylePriority.UseFont = False
        Me.tblTotals.StylePriority.UseTextAlignment = False
        Me.tblTotals.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'tblRowSubTotal
        '
        Me.tblRowSubTotal.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell2, Me.lblSubTotal})
        Me.tblRowSubTotal.Dpi = 100.0!
        Me.tblRowSubTotal.Name = "tblRowSubTotal"
        Me.tblRowSubTotal.Weight = 0.781249794794291R
        '
        'XrTableCell2
        '
        Me.XrTableCell2.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrTableCell2.Dpi = 100.0!
        Me.XrTableCell2.Name = "XrTableCell2"
        Me.XrTableCell2.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 2, 0, 0, 100.0!)
        Me.XrTableCell2.StylePriority.UseBorders = False
        Me.XrTableCell2.StylePriority.UsePadding = False
        Me.XrTableCell2.StylePriority.UseTextAlignment = False
        Me.XrTableCell2.Text = "Sub Total"
        Me.XrTableCell2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrTableCell2.Weight = 0.733347833815283R
        '
        'lblSubTotal
        '
        Me.lblSubTotal.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.lblSubTotal.Dpi = 100.0!
        Me.lblSubTotal.Name = "lblSubTotal"
        Me.lblSubTotal.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 5, 0, 0, 100.0!)
        Me.lblSubTotal.StylePriority.UseBorders = False
        Me.lblSubTotal.StylePriority.UsePadding = False
        Me.lblSubTotal.StylePriority.UseTextAlignment = False
        Me.lblSubTotal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.lblSubTotal.Weight = 1.31477562313773R
        '
        'tblRowGstTotal
        '
        Me.tblRowGstTotal.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell1, Me.lblTotalGst})
        Me.tblRowGstTotal.Dpi = 100.0!
        Me.tblRowGstTotal.Name = "tblRowGstTotal"
        Me.tblRowGstTotal.Weight = 0.781249794794291R
        '
        'XrTableCell1
        '
        Me.XrTableCell1.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrTableCell1.Dpi = 100.0!
        Me.XrTableCell1.Name = "XrTableCell1"
        Me.XrTableCell1.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 2, 0, 0, 100.0!)
        Me.XrTableCell1.StylePriority.UseBorders = False
        Me.XrTableCell1.StylePriority.UsePadding = False
        Me.XrTableCell1.StylePriority.UseTextAlignment = False
        Me.XrTableCell1.Text = "GST"
        Me.XrTableCell1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrTableCell1.Weight = 0.733347833815283R
        '
        'lblTotalGst
        '
        Me.lblTotalGst.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.lblTotalGst.Dpi = 100.0!
        Me.lblTotalGst.Name = "lblTotalGst"
        Me.lblTotalGst.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 5, 0, 0, 100.0!)
        Me.lblTotalGst.StylePriority.UseBorders = False
        Me.lblTotalGst.StylePriority.UsePadding = False
        Me.lblTotalGst.StylePriority.UseTextAlignment = False
        Me.lblTotalGst.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.lblTotalGst.Weight = 1.31477562313773R
        '
        'XrTableRow20
        '
        Me.XrTableRow20.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lblTotal, Me.lblTotalValue})
        Me.XrTableRow20.Dpi = 100.0!
        Me.XrTableRow20.Name = "XrTableRow20"
        Me.XrTableRow20.Weight = 0.781249794794291R
        '
        'lblTotal
        '
        Me.lblTotal.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.lblTotal.Dpi = 100.0!
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 2, 0, 0, 100.0!)
        Me.lblTotal.StylePriority.UseBorders = False
        Me.lblTotal.StylePriority.UsePadding = False
        Me.lblTotal.StylePriority.UseTextAlignment = False
        Me.lblTotal.Text = "Total"
        Me.lblTotal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.lblTotal.Weight = 0.733347833815283R
        '
        'lblTotalValue
        '
        Me.lblTotalValue.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.lblTotalValue.Dpi = 100.0!
        Me.lblTotalValue.Name = "lblTotalValue"
        Me.lblTotalValue.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 5, 0, 0, 100.0!)
        Me.lblTotalValue.StylePriority.UseBorders = False
        Me.lblTotalValue.StylePriority.UsePadding = False
        Me.lblTotalValue.StylePriority.UseTextAlignment = False
        Me.lblTotalValue.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.lblTotalValue.Weight = 1.31477562313773R
        '
        'SupplierPaymentInvoiceDataSource1
        '
        Me.SupplierPaymentInvoiceDataSource1.DataSetName = "SupplierPaymentInvoiceDataSource"
        Me.SupplierPaymentInvoiceDataSource1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'ghInvoiceHeader
        '
        Me.ghInvoiceHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lblGSTNo, Me.XrPictureBox1, Me.XrTable2, Me.lblOrganisationName, Me.lblDocName, Me.XrTable4, Me.XrTable5})
        Me.ghInvoiceHeader.Dpi = 100.0!
        Me.ghInvoiceHeader.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("InvoiceNumber", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.ghInvoiceHeader.HeightF = 301.2917!
        Me.ghInvoiceHeader.Level = 3
        Me.ghInvoiceHeader.Name = "ghInvoiceHeader"
        Me.ghInvoiceHeader.RepeatEveryPage = True
        '
        'lblGSTNo
        '
        Me.lblGSTNo.Dpi = 100.0!
        Me.lblGSTNo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGSTNo.LocationFloat = New DevExpress.Utils.PointFloat(192.8332!, 54.99999!)
        Me.lblGSTNo.Name = "lblGSTNo"
        Me.lblGSTNo.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblGSTNo.SizeF = New System.Drawing.SizeF(360.0432!, 20.0!)
        Me.lblGSTNo.StylePriority.UseFont = False
        Me.lblGSTNo.StylePriority.UseTextAlignment = False
        Me.lblGSTNo.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'ghCosts
        '
        Me.ghCosts.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.xrsubCosts})
        Me.ghCosts.Dpi = 100.0!
        Me.ghCosts.HeightF = 53.95832!
        Me.ghCosts.Name = "ghCosts"
        '
        'xrsubCosts
        '
        Me.xrsubCosts.Dpi = 100.0!
        Me.xrsubCosts.LocationFloat = New DevExpress.Utils.PointFloat(9.499979!, 18.00003!)
        Me.xrsubCosts.Name = "xrsubCosts"
        Me.xrsubCosts.SizeF = New System.Drawing.SizeF(758.5!, 23.0!)
        '
        'GroupFooter3
        '
        Me.GroupFooter3.Dpi = 100.0!
        Me.GroupFooter3.HeightF = 0.0!
        Me.GroupFooter3.Name = "GroupFooter3"
        '
        'ghProductSupplied
        '
        Me.ghProductSupplied.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.xrsubProductSupplied})
        Me.ghProductSupplied.Dpi = 100.0!
        Me.ghProductSupplied.HeightF = 42.70833!
        Me.ghProductSupplied.Level = 2
        Me.ghProductSupplied.Name = "ghProductSupplied"
        '
        'xrsubProductSupplied
        '
        Me.xrsubProductSupplied.Dpi = 100.0!
        Me.xrsubProductSupplied.LocationFloat = New DevExpress.Utils.PointFloat(9.999974!, 0.0!)
        Me.xrsubProductSupplied.Name = "xrsubProductSupplied"
        Me.xrsubProductSupplied.SizeF = New System.Drawing.SizeF(758.5!, 23.0!)
        '
        'SupplierPaymentInvoice
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.TopMargin, Me.BottomMargin, Me.PageHeader, Me.PageFooter, Me.ghPayments, Me.GroupFooter1, Me.GroupFooter2, Me.ghInvoiceHeader, Me.ghCosts, Me.GroupFooter3, Me.ghProductSupplied})
        Me.DataMember = "vw_PaymentInvoicePayments"
        Me.DataSource = Me.SupplierPaymentInvoiceDataSource1
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.Margins = New System.Drawing.Printing.Margins(28, 21, 10, 30)
        Me.PageHeight = 1169
        Me.PageWidth = 827
        Me.PaperKind = System.Drawing.Printing.PaperKind.A4
        Me.ScriptLanguage = DevExpress.XtraReports.ScriptLanguage.VisualBasic
        Me.ShowPrintMarginsWarning = False
        Me.Version = "16.2"
        CType(Me.XrTable5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XrTable4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XrTable2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tblTotals, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SupplierPaymentInvoiceDataSource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents TopMargin As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMargin As DevExpress.XtraReports.UI.BottomMarginBand
    Friend WithEvents PageHeader As DevExpress.XtraReports.UI.PageHeaderBand
    Friend WithEvents XrPictureBox1 As DevExpress.XtraReports.UI.XRPictureBox
    Friend WithEvents XrTable2 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow9 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblAddress1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow10 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell4 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblAddress2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow11 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell17 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblAddress3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow12 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell23 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblPhone As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow13 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell25 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblFax As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow14 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell27 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblEmail As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblOrganisationName As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblDocName As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents PageFooter As DevExpress.XtraReports.UI.PageFooterBand
    Friend WithEvents XrTable4 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow15 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblCustomerName As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow16 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblSupplierAddress0 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow18 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblSupplierAddress1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow19 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblSupplierAddress2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow17 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblSupplierAddress3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTable5 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow3 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell16 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblGstNumber As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow4 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell18 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell11 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow5 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell19 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell12 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow6 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell20 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell13 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents ghPayments As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents GroupFooter1 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents XrTableRow23 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell24 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupFooter2 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents SupplierPaymentInvoiceDataSource1 As DorleZa.Reporting.SupplierPaymentInvoiceDataSource
    Friend WithEvents ghInvoiceHeader As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents xrsubPayments As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents ghCosts As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents xrsubCosts As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents GroupFooter3 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents XrTableRow1 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblSupplierAddress4 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow2 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblSupplierAddress5 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblGSTNo As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents tblTotals As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow20 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblTotal As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblTotalValue As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents tblRowGstTotal As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblTotalGst As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrLine1 As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents tblRowSubTotal As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblSubTotal As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents ghProductSupplied As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents xrsubProductSupplied As DevExpress.XtraReports.UI.XRSubreport
End Class
