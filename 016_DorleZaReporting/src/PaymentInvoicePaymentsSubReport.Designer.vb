<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PaymentInvoicePaymentsSubReport
    Inherits DevExpress.XtraReports.UI.XtraReport

    'XtraReport overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Report Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Report Designer
    'It can be modified using the Report Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim XrSummary1 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary2 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary3 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary4 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary5 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary6 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrGroupSortingSummary1 As DevExpress.XtraReports.UI.XRGroupSortingSummary = New DevExpress.XtraReports.UI.XRGroupSortingSummary()
        Dim XrSummary7 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary8 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.tblDetail = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow2 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.lblVariety = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblGrade = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblHandlingUnit = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblSize = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblProductGroup = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblWeight = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblProduct = New DevExpress.XtraReports.UI.XRTableCell()
        Me.TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        Me.tblHeader = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow1 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.lblHeaderVariety = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblHeaderGrade = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblHeaderHandlingUnit = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblHeaderSize = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblHeaderProductGroup = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblHeaderWeight = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblHeaderProduct = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1 = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.XrTable1 = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow3 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.lblQuantityHeader = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell10 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell13 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrLine1 = New DevExpress.XtraReports.UI.XRLine()
        Me.gfTotal = New DevExpress.XtraReports.UI.GroupFooterBand()
        Me.XrLine2 = New DevExpress.XtraReports.UI.XRLine()
        Me.tblFooter = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow21 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.lblQuantityTotal = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell21 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell22 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.ghDetail = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.XrTable2 = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow4 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.cellQuantity = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblRate = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell7 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.SupplierPaymentInvoiceDataSource1 = New SupplierPaymentInvoiceDataSource()
        Me.ghPaymentMethod = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.XrLabel3 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel2 = New DevExpress.XtraReports.UI.XRLabel()
        Me.GroupFooter1 = New DevExpress.XtraReports.UI.GroupFooterBand()
        Me.gfPaymentMethod = New DevExpress.XtraReports.UI.GroupFooterBand()
        Me.ghGradeGroup = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.XrLabel1 = New DevExpress.XtraReports.UI.XRLabel()
        Me.gfGradeGroup = New DevExpress.XtraReports.UI.GroupFooterBand()
        Me.XrTable3 = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow5 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.cellTotalGroupQuantity = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell2 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell3 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrLine3 = New DevExpress.XtraReports.UI.XRLine()
        Me.Vw_PaymentInvoicePaymentsTableAdapter = New DorleZa.Reporting.SupplierPaymentInvoiceDataSourceTableAdapters.vw_PaymentInvoicePaymentsTableAdapter()
        Me.GroupHeader2 = New DevExpress.XtraReports.UI.GroupHeaderBand()
        CType(Me.tblDetail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tblHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XrTable1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tblFooter, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XrTable2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SupplierPaymentInvoiceDataSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XrTable3, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.tblDetail.LocationFloat = New DevExpress.Utils.PointFloat(4.997803!, 0.0!)
        Me.tblDetail.Name = "tblDetail"
        Me.tblDetail.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow2})
        Me.tblDetail.SizeF = New System.Drawing.SizeF(553.9692!, 21.0!)
        Me.tblDetail.StylePriority.UseFont = False
        Me.tblDetail.StylePriority.UseTextAlignment = False
        Me.tblDetail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'XrTableRow2
        '
        Me.XrTableRow2.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lblVariety, Me.lblGrade, Me.lblHandlingUnit, Me.lblSize, Me.lblProductGroup, Me.lblWeight, Me.lblProduct})
        Me.XrTableRow2.Name = "XrTableRow2"
        Me.XrTableRow2.Weight = 1.0R
        '
        'lblVariety
        '
        Me.lblVariety.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PaymentInvoicePayments.VarietyDescription")})
        Me.lblVariety.Name = "lblVariety"
        Me.lblVariety.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.lblVariety.StylePriority.UsePadding = False
        Me.lblVariety.StylePriority.UseTextAlignment = False
        Me.lblVariety.Text = "Variety"
        Me.lblVariety.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lblVariety.Weight = 0.30497988696048983R
        '
        'lblGrade
        '
        Me.lblGrade.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PaymentInvoicePayments.GradeDescription")})
        Me.lblGrade.Name = "lblGrade"
        Me.lblGrade.StylePriority.UseTextAlignment = False
        Me.lblGrade.Text = "Grade"
        Me.lblGrade.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lblGrade.Weight = 0.323437149596018R
        '
        'lblHandlingUnit
        '
        Me.lblHandlingUnit.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PaymentInvoicePayments.HandlingUnitDescription")})
        Me.lblHandlingUnit.Name = "lblHandlingUnit"
        Me.lblHandlingUnit.StylePriority.UseTextAlignment = False
        Me.lblHandlingUnit.Text = "Handling Unit"
        Me.lblHandlingUnit.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lblHandlingUnit.Weight = 0.323437133331097R
        '
        'lblSize
        '
        Me.lblSize.CanShrink = True
        Me.lblSize.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PaymentInvoicePayments.ProductSize")})
        Me.lblSize.Name = "lblSize"
        Me.lblSize.StylePriority.UseTextAlignment = False
        Me.lblSize.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lblSize.Weight = 0.23257306224679494R
        '
        'lblProductGroup
        '
        Me.lblProductGroup.Name = "lblProductGroup"
        Me.lblProductGroup.StylePriority.UseTextAlignment = False
        Me.lblProductGroup.Text = "[ProductGroupDescription]"
        Me.lblProductGroup.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lblProductGroup.Weight = 0.33426193434570317R
        '
        'lblWeight
        '
        Me.lblWeight.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PaymentInvoicePayments.Weight")})
        Me.lblWeight.Multiline = True
        Me.lblWeight.Name = "lblWeight"
        Me.lblWeight.StylePriority.UseTextAlignment = False
        XrSummary1.FormatString = "{0:n2}"
        XrSummary1.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.lblWeight.Summary = XrSummary1
        Me.lblWeight.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lblWeight.TextFormatString = "{0:n2}"
        Me.lblWeight.Weight = 0.21505992816602149R
        '
        'lblProduct
        '
        Me.lblProduct.Name = "lblProduct"
        Me.lblProduct.StylePriority.UseTextAlignment = False
        Me.lblProduct.Text = "[ProductDescription]"
        Me.lblProduct.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lblProduct.Weight = 0.31119116171975836R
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
        Me.tblHeader.LocationFloat = New DevExpress.Utils.PointFloat(5.000003!, 5.000003!)
        Me.tblHeader.Name = "tblHeader"
        Me.tblHeader.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow1})
        Me.tblHeader.SizeF = New System.Drawing.SizeF(553.967!, 20.0!)
        Me.tblHeader.StylePriority.UseBorders = False
        Me.tblHeader.StylePriority.UseFont = False
        Me.tblHeader.StylePriority.UseTextAlignment = False
        Me.tblHeader.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'XrTableRow1
        '
        Me.XrTableRow1.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lblHeaderVariety, Me.lblHeaderGrade, Me.lblHeaderHandlingUnit, Me.lblHeaderSize, Me.lblHeaderProductGroup, Me.lblHeaderWeight, Me.lblHeaderProduct})
        Me.XrTableRow1.Name = "XrTableRow1"
        Me.XrTableRow1.Weight = 1.0R
        '
        'lblHeaderVariety
        '
        Me.lblHeaderVariety.Name = "lblHeaderVariety"
        Me.lblHeaderVariety.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 0, 0, 0, 100.0!)
        Me.lblHeaderVariety.StylePriority.UsePadding = False
        Me.lblHeaderVariety.StylePriority.UseTextAlignment = False
        Me.lblHeaderVariety.Text = "Variety"
        Me.lblHeaderVariety.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lblHeaderVariety.Weight = 0.3067815425356971R
        '
        'lblHeaderGrade
        '
        Me.lblHeaderGrade.Name = "lblHeaderGrade"
        Me.lblHeaderGrade.StylePriority.UseTextAlignment = False
        Me.lblHeaderGrade.Text = "Grade"
        Me.lblHeaderGrade.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lblHeaderGrade.Weight = 0.34630610177327R
        '
        'lblHeaderHandlingUnit
        '
        Me.lblHeaderHandlingUnit.Name = "lblHeaderHandlingUnit"
        Me.lblHeaderHandlingUnit.StylePriority.UseTextAlignment = False
        Me.lblHeaderHandlingUnit.Text = "Handling Unit"
        Me.lblHeaderHandlingUnit.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lblHeaderHandlingUnit.Weight = 0.346306112663685R
        '
        'lblHeaderSize
        '
        Me.lblHeaderSize.Name = "lblHeaderSize"
        Me.lblHeaderSize.StylePriority.UseTextAlignment = False
        Me.lblHeaderSize.Text = "Size"
        Me.lblHeaderSize.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lblHeaderSize.Weight = 0.25659868775103545R
        '
        'lblHeaderProductGroup
        '
        Me.lblHeaderProductGroup.Name = "lblHeaderProductGroup"
        Me.lblHeaderProductGroup.StylePriority.UseTextAlignment = False
        Me.lblHeaderProductGroup.Text = "Product Group"
        Me.lblHeaderProductGroup.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lblHeaderProductGroup.Weight = 0.35446135763874165R
        '
        'lblHeaderWeight
        '
        Me.lblHeaderWeight.Multiline = True
        Me.lblHeaderWeight.Name = "lblHeaderWeight"
        Me.lblHeaderWeight.StylePriority.UseTextAlignment = False
        Me.lblHeaderWeight.Text = "Weight"
        Me.lblHeaderWeight.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lblHeaderWeight.Weight = 0.2280557375762132R
        '
        'lblHeaderProduct
        '
        Me.lblHeaderProduct.Name = "lblHeaderProduct"
        Me.lblHeaderProduct.StylePriority.UseTextAlignment = False
        Me.lblHeaderProduct.Text = "Product"
        Me.lblHeaderProduct.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lblHeaderProduct.Weight = 0.3299953366570836R
        '
        'GroupHeader1
        '
        Me.GroupHeader1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrTable1, Me.XrLine1, Me.tblHeader})
        Me.GroupHeader1.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("InvoiceNumber", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.GroupHeader1.HeightF = 30.0!
        Me.GroupHeader1.Level = 3
        Me.GroupHeader1.Name = "GroupHeader1"
        '
        'XrTable1
        '
        Me.XrTable1.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrTable1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.XrTable1.LocationFloat = New DevExpress.Utils.PointFloat(558.967!, 5.000019!)
        Me.XrTable1.Name = "XrTable1"
        Me.XrTable1.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow3})
        Me.XrTable1.SizeF = New System.Drawing.SizeF(201.0307!, 20.0!)
        Me.XrTable1.StylePriority.UseBorders = False
        Me.XrTable1.StylePriority.UseFont = False
        Me.XrTable1.StylePriority.UseTextAlignment = False
        Me.XrTable1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'XrTableRow3
        '
        Me.XrTableRow3.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lblQuantityHeader, Me.XrTableCell10, Me.XrTableCell13})
        Me.XrTableRow3.Name = "XrTableRow3"
        Me.XrTableRow3.Weight = 1.0R
        '
        'lblQuantityHeader
        '
        Me.lblQuantityHeader.Name = "lblQuantityHeader"
        Me.lblQuantityHeader.Text = "Quantity"
        Me.lblQuantityHeader.Weight = 0.39805200815558595R
        '
        'XrTableCell10
        '
        Me.XrTableCell10.Name = "XrTableCell10"
        Me.XrTableCell10.Text = "Rate"
        Me.XrTableCell10.Weight = 0.2760058994088778R
        '
        'XrTableCell13
        '
        Me.XrTableCell13.Name = "XrTableCell13"
        Me.XrTableCell13.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 5, 0, 0, 100.0!)
        Me.XrTableCell13.StylePriority.UsePadding = False
        Me.XrTableCell13.Text = "Total"
        Me.XrTableCell13.Weight = 0.43734036498301376R
        '
        'XrLine1
        '
        Me.XrLine1.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 25.0!)
        Me.XrLine1.Name = "XrLine1"
        Me.XrLine1.SizeF = New System.Drawing.SizeF(760.0!, 2.0!)
        '
        'gfTotal
        '
        Me.gfTotal.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLine2, Me.tblFooter})
        Me.gfTotal.HeightF = 38.0!
        Me.gfTotal.Level = 3
        Me.gfTotal.Name = "gfTotal"
        '
        'XrLine2
        '
        Me.XrLine2.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 1.0!)
        Me.XrLine2.Name = "XrLine2"
        Me.XrLine2.SizeF = New System.Drawing.SizeF(760.0!, 2.0!)
        '
        'tblFooter
        '
        Me.tblFooter.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.tblFooter.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tblFooter.LocationFloat = New DevExpress.Utils.PointFloat(558.9672!, 2.999987!)
        Me.tblFooter.Name = "tblFooter"
        Me.tblFooter.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow21})
        Me.tblFooter.SizeF = New System.Drawing.SizeF(201.033!, 22.0!)
        Me.tblFooter.StylePriority.UseBorders = False
        Me.tblFooter.StylePriority.UseFont = False
        Me.tblFooter.StylePriority.UseTextAlignment = False
        Me.tblFooter.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'XrTableRow21
        '
        Me.XrTableRow21.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lblQuantityTotal, Me.XrTableCell21, Me.XrTableCell22})
        Me.XrTableRow21.Name = "XrTableRow21"
        Me.XrTableRow21.Weight = 0.88R
        '
        'lblQuantityTotal
        '
        Me.lblQuantityTotal.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PaymentInvoicePayments.Quantity")})
        Me.lblQuantityTotal.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblQuantityTotal.Name = "lblQuantityTotal"
        Me.lblQuantityTotal.StylePriority.UseFont = False
        XrSummary2.FormatString = "{0:n2}"
        XrSummary2.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.lblQuantityTotal.Summary = XrSummary2
        Me.lblQuantityTotal.Weight = 0.26962554568876956R
        '
        'XrTableCell21
        '
        Me.XrTableCell21.Name = "XrTableCell21"
        Me.XrTableCell21.Weight = 0.18695735237530767R
        '
        'XrTableCell22
        '
        Me.XrTableCell22.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PaymentInvoicePayments.Total")})
        Me.XrTableCell22.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.XrTableCell22.Name = "XrTableCell22"
        Me.XrTableCell22.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 5, 0, 0, 100.0!)
        Me.XrTableCell22.StylePriority.UseFont = False
        Me.XrTableCell22.StylePriority.UsePadding = False
        XrSummary3.FormatString = "{0:c2}"
        XrSummary3.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.XrTableCell22.Summary = XrSummary3
        Me.XrTableCell22.Weight = 0.29624726445457233R
        '
        'ghDetail
        '
        Me.ghDetail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrTable2, Me.tblDetail})
        Me.ghDetail.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("VarietyDescription", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("GradeDescription", DevExpress.XtraReports.UI.XRColumnSortOrder.Descending), New DevExpress.XtraReports.UI.GroupField("HandlingUnitDescription", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("ProductSize", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("ProductGroupDescription", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("ProductDescription", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.ghDetail.HeightF = 21.0!
        Me.ghDetail.Name = "ghDetail"
        '
        'XrTable2
        '
        Me.XrTable2.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.XrTable2.LocationFloat = New DevExpress.Utils.PointFloat(558.967!, 0.0!)
        Me.XrTable2.Name = "XrTable2"
        Me.XrTable2.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow4})
        Me.XrTable2.SizeF = New System.Drawing.SizeF(201.0308!, 21.0!)
        Me.XrTable2.StylePriority.UseFont = False
        Me.XrTable2.StylePriority.UseTextAlignment = False
        Me.XrTable2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'XrTableRow4
        '
        Me.XrTableRow4.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.cellQuantity, Me.lblRate, Me.XrTableCell7})
        Me.XrTableRow4.Name = "XrTableRow4"
        Me.XrTableRow4.Weight = 1.0R
        '
        'cellQuantity
        '
        Me.cellQuantity.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PaymentInvoicePayments.Quantity")})
        Me.cellQuantity.Name = "cellQuantity"
        XrSummary4.FormatString = "{0:n2}"
        XrSummary4.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.cellQuantity.Summary = XrSummary4
        Me.cellQuantity.Weight = 0.26962908161332005R
        '
        'lblRate
        '
        Me.lblRate.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PaymentInvoicePayments.Rate")})
        Me.lblRate.Name = "lblRate"
        XrSummary5.FormatString = "{0:n2}"
        XrSummary5.Func = DevExpress.XtraReports.UI.SummaryFunc.Custom
        XrSummary5.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.lblRate.Summary = XrSummary5
        Me.lblRate.Weight = 0.18695822020338357R
        '
        'XrTableCell7
        '
        Me.XrTableCell7.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PaymentInvoicePayments.Total")})
        Me.XrTableCell7.Name = "XrTableCell7"
        Me.XrTableCell7.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 5, 0, 0, 100.0!)
        Me.XrTableCell7.StylePriority.UsePadding = False
        XrSummary6.FormatString = "{0:c2}"
        XrSummary6.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.XrTableCell7.Summary = XrSummary6
        Me.XrTableCell7.Weight = 0.29624197869952196R
        '
        'SupplierPaymentInvoiceDataSource1
        '
        Me.SupplierPaymentInvoiceDataSource1.DataSetName = "SupplierPaymentInvoiceDataSource"
        Me.SupplierPaymentInvoiceDataSource1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'ghPaymentMethod
        '
        Me.ghPaymentMethod.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel3, Me.XrLabel2})
        Me.ghPaymentMethod.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("PaymentMethodDescription", DevExpress.XtraReports.UI.XRColumnSortOrder.Descending)})
        Me.ghPaymentMethod.GroupUnion = DevExpress.XtraReports.UI.GroupUnion.WholePage
        Me.ghPaymentMethod.HeightF = 26.87502!
        Me.ghPaymentMethod.Level = 4
        Me.ghPaymentMethod.Name = "ghPaymentMethod"
        '
        'XrLabel3
        '
        Me.XrLabel3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.XrLabel3.LocationFloat = New DevExpress.Utils.PointFloat(10.00001!, 2.166684!)
        Me.XrLabel3.Name = "XrLabel3"
        Me.XrLabel3.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.XrLabel3.SizeF = New System.Drawing.SizeF(125.2084!, 22.0!)
        Me.XrLabel3.StylePriority.UseFont = False
        Me.XrLabel3.StylePriority.UsePadding = False
        Me.XrLabel3.StylePriority.UseTextAlignment = False
        Me.XrLabel3.Text = "Payment Method"
        Me.XrLabel3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrLabel2
        '
        Me.XrLabel2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.XrLabel2.LocationFloat = New DevExpress.Utils.PointFloat(135.2084!, 2.166684!)
        Me.XrLabel2.Name = "XrLabel2"
        Me.XrLabel2.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.XrLabel2.SizeF = New System.Drawing.SizeF(197.9616!, 22.0!)
        Me.XrLabel2.StylePriority.UseFont = False
        Me.XrLabel2.StylePriority.UsePadding = False
        Me.XrLabel2.StylePriority.UseTextAlignment = False
        Me.XrLabel2.Text = "[PaymentMethodDescription]"
        Me.XrLabel2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'GroupFooter1
        '
        Me.GroupFooter1.HeightF = 0.0!
        Me.GroupFooter1.Name = "GroupFooter1"
        '
        'gfPaymentMethod
        '
        Me.gfPaymentMethod.HeightF = 38.0!
        Me.gfPaymentMethod.Level = 4
        Me.gfPaymentMethod.Name = "gfPaymentMethod"
        '
        'ghGradeGroup
        '
        Me.ghGradeGroup.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel1})
        Me.ghGradeGroup.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("GradeDescription", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.ghGradeGroup.HeightF = 23.95835!
        Me.ghGradeGroup.Level = 1
        Me.ghGradeGroup.Name = "ghGradeGroup"
        XrGroupSortingSummary1.FieldName = "GradeSortOrder"
        XrGroupSortingSummary1.Function = DevExpress.XtraReports.UI.SortingSummaryFunction.Avg
        Me.ghGradeGroup.SortingSummary = XrGroupSortingSummary1
        '
        'XrLabel1
        '
        Me.XrLabel1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.XrLabel1.LocationFloat = New DevExpress.Utils.PointFloat(5.000051!, 0.9583473!)
        Me.XrLabel1.Name = "XrLabel1"
        Me.XrLabel1.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.XrLabel1.SizeF = New System.Drawing.SizeF(328.1699!, 22.0!)
        Me.XrLabel1.StylePriority.UseFont = False
        Me.XrLabel1.StylePriority.UsePadding = False
        Me.XrLabel1.StylePriority.UseTextAlignment = False
        Me.XrLabel1.Text = "[GradeDescription]"
        Me.XrLabel1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'gfGradeGroup
        '
        Me.gfGradeGroup.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrTable3, Me.XrLine3})
        Me.gfGradeGroup.HeightF = 25.99999!
        Me.gfGradeGroup.Level = 1
        Me.gfGradeGroup.Name = "gfGradeGroup"
        '
        'XrTable3
        '
        Me.XrTable3.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrTable3.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTable3.LocationFloat = New DevExpress.Utils.PointFloat(558.967!, 3.999987!)
        Me.XrTable3.Name = "XrTable3"
        Me.XrTable3.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow5})
        Me.XrTable3.SizeF = New System.Drawing.SizeF(201.0331!, 22.0!)
        Me.XrTable3.StylePriority.UseBorders = False
        Me.XrTable3.StylePriority.UseFont = False
        Me.XrTable3.StylePriority.UseTextAlignment = False
        Me.XrTable3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'XrTableRow5
        '
        Me.XrTableRow5.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.cellTotalGroupQuantity, Me.XrTableCell2, Me.XrTableCell3})
        Me.XrTableRow5.Name = "XrTableRow5"
        Me.XrTableRow5.Weight = 0.88R
        '
        'cellTotalGroupQuantity
        '
        Me.cellTotalGroupQuantity.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PaymentInvoicePayments.Quantity")})
        Me.cellTotalGroupQuantity.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.cellTotalGroupQuantity.Name = "cellTotalGroupQuantity"
        Me.cellTotalGroupQuantity.StylePriority.UseFont = False
        XrSummary7.FormatString = "{0:n2}"
        XrSummary7.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.cellTotalGroupQuantity.Summary = XrSummary7
        Me.cellTotalGroupQuantity.Weight = 0.2696266013291339R
        '
        'XrTableCell2
        '
        Me.XrTableCell2.Name = "XrTableCell2"
        Me.XrTableCell2.Weight = 0.18695682884474862R
        '
        'XrTableCell3
        '
        Me.XrTableCell3.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PaymentInvoicePayments.Total")})
        Me.XrTableCell3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.XrTableCell3.Name = "XrTableCell3"
        Me.XrTableCell3.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 5, 0, 0, 100.0!)
        Me.XrTableCell3.StylePriority.UseFont = False
        Me.XrTableCell3.StylePriority.UsePadding = False
        XrSummary8.FormatString = "{0:c2}"
        XrSummary8.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.XrTableCell3.Summary = XrSummary8
        Me.XrTableCell3.Weight = 0.29624743587834346R
        '
        'XrLine3
        '
        Me.XrLine3.LocationFloat = New DevExpress.Utils.PointFloat(558.9672!, 0.0!)
        Me.XrLine3.Name = "XrLine3"
        Me.XrLine3.SizeF = New System.Drawing.SizeF(201.0309!, 3.999996!)
        '
        'Vw_PaymentInvoicePaymentsTableAdapter
        '
        Me.Vw_PaymentInvoicePaymentsTableAdapter.ClearBeforeFill = True
        '
        'GroupHeader2
        '
        Me.GroupHeader2.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("GradeSortOrder", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.GroupHeader2.HeightF = 0.0!
        Me.GroupHeader2.Level = 2
        Me.GroupHeader2.Name = "GroupHeader2"
        '
        'PaymentInvoicePaymentsSubReport
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.TopMargin, Me.BottomMargin, Me.GroupHeader1, Me.gfTotal, Me.ghDetail, Me.ghPaymentMethod, Me.GroupFooter1, Me.gfPaymentMethod, Me.ghGradeGroup, Me.gfGradeGroup, Me.GroupHeader2})
        Me.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.Margins = New System.Drawing.Printing.Margins(21, 46, 28, 0)
        Me.PageHeight = 1169
        Me.PageWidth = 827
        Me.PaperKind = System.Drawing.Printing.PaperKind.A4
        Me.ScriptLanguage = DevExpress.XtraReports.ScriptLanguage.VisualBasic
        Me.Version = "20.2"
        CType(Me.tblDetail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tblHeader, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XrTable1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tblFooter, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XrTable2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SupplierPaymentInvoiceDataSource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XrTable3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents TopMargin As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMargin As DevExpress.XtraReports.UI.BottomMarginBand
    Friend WithEvents SupplierPaymentInvoiceDataSource1 As SupplierPaymentInvoiceDataSource
    Friend WithEvents tblHeader As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow1 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblHeaderVariety As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblHeaderGrade As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblHeaderHandlingUnit As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblHeaderSize As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents tblDetail As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow2 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblVariety As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblGrade As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblHandlingUnit As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblSize As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents gfTotal As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents tblFooter As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow21 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblQuantityTotal As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell21 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell22 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents ghDetail As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents XrLine1 As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents XrLine2 As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents XrTable1 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow3 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblQuantityHeader As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell10 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell13 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTable2 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow4 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents cellQuantity As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblRate As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell7 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblProductGroup As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblHeaderProductGroup As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblProduct As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblHeaderProduct As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents ghPaymentMethod As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents GroupFooter1 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents gfPaymentMethod As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents ghGradeGroup As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents gfGradeGroup As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents XrLabel1 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrTable3 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow5 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents cellTotalGroupQuantity As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrLine3 As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents Vw_PaymentInvoicePaymentsTableAdapter As SupplierPaymentInvoiceDataSourceTableAdapters.vw_PaymentInvoicePaymentsTableAdapter
    Friend WithEvents GroupHeader2 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents lblWeight As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblHeaderWeight As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrLabel2 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel3 As DevExpress.XtraReports.UI.XRLabel
End Class
