<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SupplierPaymentInvoiceCentral
    Inherits DevExpress.XtraReports.UI.XtraReport

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the report Designer
    Private components As System.ComponentModel.IContainer

    ' NOTE: The following procedure is required by the report Designer
    ' It can be modified using the report Designer.  
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        Me.XrPageInfo1 = New DevExpress.XtraReports.UI.XRPageInfo()
        Me.PageHeader = New DevExpress.XtraReports.UI.PageHeaderBand()
        Me.XrTable5 = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow5 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell12 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell13 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow2 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell14 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell15 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow3 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell16 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblGstNumber = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow4 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell18 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell11 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow1 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell9 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell10 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTable4 = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow15 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell3 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblCustomerName = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow23 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell4 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell24 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow16 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell5 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblSupplierAddress0 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow18 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell6 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblSupplierAddress1 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow19 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell7 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblSupplierAddress2 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow17 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell8 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblSupplierAddress3 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblDocName = New DevExpress.XtraReports.UI.XRLabel()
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
        Me.packagingChargesSubReport = New DevExpress.XtraReports.UI.XRSubreport()
        Me.SupplierPaymentInvoiceDataSource1 = New DorleZa.Reporting.SupplierPaymentInvoiceDataSource()
        Me.Vw_PaymentInvoicePaymentsTableAdapter = New DorleZa.Reporting.SupplierPaymentInvoiceDataSourceTableAdapters.vw_PaymentInvoicePaymentsTableAdapter()
        Me.ghInvoiceHeader = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.lblPhone = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel9 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel6 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel7 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel4 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel5 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel2 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel3 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel1 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrTable2 = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow6 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.lblBuyerAddress0 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow9 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.lblBuyerAddress1 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow10 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.lblBuyerAddress2 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow11 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.lblBuyerAddress3 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow12 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.lblBuyerAddress4 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblGSTNo = New DevExpress.XtraReports.UI.XRLabel()
        Me.ghCosts = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.xrsubCosts = New DevExpress.XtraReports.UI.XRSubreport()
        Me.GroupFooter3 = New DevExpress.XtraReports.UI.GroupFooterBand()
        Me.ghProductSupplied = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.xrsubProductSupplied = New DevExpress.XtraReports.UI.XRSubreport()
        Me.GroupFooter4 = New DevExpress.XtraReports.UI.GroupFooterBand()
        Me.txtAdditionalNote = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel8 = New DevExpress.XtraReports.UI.XRLabel()
        CType(Me.XrTable5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XrTable4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tblTotals, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SupplierPaymentInvoiceDataSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XrTable2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.HeightF = 0.0!
        Me.Detail.Name = "Detail"
        Me.Detail.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.Detail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'TopMargin
        '
        Me.TopMargin.HeightF = 10.41667!
        Me.TopMargin.Name = "TopMargin"
        Me.TopMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.TopMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'BottomMargin
        '
        Me.BottomMargin.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrPageInfo1})
        Me.BottomMargin.HeightF = 32.37502!
        Me.BottomMargin.Name = "BottomMargin"
        Me.BottomMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.BottomMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'XrPageInfo1
        '
        Me.XrPageInfo1.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.XrPageInfo1.LocationFloat = New DevExpress.Utils.PointFloat(668.5001!, 6.666692!)
        Me.XrPageInfo1.Name = "XrPageInfo1"
        Me.XrPageInfo1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrPageInfo1.SizeF = New System.Drawing.SizeF(100.0!, 23.0!)
        Me.XrPageInfo1.StylePriority.UseFont = False
        Me.XrPageInfo1.TextFormatString = "Page {0} of {1}"
        '
        'PageHeader
        '
        Me.PageHeader.HeightF = 0.0!
        Me.PageHeader.Name = "PageHeader"
        '
        'XrTable5
        '
        Me.XrTable5.LocationFloat = New DevExpress.Utils.PointFloat(396.9354!, 220.8333!)
        Me.XrTable5.Name = "XrTable5"
        Me.XrTable5.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow5, Me.XrTableRow2, Me.XrTableRow3, Me.XrTableRow4, Me.XrTableRow1})
        Me.XrTable5.SizeF = New System.Drawing.SizeF(371.0645!, 100.0!)
        Me.XrTable5.StylePriority.UseTextAlignment = False
        Me.XrTable5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrTableRow5
        '
        Me.XrTableRow5.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell12, Me.XrTableCell13})
        Me.XrTableRow5.Name = "XrTableRow5"
        Me.XrTableRow5.Weight = 0.781249836023527R
        '
        'XrTableCell12
        '
        Me.XrTableCell12.Name = "XrTableCell12"
        Me.XrTableCell12.Text = "Grower GST No:"
        Me.XrTableCell12.Weight = 0.7594174880441433R
        '
        'XrTableCell13
        '
        Me.XrTableCell13.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[vw_PaymentInvoicePayments.GstRegistrationNo]")})
        Me.XrTableCell13.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.XrTableCell13.Name = "XrTableCell13"
        Me.XrTableCell13.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 0, 0, 0, 100.0!)
        Me.XrTableCell13.StylePriority.UseFont = False
        Me.XrTableCell13.StylePriority.UsePadding = False
        Me.XrTableCell13.Weight = 1.4115063366722909R
        '
        'XrTableRow2
        '
        Me.XrTableRow2.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell14, Me.XrTableCell15})
        Me.XrTableRow2.Name = "XrTableRow2"
        Me.XrTableRow2.Weight = 0.781249836023527R
        '
        'XrTableCell14
        '
        Me.XrTableCell14.Name = "XrTableCell14"
        Me.XrTableCell14.Weight = 0.7594174880441433R
        '
        'XrTableCell15
        '
        Me.XrTableCell15.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.XrTableCell15.Name = "XrTableCell15"
        Me.XrTableCell15.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 0, 0, 0, 100.0!)
        Me.XrTableCell15.StylePriority.UseFont = False
        Me.XrTableCell15.StylePriority.UsePadding = False
        Me.XrTableCell15.Weight = 1.4115063366722909R
        '
        'XrTableRow3
        '
        Me.XrTableRow3.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell16, Me.lblGstNumber})
        Me.XrTableRow3.Name = "XrTableRow3"
        Me.XrTableRow3.Weight = 0.781249836023527R
        '
        'XrTableCell16
        '
        Me.XrTableCell16.Name = "XrTableCell16"
        Me.XrTableCell16.Text = "Payment Reference:"
        Me.XrTableCell16.Weight = 0.7594174880441433R
        '
        'lblGstNumber
        '
        Me.lblGstNumber.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[vw_PaymentInvoicePayments.InvoiceNumber]")})
        Me.lblGstNumber.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.lblGstNumber.Name = "lblGstNumber"
        Me.lblGstNumber.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 0, 0, 0, 100.0!)
        Me.lblGstNumber.StylePriority.UseFont = False
        Me.lblGstNumber.StylePriority.UsePadding = False
        Me.lblGstNumber.Weight = 1.4115063366722909R
        '
        'XrTableRow4
        '
        Me.XrTableRow4.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell18, Me.XrTableCell11})
        Me.XrTableRow4.Name = "XrTableRow4"
        Me.XrTableRow4.Weight = 0.78124990150898R
        '
        'XrTableCell18
        '
        Me.XrTableCell18.Name = "XrTableCell18"
        Me.XrTableCell18.Text = "Invoice Date:"
        Me.XrTableCell18.Weight = 0.7594174880441433R
        '
        'XrTableCell11
        '
        Me.XrTableCell11.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[vw_PaymentInvoicePayments.InvoiceDate]")})
        Me.XrTableCell11.Multiline = True
        Me.XrTableCell11.Name = "XrTableCell11"
        Me.XrTableCell11.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 0, 0, 0, 100.0!)
        Me.XrTableCell11.StylePriority.UsePadding = False
        Me.XrTableCell11.StylePriority.UseTextAlignment = False
        Me.XrTableCell11.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.XrTableCell11.TextFormatString = "{0:dd/MM/yyyy}"
        Me.XrTableCell11.Weight = 1.4115063366722909R
        '
        'XrTableRow1
        '
        Me.XrTableRow1.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell9, Me.XrTableCell10})
        Me.XrTableRow1.Name = "XrTableRow1"
        Me.XrTableRow1.Weight = 0.78124990150898R
        '
        'XrTableCell9
        '
        Me.XrTableCell9.Name = "XrTableCell9"
        Me.XrTableCell9.Text = "Currency:"
        Me.XrTableCell9.Weight = 0.7594174880441433R
        '
        'XrTableCell10
        '
        Me.XrTableCell10.Name = "XrTableCell10"
        Me.XrTableCell10.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 0, 0, 0, 100.0!)
        Me.XrTableCell10.StylePriority.UsePadding = False
        Me.XrTableCell10.StylePriority.UseTextAlignment = False
        Me.XrTableCell10.Text = "NZD"
        Me.XrTableCell10.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.XrTableCell10.Weight = 1.4115063366722909R
        '
        'XrTable4
        '
        Me.XrTable4.LocationFloat = New DevExpress.Utils.PointFloat(397.4356!, 86.79161!)
        Me.XrTable4.Name = "XrTable4"
        Me.XrTable4.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow15, Me.XrTableRow23, Me.XrTableRow16, Me.XrTableRow18, Me.XrTableRow19, Me.XrTableRow17})
        Me.XrTable4.SizeF = New System.Drawing.SizeF(371.0645!, 120.0!)
        Me.XrTable4.StylePriority.UseTextAlignment = False
        Me.XrTable4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrTableRow15
        '
        Me.XrTableRow15.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell3, Me.lblCustomerName})
        Me.XrTableRow15.Name = "XrTableRow15"
        Me.XrTableRow15.Weight = 0.781249836023527R
        '
        'XrTableCell3
        '
        Me.XrTableCell3.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTableCell3.Name = "XrTableCell3"
        Me.XrTableCell3.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 0, 0, 0, 100.0!)
        Me.XrTableCell3.StylePriority.UseFont = False
        Me.XrTableCell3.StylePriority.UsePadding = False
        Me.XrTableCell3.Text = "Grower:"
        Me.XrTableCell3.Weight = 1.612066975509238R
        '
        'lblCustomerName
        '
        Me.lblCustomerName.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[vw_PaymentInvoicePayments.SupplierDescription]")})
        Me.lblCustomerName.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCustomerName.Name = "lblCustomerName"
        Me.lblCustomerName.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 0, 0, 0, 100.0!)
        Me.lblCustomerName.StylePriority.UseFont = False
        Me.lblCustomerName.StylePriority.UsePadding = False
        Me.lblCustomerName.Weight = 2.9963004306292564R
        '
        'XrTableRow23
        '
        Me.XrTableRow23.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell4, Me.XrTableCell24})
        Me.XrTableRow23.Name = "XrTableRow23"
        Me.XrTableRow23.Weight = 0.78124990150898R
        '
        'XrTableCell4
        '
        Me.XrTableCell4.Name = "XrTableCell4"
        Me.XrTableCell4.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 0, 0, 0, 100.0!)
        Me.XrTableCell4.StylePriority.UsePadding = False
        Me.XrTableCell4.Weight = 1.612066975509238R
        '
        'XrTableCell24
        '
        Me.XrTableCell24.Name = "XrTableCell24"
        Me.XrTableCell24.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 0, 0, 0, 100.0!)
        Me.XrTableCell24.StylePriority.UsePadding = False
        Me.XrTableCell24.Weight = 2.9963004306292564R
        '
        'XrTableRow16
        '
        Me.XrTableRow16.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell5, Me.lblSupplierAddress0})
        Me.XrTableRow16.Name = "XrTableRow16"
        Me.XrTableRow16.Weight = 0.78124990150898R
        '
        'XrTableCell5
        '
        Me.XrTableCell5.Name = "XrTableCell5"
        Me.XrTableCell5.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 0, 0, 0, 100.0!)
        Me.XrTableCell5.StylePriority.UsePadding = False
        Me.XrTableCell5.StylePriority.UseTextAlignment = False
        Me.XrTableCell5.Text = "Address:"
        Me.XrTableCell5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.XrTableCell5.Weight = 1.612066975509238R
        '
        'lblSupplierAddress0
        '
        Me.lblSupplierAddress0.Multiline = True
        Me.lblSupplierAddress0.Name = "lblSupplierAddress0"
        Me.lblSupplierAddress0.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 0, 0, 0, 100.0!)
        Me.lblSupplierAddress0.StylePriority.UsePadding = False
        Me.lblSupplierAddress0.StylePriority.UseTextAlignment = False
        Me.lblSupplierAddress0.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lblSupplierAddress0.Weight = 2.9963004306292564R
        '
        'XrTableRow18
        '
        Me.XrTableRow18.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell6, Me.lblSupplierAddress1})
        Me.XrTableRow18.Name = "XrTableRow18"
        Me.XrTableRow18.Weight = 0.781249794794291R
        '
        'XrTableCell6
        '
        Me.XrTableCell6.Name = "XrTableCell6"
        Me.XrTableCell6.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 0, 0, 0, 100.0!)
        Me.XrTableCell6.StylePriority.UsePadding = False
        Me.XrTableCell6.Weight = 1.612066975509238R
        '
        'lblSupplierAddress1
        '
        Me.lblSupplierAddress1.Name = "lblSupplierAddress1"
        Me.lblSupplierAddress1.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 0, 0, 0, 100.0!)
        Me.lblSupplierAddress1.StylePriority.UsePadding = False
        Me.lblSupplierAddress1.Weight = 2.9963004306292564R
        '
        'XrTableRow19
        '
        Me.XrTableRow19.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell7, Me.lblSupplierAddress2})
        Me.XrTableRow19.Name = "XrTableRow19"
        Me.XrTableRow19.Weight = 0.781249767653467R
        '
        'XrTableCell7
        '
        Me.XrTableCell7.Name = "XrTableCell7"
        Me.XrTableCell7.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 0, 0, 0, 100.0!)
        Me.XrTableCell7.StylePriority.UsePadding = False
        Me.XrTableCell7.Weight = 1.612066975509238R
        '
        'lblSupplierAddress2
        '
        Me.lblSupplierAddress2.Name = "lblSupplierAddress2"
        Me.lblSupplierAddress2.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 0, 0, 0, 100.0!)
        Me.lblSupplierAddress2.StylePriority.UsePadding = False
        Me.lblSupplierAddress2.Weight = 2.9963004306292564R
        '
        'XrTableRow17
        '
        Me.XrTableRow17.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell8, Me.lblSupplierAddress3})
        Me.XrTableRow17.Name = "XrTableRow17"
        Me.XrTableRow17.Weight = 0.781249767653467R
        '
        'XrTableCell8
        '
        Me.XrTableCell8.Name = "XrTableCell8"
        Me.XrTableCell8.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 0, 0, 0, 100.0!)
        Me.XrTableCell8.StylePriority.UsePadding = False
        Me.XrTableCell8.Weight = 1.612066975509238R
        '
        'lblSupplierAddress3
        '
        Me.lblSupplierAddress3.Name = "lblSupplierAddress3"
        Me.lblSupplierAddress3.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 0, 0, 0, 100.0!)
        Me.lblSupplierAddress3.StylePriority.UsePadding = False
        Me.lblSupplierAddress3.Weight = 2.9963004306292564R
        '
        'lblDocName
        '
        Me.lblDocName.Font = New System.Drawing.Font("Tahoma", 11.0!)
        Me.lblDocName.LocationFloat = New DevExpress.Utils.PointFloat(359.5!, 37.08334!)
        Me.lblDocName.Name = "lblDocName"
        Me.lblDocName.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblDocName.SizeF = New System.Drawing.SizeF(408.5002!, 32.5!)
        Me.lblDocName.StylePriority.UseFont = False
        Me.lblDocName.StylePriority.UseTextAlignment = False
        Me.lblDocName.Text = "SUPPLIER PAYMENT INVOICE"
        Me.lblDocName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'XrPictureBox1
        '
        Me.XrPictureBox1.LocationFloat = New DevExpress.Utils.PointFloat(9.499995!, 10.00001!)
        Me.XrPictureBox1.Name = "XrPictureBox1"
        Me.XrPictureBox1.SizeF = New System.Drawing.SizeF(350.0!, 120.0!)
        Me.XrPictureBox1.Sizing = DevExpress.XtraPrinting.ImageSizeMode.StretchImage
        '
        'PageFooter
        '
        Me.PageFooter.HeightF = 0.0!
        Me.PageFooter.Name = "PageFooter"
        '
        'ghPayments
        '
        Me.ghPayments.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.xrsubPayments})
        Me.ghPayments.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("PaymentInvoiceId", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.ghPayments.HeightF = 40.20831!
        Me.ghPayments.Level = 1
        Me.ghPayments.Name = "ghPayments"
        '
        'xrsubPayments
        '
        Me.xrsubPayments.LocationFloat = New DevExpress.Utils.PointFloat(10.0!, 0.0!)
        Me.xrsubPayments.Name = "xrsubPayments"
        Me.xrsubPayments.SizeF = New System.Drawing.SizeF(758.0!, 23.0!)
        '
        'GroupFooter1
        '
        Me.GroupFooter1.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.GroupFooter1.HeightF = 0.0!
        Me.GroupFooter1.Level = 1
        Me.GroupFooter1.Name = "GroupFooter1"
        Me.GroupFooter1.StylePriority.UseFont = False
        '
        'GroupFooter2
        '
        Me.GroupFooter2.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLine1, Me.tblTotals})
        Me.GroupFooter2.HeightF = 72.49998!
        Me.GroupFooter2.KeepTogether = True
        Me.GroupFooter2.Level = 2
        Me.GroupFooter2.Name = "GroupFooter2"
        Me.GroupFooter2.PageBreak = DevExpress.XtraReports.UI.PageBreak.BeforeBandExceptFirstEntry
        '
        'XrLine1
        '
        Me.XrLine1.LocationFloat = New DevExpress.Utils.PointFloat(595.5424!, 1.00004!)
        Me.XrLine1.Name = "XrLine1"
        Me.XrLine1.SizeF = New System.Drawing.SizeF(172.458!, 4.041608!)
        '
        'tblTotals
        '
        Me.tblTotals.Borders = DevExpress.XtraPrinting.BorderSide.Top
        Me.tblTotals.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.tblTotals.LocationFloat = New DevExpress.Utils.PointFloat(595.5424!, 5.04165!)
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
        Me.tblRowSubTotal.Name = "tblRowSubTotal"
        Me.tblRowSubTotal.Weight = 0.781249794794291R
        '
        'XrTableCell2
        '
        Me.XrTableCell2.Borders = DevExpress.XtraPrinting.BorderSide.None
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
        Me.tblRowGstTotal.Name = "tblRowGstTotal"
        Me.tblRowGstTotal.Weight = 0.781249794794291R
        '
        'XrTableCell1
        '
        Me.XrTableCell1.Borders = DevExpress.XtraPrinting.BorderSide.None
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
        Me.XrTableRow20.Name = "XrTableRow20"
        Me.XrTableRow20.Weight = 0.781249794794291R
        '
        'lblTotal
        '
        Me.lblTotal.Borders = DevExpress.XtraPrinting.BorderSide.None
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
        Me.lblTotalValue.Name = "lblTotalValue"
        Me.lblTotalValue.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 5, 0, 0, 100.0!)
        Me.lblTotalValue.StylePriority.UseBorders = False
        Me.lblTotalValue.StylePriority.UsePadding = False
        Me.lblTotalValue.StylePriority.UseTextAlignment = False
        Me.lblTotalValue.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.lblTotalValue.Weight = 1.31477562313773R
        '
        'packagingChargesSubReport
        '
        Me.packagingChargesSubReport.LocationFloat = New DevExpress.Utils.PointFloat(10.49995!, 9.999974!)
        Me.packagingChargesSubReport.Name = "packagingChargesSubReport"
        Me.packagingChargesSubReport.SizeF = New System.Drawing.SizeF(391.6667!, 23.0!)
        '
        'SupplierPaymentInvoiceDataSource1
        '
        Me.SupplierPaymentInvoiceDataSource1.DataSetName = "SupplierPaymentInvoiceDataSource"
        Me.SupplierPaymentInvoiceDataSource1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'Vw_PaymentInvoicePaymentsTableAdapter
        '
        Me.Vw_PaymentInvoicePaymentsTableAdapter.ClearBeforeFill = True
        '
        'ghInvoiceHeader
        '
        Me.ghInvoiceHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lblPhone, Me.XrLabel9, Me.XrLabel6, Me.XrLabel7, Me.XrLabel4, Me.XrLabel5, Me.XrLabel2, Me.XrLabel3, Me.XrLabel1, Me.XrTable2, Me.lblGSTNo, Me.XrPictureBox1, Me.lblDocName, Me.XrTable4, Me.XrTable5})
        Me.ghInvoiceHeader.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("InvoiceNumber", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.ghInvoiceHeader.HeightF = 398.1667!
        Me.ghInvoiceHeader.Level = 3
        Me.ghInvoiceHeader.Name = "ghInvoiceHeader"
        '
        'lblPhone
        '
        Me.lblPhone.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPhone.LocationFloat = New DevExpress.Utils.PointFloat(74.04162!, 260.8332!)
        Me.lblPhone.Name = "lblPhone"
        Me.lblPhone.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblPhone.SizeF = New System.Drawing.SizeF(209.7382!, 20.0!)
        Me.lblPhone.StylePriority.UseFont = False
        Me.lblPhone.StylePriority.UseTextAlignment = False
        Me.lblPhone.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrLabel9
        '
        Me.XrLabel9.LocationFloat = New DevExpress.Utils.PointFloat(10.49995!, 260.8332!)
        Me.XrLabel9.Name = "XrLabel9"
        Me.XrLabel9.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel9.SizeF = New System.Drawing.SizeF(63.54179!, 20.0!)
        Me.XrLabel9.StylePriority.UseTextAlignment = False
        Me.XrLabel9.Text = "Ph:"
        Me.XrLabel9.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrLabel6
        '
        Me.XrLabel6.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[vw_PaymentInvoicePayments.StartDateTime]")})
        Me.XrLabel6.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel6.LocationFloat = New DevExpress.Utils.PointFloat(100.0833!, 352.2916!)
        Me.XrLabel6.Name = "XrLabel6"
        Me.XrLabel6.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel6.SizeF = New System.Drawing.SizeF(183.6965!, 20.0!)
        Me.XrLabel6.StylePriority.UseFont = False
        Me.XrLabel6.StylePriority.UseTextAlignment = False
        Me.XrLabel6.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.XrLabel6.TextFormatString = "{0:dd/MM/yyyy}"
        '
        'XrLabel7
        '
        Me.XrLabel7.LocationFloat = New DevExpress.Utils.PointFloat(10.49995!, 352.2916!)
        Me.XrLabel7.Name = "XrLabel7"
        Me.XrLabel7.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel7.SizeF = New System.Drawing.SizeF(89.58334!, 20.0!)
        Me.XrLabel7.StylePriority.UseTextAlignment = False
        Me.XrLabel7.Text = "Packrun Date:"
        Me.XrLabel7.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrLabel4
        '
        Me.XrLabel4.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[vw_PaymentInvoicePayments.SupplierCode]")})
        Me.XrLabel4.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel4.LocationFloat = New DevExpress.Utils.PointFloat(100.0833!, 372.2916!)
        Me.XrLabel4.Name = "XrLabel4"
        Me.XrLabel4.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel4.SizeF = New System.Drawing.SizeF(183.6965!, 20.0!)
        Me.XrLabel4.StylePriority.UseFont = False
        Me.XrLabel4.StylePriority.UseTextAlignment = False
        Me.XrLabel4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrLabel5
        '
        Me.XrLabel5.LocationFloat = New DevExpress.Utils.PointFloat(10.49995!, 372.2916!)
        Me.XrLabel5.Name = "XrLabel5"
        Me.XrLabel5.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel5.SizeF = New System.Drawing.SizeF(89.58334!, 20.0!)
        Me.XrLabel5.StylePriority.UseTextAlignment = False
        Me.XrLabel5.Text = "Orchard:"
        Me.XrLabel5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrLabel2
        '
        Me.XrLabel2.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[vw_PaymentInvoicePayments.PackrunCode]")})
        Me.XrLabel2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel2.LocationFloat = New DevExpress.Utils.PointFloat(100.0833!, 332.2917!)
        Me.XrLabel2.Name = "XrLabel2"
        Me.XrLabel2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel2.SizeF = New System.Drawing.SizeF(183.6965!, 20.0!)
        Me.XrLabel2.StylePriority.UseFont = False
        Me.XrLabel2.StylePriority.UseTextAlignment = False
        Me.XrLabel2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrLabel3
        '
        Me.XrLabel3.LocationFloat = New DevExpress.Utils.PointFloat(10.49995!, 332.2917!)
        Me.XrLabel3.Name = "XrLabel3"
        Me.XrLabel3.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel3.SizeF = New System.Drawing.SizeF(89.58334!, 20.0!)
        Me.XrLabel3.StylePriority.UseTextAlignment = False
        Me.XrLabel3.Text = "Packrun No:"
        Me.XrLabel3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrLabel1
        '
        Me.XrLabel1.LocationFloat = New DevExpress.Utils.PointFloat(10.49983!, 300.8333!)
        Me.XrLabel1.Name = "XrLabel1"
        Me.XrLabel1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel1.SizeF = New System.Drawing.SizeF(63.54179!, 20.0!)
        Me.XrLabel1.StylePriority.UseTextAlignment = False
        Me.XrLabel1.Text = "GST No:"
        Me.XrLabel1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrTable2
        '
        Me.XrTable2.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrTable2.LocationFloat = New DevExpress.Utils.PointFloat(10.49995!, 146.7916!)
        Me.XrTable2.Name = "XrTable2"
        Me.XrTable2.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow6, Me.XrTableRow9, Me.XrTableRow10, Me.XrTableRow11, Me.XrTableRow12})
        Me.XrTable2.SizeF = New System.Drawing.SizeF(259.0401!, 99.99998!)
        Me.XrTable2.StylePriority.UseBorders = False
        Me.XrTable2.StylePriority.UseTextAlignment = False
        Me.XrTable2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrTableRow6
        '
        Me.XrTableRow6.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lblBuyerAddress0})
        Me.XrTableRow6.Name = "XrTableRow6"
        Me.XrTableRow6.Weight = 1.0R
        '
        'lblBuyerAddress0
        '
        Me.lblBuyerAddress0.Name = "lblBuyerAddress0"
        Me.lblBuyerAddress0.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 10, 0, 0, 100.0!)
        Me.lblBuyerAddress0.StylePriority.UsePadding = False
        Me.lblBuyerAddress0.StylePriority.UseTextAlignment = False
        Me.lblBuyerAddress0.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lblBuyerAddress0.Weight = 2.065765506714406R
        '
        'XrTableRow9
        '
        Me.XrTableRow9.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lblBuyerAddress1})
        Me.XrTableRow9.Name = "XrTableRow9"
        Me.XrTableRow9.Weight = 1.0R
        '
        'lblBuyerAddress1
        '
        Me.lblBuyerAddress1.Name = "lblBuyerAddress1"
        Me.lblBuyerAddress1.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 10, 0, 0, 100.0!)
        Me.lblBuyerAddress1.StylePriority.UsePadding = False
        Me.lblBuyerAddress1.StylePriority.UseTextAlignment = False
        Me.lblBuyerAddress1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lblBuyerAddress1.Weight = 2.065765506714406R
        '
        'XrTableRow10
        '
        Me.XrTableRow10.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lblBuyerAddress2})
        Me.XrTableRow10.Name = "XrTableRow10"
        Me.XrTableRow10.Weight = 1.0R
        '
        'lblBuyerAddress2
        '
        Me.lblBuyerAddress2.Name = "lblBuyerAddress2"
        Me.lblBuyerAddress2.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 10, 0, 0, 100.0!)
        Me.lblBuyerAddress2.StylePriority.UsePadding = False
        Me.lblBuyerAddress2.StylePriority.UseTextAlignment = False
        Me.lblBuyerAddress2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lblBuyerAddress2.Weight = 2.065765506714406R
        '
        'XrTableRow11
        '
        Me.XrTableRow11.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lblBuyerAddress3})
        Me.XrTableRow11.Name = "XrTableRow11"
        Me.XrTableRow11.Weight = 1.0R
        '
        'lblBuyerAddress3
        '
        Me.lblBuyerAddress3.Name = "lblBuyerAddress3"
        Me.lblBuyerAddress3.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 10, 0, 0, 100.0!)
        Me.lblBuyerAddress3.StylePriority.UsePadding = False
        Me.lblBuyerAddress3.StylePriority.UseTextAlignment = False
        Me.lblBuyerAddress3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lblBuyerAddress3.Weight = 2.065765506714406R
        '
        'XrTableRow12
        '
        Me.XrTableRow12.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lblBuyerAddress4})
        Me.XrTableRow12.Name = "XrTableRow12"
        Me.XrTableRow12.Weight = 1.0R
        '
        'lblBuyerAddress4
        '
        Me.lblBuyerAddress4.Name = "lblBuyerAddress4"
        Me.lblBuyerAddress4.Weight = 2.0657648066890686R
        '
        'lblGSTNo
        '
        Me.lblGSTNo.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGSTNo.LocationFloat = New DevExpress.Utils.PointFloat(74.04162!, 300.8333!)
        Me.lblGSTNo.Name = "lblGSTNo"
        Me.lblGSTNo.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblGSTNo.SizeF = New System.Drawing.SizeF(209.7382!, 20.0!)
        Me.lblGSTNo.StylePriority.UseFont = False
        Me.lblGSTNo.StylePriority.UseTextAlignment = False
        Me.lblGSTNo.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'ghCosts
        '
        Me.ghCosts.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.xrsubCosts})
        Me.ghCosts.HeightF = 44.58332!
        Me.ghCosts.Name = "ghCosts"
        '
        'xrsubCosts
        '
        Me.xrsubCosts.LocationFloat = New DevExpress.Utils.PointFloat(10.49995!, 0.0!)
        Me.xrsubCosts.Name = "xrsubCosts"
        Me.xrsubCosts.SizeF = New System.Drawing.SizeF(758.5!, 23.0!)
        '
        'GroupFooter3
        '
        Me.GroupFooter3.HeightF = 0.0!
        Me.GroupFooter3.Name = "GroupFooter3"
        '
        'ghProductSupplied
        '
        Me.ghProductSupplied.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.xrsubProductSupplied})
        Me.ghProductSupplied.HeightF = 42.70833!
        Me.ghProductSupplied.Level = 2
        Me.ghProductSupplied.Name = "ghProductSupplied"
        '
        'xrsubProductSupplied
        '
        Me.xrsubProductSupplied.LocationFloat = New DevExpress.Utils.PointFloat(9.999974!, 0.0!)
        Me.xrsubProductSupplied.Name = "xrsubProductSupplied"
        Me.xrsubProductSupplied.SizeF = New System.Drawing.SizeF(758.5!, 23.0!)
        '
        'GroupFooter4
        '
        Me.GroupFooter4.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.txtAdditionalNote, Me.XrLabel8, Me.packagingChargesSubReport})
        Me.GroupFooter4.HeightF = 126.0417!
        Me.GroupFooter4.Level = 3
        Me.GroupFooter4.Name = "GroupFooter4"
        Me.GroupFooter4.PageBreak = DevExpress.XtraReports.UI.PageBreak.AfterBandExceptLastEntry
        '
        'txtAdditionalNote
        '
        Me.txtAdditionalNote.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.txtAdditionalNote.LocationFloat = New DevExpress.Utils.PointFloat(110.5!, 53.41666!)
        Me.txtAdditionalNote.Name = "txtAdditionalNote"
        Me.txtAdditionalNote.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.txtAdditionalNote.SizeF = New System.Drawing.SizeF(657.4999!, 58.79167!)
        Me.txtAdditionalNote.StylePriority.UseFont = False
        '
        'XrLabel8
        '
        Me.XrLabel8.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.XrLabel8.LocationFloat = New DevExpress.Utils.PointFloat(10.49995!, 53.41668!)
        Me.XrLabel8.Name = "XrLabel8"
        Me.XrLabel8.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel8.SizeF = New System.Drawing.SizeF(99.99998!, 23.0!)
        Me.XrLabel8.StylePriority.UseFont = False
        Me.XrLabel8.Text = "Additional Note:"
        '
        'SupplierPaymentInvoiceCentral
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.TopMargin, Me.BottomMargin, Me.PageHeader, Me.PageFooter, Me.ghPayments, Me.GroupFooter1, Me.GroupFooter2, Me.ghInvoiceHeader, Me.ghCosts, Me.GroupFooter3, Me.ghProductSupplied, Me.GroupFooter4})
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.Margins = New System.Drawing.Printing.Margins(28, 21, 10, 32)
        Me.PageHeight = 1169
        Me.PageWidth = 827
        Me.PaperKind = System.Drawing.Printing.PaperKind.A4
        Me.ScriptLanguage = DevExpress.XtraReports.ScriptLanguage.VisualBasic
        Me.ShowPrintMarginsWarning = False
        Me.Version = "19.1"
        CType(Me.XrTable5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XrTable4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tblTotals, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SupplierPaymentInvoiceDataSource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XrTable2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents TopMargin As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMargin As DevExpress.XtraReports.UI.BottomMarginBand
    Friend WithEvents PageHeader As DevExpress.XtraReports.UI.PageHeaderBand
    Friend WithEvents XrPictureBox1 As DevExpress.XtraReports.UI.XRPictureBox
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
    Friend WithEvents ghPayments As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents GroupFooter1 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents XrTableRow23 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell24 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupFooter2 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents SupplierPaymentInvoiceDataSource1 As SupplierPaymentInvoiceDataSource
    Friend WithEvents Vw_PaymentInvoicePaymentsTableAdapter As SupplierPaymentInvoiceDataSourceTableAdapters.vw_PaymentInvoicePaymentsTableAdapter
    Friend WithEvents ghInvoiceHeader As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents xrsubPayments As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents ghCosts As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents xrsubCosts As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents GroupFooter3 As DevExpress.XtraReports.UI.GroupFooterBand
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
    Friend WithEvents XrTableRow5 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell12 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell13 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell4 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell5 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell6 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell7 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell8 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrLabel1 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrTable2 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow6 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblBuyerAddress0 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow9 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblBuyerAddress1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow10 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblBuyerAddress2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow11 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblBuyerAddress3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow12 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblBuyerAddress4 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrLabel6 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel7 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel4 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel5 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel2 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel3 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblPhone As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel9 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrTableRow1 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell9 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell10 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow2 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell14 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell15 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents packagingChargesSubReport As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents XrPageInfo1 As DevExpress.XtraReports.UI.XRPageInfo
    Friend WithEvents GroupFooter4 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents txtAdditionalNote As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel8 As DevExpress.XtraReports.UI.XRLabel
End Class
