<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ServiceInvoiceSummaryReport
    Inherits Torvovia.Reporting.BaseReportPortrait

    'Required by the Print Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Designer
    'It can be modified using the Print Designer.  
    'Do not modify it using the code editor.
    <DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    <DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim XrSummary1 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary4 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary5 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary2 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary3 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Me.GroupFooter1XrLine = New DevExpress.XtraReports.UI.XRLine()
        Me.ghInvoiceType = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.lblCurrencyCode = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblCurrencyLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel5 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel6 = New DevExpress.XtraReports.UI.XRLabel()
        Me.gfInvoiceType = New DevExpress.XtraReports.UI.GroupFooterBand()
        Me.lblInvoiceTypeTotalLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblInvoiceTypeTotal = New DevExpress.XtraReports.UI.XRLabel()
        Me.ghSupplier = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.XrLabel3 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel4 = New DevExpress.XtraReports.UI.XRLabel()
        Me.gfSupplier = New DevExpress.XtraReports.UI.GroupFooterBand()
        Me.lblSupplierTotalLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblSupplierTotal = New DevExpress.XtraReports.UI.XRLabel()
        Me.ghDebtor = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.XrLabel2 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel1 = New DevExpress.XtraReports.UI.XRLabel()
        Me.gfDebtor = New DevExpress.XtraReports.UI.GroupFooterBand()
        Me.lblDebtorTotalLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblDebtorTotal = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrTable1 = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow1 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell4 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell1 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell5 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell2 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell7 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell6 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell3 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTable2 = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow2 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell8 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell9 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell10 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell11 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblRowNett = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblRowGst = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblRowTotal = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1 = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.GroupFooter1 = New DevExpress.XtraReports.UI.GroupFooterBand()
        Me.ServiceInvoiceSummaryReportDatasource1 = New DorleZa.Reporting.ServiceInvoiceSummaryReportDataSource()
        Me.vw_ServiceInvoiceReportTableAdapter = New DorleZa.Reporting.ServiceInvoiceSummaryReportDataSourceTableAdapters.vw_ServiceInvoiceReportTableAdapter()
        CType(Me.XrTable1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XrTable2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ServiceInvoiceSummaryReportDatasource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.KeepTogether = True
        '
        'PageHeader
        '
        Me.PageHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrTable1})
        Me.PageHeader.HeightF = 124.625!
        Me.PageHeader.StylePriority.UseFont = False
        Me.PageHeader.Controls.SetChildIndex(Me.XrTable1, 0)
        Me.PageHeader.Controls.SetChildIndex(Me.txtVersion, 0)
        Me.PageHeader.Controls.SetChildIndex(Me.txtReportTitle, 0)
        Me.PageHeader.Controls.SetChildIndex(Me.XrLine1, 0)
        Me.PageHeader.Controls.SetChildIndex(Me.txtReportCriteria, 0)
        Me.PageHeader.Controls.SetChildIndex(Me.XrPictureBoxLogo, 0)
        '
        'txtReportTitle
        '
        Me.txtReportTitle.StylePriority.UseFont = False
        Me.txtReportTitle.StylePriority.UseTextAlignment = False
        '
        'XrPageInfo1
        '
        Me.XrPageInfo1.StylePriority.UseFont = False
        Me.XrPageInfo1.StylePriority.UseTextAlignment = False
        '
        'txtDateandPrinted
        '
        Me.txtDateandPrinted.StylePriority.UseFont = False
        '
        'txtVersion
        '
        Me.txtVersion.StylePriority.UseFont = False
        Me.txtVersion.StylePriority.UseTextAlignment = False
        '
        'txtReportCriteria
        '
        Me.txtReportCriteria.StylePriority.UseFont = False
        '
        'GroupFooter1XrLine
        '
        Me.GroupFooter1XrLine.LocationFloat = New DevExpress.Utils.PointFloat(8.0!, 20.0!)
        Me.GroupFooter1XrLine.Name = "GroupFooter1XrLine"
        Me.GroupFooter1XrLine.SizeF = New System.Drawing.SizeF(575.0!, 8.0!)
        '
        'ghInvoiceType
        '
        Me.ghInvoiceType.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lblCurrencyCode, Me.lblCurrencyLabel, Me.XrLabel5, Me.XrLabel6})
        Me.ghInvoiceType.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("Service Invoice Type Code", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.ghInvoiceType.HeightF = 28.95832!
        Me.ghInvoiceType.Level = 1
        Me.ghInvoiceType.Name = "ghInvoiceType"
        '
        'lblCurrencyCode
        '
        Me.lblCurrencyCode.BorderColor = System.Drawing.Color.DarkGray
        Me.lblCurrencyCode.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
        Me.lblCurrencyCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ServiceInvoiceReport.CurrencyCode")})
        Me.lblCurrencyCode.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCurrencyCode.LocationFloat = New DevExpress.Utils.PointFloat(457.3614!, 3.000005!)
        Me.lblCurrencyCode.Name = "lblCurrencyCode"
        Me.lblCurrencyCode.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 2, 100.0!)
        Me.lblCurrencyCode.SizeF = New System.Drawing.SizeF(319.6388!, 24.0!)
        Me.lblCurrencyCode.StylePriority.UseBorderColor = False
        Me.lblCurrencyCode.StylePriority.UseBorders = False
        Me.lblCurrencyCode.StylePriority.UseFont = False
        Me.lblCurrencyCode.StylePriority.UsePadding = False
        Me.lblCurrencyCode.StylePriority.UseTextAlignment = False
        Me.lblCurrencyCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'lblCurrencyLabel
        '
        Me.lblCurrencyLabel.BorderColor = System.Drawing.Color.DarkGray
        Me.lblCurrencyLabel.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
        Me.lblCurrencyLabel.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCurrencyLabel.LocationFloat = New DevExpress.Utils.PointFloat(383.0695!, 3.000005!)
        Me.lblCurrencyLabel.Name = "lblCurrencyLabel"
        Me.lblCurrencyLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 10, 0, 2, 100.0!)
        Me.lblCurrencyLabel.SizeF = New System.Drawing.SizeF(74.28833!, 24.0!)
        Me.lblCurrencyLabel.StylePriority.UseBorderColor = False
        Me.lblCurrencyLabel.StylePriority.UseBorders = False
        Me.lblCurrencyLabel.StylePriority.UseFont = False
        Me.lblCurrencyLabel.StylePriority.UsePadding = False
        Me.lblCurrencyLabel.StylePriority.UseTextAlignment = False
        Me.lblCurrencyLabel.Text = "Currency:"
        Me.lblCurrencyLabel.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'XrLabel5
        '
        Me.XrLabel5.BorderColor = System.Drawing.Color.DarkGray
        Me.XrLabel5.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
        Me.XrLabel5.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel5.LocationFloat = New DevExpress.Utils.PointFloat(48.95833!, 3.000005!)
        Me.XrLabel5.Name = "XrLabel5"
        Me.XrLabel5.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 10, 0, 2, 100.0!)
        Me.XrLabel5.SizeF = New System.Drawing.SizeF(100.33!, 24.0!)
        Me.XrLabel5.StylePriority.UseBorderColor = False
        Me.XrLabel5.StylePriority.UseBorders = False
        Me.XrLabel5.StylePriority.UseFont = False
        Me.XrLabel5.StylePriority.UsePadding = False
        Me.XrLabel5.StylePriority.UseTextAlignment = False
        Me.XrLabel5.Text = "Invoice Type:"
        Me.XrLabel5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'XrLabel6
        '
        Me.XrLabel6.BorderColor = System.Drawing.Color.DarkGray
        Me.XrLabel6.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
        Me.XrLabel6.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ServiceInvoiceReport.Service Invoice Type Description")})
        Me.XrLabel6.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel6.LocationFloat = New DevExpress.Utils.PointFloat(149.2917!, 3.000005!)
        Me.XrLabel6.Name = "XrLabel6"
        Me.XrLabel6.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 2, 100.0!)
        Me.XrLabel6.SizeF = New System.Drawing.SizeF(233.7083!, 24.0!)
        Me.XrLabel6.StylePriority.UseBorderColor = False
        Me.XrLabel6.StylePriority.UseBorders = False
        Me.XrLabel6.StylePriority.UseFont = False
        Me.XrLabel6.StylePriority.UsePadding = False
        Me.XrLabel6.StylePriority.UseTextAlignment = False
        Me.XrLabel6.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'gfInvoiceType
        '
        Me.gfInvoiceType.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lblInvoiceTypeTotalLabel, Me.lblInvoiceTypeTotal})
        Me.gfInvoiceType.HeightF = 32.0!
        Me.gfInvoiceType.Level = 1
        Me.gfInvoiceType.Name = "gfInvoiceType"
        '
        'lblInvoiceTypeTotalLabel
        '
        Me.lblInvoiceTypeTotalLabel.Borders = DevExpress.XtraPrinting.BorderSide.Top
        Me.lblInvoiceTypeTotalLabel.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInvoiceTypeTotalLabel.LocationFloat = New DevExpress.Utils.PointFloat(48.95833!, 4.999987!)
        Me.lblInvoiceTypeTotalLabel.Name = "lblInvoiceTypeTotalLabel"
        Me.lblInvoiceTypeTotalLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 4, 2, 0, 100.0!)
        Me.lblInvoiceTypeTotalLabel.SizeF = New System.Drawing.SizeF(618.16!, 24.0!)
        Me.lblInvoiceTypeTotalLabel.StylePriority.UseBorders = False
        Me.lblInvoiceTypeTotalLabel.StylePriority.UseFont = False
        Me.lblInvoiceTypeTotalLabel.StylePriority.UsePadding = False
        Me.lblInvoiceTypeTotalLabel.StylePriority.UseTextAlignment = False
        Me.lblInvoiceTypeTotalLabel.Text = "Invoice Type Total:"
        Me.lblInvoiceTypeTotalLabel.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'lblInvoiceTypeTotal
        '
        Me.lblInvoiceTypeTotal.Borders = DevExpress.XtraPrinting.BorderSide.Top
        Me.lblInvoiceTypeTotal.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ServiceInvoiceReport.Total")})
        Me.lblInvoiceTypeTotal.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInvoiceTypeTotal.LocationFloat = New DevExpress.Utils.PointFloat(667.118!, 4.999987!)
        Me.lblInvoiceTypeTotal.Name = "lblInvoiceTypeTotal"
        Me.lblInvoiceTypeTotal.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 2, 2, 0, 100.0!)
        Me.lblInvoiceTypeTotal.SizeF = New System.Drawing.SizeF(109.8821!, 23.99999!)
        Me.lblInvoiceTypeTotal.StylePriority.UseBorders = False
        Me.lblInvoiceTypeTotal.StylePriority.UseFont = False
        Me.lblInvoiceTypeTotal.StylePriority.UsePadding = False
        Me.lblInvoiceTypeTotal.StylePriority.UseTextAlignment = False
        XrSummary1.FormatString = "{0:$0.00}"
        XrSummary1.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.lblInvoiceTypeTotal.Summary = XrSummary1
        Me.lblInvoiceTypeTotal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'ghSupplier
        '
        Me.ghSupplier.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel3, Me.XrLabel4})
        Me.ghSupplier.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("Supplier Code", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.ghSupplier.HeightF = 28.0!
        Me.ghSupplier.Level = 2
        Me.ghSupplier.Name = "ghSupplier"
        '
        'XrLabel3
        '
        Me.XrLabel3.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel3.LocationFloat = New DevExpress.Utils.PointFloat(21.54166!, 4.000005!)
        Me.XrLabel3.Name = "XrLabel3"
        Me.XrLabel3.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 10, 0, 0, 100.0!)
        Me.XrLabel3.SizeF = New System.Drawing.SizeF(70.39585!, 22.0!)
        Me.XrLabel3.StylePriority.UseFont = False
        Me.XrLabel3.StylePriority.UsePadding = False
        Me.XrLabel3.StylePriority.UseTextAlignment = False
        Me.XrLabel3.Text = "Supplier:"
        Me.XrLabel3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'XrLabel4
        '
        Me.XrLabel4.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ServiceInvoiceReport.Supplier Description")})
        Me.XrLabel4.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel4.LocationFloat = New DevExpress.Utils.PointFloat(91.93751!, 4.0!)
        Me.XrLabel4.Name = "XrLabel4"
        Me.XrLabel4.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel4.SizeF = New System.Drawing.SizeF(384.375!, 22.0!)
        Me.XrLabel4.StylePriority.UseFont = False
        Me.XrLabel4.StylePriority.UseTextAlignment = False
        Me.XrLabel4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'gfSupplier
        '
        Me.gfSupplier.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lblSupplierTotalLabel, Me.lblSupplierTotal})
        Me.gfSupplier.HeightF = 26.0!
        Me.gfSupplier.Level = 2
        Me.gfSupplier.Name = "gfSupplier"
        '
        'lblSupplierTotalLabel
        '
        Me.lblSupplierTotalLabel.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSupplierTotalLabel.LocationFloat = New DevExpress.Utils.PointFloat(449.4097!, 2.0!)
        Me.lblSupplierTotalLabel.Name = "lblSupplierTotalLabel"
        Me.lblSupplierTotalLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 4, 0, 0, 100.0!)
        Me.lblSupplierTotalLabel.SizeF = New System.Drawing.SizeF(217.708!, 22.0!)
        Me.lblSupplierTotalLabel.StylePriority.UseFont = False
        Me.lblSupplierTotalLabel.StylePriority.UsePadding = False
        Me.lblSupplierTotalLabel.StylePriority.UseTextAlignment = False
        Me.lblSupplierTotalLabel.Text = "Supplier Total:"
        Me.lblSupplierTotalLabel.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'lblSupplierTotal
        '
        Me.lblSupplierTotal.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSupplierTotal.LocationFloat = New DevExpress.Utils.PointFloat(667.118!, 2.000018!)
        Me.lblSupplierTotal.Name = "lblSupplierTotal"
        Me.lblSupplierTotal.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 2, 0, 0, 100.0!)
        Me.lblSupplierTotal.SizeF = New System.Drawing.SizeF(109.8821!, 22.0!)
        Me.lblSupplierTotal.StylePriority.UseFont = False
        Me.lblSupplierTotal.StylePriority.UsePadding = False
        Me.lblSupplierTotal.StylePriority.UseTextAlignment = False
        XrSummary4.IgnoreNullValues = True
        Me.lblSupplierTotal.Summary = XrSummary4
        Me.lblSupplierTotal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'ghDebtor
        '
        Me.ghDebtor.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel2, Me.XrLabel1})
        Me.ghDebtor.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("Debtor Code", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.ghDebtor.HeightF = 30.0!
        Me.ghDebtor.Level = 3
        Me.ghDebtor.Name = "ghDebtor"
        '
        'XrLabel2
        '
        Me.XrLabel2.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ServiceInvoiceReport.Debtor Description")})
        Me.XrLabel2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel2.LocationFloat = New DevExpress.Utils.PointFloat(68.33344!, 7.0!)
        Me.XrLabel2.Name = "XrLabel2"
        Me.XrLabel2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel2.SizeF = New System.Drawing.SizeF(390.625!, 22.0!)
        Me.XrLabel2.StylePriority.UseFont = False
        Me.XrLabel2.StylePriority.UseTextAlignment = False
        Me.XrLabel2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrLabel1
        '
        Me.XrLabel1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel1.LocationFloat = New DevExpress.Utils.PointFloat(8.333443!, 7.0!)
        Me.XrLabel1.Name = "XrLabel1"
        Me.XrLabel1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 10, 0, 0, 100.0!)
        Me.XrLabel1.SizeF = New System.Drawing.SizeF(60.0!, 22.0!)
        Me.XrLabel1.StylePriority.UseFont = False
        Me.XrLabel1.StylePriority.UsePadding = False
        Me.XrLabel1.StylePriority.UseTextAlignment = False
        Me.XrLabel1.Text = "Debtor:"
        Me.XrLabel1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'gfDebtor
        '
        Me.gfDebtor.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lblDebtorTotalLabel, Me.lblDebtorTotal})
        Me.gfDebtor.GroupUnion = DevExpress.XtraReports.UI.GroupFooterUnion.WithLastDetail
        Me.gfDebtor.HeightF = 28.0!
        Me.gfDebtor.Level = 3
        Me.gfDebtor.Name = "gfDebtor"
        '
        'lblDebtorTotalLabel
        '
        Me.lblDebtorTotalLabel.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDebtorTotalLabel.LocationFloat = New DevExpress.Utils.PointFloat(449.4097!, 1.0!)
        Me.lblDebtorTotalLabel.Name = "lblDebtorTotalLabel"
        Me.lblDebtorTotalLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 4, 0, 0, 100.0!)
        Me.lblDebtorTotalLabel.SizeF = New System.Drawing.SizeF(217.7083!, 22.0!)
        Me.lblDebtorTotalLabel.StylePriority.UseFont = False
        Me.lblDebtorTotalLabel.StylePriority.UsePadding = False
        Me.lblDebtorTotalLabel.StylePriority.UseTextAlignment = False
        Me.lblDebtorTotalLabel.Text = "Debtor Total:"
        Me.lblDebtorTotalLabel.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'lblDebtorTotal
        '
        Me.lblDebtorTotal.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDebtorTotal.LocationFloat = New DevExpress.Utils.PointFloat(667.118!, 1.0!)
        Me.lblDebtorTotal.Name = "lblDebtorTotal"
        Me.lblDebtorTotal.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 2, 0, 0, 100.0!)
        Me.lblDebtorTotal.SizeF = New System.Drawing.SizeF(109.8819!, 22.0!)
        Me.lblDebtorTotal.StylePriority.UseFont = False
        Me.lblDebtorTotal.StylePriority.UsePadding = False
        Me.lblDebtorTotal.StylePriority.UseTextAlignment = False
        Me.lblDebtorTotal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'XrTable1
        '
        Me.XrTable1.BackColor = System.Drawing.Color.Gainsboro
        Me.XrTable1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTable1.LocationFloat = New DevExpress.Utils.PointFloat(48.95833!, 101.0833!)
        Me.XrTable1.Name = "XrTable1"
        Me.XrTable1.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow1})
        Me.XrTable1.SizeF = New System.Drawing.SizeF(728.0417!, 22.0!)
        Me.XrTable1.StylePriority.UseBackColor = False
        Me.XrTable1.StylePriority.UseFont = False
        Me.XrTable1.StylePriority.UseTextAlignment = False
        Me.XrTable1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrTableRow1
        '
        Me.XrTableRow1.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell4, Me.XrTableCell1, Me.XrTableCell5, Me.XrTableCell2, Me.XrTableCell7, Me.XrTableCell6, Me.XrTableCell3})
        Me.XrTableRow1.Name = "XrTableRow1"
        Me.XrTableRow1.Weight = 1.0R
        '
        'XrTableCell4
        '
        Me.XrTableCell4.Name = "XrTableCell4"
        Me.XrTableCell4.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100.0!)
        Me.XrTableCell4.StylePriority.UsePadding = False
        Me.XrTableCell4.Text = "Invoice No"
        Me.XrTableCell4.Weight = 0.5R
        '
        'XrTableCell1
        '
        Me.XrTableCell1.Name = "XrTableCell1"
        Me.XrTableCell1.Text = "Reference"
        Me.XrTableCell1.Weight = 0.5R
        '
        'XrTableCell5
        '
        Me.XrTableCell5.Name = "XrTableCell5"
        Me.XrTableCell5.Text = "Status"
        Me.XrTableCell5.Weight = 0.5R
        '
        'XrTableCell2
        '
        Me.XrTableCell2.Name = "XrTableCell2"
        Me.XrTableCell2.Text = "Date"
        Me.XrTableCell2.Weight = 0.405568423948017R
        '
        'XrTableCell7
        '
        Me.XrTableCell7.Name = "XrTableCell7"
        Me.XrTableCell7.StylePriority.UseTextAlignment = False
        Me.XrTableCell7.Text = "Nett"
        Me.XrTableCell7.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrTableCell7.Weight = 0.344431576051983R
        '
        'XrTableCell6
        '
        Me.XrTableCell6.Name = "XrTableCell6"
        Me.XrTableCell6.StylePriority.UseTextAlignment = False
        Me.XrTableCell6.Text = "GST"
        Me.XrTableCell6.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrTableCell6.Weight = 0.297215363612859R
        '
        'XrTableCell3
        '
        Me.XrTableCell3.Name = "XrTableCell3"
        Me.XrTableCell3.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 2, 0, 0, 100.0!)
        Me.XrTableCell3.StylePriority.UsePadding = False
        Me.XrTableCell3.StylePriority.UseTextAlignment = False
        Me.XrTableCell3.Text = "Total"
        Me.XrTableCell3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrTableCell3.Weight = 0.452784636387141R
        '
        'XrTable2
        '
        Me.XrTable2.LocationFloat = New DevExpress.Utils.PointFloat(48.95835!, 0.0!)
        Me.XrTable2.Name = "XrTable2"
        Me.XrTable2.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow2})
        Me.XrTable2.SizeF = New System.Drawing.SizeF(728.0417!, 22.0!)
        Me.XrTable2.StylePriority.UseTextAlignment = False
        Me.XrTable2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrTableRow2
        '
        Me.XrTableRow2.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell8, Me.XrTableCell9, Me.XrTableCell10, Me.XrTableCell11, Me.lblRowNett, Me.lblRowGst, Me.lblRowTotal})
        Me.XrTableRow2.Name = "XrTableRow2"
        Me.XrTableRow2.Weight = 1.0R
        '
        'XrTableCell8
        '
        Me.XrTableCell8.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ServiceInvoiceReport.Service Invoice Number")})
        Me.XrTableCell8.Name = "XrTableCell8"
        Me.XrTableCell8.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100.0!)
        Me.XrTableCell8.StylePriority.UsePadding = False
        Me.XrTableCell8.Weight = 0.5R
        '
        'XrTableCell9
        '
        Me.XrTableCell9.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ServiceInvoiceReport.Reference")})
        Me.XrTableCell9.Name = "XrTableCell9"
        Me.XrTableCell9.Weight = 0.5R
        '
        'XrTableCell10
        '
        Me.XrTableCell10.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ServiceInvoiceReport.Service Invoice Status Description")})
        Me.XrTableCell10.Name = "XrTableCell10"
        Me.XrTableCell10.Weight = 0.5R
        '
        'XrTableCell11
        '
        Me.XrTableCell11.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ServiceInvoiceReport.Service Invoice Date", "{0:dd/MM/yy}")})
        Me.XrTableCell11.Name = "XrTableCell11"
        Me.XrTableCell11.Weight = 0.405567936658866R
        '
        'lblRowNett
        '
        Me.lblRowNett.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ServiceInvoiceReport.Nett")})
        Me.lblRowNett.Name = "lblRowNett"
        Me.lblRowNett.StylePriority.UseTextAlignment = False
        XrSummary5.FormatString = "{0:$0.00}"
        XrSummary5.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.lblRowNett.Summary = XrSummary5
        Me.lblRowNett.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.lblRowNett.Weight = 0.344432063341134R
        '
        'lblRowGst
        '
        Me.lblRowGst.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ServiceInvoiceReport.Gst")})
        Me.lblRowGst.Name = "lblRowGst"
        Me.lblRowGst.StylePriority.UseTextAlignment = False
        XrSummary2.FormatString = "{0:$0.00}"
        XrSummary2.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.lblRowGst.Summary = XrSummary2
        Me.lblRowGst.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.lblRowGst.Weight = 0.297215615116938R
        '
        'lblRowTotal
        '
        Me.lblRowTotal.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ServiceInvoiceReport.Total")})
        Me.lblRowTotal.Name = "lblRowTotal"
        Me.lblRowTotal.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 2, 0, 0, 100.0!)
        Me.lblRowTotal.StylePriority.UsePadding = False
        Me.lblRowTotal.StylePriority.UseTextAlignment = False
        XrSummary3.FormatString = "{0:$0.00}"
        XrSummary3.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.lblRowTotal.Summary = XrSummary3
        Me.lblRowTotal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.lblRowTotal.Weight = 0.452784384883062R
        '
        'GroupHeader1
        '
        Me.GroupHeader1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrTable2})
        Me.GroupHeader1.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("Service Invoice Number", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("Reference", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.GroupHeader1.HeightF = 22.91667!
        Me.GroupHeader1.Name = "GroupHeader1"
        '
        'GroupFooter1
        '
        Me.GroupFooter1.HeightF = 0.0!
        Me.GroupFooter1.Name = "GroupFooter1"
        '
        'ServiceInvoiceSummaryReportDatasource1
        '
        Me.ServiceInvoiceSummaryReportDatasource1.DataSetName = "ServiceInvoiceSummaryReportDatasource"
        Me.ServiceInvoiceSummaryReportDatasource1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'vw_ServiceInvoiceReportTableAdapter
        '
        Me.vw_ServiceInvoiceReportTableAdapter.ClearBeforeFill = True
        '
        'ServiceInvoiceSummaryReport
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.PageHeader, Me.PageFooter, Me.TopMarginBand1, Me.BottomMarginBand1, Me.ghInvoiceType, Me.gfInvoiceType, Me.ghSupplier, Me.gfSupplier, Me.ghDebtor, Me.gfDebtor, Me.GroupHeader1, Me.GroupFooter1})
        Me.DataMember = "vw_ServiceInvoiceReport"
        Me.DataSource = Me.ServiceInvoiceSummaryReportDatasource1
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Version = "15.2"
        Me.Controls.SetChildIndex(Me.GroupFooter1, 0)
        Me.Controls.SetChildIndex(Me.GroupHeader1, 0)
        Me.Controls.SetChildIndex(Me.gfDebtor, 0)
        Me.Controls.SetChildIndex(Me.ghDebtor, 0)
        Me.Controls.SetChildIndex(Me.gfSupplier, 0)
        Me.Controls.SetChildIndex(Me.ghSupplier, 0)
        Me.Controls.SetChildIndex(Me.gfInvoiceType, 0)
        Me.Controls.SetChildIndex(Me.ghInvoiceType, 0)
        Me.Controls.SetChildIndex(Me.BottomMarginBand1, 0)
        Me.Controls.SetChildIndex(Me.TopMarginBand1, 0)
        Me.Controls.SetChildIndex(Me.PageFooter, 0)
        Me.Controls.SetChildIndex(Me.PageHeader, 0)
        Me.Controls.SetChildIndex(Me.Detail, 0)
        CType(Me.XrTable1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XrTable2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ServiceInvoiceSummaryReportDatasource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    Friend WithEvents ServiceInvoiceSummaryReportDatasource1 As DorleZa.Reporting.ServiceInvoiceSummaryReportDataSource
    Friend WithEvents vw_ServiceInvoiceReportTableAdapter As DorleZa.Reporting.ServiceInvoiceSummaryReportDataSourceTableAdapters.vw_ServiceInvoiceReportTableAdapter
    Friend WithEvents GroupFooter1XrLine As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents ghInvoiceType As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents gfInvoiceType As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents ghSupplier As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents gfSupplier As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents ghDebtor As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents gfDebtor As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents XrTable1 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow1 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell4 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell5 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell7 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell6 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTable2 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow2 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell8 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell9 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell10 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell11 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblRowNett As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblRowGst As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblRowTotal As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrLabel5 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel6 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblInvoiceTypeTotalLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblInvoiceTypeTotal As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel3 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel4 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblSupplierTotalLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblSupplierTotal As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel2 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel1 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblDebtorTotalLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblDebtorTotal As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents GroupHeader1 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents GroupFooter1 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents lblCurrencyCode As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblCurrencyLabel As DevExpress.XtraReports.UI.XRLabel
End Class
