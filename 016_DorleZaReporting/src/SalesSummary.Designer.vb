<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SalesSummary
  Inherits Torvovia.Reporting.BaseReportPortrait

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
        Dim XrSummary9 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary10 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary11 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Me.DetailFieldTable0 = New DevExpress.XtraReports.UI.XRTable()
        Me.DetailFieldTable0Row = New DevExpress.XtraReports.UI.XRTableRow()
        Me.DetailXrTableRowFieldCellDespatchRef = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellDespatchDate = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellTransportCost = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellUnitPrice = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellQuantity = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellProductDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellFruitPerPack = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellCustomerCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellCustomerDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1 = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.XrLabel6 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblLoad = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel5 = New DevExpress.XtraReports.UI.XRLabel()
        Me.GroupFooter1 = New DevExpress.XtraReports.UI.GroupFooterBand()
        Me.XrTable4 = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow6 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.lblLoadTotal = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblUnitTotal = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblWeightTotal = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblRevenueLoadTotal = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblLoadTransport = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblShedDoor = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupFooter1XrLine = New DevExpress.XtraReports.UI.XRLine()
        Me.GroupHeader2 = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.lblCurerncyCode = New DevExpress.XtraReports.UI.XRLabel()
        Me.txtCurrencyCode = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel9 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel8 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel4 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel1 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrTable3 = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow5 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell12 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell13 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell14 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell15 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell18 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell16 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell1 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrLabel3 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrTable1 = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow1 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell2 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell3 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell4 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblRowPrice = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblRowRevenue = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell7 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell8 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupFooter2 = New DevExpress.XtraReports.UI.GroupFooterBand()
        Me.XrTable5 = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow3 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell9 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell20 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell21 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblOrderRevenueTotal = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblTransportCostOrder = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblShedDoorOrder = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader3 = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.XrLabel2 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel7 = New DevExpress.XtraReports.UI.XRLabel()
        Me.GroupFooter3 = New DevExpress.XtraReports.UI.GroupFooterBand()
        Me.subReportCurrencyCustomerTotal = New DevExpress.XtraReports.UI.XRSubreport()
        Me.tblCustomerTotal = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow2 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell10 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell11 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell17 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell19 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblTransportCost = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblShedDoorTotal = New DevExpress.XtraReports.UI.XRTableCell()
        Me.ReportFooter = New DevExpress.XtraReports.UI.ReportFooterBand()
        Me.subReportCurerncyGrandTotal = New DevExpress.XtraReports.UI.XRSubreport()
        Me.tableGrandTotal = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow4 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell23 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell24 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell25 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell26 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblTransportGrandTotal = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblShedDoorGrandTotal = New DevExpress.XtraReports.UI.XRTableCell()
        Me.SalesSummaryDatasource1 = New DorleZa.Reporting.SalesSummaryDataSource()
        Me.Vw_SalesSummaryReportCompleteTableAdapter = New DorleZa.Reporting.SalesSummaryDataSourceTableAdapters.vw_SalesSummaryReportCompleteTableAdapter()
        CType(Me.DetailFieldTable0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XrTable4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XrTable3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XrTable1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XrTable5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tblCustomerTotal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tableGrandTotal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SalesSummaryDatasource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrTable1})
        Me.Detail.HeightF = 22.0!
        '
        'PageHeader
        '
        Me.PageHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrTable3, Me.XrLabel3})
        Me.PageHeader.HeightF = 144.4167!
        Me.PageHeader.StylePriority.UseFont = False
        Me.PageHeader.Controls.SetChildIndex(Me.XrLabel3, 0)
        Me.PageHeader.Controls.SetChildIndex(Me.XrTable3, 0)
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
        'DetailFieldTable0
        '
        Me.DetailFieldTable0.LocationFloat = New DevExpress.Utils.PointFloat(8.0!, 0.0!)
        Me.DetailFieldTable0.Name = "DetailFieldTable0"
        Me.DetailFieldTable0.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 1, 1, 100.0!)
        Me.DetailFieldTable0.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.DetailFieldTable0Row})
        Me.DetailFieldTable0.SizeF = New System.Drawing.SizeF(575.0!, 18.0!)
        '
        'DetailFieldTable0Row
        '
        Me.DetailFieldTable0Row.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.DetailXrTableRowFieldCellDespatchRef, Me.DetailXrTableRowFieldCellDespatchDate, Me.DetailXrTableRowFieldCellTransportCost, Me.DetailXrTableRowFieldCellUnitPrice, Me.DetailXrTableRowFieldCellQuantity, Me.DetailXrTableRowFieldCellProductDescription, Me.DetailXrTableRowFieldCellFruitPerPack, Me.DetailXrTableRowFieldCellCustomerCode, Me.DetailXrTableRowFieldCellCustomerDescription})
        Me.DetailFieldTable0Row.Name = "DetailFieldTable0Row"
        Me.DetailFieldTable0Row.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 1, 1, 100.0!)
        Me.DetailFieldTable0Row.SnapLineMargin = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 2, 100.0!)
        Me.DetailFieldTable0Row.Weight = 1.0R
        '
        'DetailXrTableRowFieldCellDespatchRef
        '
        Me.DetailXrTableRowFieldCellDespatchRef.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_SalesSummaryReport.DespatchRef")})
        Me.DetailXrTableRowFieldCellDespatchRef.Name = "DetailXrTableRowFieldCellDespatchRef"
        Me.DetailXrTableRowFieldCellDespatchRef.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellDespatchRef.Text = "DetailXrTableRowFieldCellDespatchRef"
        Me.DetailXrTableRowFieldCellDespatchRef.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellDespatchRef.Weight = 200.0R
        '
        'DetailXrTableRowFieldCellDespatchDate
        '
        Me.DetailXrTableRowFieldCellDespatchDate.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_SalesSummaryReport.DespatchDate", "{0:dd/MM/yy}")})
        Me.DetailXrTableRowFieldCellDespatchDate.Name = "DetailXrTableRowFieldCellDespatchDate"
        Me.DetailXrTableRowFieldCellDespatchDate.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellDespatchDate.Text = "DetailXrTableRowFieldCellDespatchDate"
        Me.DetailXrTableRowFieldCellDespatchDate.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.DetailXrTableRowFieldCellDespatchDate.Weight = 44.0R
        '
        'DetailXrTableRowFieldCellTransportCost
        '
        Me.DetailXrTableRowFieldCellTransportCost.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_SalesSummaryReport.TransportCost", "{0:##,###,##0.00}")})
        Me.DetailXrTableRowFieldCellTransportCost.Name = "DetailXrTableRowFieldCellTransportCost"
        Me.DetailXrTableRowFieldCellTransportCost.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellTransportCost.Text = "DetailXrTableRowFieldCellTransportCost"
        Me.DetailXrTableRowFieldCellTransportCost.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.DetailXrTableRowFieldCellTransportCost.Weight = 48.0R
        '
        'DetailXrTableRowFieldCellUnitPrice
        '
        Me.DetailXrTableRowFieldCellUnitPrice.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_SalesSummaryReport.UnitPrice", "{0:##,###,##0.00}")})
        Me.DetailXrTableRowFieldCellUnitPrice.Name = "DetailXrTableRowFieldCellUnitPrice"
        Me.DetailXrTableRowFieldCellUnitPrice.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellUnitPrice.Text = "DetailXrTableRowFieldCellUnitPrice"
        Me.DetailXrTableRowFieldCellUnitPrice.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.DetailXrTableRowFieldCellUnitPrice.Weight = 48.0R
        '
        'DetailXrTableRowFieldCellQuantity
        '
        Me.DetailXrTableRowFieldCellQuantity.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_SalesSummaryReport.Quantity", "{0:##,###,##0.00}")})
        Me.DetailXrTableRowFieldCellQuantity.Name = "DetailXrTableRowFieldCellQuantity"
        Me.DetailXrTableRowFieldCellQuantity.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellQuantity.Text = "DetailXrTableRowFieldCellQuantity"
        Me.DetailXrTableRowFieldCellQuantity.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.DetailXrTableRowFieldCellQuantity.Weight = 48.0R
        '
        'DetailXrTableRowFieldCellProductDescription
        '
        Me.DetailXrTableRowFieldCellProductDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_SalesSummaryReport.ProductDescription")})
        Me.DetailXrTableRowFieldCellProductDescription.Name = "DetailXrTableRowFieldCellProductDescription"
        Me.DetailXrTableRowFieldCellProductDescription.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellProductDescription.Text = "DetailXrTableRowFieldCellProductDescription"
        Me.DetailXrTableRowFieldCellProductDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellProductDescription.Weight = 200.0R
        '
        'DetailXrTableRowFieldCellFruitPerPack
        '
        Me.DetailXrTableRowFieldCellFruitPerPack.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_SalesSummaryReport.FruitPerPack")})
        Me.DetailXrTableRowFieldCellFruitPerPack.Name = "DetailXrTableRowFieldCellFruitPerPack"
        Me.DetailXrTableRowFieldCellFruitPerPack.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellFruitPerPack.Text = "DetailXrTableRowFieldCellFruitPerPack"
        Me.DetailXrTableRowFieldCellFruitPerPack.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.DetailXrTableRowFieldCellFruitPerPack.Weight = 32.0R
        '
        'DetailXrTableRowFieldCellCustomerCode
        '
        Me.DetailXrTableRowFieldCellCustomerCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_SalesSummaryReport.CustomerCode")})
        Me.DetailXrTableRowFieldCellCustomerCode.Name = "DetailXrTableRowFieldCellCustomerCode"
        Me.DetailXrTableRowFieldCellCustomerCode.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellCustomerCode.Text = "DetailXrTableRowFieldCellCustomerCode"
        Me.DetailXrTableRowFieldCellCustomerCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellCustomerCode.Weight = 44.0R
        '
        'DetailXrTableRowFieldCellCustomerDescription
        '
        Me.DetailXrTableRowFieldCellCustomerDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_SalesSummaryReport.CustomerDescription")})
        Me.DetailXrTableRowFieldCellCustomerDescription.Name = "DetailXrTableRowFieldCellCustomerDescription"
        Me.DetailXrTableRowFieldCellCustomerDescription.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellCustomerDescription.Text = "DetailXrTableRowFieldCellCustomerDescription"
        Me.DetailXrTableRowFieldCellCustomerDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellCustomerDescription.Weight = 200.0R
        '
        'GroupHeader1
        '
        Me.GroupHeader1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel6, Me.lblLoad, Me.XrLabel5})
        Me.GroupHeader1.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("DespatchRef", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.GroupHeader1.HeightF = 20.20834!
        Me.GroupHeader1.KeepTogether = True
        Me.GroupHeader1.Name = "GroupHeader1"
        '
        'XrLabel6
        '
        Me.XrLabel6.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_SalesSummaryReportComplete.DespatchDate", "{0:d/MM/yyyy}")})
        Me.XrLabel6.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.XrLabel6.LocationFloat = New DevExpress.Utils.PointFloat(177.3374!, 0.0!)
        Me.XrLabel6.Name = "XrLabel6"
        Me.XrLabel6.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel6.SizeF = New System.Drawing.SizeF(599.6627!, 20.20834!)
        Me.XrLabel6.StylePriority.UseFont = False
        '
        'lblLoad
        '
        Me.lblLoad.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblLoad.LocationFloat = New DevExpress.Utils.PointFloat(27.74628!, 0.0!)
        Me.lblLoad.Name = "lblLoad"
        Me.lblLoad.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblLoad.SizeF = New System.Drawing.SizeF(51.08711!, 20.20834!)
        Me.lblLoad.StylePriority.UseFont = False
        Me.lblLoad.Text = "Load:"
        '
        'XrLabel5
        '
        Me.XrLabel5.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_SalesSummaryReportComplete.DespatchRef")})
        Me.XrLabel5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.XrLabel5.LocationFloat = New DevExpress.Utils.PointFloat(78.83339!, 0.0!)
        Me.XrLabel5.Name = "XrLabel5"
        Me.XrLabel5.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel5.SizeF = New System.Drawing.SizeF(98.504!, 20.20834!)
        Me.XrLabel5.StylePriority.UseFont = False
        '
        'GroupFooter1
        '
        Me.GroupFooter1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrTable4})
        Me.GroupFooter1.HeightF = 22.0!
        Me.GroupFooter1.KeepTogether = True
        Me.GroupFooter1.Name = "GroupFooter1"
        '
        'XrTable4
        '
        Me.XrTable4.LocationFloat = New DevExpress.Utils.PointFloat(214.1255!, 0.0!)
        Me.XrTable4.Name = "XrTable4"
        Me.XrTable4.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow6})
        Me.XrTable4.SizeF = New System.Drawing.SizeF(562.8746!, 22.0!)
        '
        'XrTableRow6
        '
        Me.XrTableRow6.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lblLoadTotal, Me.lblUnitTotal, Me.lblWeightTotal, Me.lblRevenueLoadTotal, Me.lblLoadTransport, Me.lblShedDoor})
        Me.XrTableRow6.Name = "XrTableRow6"
        Me.XrTableRow6.Weight = 1.0R
        '
        'lblLoadTotal
        '
        Me.lblLoadTotal.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblLoadTotal.Name = "lblLoadTotal"
        Me.lblLoadTotal.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 5, 0, 0, 100.0!)
        Me.lblLoadTotal.StylePriority.UseFont = False
        Me.lblLoadTotal.StylePriority.UsePadding = False
        Me.lblLoadTotal.StylePriority.UseTextAlignment = False
        Me.lblLoadTotal.Text = "Load Total"
        Me.lblLoadTotal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.lblLoadTotal.Weight = 1.6481179914643433R
        '
        'lblUnitTotal
        '
        Me.lblUnitTotal.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_SalesSummaryReportComplete.Quantity", "{0:##,###,##0.00}")})
        Me.lblUnitTotal.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblUnitTotal.Name = "lblUnitTotal"
        Me.lblUnitTotal.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 2, 0, 0, 100.0!)
        Me.lblUnitTotal.StylePriority.UseFont = False
        Me.lblUnitTotal.StylePriority.UsePadding = False
        Me.lblUnitTotal.StylePriority.UseTextAlignment = False
        XrSummary1.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.lblUnitTotal.Summary = XrSummary1
        Me.lblUnitTotal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.lblUnitTotal.Weight = 0.62016464901339211R
        '
        'lblWeightTotal
        '
        Me.lblWeightTotal.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblWeightTotal.Name = "lblWeightTotal"
        Me.lblWeightTotal.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 2, 0, 0, 100.0!)
        Me.lblWeightTotal.StylePriority.UseFont = False
        Me.lblWeightTotal.StylePriority.UsePadding = False
        Me.lblWeightTotal.StylePriority.UseTextAlignment = False
        Me.lblWeightTotal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.lblWeightTotal.Weight = 0.70289753568253579R
        '
        'lblRevenueLoadTotal
        '
        Me.lblRevenueLoadTotal.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_SalesSummaryReportComplete.Revenue", "{0:##,###,##0.00}")})
        Me.lblRevenueLoadTotal.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblRevenueLoadTotal.Name = "lblRevenueLoadTotal"
        Me.lblRevenueLoadTotal.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 2, 0, 0, 100.0!)
        Me.lblRevenueLoadTotal.StylePriority.UseFont = False
        Me.lblRevenueLoadTotal.StylePriority.UsePadding = False
        Me.lblRevenueLoadTotal.StylePriority.UseTextAlignment = False
        XrSummary2.FormatString = "{0:$0.00}"
        XrSummary2.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.lblRevenueLoadTotal.Summary = XrSummary2
        Me.lblRevenueLoadTotal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.lblRevenueLoadTotal.Weight = 1.0645712293724556R
        '
        'lblLoadTransport
        '
        Me.lblLoadTransport.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_SalesSummaryReportComplete.TransportCost")})
        Me.lblLoadTransport.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblLoadTransport.Name = "lblLoadTransport"
        Me.lblLoadTransport.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 2, 0, 0, 100.0!)
        Me.lblLoadTransport.StylePriority.UseFont = False
        Me.lblLoadTransport.StylePriority.UsePadding = False
        Me.lblLoadTransport.StylePriority.UseTextAlignment = False
        Me.lblLoadTransport.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.lblLoadTransport.Weight = 0.7459529890429367R
        '
        'lblShedDoor
        '
        Me.lblShedDoor.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblShedDoor.Name = "lblShedDoor"
        Me.lblShedDoor.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 2, 0, 0, 100.0!)
        Me.lblShedDoor.StylePriority.UseFont = False
        Me.lblShedDoor.StylePriority.UsePadding = False
        Me.lblShedDoor.StylePriority.UseTextAlignment = False
        XrSummary3.Func = DevExpress.XtraReports.UI.SummaryFunc.Avg
        Me.lblShedDoor.Summary = XrSummary3
        Me.lblShedDoor.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.lblShedDoor.Weight = 0.71162584578665796R
        '
        'GroupFooter1XrLine
        '
        Me.GroupFooter1XrLine.LocationFloat = New DevExpress.Utils.PointFloat(8.0!, 20.0!)
        Me.GroupFooter1XrLine.Name = "GroupFooter1XrLine"
        Me.GroupFooter1XrLine.SizeF = New System.Drawing.SizeF(575.0!, 8.0!)
        '
        'GroupHeader2
        '
        Me.GroupHeader2.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lblCurerncyCode, Me.txtCurrencyCode, Me.XrLabel9, Me.XrLabel8, Me.XrLabel4, Me.XrLabel1})
        Me.GroupHeader2.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("OrderID", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.GroupHeader2.HeightF = 26.45836!
        Me.GroupHeader2.Level = 1
        Me.GroupHeader2.Name = "GroupHeader2"
        '
        'lblCurerncyCode
        '
        Me.lblCurerncyCode.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblCurerncyCode.LocationFloat = New DevExpress.Utils.PointFloat(363.5417!, 3.0!)
        Me.lblCurerncyCode.Name = "lblCurerncyCode"
        Me.lblCurerncyCode.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblCurerncyCode.SizeF = New System.Drawing.SizeF(69.4621!, 20.20834!)
        Me.lblCurerncyCode.StylePriority.UseFont = False
        Me.lblCurerncyCode.Text = "Currency:"
        Me.lblCurerncyCode.Visible = False
        '
        'txtCurrencyCode
        '
        Me.txtCurrencyCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_SalesSummaryReportComplete.CurrencyCode")})
        Me.txtCurrencyCode.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.txtCurrencyCode.LocationFloat = New DevExpress.Utils.PointFloat(433.0038!, 3.0!)
        Me.txtCurrencyCode.Name = "txtCurrencyCode"
        Me.txtCurrencyCode.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.txtCurrencyCode.SizeF = New System.Drawing.SizeF(110.2915!, 20.20834!)
        Me.txtCurrencyCode.StylePriority.UseFont = False
        Me.txtCurrencyCode.Visible = False
        '
        'XrLabel9
        '
        Me.XrLabel9.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.XrLabel9.LocationFloat = New DevExpress.Utils.PointFloat(168.4999!, 3.0!)
        Me.XrLabel9.Name = "XrLabel9"
        Me.XrLabel9.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel9.SizeF = New System.Drawing.SizeF(83.00377!, 20.20834!)
        Me.XrLabel9.StylePriority.UseFont = False
        Me.XrLabel9.Text = "PO Number:"
        '
        'XrLabel8
        '
        Me.XrLabel8.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_SalesSummaryReportComplete.PONumber")})
        Me.XrLabel8.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.XrLabel8.LocationFloat = New DevExpress.Utils.PointFloat(251.5037!, 3.0!)
        Me.XrLabel8.Name = "XrLabel8"
        Me.XrLabel8.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel8.SizeF = New System.Drawing.SizeF(96.74989!, 20.20834!)
        Me.XrLabel8.StylePriority.UseFont = False
        '
        'XrLabel4
        '
        Me.XrLabel4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.XrLabel4.LocationFloat = New DevExpress.Utils.PointFloat(18.07961!, 3.0!)
        Me.XrLabel4.Name = "XrLabel4"
        Me.XrLabel4.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel4.SizeF = New System.Drawing.SizeF(49.67042!, 20.20834!)
        Me.XrLabel4.StylePriority.UseFont = False
        Me.XrLabel4.Text = "Order:"
        '
        'XrLabel1
        '
        Me.XrLabel1.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_SalesSummaryReportComplete.OrderNumber")})
        Me.XrLabel1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.XrLabel1.LocationFloat = New DevExpress.Utils.PointFloat(67.75004!, 3.0!)
        Me.XrLabel1.Name = "XrLabel1"
        Me.XrLabel1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel1.SizeF = New System.Drawing.SizeF(96.74989!, 20.20834!)
        Me.XrLabel1.StylePriority.UseFont = False
        '
        'XrTable3
        '
        Me.XrTable3.Borders = CType((DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrTable3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.XrTable3.LocationFloat = New DevExpress.Utils.PointFloat(10.00001!, 122.4167!)
        Me.XrTable3.Name = "XrTable3"
        Me.XrTable3.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100.0!)
        Me.XrTable3.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow5})
        Me.XrTable3.SizeF = New System.Drawing.SizeF(767.0!, 22.0!)
        Me.XrTable3.StylePriority.UseBorders = False
        Me.XrTable3.StylePriority.UseFont = False
        Me.XrTable3.StylePriority.UsePadding = False
        Me.XrTable3.StylePriority.UseTextAlignment = False
        Me.XrTable3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrTableRow5
        '
        Me.XrTableRow5.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell12, Me.XrTableCell13, Me.XrTableCell14, Me.XrTableCell15, Me.XrTableCell18, Me.XrTableCell16, Me.XrTableCell1})
        Me.XrTableRow5.Name = "XrTableRow5"
        Me.XrTableRow5.Weight = 1.0R
        '
        'XrTableCell12
        '
        Me.XrTableCell12.Name = "XrTableCell12"
        Me.XrTableCell12.Padding = New DevExpress.XtraPrinting.PaddingInfo(15, 0, 0, 0, 100.0!)
        Me.XrTableCell12.StylePriority.UsePadding = False
        Me.XrTableCell12.Text = "Size"
        Me.XrTableCell12.Weight = 0.81569550410726791R
        '
        'XrTableCell13
        '
        Me.XrTableCell13.Name = "XrTableCell13"
        Me.XrTableCell13.Text = "Product"
        Me.XrTableCell13.Weight = 2.5126572016867534R
        '
        'XrTableCell14
        '
        Me.XrTableCell14.Name = "XrTableCell14"
        Me.XrTableCell14.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 2, 0, 0, 100.0!)
        Me.XrTableCell14.StylePriority.UsePadding = False
        Me.XrTableCell14.StylePriority.UseTextAlignment = False
        Me.XrTableCell14.Text = "Units"
        Me.XrTableCell14.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrTableCell14.Weight = 0.56702619584133579R
        '
        'XrTableCell15
        '
        Me.XrTableCell15.Name = "XrTableCell15"
        Me.XrTableCell15.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 2, 0, 0, 100.0!)
        Me.XrTableCell15.StylePriority.UsePadding = False
        Me.XrTableCell15.StylePriority.UseTextAlignment = False
        Me.XrTableCell15.Text = "Price"
        Me.XrTableCell15.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrTableCell15.Weight = 0.64267155677215445R
        '
        'XrTableCell18
        '
        Me.XrTableCell18.Name = "XrTableCell18"
        Me.XrTableCell18.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 2, 0, 0, 100.0!)
        Me.XrTableCell18.StylePriority.UsePadding = False
        Me.XrTableCell18.StylePriority.UseTextAlignment = False
        Me.XrTableCell18.Text = "Revenue"
        Me.XrTableCell18.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrTableCell18.Weight = 0.9733536269093646R
        '
        'XrTableCell16
        '
        Me.XrTableCell16.Name = "XrTableCell16"
        Me.XrTableCell16.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 2, 0, 0, 100.0!)
        Me.XrTableCell16.StylePriority.UsePadding = False
        Me.XrTableCell16.StylePriority.UseTextAlignment = False
        Me.XrTableCell16.Text = "Transport"
        Me.XrTableCell16.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrTableCell16.Weight = 0.68203731722525201R
        '
        'XrTableCell1
        '
        Me.XrTableCell1.Name = "XrTableCell1"
        Me.XrTableCell1.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 2, 0, 0, 100.0!)
        Me.XrTableCell1.StylePriority.UsePadding = False
        Me.XrTableCell1.StylePriority.UseTextAlignment = False
        Me.XrTableCell1.Text = "Shed Door"
        Me.XrTableCell1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrTableCell1.Weight = 0.65064907784048784R
        '
        'XrLabel3
        '
        Me.XrLabel3.BackColor = System.Drawing.Color.LightGray
        Me.XrLabel3.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.XrLabel3.LocationFloat = New DevExpress.Utils.PointFloat(10.00001!, 97.00003!)
        Me.XrLabel3.Name = "XrLabel3"
        Me.XrLabel3.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel3.SizeF = New System.Drawing.SizeF(767.0001!, 23.0!)
        Me.XrLabel3.StylePriority.UseBackColor = False
        Me.XrLabel3.StylePriority.UseFont = False
        Me.XrLabel3.StylePriority.UseTextAlignment = False
        Me.XrLabel3.Text = "Sales Summary"
        Me.XrLabel3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrTable1
        '
        Me.XrTable1.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrTable1.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.XrTable1.LocationFloat = New DevExpress.Utils.PointFloat(20.07961!, 0.0!)
        Me.XrTable1.Name = "XrTable1"
        Me.XrTable1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100.0!)
        Me.XrTable1.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow1})
        Me.XrTable1.SizeF = New System.Drawing.SizeF(756.9204!, 22.0!)
        Me.XrTable1.StylePriority.UseBorders = False
        Me.XrTable1.StylePriority.UseFont = False
        Me.XrTable1.StylePriority.UsePadding = False
        Me.XrTable1.StylePriority.UseTextAlignment = False
        Me.XrTable1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrTableRow1
        '
        Me.XrTableRow1.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell2, Me.XrTableCell3, Me.XrTableCell4, Me.lblRowPrice, Me.lblRowRevenue, Me.XrTableCell7, Me.XrTableCell8})
        Me.XrTableRow1.Name = "XrTableRow1"
        Me.XrTableRow1.Weight = 1.0R
        '
        'XrTableCell2
        '
        Me.XrTableCell2.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_SalesSummaryReportComplete.FruitPerPack")})
        Me.XrTableCell2.Name = "XrTableCell2"
        Me.XrTableCell2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100.0!)
        Me.XrTableCell2.StylePriority.UsePadding = False
        Me.XrTableCell2.Text = "Size"
        Me.XrTableCell2.Weight = 0.73299675954916668R
        '
        'XrTableCell3
        '
        Me.XrTableCell3.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_SalesSummaryReportComplete.ProductDescription")})
        Me.XrTableCell3.Name = "XrTableCell3"
        Me.XrTableCell3.Text = "Product"
        Me.XrTableCell3.Weight = 2.5377348786250849R
        '
        'XrTableCell4
        '
        Me.XrTableCell4.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_SalesSummaryReportComplete.Quantity")})
        Me.XrTableCell4.Name = "XrTableCell4"
        Me.XrTableCell4.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 2, 0, 0, 100.0!)
        Me.XrTableCell4.StylePriority.UsePadding = False
        Me.XrTableCell4.StylePriority.UseTextAlignment = False
        Me.XrTableCell4.Text = "Units"
        Me.XrTableCell4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrTableCell4.Weight = 0.57268580745107187R
        '
        'lblRowPrice
        '
        Me.lblRowPrice.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_SalesSummaryReportComplete.UnitPrice", "{0:$0.00}")})
        Me.lblRowPrice.Name = "lblRowPrice"
        Me.lblRowPrice.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 2, 0, 0, 100.0!)
        Me.lblRowPrice.StylePriority.UsePadding = False
        Me.lblRowPrice.StylePriority.UseTextAlignment = False
        Me.lblRowPrice.Text = "Price"
        Me.lblRowPrice.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.lblRowPrice.Weight = 0.64908592608532079R
        '
        'lblRowRevenue
        '
        Me.lblRowRevenue.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_SalesSummaryReportComplete.Revenue", "{0:$0.00}")})
        Me.lblRowRevenue.Name = "lblRowRevenue"
        Me.lblRowRevenue.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 2, 0, 0, 100.0!)
        Me.lblRowRevenue.StylePriority.UsePadding = False
        Me.lblRowRevenue.StylePriority.UseTextAlignment = False
        Me.lblRowRevenue.Text = "Revenue"
        Me.lblRowRevenue.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.lblRowRevenue.Weight = 0.98306896856023339R
        '
        'XrTableCell7
        '
        Me.XrTableCell7.Name = "XrTableCell7"
        Me.XrTableCell7.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 2, 0, 0, 100.0!)
        Me.XrTableCell7.StylePriority.UsePadding = False
        Me.XrTableCell7.StylePriority.UseTextAlignment = False
        Me.XrTableCell7.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrTableCell7.Weight = 0.68884457044286632R
        '
        'XrTableCell8
        '
        Me.XrTableCell8.Name = "XrTableCell8"
        Me.XrTableCell8.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 2, 0, 0, 100.0!)
        Me.XrTableCell8.StylePriority.UsePadding = False
        Me.XrTableCell8.StylePriority.UseTextAlignment = False
        Me.XrTableCell8.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrTableCell8.Weight = 0.65714293186650312R
        '
        'GroupFooter2
        '
        Me.GroupFooter2.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrTable5})
        Me.GroupFooter2.HeightF = 22.0!
        Me.GroupFooter2.Level = 1
        Me.GroupFooter2.Name = "GroupFooter2"
        '
        'XrTable5
        '
        Me.XrTable5.LocationFloat = New DevExpress.Utils.PointFloat(214.1253!, 0.0!)
        Me.XrTable5.Name = "XrTable5"
        Me.XrTable5.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow3})
        Me.XrTable5.SizeF = New System.Drawing.SizeF(562.8746!, 22.0!)
        '
        'XrTableRow3
        '
        Me.XrTableRow3.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell9, Me.XrTableCell20, Me.XrTableCell21, Me.lblOrderRevenueTotal, Me.lblTransportCostOrder, Me.lblShedDoorOrder})
        Me.XrTableRow3.Name = "XrTableRow3"
        Me.XrTableRow3.Weight = 1.0R
        '
        'XrTableCell9
        '
        Me.XrTableCell9.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.XrTableCell9.Name = "XrTableCell9"
        Me.XrTableCell9.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 5, 0, 0, 100.0!)
        Me.XrTableCell9.StylePriority.UseFont = False
        Me.XrTableCell9.StylePriority.UsePadding = False
        Me.XrTableCell9.StylePriority.UseTextAlignment = False
        Me.XrTableCell9.Text = "Order Total"
        Me.XrTableCell9.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrTableCell9.Weight = 1.6481179914643433R
        '
        'XrTableCell20
        '
        Me.XrTableCell20.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_SalesSummaryReportComplete.Quantity", "{0:##,###,##0.00}")})
        Me.XrTableCell20.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.XrTableCell20.Name = "XrTableCell20"
        Me.XrTableCell20.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 2, 0, 0, 100.0!)
        Me.XrTableCell20.StylePriority.UseFont = False
        Me.XrTableCell20.StylePriority.UsePadding = False
        Me.XrTableCell20.StylePriority.UseTextAlignment = False
        XrSummary4.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.XrTableCell20.Summary = XrSummary4
        Me.XrTableCell20.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrTableCell20.Weight = 0.62016464901339211R
        '
        'XrTableCell21
        '
        Me.XrTableCell21.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.XrTableCell21.Name = "XrTableCell21"
        Me.XrTableCell21.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 2, 0, 0, 100.0!)
        Me.XrTableCell21.StylePriority.UseFont = False
        Me.XrTableCell21.StylePriority.UsePadding = False
        Me.XrTableCell21.StylePriority.UseTextAlignment = False
        Me.XrTableCell21.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrTableCell21.Weight = 0.70289753568253579R
        '
        'lblOrderRevenueTotal
        '
        Me.lblOrderRevenueTotal.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_SalesSummaryReportComplete.Revenue", "{0:##,###,##0.00}")})
        Me.lblOrderRevenueTotal.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblOrderRevenueTotal.Name = "lblOrderRevenueTotal"
        Me.lblOrderRevenueTotal.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 2, 0, 0, 100.0!)
        Me.lblOrderRevenueTotal.StylePriority.UseFont = False
        Me.lblOrderRevenueTotal.StylePriority.UsePadding = False
        Me.lblOrderRevenueTotal.StylePriority.UseTextAlignment = False
        XrSummary5.FormatString = "{0:$0.00}"
        XrSummary5.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.lblOrderRevenueTotal.Summary = XrSummary5
        Me.lblOrderRevenueTotal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.lblOrderRevenueTotal.Weight = 1.0645712293724556R
        '
        'lblTransportCostOrder
        '
        Me.lblTransportCostOrder.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblTransportCostOrder.Name = "lblTransportCostOrder"
        Me.lblTransportCostOrder.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 2, 0, 0, 100.0!)
        Me.lblTransportCostOrder.StylePriority.UseFont = False
        Me.lblTransportCostOrder.StylePriority.UsePadding = False
        Me.lblTransportCostOrder.StylePriority.UseTextAlignment = False
        XrSummary6.FormatString = "{0:$0.00}"
        Me.lblTransportCostOrder.Summary = XrSummary6
        Me.lblTransportCostOrder.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.lblTransportCostOrder.Weight = 0.7459529890429367R
        '
        'lblShedDoorOrder
        '
        Me.lblShedDoorOrder.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblShedDoorOrder.Name = "lblShedDoorOrder"
        Me.lblShedDoorOrder.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 2, 0, 0, 100.0!)
        Me.lblShedDoorOrder.StylePriority.UseFont = False
        Me.lblShedDoorOrder.StylePriority.UsePadding = False
        Me.lblShedDoorOrder.StylePriority.UseTextAlignment = False
        XrSummary7.Func = DevExpress.XtraReports.UI.SummaryFunc.Avg
        Me.lblShedDoorOrder.Summary = XrSummary7
        Me.lblShedDoorOrder.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.lblShedDoorOrder.Weight = 0.71162584578665796R
        '
        'GroupHeader3
        '
        Me.GroupHeader3.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel2, Me.XrLabel7})
        Me.GroupHeader3.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("CustomerCode", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.GroupHeader3.HeightF = 33.33333!
        Me.GroupHeader3.Level = 2
        Me.GroupHeader3.Name = "GroupHeader3"
        '
        'XrLabel2
        '
        Me.XrLabel2.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_SalesSummaryReportComplete.CustomerDescription")})
        Me.XrLabel2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.XrLabel2.LocationFloat = New DevExpress.Utils.PointFloat(78.83335!, 10.0!)
        Me.XrLabel2.Name = "XrLabel2"
        Me.XrLabel2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel2.SizeF = New System.Drawing.SizeF(698.1666!, 20.20834!)
        Me.XrLabel2.StylePriority.UseFont = False
        '
        'XrLabel7
        '
        Me.XrLabel7.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.XrLabel7.LocationFloat = New DevExpress.Utils.PointFloat(10.00003!, 10.0!)
        Me.XrLabel7.Name = "XrLabel7"
        Me.XrLabel7.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel7.SizeF = New System.Drawing.SizeF(68.83335!, 20.20834!)
        Me.XrLabel7.StylePriority.UseFont = False
        Me.XrLabel7.Text = "Customer:"
        '
        'GroupFooter3
        '
        Me.GroupFooter3.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.subReportCurrencyCustomerTotal, Me.tblCustomerTotal})
        Me.GroupFooter3.HeightF = 23.04166!
        Me.GroupFooter3.Level = 2
        Me.GroupFooter3.Name = "GroupFooter3"
        '
        'subReportCurrencyCustomerTotal
        '
        Me.subReportCurrencyCustomerTotal.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.subReportCurrencyCustomerTotal.Name = "subReportCurrencyCustomerTotal"
        Me.subReportCurrencyCustomerTotal.SizeF = New System.Drawing.SizeF(776.9999!, 2.166685!)
        Me.subReportCurrencyCustomerTotal.Visible = False
        '
        'tblCustomerTotal
        '
        Me.tblCustomerTotal.LocationFloat = New DevExpress.Utils.PointFloat(214.1254!, 0.0!)
        Me.tblCustomerTotal.Name = "tblCustomerTotal"
        Me.tblCustomerTotal.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow2})
        Me.tblCustomerTotal.SizeF = New System.Drawing.SizeF(562.8746!, 22.0!)
        '
        'XrTableRow2
        '
        Me.XrTableRow2.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell10, Me.XrTableCell11, Me.XrTableCell17, Me.XrTableCell19, Me.lblTransportCost, Me.lblShedDoorTotal})
        Me.XrTableRow2.Name = "XrTableRow2"
        Me.XrTableRow2.Weight = 1.0R
        '
        'XrTableCell10
        '
        Me.XrTableCell10.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.XrTableCell10.Name = "XrTableCell10"
        Me.XrTableCell10.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 5, 0, 0, 100.0!)
        Me.XrTableCell10.StylePriority.UseFont = False
        Me.XrTableCell10.StylePriority.UsePadding = False
        Me.XrTableCell10.StylePriority.UseTextAlignment = False
        Me.XrTableCell10.Text = "Customer Total"
        Me.XrTableCell10.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrTableCell10.Weight = 1.6481179914643433R
        '
        'XrTableCell11
        '
        Me.XrTableCell11.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_SalesSummaryReportComplete.Quantity")})
        Me.XrTableCell11.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.XrTableCell11.Name = "XrTableCell11"
        Me.XrTableCell11.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 2, 0, 0, 100.0!)
        Me.XrTableCell11.StylePriority.UseFont = False
        Me.XrTableCell11.StylePriority.UsePadding = False
        Me.XrTableCell11.StylePriority.UseTextAlignment = False
        XrSummary8.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.XrTableCell11.Summary = XrSummary8
        Me.XrTableCell11.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrTableCell11.Weight = 0.62016464901339211R
        '
        'XrTableCell17
        '
        Me.XrTableCell17.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.XrTableCell17.Name = "XrTableCell17"
        Me.XrTableCell17.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 2, 0, 0, 100.0!)
        Me.XrTableCell17.StylePriority.UseFont = False
        Me.XrTableCell17.StylePriority.UsePadding = False
        Me.XrTableCell17.StylePriority.UseTextAlignment = False
        Me.XrTableCell17.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrTableCell17.Weight = 0.70289753568253579R
        '
        'XrTableCell19
        '
        Me.XrTableCell19.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_SalesSummaryReportComplete.Revenue")})
        Me.XrTableCell19.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.XrTableCell19.Name = "XrTableCell19"
        Me.XrTableCell19.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 2, 0, 0, 100.0!)
        Me.XrTableCell19.StylePriority.UseFont = False
        Me.XrTableCell19.StylePriority.UsePadding = False
        Me.XrTableCell19.StylePriority.UseTextAlignment = False
        XrSummary9.FormatString = "{0:$0.00}"
        XrSummary9.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.XrTableCell19.Summary = XrSummary9
        Me.XrTableCell19.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrTableCell19.Weight = 1.0645712293724556R
        '
        'lblTransportCost
        '
        Me.lblTransportCost.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblTransportCost.Name = "lblTransportCost"
        Me.lblTransportCost.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 2, 0, 0, 100.0!)
        Me.lblTransportCost.StylePriority.UseFont = False
        Me.lblTransportCost.StylePriority.UsePadding = False
        Me.lblTransportCost.StylePriority.UseTextAlignment = False
        Me.lblTransportCost.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.lblTransportCost.Weight = 0.7459529890429367R
        '
        'lblShedDoorTotal
        '
        Me.lblShedDoorTotal.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblShedDoorTotal.Name = "lblShedDoorTotal"
        Me.lblShedDoorTotal.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 2, 0, 0, 100.0!)
        Me.lblShedDoorTotal.StylePriority.UseFont = False
        Me.lblShedDoorTotal.StylePriority.UsePadding = False
        Me.lblShedDoorTotal.StylePriority.UseTextAlignment = False
        Me.lblShedDoorTotal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.lblShedDoorTotal.Weight = 0.71162584578665796R
        '
        'ReportFooter
        '
        Me.ReportFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.subReportCurerncyGrandTotal, Me.tableGrandTotal})
        Me.ReportFooter.HeightF = 36.45833!
        Me.ReportFooter.Name = "ReportFooter"
        '
        'subReportCurerncyGrandTotal
        '
        Me.subReportCurerncyGrandTotal.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 9.999974!)
        Me.subReportCurerncyGrandTotal.Name = "subReportCurerncyGrandTotal"
        Me.subReportCurerncyGrandTotal.SizeF = New System.Drawing.SizeF(776.9999!, 2.166685!)
        Me.subReportCurerncyGrandTotal.Visible = False
        '
        'tableGrandTotal
        '
        Me.tableGrandTotal.LocationFloat = New DevExpress.Utils.PointFloat(214.1255!, 10.0!)
        Me.tableGrandTotal.Name = "tableGrandTotal"
        Me.tableGrandTotal.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow4})
        Me.tableGrandTotal.SizeF = New System.Drawing.SizeF(562.8746!, 22.0!)
        '
        'XrTableRow4
        '
        Me.XrTableRow4.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell23, Me.XrTableCell24, Me.XrTableCell25, Me.XrTableCell26, Me.lblTransportGrandTotal, Me.lblShedDoorGrandTotal})
        Me.XrTableRow4.Name = "XrTableRow4"
        Me.XrTableRow4.Weight = 1.0R
        '
        'XrTableCell23
        '
        Me.XrTableCell23.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.XrTableCell23.Name = "XrTableCell23"
        Me.XrTableCell23.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 5, 0, 0, 100.0!)
        Me.XrTableCell23.StylePriority.UseFont = False
        Me.XrTableCell23.StylePriority.UsePadding = False
        Me.XrTableCell23.StylePriority.UseTextAlignment = False
        Me.XrTableCell23.Text = "Grand Total"
        Me.XrTableCell23.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrTableCell23.Weight = 1.6481179914643433R
        '
        'XrTableCell24
        '
        Me.XrTableCell24.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_SalesSummaryReportComplete.Quantity")})
        Me.XrTableCell24.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.XrTableCell24.Name = "XrTableCell24"
        Me.XrTableCell24.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 2, 0, 0, 100.0!)
        Me.XrTableCell24.StylePriority.UseFont = False
        Me.XrTableCell24.StylePriority.UsePadding = False
        Me.XrTableCell24.StylePriority.UseTextAlignment = False
        XrSummary10.Running = DevExpress.XtraReports.UI.SummaryRunning.Report
        Me.XrTableCell24.Summary = XrSummary10
        Me.XrTableCell24.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrTableCell24.Weight = 0.62016464901339211R
        '
        'XrTableCell25
        '
        Me.XrTableCell25.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.XrTableCell25.Name = "XrTableCell25"
        Me.XrTableCell25.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 2, 0, 0, 100.0!)
        Me.XrTableCell25.StylePriority.UseFont = False
        Me.XrTableCell25.StylePriority.UsePadding = False
        Me.XrTableCell25.StylePriority.UseTextAlignment = False
        Me.XrTableCell25.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrTableCell25.Weight = 0.70289753568253579R
        '
        'XrTableCell26
        '
        Me.XrTableCell26.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_SalesSummaryReportComplete.Revenue")})
        Me.XrTableCell26.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.XrTableCell26.Name = "XrTableCell26"
        Me.XrTableCell26.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 2, 0, 0, 100.0!)
        Me.XrTableCell26.StylePriority.UseFont = False
        Me.XrTableCell26.StylePriority.UsePadding = False
        Me.XrTableCell26.StylePriority.UseTextAlignment = False
        XrSummary11.FormatString = "{0:$0.00}"
        XrSummary11.Running = DevExpress.XtraReports.UI.SummaryRunning.Report
        Me.XrTableCell26.Summary = XrSummary11
        Me.XrTableCell26.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrTableCell26.Weight = 1.0645712293724556R
        '
        'lblTransportGrandTotal
        '
        Me.lblTransportGrandTotal.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblTransportGrandTotal.Name = "lblTransportGrandTotal"
        Me.lblTransportGrandTotal.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 2, 0, 0, 100.0!)
        Me.lblTransportGrandTotal.StylePriority.UseFont = False
        Me.lblTransportGrandTotal.StylePriority.UsePadding = False
        Me.lblTransportGrandTotal.StylePriority.UseTextAlignment = False
        Me.lblTransportGrandTotal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.lblTransportGrandTotal.Weight = 0.7459529890429367R
        '
        'lblShedDoorGrandTotal
        '
        Me.lblShedDoorGrandTotal.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblShedDoorGrandTotal.Name = "lblShedDoorGrandTotal"
        Me.lblShedDoorGrandTotal.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 2, 0, 0, 100.0!)
        Me.lblShedDoorGrandTotal.StylePriority.UseFont = False
        Me.lblShedDoorGrandTotal.StylePriority.UsePadding = False
        Me.lblShedDoorGrandTotal.StylePriority.UseTextAlignment = False
        Me.lblShedDoorGrandTotal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.lblShedDoorGrandTotal.Weight = 0.71162584578665796R
        '
        'SalesSummaryDatasource1
        '
        Me.SalesSummaryDatasource1.DataSetName = "SalesSummaryDatasource"
        Me.SalesSummaryDatasource1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'Vw_SalesSummaryReportCompleteTableAdapter
        '
        Me.Vw_SalesSummaryReportCompleteTableAdapter.ClearBeforeFill = True
        '
        'SalesSummary
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.PageHeader, Me.GroupFooter1, Me.GroupHeader1, Me.PageFooter, Me.TopMarginBand1, Me.BottomMarginBand1, Me.GroupHeader2, Me.GroupFooter2, Me.GroupHeader3, Me.GroupFooter3, Me.ReportFooter})
        Me.ShowPrintMarginsWarning = False
        Me.Version = "15.2"
        Me.Controls.SetChildIndex(Me.ReportFooter, 0)
        Me.Controls.SetChildIndex(Me.GroupFooter3, 0)
        Me.Controls.SetChildIndex(Me.GroupHeader3, 0)
        Me.Controls.SetChildIndex(Me.GroupFooter2, 0)
        Me.Controls.SetChildIndex(Me.GroupHeader2, 0)
        Me.Controls.SetChildIndex(Me.BottomMarginBand1, 0)
        Me.Controls.SetChildIndex(Me.TopMarginBand1, 0)
        Me.Controls.SetChildIndex(Me.PageFooter, 0)
        Me.Controls.SetChildIndex(Me.GroupHeader1, 0)
        Me.Controls.SetChildIndex(Me.GroupFooter1, 0)
        Me.Controls.SetChildIndex(Me.PageHeader, 0)
        Me.Controls.SetChildIndex(Me.Detail, 0)
        CType(Me.DetailFieldTable0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XrTable4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XrTable3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XrTable1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XrTable5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tblCustomerTotal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tableGrandTotal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SalesSummaryDatasource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    Friend WithEvents SalesSummaryDatasource1 As DorleZa.Reporting.SalesSummaryDataSource
    Friend WithEvents DetailFieldTable0 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents DetailFieldTable0Row As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents DetailXrTableRowFieldCellDespatchRef As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellDespatchDate As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellTransportCost As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellUnitPrice As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellQuantity As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellProductDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellFruitPerPack As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellCustomerCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellCustomerDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents GroupFooter1 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents GroupFooter1XrLine As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents GroupHeader2 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents XrTable3 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow5 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell12 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell13 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell14 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell15 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell18 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell16 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrLabel3 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrTableCell1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTable1 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow1 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell4 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblRowPrice As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblRowRevenue As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell7 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell8 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblLoad As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel5 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel4 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel1 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents GroupFooter2 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents XrTable4 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow6 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblLoadTotal As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblUnitTotal As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblWeightTotal As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblRevenueLoadTotal As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblLoadTransport As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblShedDoor As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrLabel6 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents Vw_SalesSummaryReportCompleteTableAdapter As DorleZa.Reporting.SalesSummaryDataSourceTableAdapters.vw_SalesSummaryReportCompleteTableAdapter
    Friend WithEvents GroupHeader3 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents XrLabel2 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel7 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrTable5 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow3 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell9 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell20 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell21 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblOrderRevenueTotal As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblTransportCostOrder As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblShedDoorOrder As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupFooter3 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents lblShedDoorTotal As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblTransportCost As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell19 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell17 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell11 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell10 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow2 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents tblCustomerTotal As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrLabel8 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel9 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents ReportFooter As DevExpress.XtraReports.UI.ReportFooterBand
    Friend WithEvents tableGrandTotal As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow4 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell23 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell24 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell25 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell26 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblTransportGrandTotal As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblShedDoorGrandTotal As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblCurerncyCode As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents txtCurrencyCode As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents subReportCurerncyGrandTotal As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents subReportCurrencyCustomerTotal As DevExpress.XtraReports.UI.XRSubreport
End Class
