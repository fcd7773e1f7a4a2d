<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class PaymentInvoiceCostsSubReport
    Inherits DevExpress.XtraReports.UI.XtraReport

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim XrSummary1 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary2 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary3 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary4 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary5 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary6 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary7 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary8 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrGroupSortingSummary1 As DevExpress.XtraReports.UI.XRGroupSortingSummary = New DevExpress.XtraReports.UI.XRGroupSortingSummary()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.tblDetail = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow2 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.lblQuantity = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblRate = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblSubTotal = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblGST = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell12 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        Me.tblHeader = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow1 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.lblQuantityHeader = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblRateHeader = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblHeaderSubTotal = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblHeaderGST = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell6 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1 = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.XrTable1 = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow3 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell7 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblMethodHeader = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrLine2 = New DevExpress.XtraReports.UI.XRLine()
        Me.gfTotal = New DevExpress.XtraReports.UI.GroupFooterBand()
        Me.XrLine1 = New DevExpress.XtraReports.UI.XRLine()
        Me.tblFooter = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow21 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.lblQuantityFooter = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblRateFooter = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblFooterSubTotal = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblFooterGST = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell22 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.ghDetail = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.XrTable2 = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow4 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell3 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblMethod = New DevExpress.XtraReports.UI.XRTableCell()
        Me.SupplierPaymentInvoiceDataSource1 = New DorleZa.Reporting.SupplierPaymentInvoiceDataSource()
        Me.Vw_PaymentInvoicePaymentsTableAdapter = New DorleZa.Reporting.SupplierPaymentInvoiceDataSourceTableAdapters.vw_PaymentInvoicePaymentsTableAdapter()
        CType(Me.tblDetail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tblHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XrTable1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tblFooter, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XrTable2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SupplierPaymentInvoiceDataSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.HeightF = 0.0!
        Me.Detail.Name = "Detail"
        Me.Detail.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.Detail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'tblDetail
        '
        Me.tblDetail.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.tblDetail.LocationFloat = New DevExpress.Utils.PointFloat(424.4273!, 0.0!)
        Me.tblDetail.Name = "tblDetail"
        Me.tblDetail.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow2})
        Me.tblDetail.SizeF = New System.Drawing.SizeF(335.0!, 22.0!)
        Me.tblDetail.StylePriority.UseFont = False
        Me.tblDetail.StylePriority.UseTextAlignment = False
        Me.tblDetail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'XrTableRow2
        '
        Me.XrTableRow2.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lblQuantity, Me.lblRate, Me.lblSubTotal, Me.lblGST, Me.XrTableCell12})
        Me.XrTableRow2.Name = "XrTableRow2"
        Me.XrTableRow2.Weight = 1.0R
        '
        'lblQuantity
        '
        Me.lblQuantity.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PaymentInvoicePayments.Quantity")})
        Me.lblQuantity.Name = "lblQuantity"
        XrSummary1.FormatString = "{0:n2}"
        XrSummary1.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.lblQuantity.Summary = XrSummary1
        Me.lblQuantity.Weight = 0.278054957266078R
        '
        'lblRate
        '
        Me.lblRate.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PaymentInvoicePayments.Rate")})
        Me.lblRate.Name = "lblRate"
        XrSummary2.FormatString = "{0:n3}"
        XrSummary2.Func = DevExpress.XtraReports.UI.SummaryFunc.Custom
        XrSummary2.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.lblRate.Summary = XrSummary2
        Me.lblRate.Weight = 0.251030624681604R
        '
        'lblSubTotal
        '
        Me.lblSubTotal.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PaymentInvoicePayments.Total")})
        Me.lblSubTotal.Name = "lblSubTotal"
        XrSummary3.FormatString = "{0:c2}"
        XrSummary3.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.lblSubTotal.Summary = XrSummary3
        Me.lblSubTotal.Weight = 0.304171522729214R
        '
        'lblGST
        '
        Me.lblGST.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PaymentInvoicePayments.GST")})
        Me.lblGST.Name = "lblGST"
        XrSummary4.FormatString = "{0:c2}"
        XrSummary4.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.lblGST.Summary = XrSummary4
        Me.lblGST.Weight = 0.284775987204404R
        '
        'XrTableCell12
        '
        Me.XrTableCell12.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PaymentInvoicePayments.TotalIncGst")})
        Me.XrTableCell12.Name = "XrTableCell12"
        Me.XrTableCell12.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 5, 0, 0, 100.0!)
        Me.XrTableCell12.StylePriority.UsePadding = False
        XrSummary5.FormatString = "{0:c2}"
        XrSummary5.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.XrTableCell12.Summary = XrSummary5
        Me.XrTableCell12.Weight = 0.348303918198001R
        '
        'TopMargin
        '
        Me.TopMargin.HeightF = 27.5!
        Me.TopMargin.Name = "TopMargin"
        Me.TopMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.TopMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'BottomMargin
        '
        Me.BottomMargin.HeightF = 0.0!
        Me.BottomMargin.Name = "BottomMargin"
        Me.BottomMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.BottomMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'tblHeader
        '
        Me.tblHeader.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.tblHeader.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.tblHeader.LocationFloat = New DevExpress.Utils.PointFloat(424.4273!, 0.0!)
        Me.tblHeader.Name = "tblHeader"
        Me.tblHeader.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow1})
        Me.tblHeader.SizeF = New System.Drawing.SizeF(335.0!, 20.0!)
        Me.tblHeader.StylePriority.UseBorders = False
        Me.tblHeader.StylePriority.UseFont = False
        Me.tblHeader.StylePriority.UseTextAlignment = False
        Me.tblHeader.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'XrTableRow1
        '
        Me.XrTableRow1.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lblQuantityHeader, Me.lblRateHeader, Me.lblHeaderSubTotal, Me.lblHeaderGST, Me.XrTableCell6})
        Me.XrTableRow1.Name = "XrTableRow1"
        Me.XrTableRow1.Weight = 1.0R
        '
        'lblQuantityHeader
        '
        Me.lblQuantityHeader.Name = "lblQuantityHeader"
        Me.lblQuantityHeader.Text = "Quantity"
        Me.lblQuantityHeader.Weight = 0.278054899266469R
        '
        'lblRateHeader
        '
        Me.lblRateHeader.Name = "lblRateHeader"
        Me.lblRateHeader.Text = "Rate"
        Me.lblRateHeader.Weight = 0.251030479038902R
        '
        'lblHeaderSubTotal
        '
        Me.lblHeaderSubTotal.Name = "lblHeaderSubTotal"
        Me.lblHeaderSubTotal.Text = "Subtotal"
        Me.lblHeaderSubTotal.Weight = 0.304171934171885R
        '
        'lblHeaderGST
        '
        Me.lblHeaderGST.Name = "lblHeaderGST"
        Me.lblHeaderGST.Text = "GST"
        Me.lblHeaderGST.Weight = 0.284775733418568R
        '
        'XrTableCell6
        '
        Me.XrTableCell6.Name = "XrTableCell6"
        Me.XrTableCell6.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 5, 0, 0, 100.0!)
        Me.XrTableCell6.StylePriority.UsePadding = False
        Me.XrTableCell6.Text = "Total"
        Me.XrTableCell6.Weight = 0.34830425070585R
        '
        'GroupHeader1
        '
        Me.GroupHeader1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrTable1, Me.XrLine2, Me.tblHeader})
        Me.GroupHeader1.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("InvoiceNumber", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.GroupHeader1.HeightF = 23.95833!
        Me.GroupHeader1.Level = 1
        Me.GroupHeader1.Name = "GroupHeader1"
        '
        'XrTable1
        '
        Me.XrTable1.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrTable1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.XrTable1.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.XrTable1.Name = "XrTable1"
        Me.XrTable1.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow3})
        Me.XrTable1.SizeF = New System.Drawing.SizeF(424.4273!, 20.0!)
        Me.XrTable1.StylePriority.UseBorders = False
        Me.XrTable1.StylePriority.UseFont = False
        Me.XrTable1.StylePriority.UseTextAlignment = False
        Me.XrTable1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'XrTableRow3
        '
        Me.XrTableRow3.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell7, Me.lblMethodHeader})
        Me.XrTableRow3.Name = "XrTableRow3"
        Me.XrTableRow3.Weight = 1.0R
        '
        'XrTableCell7
        '
        Me.XrTableCell7.Name = "XrTableCell7"
        Me.XrTableCell7.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 0, 0, 0, 100.0!)
        Me.XrTableCell7.StylePriority.UsePadding = False
        Me.XrTableCell7.StylePriority.UseTextAlignment = False
        Me.XrTableCell7.Text = "Cost Type"
        Me.XrTableCell7.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.XrTableCell7.Weight = 0.8794213401247876R
        '
        'lblMethodHeader
        '
        Me.lblMethodHeader.Name = "lblMethodHeader"
        Me.lblMethodHeader.StylePriority.UseTextAlignment = False
        Me.lblMethodHeader.Text = "Method"
        Me.lblMethodHeader.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lblMethodHeader.Weight = 0.36044160081258036R
        '
        'XrLine2
        '
        Me.XrLine2.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 20.0!)
        Me.XrLine2.Name = "XrLine2"
        Me.XrLine2.SizeF = New System.Drawing.SizeF(760.0!, 2.0!)
        '
        'gfTotal
        '
        Me.gfTotal.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLine1, Me.tblFooter})
        Me.gfTotal.HeightF = 34.91666!
        Me.gfTotal.Level = 1
        Me.gfTotal.Name = "gfTotal"
        '
        'XrLine1
        '
        Me.XrLine1.LocationFloat = New DevExpress.Utils.PointFloat(3.178914E-05!, 3.0!)
        Me.XrLine1.Name = "XrLine1"
        Me.XrLine1.SizeF = New System.Drawing.SizeF(760.0!, 2.0!)
        '
        'tblFooter
        '
        Me.tblFooter.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.tblFooter.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tblFooter.LocationFloat = New DevExpress.Utils.PointFloat(424.4272!, 4.999987!)
        Me.tblFooter.Name = "tblFooter"
        Me.tblFooter.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow21})
        Me.tblFooter.SizeF = New System.Drawing.SizeF(335.0!, 25.0!)
        Me.tblFooter.StylePriority.UseBorders = False
        Me.tblFooter.StylePriority.UseFont = False
        Me.tblFooter.StylePriority.UseTextAlignment = False
        Me.tblFooter.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'XrTableRow21
        '
        Me.XrTableRow21.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lblQuantityFooter, Me.lblRateFooter, Me.lblFooterSubTotal, Me.lblFooterGST, Me.XrTableCell22})
        Me.XrTableRow21.Name = "XrTableRow21"
        Me.XrTableRow21.Weight = 1.0R
        '
        'lblQuantityFooter
        '
        Me.lblQuantityFooter.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblQuantityFooter.Name = "lblQuantityFooter"
        Me.lblQuantityFooter.StylePriority.UseFont = False
        Me.lblQuantityFooter.Weight = 0.278054998049158R
        '
        'lblRateFooter
        '
        Me.lblRateFooter.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblRateFooter.Name = "lblRateFooter"
        Me.lblRateFooter.StylePriority.UseFont = False
        Me.lblRateFooter.Weight = 0.251030661685807R
        '
        'lblFooterSubTotal
        '
        Me.lblFooterSubTotal.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PaymentInvoicePayments.Total")})
        Me.lblFooterSubTotal.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblFooterSubTotal.Name = "lblFooterSubTotal"
        Me.lblFooterSubTotal.StylePriority.UseFont = False
        XrSummary6.FormatString = "{0:c2}"
        XrSummary6.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.lblFooterSubTotal.Summary = XrSummary6
        Me.lblFooterSubTotal.Weight = 0.304171567164237R
        '
        'lblFooterGST
        '
        Me.lblFooterGST.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PaymentInvoicePayments.GST")})
        Me.lblFooterGST.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblFooterGST.Name = "lblFooterGST"
        Me.lblFooterGST.StylePriority.UseFont = False
        XrSummary7.FormatString = "{0:c2}"
        XrSummary7.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.lblFooterGST.Summary = XrSummary7
        Me.lblFooterGST.Weight = 0.284775563772892R
        '
        'XrTableCell22
        '
        Me.XrTableCell22.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PaymentInvoicePayments.TotalIncGst")})
        Me.XrTableCell22.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.XrTableCell22.Name = "XrTableCell22"
        Me.XrTableCell22.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 5, 0, 0, 100.0!)
        Me.XrTableCell22.StylePriority.UseFont = False
        Me.XrTableCell22.StylePriority.UsePadding = False
        XrSummary8.FormatString = "{0:c2}"
        XrSummary8.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.XrTableCell22.Summary = XrSummary8
        Me.XrTableCell22.Weight = 0.348304462411437R
        '
        'ghDetail
        '
        Me.ghDetail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrTable2, Me.tblDetail})
        Me.ghDetail.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("CostTypeDescription", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.ghDetail.HeightF = 22.0!
        Me.ghDetail.Name = "ghDetail"
        XrGroupSortingSummary1.Enabled = True
        XrGroupSortingSummary1.FieldName = "SortOrder"
        XrGroupSortingSummary1.Function = DevExpress.XtraReports.UI.SortingSummaryFunction.Min
        Me.ghDetail.SortingSummary = XrGroupSortingSummary1
        '
        'XrTable2
        '
        Me.XrTable2.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.XrTable2.LocationFloat = New DevExpress.Utils.PointFloat(3.178914E-05!, 0.0!)
        Me.XrTable2.Name = "XrTable2"
        Me.XrTable2.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow4})
        Me.XrTable2.SizeF = New System.Drawing.SizeF(424.4273!, 22.0!)
        Me.XrTable2.StylePriority.UseFont = False
        Me.XrTable2.StylePriority.UseTextAlignment = False
        Me.XrTable2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'XrTableRow4
        '
        Me.XrTableRow4.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell3, Me.lblMethod})
        Me.XrTableRow4.Name = "XrTableRow4"
        Me.XrTableRow4.Weight = 1.0R
        '
        'XrTableCell3
        '
        Me.XrTableCell3.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PaymentInvoicePayments.CostTypeDescription")})
        Me.XrTableCell3.Name = "XrTableCell3"
        Me.XrTableCell3.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 0, 0, 0, 100.0!)
        Me.XrTableCell3.StylePriority.UsePadding = False
        Me.XrTableCell3.StylePriority.UseTextAlignment = False
        Me.XrTableCell3.Text = "Variety"
        Me.XrTableCell3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.XrTableCell3.Weight = 1.087810191162437R
        '
        'lblMethod
        '
        Me.lblMethod.Name = "lblMethod"
        Me.lblMethod.StylePriority.UseTextAlignment = False
        Me.lblMethod.Text = "[ChargeMethodDescription]"
        Me.lblMethod.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lblMethod.Weight = 0.4458523792611161R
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
        'PaymentInvoiceCostsSubReport
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.TopMargin, Me.BottomMargin, Me.GroupHeader1, Me.gfTotal, Me.ghDetail})
        Me.Margins = New System.Drawing.Printing.Margins(21, 46, 28, 0)
        Me.PageHeight = 1169
        Me.PageWidth = 827
        Me.PaperKind = System.Drawing.Printing.PaperKind.A4
        Me.ScriptLanguage = DevExpress.XtraReports.ScriptLanguage.VisualBasic
        Me.Version = "19.1"
        CType(Me.tblDetail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tblHeader, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XrTable1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tblFooter, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XrTable2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SupplierPaymentInvoiceDataSource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents TopMargin As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMargin As DevExpress.XtraReports.UI.BottomMarginBand
    Friend WithEvents SupplierPaymentInvoiceDataSource1 As DorleZa.Reporting.SupplierPaymentInvoiceDataSource
    Friend WithEvents Vw_PaymentInvoicePaymentsTableAdapter As SupplierPaymentInvoiceDataSourceTableAdapters.vw_PaymentInvoicePaymentsTableAdapter
    Friend WithEvents tblHeader As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow1 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblHeaderSubTotal As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblHeaderGST As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell6 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents tblDetail As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow2 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblSubTotal As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblGST As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell12 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents gfTotal As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents tblFooter As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow21 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblFooterSubTotal As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblFooterGST As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell22 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents ghDetail As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents XrLine1 As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents XrLine2 As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents lblQuantityHeader As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblRateHeader As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblQuantity As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblRate As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTable1 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow3 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell7 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblMethodHeader As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTable2 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow4 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblMethod As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblQuantityFooter As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblRateFooter As DevExpress.XtraReports.UI.XRTableCell
End Class
