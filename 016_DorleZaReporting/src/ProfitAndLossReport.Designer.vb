<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProfitAndLossReport
    Inherits Torvovia.Reporting.BaseReportPortrait

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ProfitAndLossReport))
        Me.ProfitAndLossReportDatasource1 = New DorleZa.Reporting.ProfitAndLossReportDataSource()
        Me.vw_ProfitAndLossPivotReportTableAdapter = New DorleZa.Reporting.ProfitAndLossReportDataSourceTableAdapters.vw_ProfitAndLossPivotReportTableAdapter()
        Me.DetailFieldTable0 = New DevExpress.XtraReports.UI.XRTable()
        Me.DetailFieldTable0Row = New DevExpress.XtraReports.UI.XRTableRow()
        Me.DetailXrTableRowFieldCellReceiptNumber = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellReceiptedDate = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellReceiptFacilityCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellReceiptFacilityDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellSupplierCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellSupplierDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellDespatchRef = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellDespatchDate = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellOrderNumber = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellPoNumber = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellOrderDate = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellCustomerCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellCustomerDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellReceivedProductCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellReceivedProductDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellReceivedProduceCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellReceivedProduceDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellReceivedVarietyCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellReceivedVarietyDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellProductCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellProductDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellProduceCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellProduceDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellVarietyCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellVarietyDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellGradeCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellGradeDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellHandlingUnitCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellHandlingUnitDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellProductSizeCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellProductSizeDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellQuantity = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellWeight = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellTotalCost = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellDespatchFacilityCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellRequiredDate = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellDespatchFacilityDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellTransportCost = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1 = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.GroupHeader1FieldTable0 = New DevExpress.XtraReports.UI.XRTable()
        Me.GroupHeader1FieldTable0Row = New DevExpress.XtraReports.UI.XRTableRow()
        Me.GroupHeader1LabelTable0 = New DevExpress.XtraReports.UI.XRTable()
        Me.GroupHeader1LabelTable0Row = New DevExpress.XtraReports.UI.XRTableRow()
        Me.GroupHeader1XrTableRowLabelCellReceiptNumber = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellReceiptedDate = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellReceiptFacilityCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellReceiptFacilityDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellSupplierCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellSupplierDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellDespatchRef = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellDespatchDate = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellOrderNumber = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellPoNumber = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellOrderDate = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellCustomerCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellCustomerDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellReceivedProductCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellReceivedProductDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellReceivedProduceCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellReceivedProduceDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellReceivedVarietyCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellReceivedVarietyDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellProductCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellProductDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellProduceCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellProduceDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellVarietyCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellVarietyDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellGradeCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellGradeDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellHandlingUnitCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellHandlingUnitDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellProductSizeCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellProductSizeDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellQuantity = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellWeight = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellTotalCost = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellDespatchFacilityCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellRequiredDate = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellDespatchFacilityDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellTransportCost = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupFooter1 = New DevExpress.XtraReports.UI.GroupFooterBand()
        Me.GroupFooter1FieldTable0 = New DevExpress.XtraReports.UI.XRTable()
        Me.GroupFooter1FieldTable0Row = New DevExpress.XtraReports.UI.XRTableRow()
        Me.GroupFooter1XrLine = New DevExpress.XtraReports.UI.XRLine()
        CType(Me.ProfitAndLossReportDatasource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DetailFieldTable0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupHeader1FieldTable0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupHeader1LabelTable0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupFooter1FieldTable0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'PageHeader
        '
        Me.PageHeader.Height = 59
        Me.PageHeader.StylePriority.UseFont = False
        '
        'ProfitAndLossReportDatasource1
        '
        Me.ProfitAndLossReportDatasource1.DataSetName = "ProfitAndLossReportDatasource"
        Me.ProfitAndLossReportDatasource1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'vw_ProfitAndLossPivotReportTableAdapter
        '
        Me.vw_ProfitAndLossPivotReportTableAdapter.ClearBeforeFill = True
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.DetailFieldTable0})
        Me.Detail.Height = 35
        Me.Detail.Name = "Detail"
        '
        'DetailFieldTable0
        '
        Me.DetailFieldTable0.Location = New System.Drawing.Point(8, 0)
        Me.DetailFieldTable0.Name = "DetailFieldTable0"
        Me.DetailFieldTable0.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 1, 1, 100.0!)
        Me.DetailFieldTable0.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.DetailFieldTable0Row})
        Me.DetailFieldTable0.Size = New System.Drawing.Size(575, 18)
        '
        'DetailFieldTable0Row
        '
        Me.DetailFieldTable0Row.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.DetailXrTableRowFieldCellReceiptNumber, Me.DetailXrTableRowFieldCellReceiptedDate, Me.DetailXrTableRowFieldCellReceiptFacilityCode, Me.DetailXrTableRowFieldCellReceiptFacilityDescription, Me.DetailXrTableRowFieldCellSupplierCode, Me.DetailXrTableRowFieldCellSupplierDescription, Me.DetailXrTableRowFieldCellDespatchRef, Me.DetailXrTableRowFieldCellDespatchDate, Me.DetailXrTableRowFieldCellOrderNumber, Me.DetailXrTableRowFieldCellPoNumber, Me.DetailXrTableRowFieldCellOrderDate, Me.DetailXrTableRowFieldCellCustomerCode, Me.DetailXrTableRowFieldCellCustomerDescription, Me.DetailXrTableRowFieldCellReceivedProductCode, Me.DetailXrTableRowFieldCellReceivedProductDescription, Me.DetailXrTableRowFieldCellReceivedProduceCode, Me.DetailXrTableRowFieldCellReceivedProduceDescription, Me.DetailXrTableRowFieldCellReceivedVarietyCode, Me.DetailXrTableRowFieldCellReceivedVarietyDescription, Me.DetailXrTableRowFieldCellProductCode, Me.DetailXrTableRowFieldCellProductDescription, Me.DetailXrTableRowFieldCellProduceCode, Me.DetailXrTableRowFieldCellProduceDescription, Me.DetailXrTableRowFieldCellVarietyCode, Me.DetailXrTableRowFieldCellVarietyDescription, Me.DetailXrTableRowFieldCellGradeCode, Me.DetailXrTableRowFieldCellGradeDescription, Me.DetailXrTableRowFieldCellHandlingUnitCode, Me.DetailXrTableRowFieldCellHandlingUnitDescription, Me.DetailXrTableRowFieldCellProductSizeCode, Me.DetailXrTableRowFieldCellProductSizeDescription, Me.DetailXrTableRowFieldCellQuantity, Me.DetailXrTableRowFieldCellWeight, Me.DetailXrTableRowFieldCellTotalCost, Me.DetailXrTableRowFieldCellDespatchFacilityCode, Me.DetailXrTableRowFieldCellRequiredDate, Me.DetailXrTableRowFieldCellDespatchFacilityDescription, Me.DetailXrTableRowFieldCellTransportCost})
        Me.DetailFieldTable0Row.Name = "DetailFieldTable0Row"
        Me.DetailFieldTable0Row.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 1, 1, 100.0!)
        Me.DetailFieldTable0Row.SnapLineMargin = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 2, 100.0!)
        Me.DetailFieldTable0Row.Weight = 1.0R
        '
        'DetailXrTableRowFieldCellReceiptNumber
        '
        Me.DetailXrTableRowFieldCellReceiptNumber.Name = "DetailXrTableRowFieldCellReceiptNumber"
        Me.DetailXrTableRowFieldCellReceiptNumber.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellReceiptNumber.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ProfitAndLossPivotReport.Receipt Number", "")})
        Me.DetailXrTableRowFieldCellReceiptNumber.Text = "DetailXrTableRowFieldCellReceiptNumber"
        Me.DetailXrTableRowFieldCellReceiptNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellReceiptNumber.Weight = 40.0R
        '
        'DetailXrTableRowFieldCellReceiptedDate
        '
        Me.DetailXrTableRowFieldCellReceiptedDate.Name = "DetailXrTableRowFieldCellReceiptedDate"
        Me.DetailXrTableRowFieldCellReceiptedDate.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellReceiptedDate.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ProfitAndLossPivotReport.Receipted Date", "{0:dd/MM/yy}")})
        Me.DetailXrTableRowFieldCellReceiptedDate.Text = "DetailXrTableRowFieldCellReceiptedDate"
        Me.DetailXrTableRowFieldCellReceiptedDate.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.DetailXrTableRowFieldCellReceiptedDate.Weight = 32.0R
        '
        'DetailXrTableRowFieldCellReceiptFacilityCode
        '
        Me.DetailXrTableRowFieldCellReceiptFacilityCode.Name = "DetailXrTableRowFieldCellReceiptFacilityCode"
        Me.DetailXrTableRowFieldCellReceiptFacilityCode.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellReceiptFacilityCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ProfitAndLossPivotReport.Receipt Facility Code", "")})
        Me.DetailXrTableRowFieldCellReceiptFacilityCode.Text = "DetailXrTableRowFieldCellReceiptFacilityCode"
        Me.DetailXrTableRowFieldCellReceiptFacilityCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellReceiptFacilityCode.Weight = 29.333329999999993R
        '
        'DetailXrTableRowFieldCellReceiptFacilityDescription
        '
        Me.DetailXrTableRowFieldCellReceiptFacilityDescription.Name = "DetailXrTableRowFieldCellReceiptFacilityDescription"
        Me.DetailXrTableRowFieldCellReceiptFacilityDescription.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellReceiptFacilityDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ProfitAndLossPivotReport.Receipt Facility Description", "")})
        Me.DetailXrTableRowFieldCellReceiptFacilityDescription.Text = "DetailXrTableRowFieldCellReceiptFacilityDescription"
        Me.DetailXrTableRowFieldCellReceiptFacilityDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellReceiptFacilityDescription.Weight = 133.3333R
        '
        'DetailXrTableRowFieldCellSupplierCode
        '
        Me.DetailXrTableRowFieldCellSupplierCode.Name = "DetailXrTableRowFieldCellSupplierCode"
        Me.DetailXrTableRowFieldCellSupplierCode.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellSupplierCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ProfitAndLossPivotReport.Supplier Code", "")})
        Me.DetailXrTableRowFieldCellSupplierCode.Text = "DetailXrTableRowFieldCellSupplierCode"
        Me.DetailXrTableRowFieldCellSupplierCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellSupplierCode.Weight = 40.0R
        '
        'DetailXrTableRowFieldCellSupplierDescription
        '
        Me.DetailXrTableRowFieldCellSupplierDescription.Name = "DetailXrTableRowFieldCellSupplierDescription"
        Me.DetailXrTableRowFieldCellSupplierDescription.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellSupplierDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ProfitAndLossPivotReport.Supplier Description", "")})
        Me.DetailXrTableRowFieldCellSupplierDescription.Text = "DetailXrTableRowFieldCellSupplierDescription"
        Me.DetailXrTableRowFieldCellSupplierDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellSupplierDescription.Weight = 266.6667R
        '
        'DetailXrTableRowFieldCellDespatchRef
        '
        Me.DetailXrTableRowFieldCellDespatchRef.Name = "DetailXrTableRowFieldCellDespatchRef"
        Me.DetailXrTableRowFieldCellDespatchRef.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellDespatchRef.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ProfitAndLossPivotReport.Despatch Ref", "")})
        Me.DetailXrTableRowFieldCellDespatchRef.Text = "DetailXrTableRowFieldCellDespatchRef"
        Me.DetailXrTableRowFieldCellDespatchRef.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellDespatchRef.Weight = 133.3333R
        '
        'DetailXrTableRowFieldCellDespatchDate
        '
        Me.DetailXrTableRowFieldCellDespatchDate.Name = "DetailXrTableRowFieldCellDespatchDate"
        Me.DetailXrTableRowFieldCellDespatchDate.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellDespatchDate.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ProfitAndLossPivotReport.Despatch Date", "{0:dd/MM/yy}")})
        Me.DetailXrTableRowFieldCellDespatchDate.Text = "DetailXrTableRowFieldCellDespatchDate"
        Me.DetailXrTableRowFieldCellDespatchDate.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.DetailXrTableRowFieldCellDespatchDate.Weight = 29.333329999999993R
        '
        'DetailXrTableRowFieldCellOrderNumber
        '
        Me.DetailXrTableRowFieldCellOrderNumber.Name = "DetailXrTableRowFieldCellOrderNumber"
        Me.DetailXrTableRowFieldCellOrderNumber.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellOrderNumber.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ProfitAndLossPivotReport.Order Number", "")})
        Me.DetailXrTableRowFieldCellOrderNumber.Text = "DetailXrTableRowFieldCellOrderNumber"
        Me.DetailXrTableRowFieldCellOrderNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellOrderNumber.Weight = 133.3333R
        '
        'DetailXrTableRowFieldCellPoNumber
        '
        Me.DetailXrTableRowFieldCellPoNumber.Name = "DetailXrTableRowFieldCellPoNumber"
        Me.DetailXrTableRowFieldCellPoNumber.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellPoNumber.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ProfitAndLossPivotReport.PO Number", "")})
        Me.DetailXrTableRowFieldCellPoNumber.Text = "DetailXrTableRowFieldCellPoNumber"
        Me.DetailXrTableRowFieldCellPoNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellPoNumber.Weight = 133.3333R
        '
        'DetailXrTableRowFieldCellOrderDate
        '
        Me.DetailXrTableRowFieldCellOrderDate.Name = "DetailXrTableRowFieldCellOrderDate"
        Me.DetailXrTableRowFieldCellOrderDate.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellOrderDate.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ProfitAndLossPivotReport.Order Date", "{0:dd/MM/yy}")})
        Me.DetailXrTableRowFieldCellOrderDate.Text = "DetailXrTableRowFieldCellOrderDate"
        Me.DetailXrTableRowFieldCellOrderDate.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.DetailXrTableRowFieldCellOrderDate.Weight = 26.666669999999989R
        '
        'DetailXrTableRowFieldCellCustomerCode
        '
        Me.DetailXrTableRowFieldCellCustomerCode.Name = "DetailXrTableRowFieldCellCustomerCode"
        Me.DetailXrTableRowFieldCellCustomerCode.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellCustomerCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ProfitAndLossPivotReport.Customer Code", "")})
        Me.DetailXrTableRowFieldCellCustomerCode.Text = "DetailXrTableRowFieldCellCustomerCode"
        Me.DetailXrTableRowFieldCellCustomerCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellCustomerCode.Weight = 29.333329999999993R
        '
        'DetailXrTableRowFieldCellCustomerDescription
        '
        Me.DetailXrTableRowFieldCellCustomerDescription.Name = "DetailXrTableRowFieldCellCustomerDescription"
        Me.DetailXrTableRowFieldCellCustomerDescription.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellCustomerDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ProfitAndLossPivotReport.Customer Description", "")})
        Me.DetailXrTableRowFieldCellCustomerDescription.Text = "DetailXrTableRowFieldCellCustomerDescription"
        Me.DetailXrTableRowFieldCellCustomerDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellCustomerDescription.Weight = 133.3333R
        '
        'DetailXrTableRowFieldCellReceivedProductCode
        '
        Me.DetailXrTableRowFieldCellReceivedProductCode.Name = "DetailXrTableRowFieldCellReceivedProductCode"
        Me.DetailXrTableRowFieldCellReceivedProductCode.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellReceivedProductCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ProfitAndLossPivotReport.Received Product Code", "")})
        Me.DetailXrTableRowFieldCellReceivedProductCode.Text = "DetailXrTableRowFieldCellReceivedProductCode"
        Me.DetailXrTableRowFieldCellReceivedProductCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellReceivedProductCode.Weight = 133.3333R
        '
        'DetailXrTableRowFieldCellReceivedProductDescription
        '
        Me.DetailXrTableRowFieldCellReceivedProductDescription.Name = "DetailXrTableRowFieldCellReceivedProductDescription"
        Me.DetailXrTableRowFieldCellReceivedProductDescription.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellReceivedProductDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ProfitAndLossPivotReport.Received Product Description", "")})
        Me.DetailXrTableRowFieldCellReceivedProductDescription.Text = "DetailXrTableRowFieldCellReceivedProductDescription"
        Me.DetailXrTableRowFieldCellReceivedProductDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellReceivedProductDescription.Weight = 266.6667R
        '
        'DetailXrTableRowFieldCellReceivedProduceCode
        '
        Me.DetailXrTableRowFieldCellReceivedProduceCode.Name = "DetailXrTableRowFieldCellReceivedProduceCode"
        Me.DetailXrTableRowFieldCellReceivedProduceCode.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellReceivedProduceCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ProfitAndLossPivotReport.Received Produce Code", "")})
        Me.DetailXrTableRowFieldCellReceivedProduceCode.Text = "DetailXrTableRowFieldCellReceivedProduceCode"
        Me.DetailXrTableRowFieldCellReceivedProduceCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellReceivedProduceCode.Weight = 29.333329999999993R
        '
        'DetailXrTableRowFieldCellReceivedProduceDescription
        '
        Me.DetailXrTableRowFieldCellReceivedProduceDescription.Name = "DetailXrTableRowFieldCellReceivedProduceDescription"
        Me.DetailXrTableRowFieldCellReceivedProduceDescription.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellReceivedProduceDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ProfitAndLossPivotReport.Received Produce Description", "")})
        Me.DetailXrTableRowFieldCellReceivedProduceDescription.Text = "DetailXrTableRowFieldCellReceivedProduceDescription"
        Me.DetailXrTableRowFieldCellReceivedProduceDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellReceivedProduceDescription.Weight = 133.3333R
        '
        'DetailXrTableRowFieldCellReceivedVarietyCode
        '
        Me.DetailXrTableRowFieldCellReceivedVarietyCode.Name = "DetailXrTableRowFieldCellReceivedVarietyCode"
        Me.DetailXrTableRowFieldCellReceivedVarietyCode.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellReceivedVarietyCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ProfitAndLossPivotReport.Received Variety Code", "")})
        Me.DetailXrTableRowFieldCellReceivedVarietyCode.Text = "DetailXrTableRowFieldCellReceivedVarietyCode"
        Me.DetailXrTableRowFieldCellReceivedVarietyCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellReceivedVarietyCode.Weight = 29.333329999999993R
        '
        'DetailXrTableRowFieldCellReceivedVarietyDescription
        '
        Me.DetailXrTableRowFieldCellReceivedVarietyDescription.Name = "DetailXrTableRowFieldCellReceivedVarietyDescription"
        Me.DetailXrTableRowFieldCellReceivedVarietyDescription.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellReceivedVarietyDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ProfitAndLossPivotReport.Received Variety Description", "")})
        Me.DetailXrTableRowFieldCellReceivedVarietyDescription.Text = "DetailXrTableRowFieldCellReceivedVarietyDescription"
        Me.DetailXrTableRowFieldCellReceivedVarietyDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellReceivedVarietyDescription.Weight = 133.3333R
        '
        'DetailXrTableRowFieldCellProductCode
        '
        Me.DetailXrTableRowFieldCellProductCode.Name = "DetailXrTableRowFieldCellProductCode"
        Me.DetailXrTableRowFieldCellProductCode.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellProductCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ProfitAndLossPivotReport.Product Code", "")})
        Me.DetailXrTableRowFieldCellProductCode.Text = "DetailXrTableRowFieldCellProductCode"
        Me.DetailXrTableRowFieldCellProductCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellProductCode.Weight = 133.3333R
        '
        'DetailXrTableRowFieldCellProductDescription
        '
        Me.DetailXrTableRowFieldCellProductDescription.Name = "DetailXrTableRowFieldCellProductDescription"
        Me.DetailXrTableRowFieldCellProductDescription.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellProductDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ProfitAndLossPivotReport.Product Description", "")})
        Me.DetailXrTableRowFieldCellProductDescription.Text = "DetailXrTableRowFieldCellProductDescription"
        Me.DetailXrTableRowFieldCellProductDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellProductDescription.Weight = 266.6667R
        '
        'DetailXrTableRowFieldCellProduceCode
        '
        Me.DetailXrTableRowFieldCellProduceCode.Name = "DetailXrTableRowFieldCellProduceCode"
        Me.DetailXrTableRowFieldCellProduceCode.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellProduceCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ProfitAndLossPivotReport.Produce Code", "")})
        Me.DetailXrTableRowFieldCellProduceCode.Text = "DetailXrTableRowFieldCellProduceCode"
        Me.DetailXrTableRowFieldCellProduceCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellProduceCode.Weight = 26.666669999999989R
        '
        'DetailXrTableRowFieldCellProduceDescription
        '
        Me.DetailXrTableRowFieldCellProduceDescription.Name = "DetailXrTableRowFieldCellProduceDescription"
        Me.DetailXrTableRowFieldCellProduceDescription.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellProduceDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ProfitAndLossPivotReport.Produce Description", "")})
        Me.DetailXrTableRowFieldCellProduceDescription.Text = "DetailXrTableRowFieldCellProduceDescription"
        Me.DetailXrTableRowFieldCellProduceDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellProduceDescription.Weight = 133.3333R
        '
        'DetailXrTableRowFieldCellVarietyCode
        '
        Me.DetailXrTableRowFieldCellVarietyCode.Name = "DetailXrTableRowFieldCellVarietyCode"
        Me.DetailXrTableRowFieldCellVarietyCode.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellVarietyCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ProfitAndLossPivotReport.Variety Code", "")})
        Me.DetailXrTableRowFieldCellVarietyCode.Text = "DetailXrTableRowFieldCellVarietyCode"
        Me.DetailXrTableRowFieldCellVarietyCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellVarietyCode.Weight = 26.666669999999989R
        '
        'DetailXrTableRowFieldCellVarietyDescription
        '
        Me.DetailXrTableRowFieldCellVarietyDescription.Name = "DetailXrTableRowFieldCellVarietyDescription"
        Me.DetailXrTableRowFieldCellVarietyDescription.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellVarietyDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ProfitAndLossPivotReport.Variety Description", "")})
        Me.DetailXrTableRowFieldCellVarietyDescription.Text = "DetailXrTableRowFieldCellVarietyDescription"
        Me.DetailXrTableRowFieldCellVarietyDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellVarietyDescription.Weight = 133.3333R
        '
        'DetailXrTableRowFieldCellGradeCode
        '
        Me.DetailXrTableRowFieldCellGradeCode.Name = "DetailXrTableRowFieldCellGradeCode"
        Me.DetailXrTableRowFieldCellGradeCode.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellGradeCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ProfitAndLossPivotReport.Grade Code", "")})
        Me.DetailXrTableRowFieldCellGradeCode.Text = "DetailXrTableRowFieldCellGradeCode"
        Me.DetailXrTableRowFieldCellGradeCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellGradeCode.Weight = 26.666669999999989R
        '
        'DetailXrTableRowFieldCellGradeDescription
        '
        Me.DetailXrTableRowFieldCellGradeDescription.Name = "DetailXrTableRowFieldCellGradeDescription"
        Me.DetailXrTableRowFieldCellGradeDescription.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellGradeDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ProfitAndLossPivotReport.Grade Description", "")})
        Me.DetailXrTableRowFieldCellGradeDescription.Text = "DetailXrTableRowFieldCellGradeDescription"
        Me.DetailXrTableRowFieldCellGradeDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellGradeDescription.Weight = 133.3333R
        '
        'DetailXrTableRowFieldCellHandlingUnitCode
        '
        Me.DetailXrTableRowFieldCellHandlingUnitCode.Name = "DetailXrTableRowFieldCellHandlingUnitCode"
        Me.DetailXrTableRowFieldCellHandlingUnitCode.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellHandlingUnitCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ProfitAndLossPivotReport.Handling Unit Code", "")})
        Me.DetailXrTableRowFieldCellHandlingUnitCode.Text = "DetailXrTableRowFieldCellHandlingUnitCode"
        Me.DetailXrTableRowFieldCellHandlingUnitCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellHandlingUnitCode.Weight = 29.333329999999993R
        '
        'DetailXrTableRowFieldCellHandlingUnitDescription
        '
        Me.DetailXrTableRowFieldCellHandlingUnitDescription.Name = "DetailXrTableRowFieldCellHandlingUnitDescription"
        Me.DetailXrTableRowFieldCellHandlingUnitDescription.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellHandlingUnitDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ProfitAndLossPivotReport.Handling Unit Description", "")})
        Me.DetailXrTableRowFieldCellHandlingUnitDescription.Text = "DetailXrTableRowFieldCellHandlingUnitDescription"
        Me.DetailXrTableRowFieldCellHandlingUnitDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellHandlingUnitDescription.Weight = 133.3333R
        '
        'DetailXrTableRowFieldCellProductSizeCode
        '
        Me.DetailXrTableRowFieldCellProductSizeCode.Name = "DetailXrTableRowFieldCellProductSizeCode"
        Me.DetailXrTableRowFieldCellProductSizeCode.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellProductSizeCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ProfitAndLossPivotReport.Product Size Code", "")})
        Me.DetailXrTableRowFieldCellProductSizeCode.Text = "DetailXrTableRowFieldCellProductSizeCode"
        Me.DetailXrTableRowFieldCellProductSizeCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellProductSizeCode.Weight = 26.666669999999989R
        '
        'DetailXrTableRowFieldCellProductSizeDescription
        '
        Me.DetailXrTableRowFieldCellProductSizeDescription.Name = "DetailXrTableRowFieldCellProductSizeDescription"
        Me.DetailXrTableRowFieldCellProductSizeDescription.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellProductSizeDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ProfitAndLossPivotReport.Product Size Description", "")})
        Me.DetailXrTableRowFieldCellProductSizeDescription.Text = "DetailXrTableRowFieldCellProductSizeDescription"
        Me.DetailXrTableRowFieldCellProductSizeDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellProductSizeDescription.Weight = 133.3333R
        '
        'DetailXrTableRowFieldCellQuantity
        '
        Me.DetailXrTableRowFieldCellQuantity.Name = "DetailXrTableRowFieldCellQuantity"
        Me.DetailXrTableRowFieldCellQuantity.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellQuantity.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ProfitAndLossPivotReport.Quantity", "{0:##,###,##0.00}")})
        Me.DetailXrTableRowFieldCellQuantity.Text = "DetailXrTableRowFieldCellQuantity"
        Me.DetailXrTableRowFieldCellQuantity.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.DetailXrTableRowFieldCellQuantity.Weight = 32.0R
        '
        'DetailXrTableRowFieldCellWeight
        '
        Me.DetailXrTableRowFieldCellWeight.Name = "DetailXrTableRowFieldCellWeight"
        Me.DetailXrTableRowFieldCellWeight.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellWeight.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ProfitAndLossPivotReport.Weight", "{0:##,###,##0.00}")})
        Me.DetailXrTableRowFieldCellWeight.Text = "DetailXrTableRowFieldCellWeight"
        Me.DetailXrTableRowFieldCellWeight.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.DetailXrTableRowFieldCellWeight.Weight = 32.0R
        '
        'DetailXrTableRowFieldCellTotalCost
        '
        Me.DetailXrTableRowFieldCellTotalCost.Name = "DetailXrTableRowFieldCellTotalCost"
        Me.DetailXrTableRowFieldCellTotalCost.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellTotalCost.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ProfitAndLossPivotReport.Total Cost", "{0:##,###,##0.00}")})
        Me.DetailXrTableRowFieldCellTotalCost.Text = "DetailXrTableRowFieldCellTotalCost"
        Me.DetailXrTableRowFieldCellTotalCost.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.DetailXrTableRowFieldCellTotalCost.Weight = 32.0R
        '
        'DetailXrTableRowFieldCellDespatchFacilityCode
        '
        Me.DetailXrTableRowFieldCellDespatchFacilityCode.Name = "DetailXrTableRowFieldCellDespatchFacilityCode"
        Me.DetailXrTableRowFieldCellDespatchFacilityCode.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellDespatchFacilityCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ProfitAndLossPivotReport.Despatch Facility Code", "")})
        Me.DetailXrTableRowFieldCellDespatchFacilityCode.Text = "DetailXrTableRowFieldCellDespatchFacilityCode"
        Me.DetailXrTableRowFieldCellDespatchFacilityCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellDespatchFacilityCode.Weight = 29.333329999999993R
        '
        'DetailXrTableRowFieldCellRequiredDate
        '
        Me.DetailXrTableRowFieldCellRequiredDate.Name = "DetailXrTableRowFieldCellRequiredDate"
        Me.DetailXrTableRowFieldCellRequiredDate.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellRequiredDate.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ProfitAndLossPivotReport.RequiredDate", "{0:dd/MM/yy}")})
        Me.DetailXrTableRowFieldCellRequiredDate.Text = "DetailXrTableRowFieldCellRequiredDate"
        Me.DetailXrTableRowFieldCellRequiredDate.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.DetailXrTableRowFieldCellRequiredDate.Weight = 29.333329999999993R
        '
        'DetailXrTableRowFieldCellDespatchFacilityDescription
        '
        Me.DetailXrTableRowFieldCellDespatchFacilityDescription.Name = "DetailXrTableRowFieldCellDespatchFacilityDescription"
        Me.DetailXrTableRowFieldCellDespatchFacilityDescription.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellDespatchFacilityDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ProfitAndLossPivotReport.Despatch Facility Description", "")})
        Me.DetailXrTableRowFieldCellDespatchFacilityDescription.Text = "DetailXrTableRowFieldCellDespatchFacilityDescription"
        Me.DetailXrTableRowFieldCellDespatchFacilityDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellDespatchFacilityDescription.Weight = 133.3333R
        '
        'DetailXrTableRowFieldCellTransportCost
        '
        Me.DetailXrTableRowFieldCellTransportCost.Name = "DetailXrTableRowFieldCellTransportCost"
        Me.DetailXrTableRowFieldCellTransportCost.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellTransportCost.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ProfitAndLossPivotReport.Transport Cost", "{0:##,###,##0.00}")})
        Me.DetailXrTableRowFieldCellTransportCost.Text = "DetailXrTableRowFieldCellTransportCost"
        Me.DetailXrTableRowFieldCellTransportCost.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.DetailXrTableRowFieldCellTransportCost.Weight = 32.0R
        '
        'GroupHeader1
        '
        Me.GroupHeader1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.GroupHeader1FieldTable0, Me.GroupHeader1LabelTable0})
        Me.GroupHeader1.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {
            New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending),
            New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending),
            New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending),
            New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending),
            New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending),
            New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending),
            New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending),
            New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending),
            New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending),
            New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending),
            New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending),
            New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending),
            New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending),
            New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending),
            New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending),
            New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending),
            New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending),
            New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending),
            New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending),
            New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending),
            New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending),
            New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending),
            New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending),
            New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending),
            New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending),
            New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending),
            New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending),
            New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending),
            New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending),
            New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending),
            New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending),
            New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending),
            New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending),
            New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending),
            New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending),
            New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending),
            New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending),
            New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.GroupHeader1.Height = 38
        Me.GroupHeader1.Level = -1
        Me.GroupHeader1.Name = "GroupHeader1"
        '
        'GroupHeader1FieldTable0
        '
        Me.GroupHeader1FieldTable0.Borders = DevExpress.XtraPrinting.BorderSide.All
        Me.GroupHeader1FieldTable0.Location = New System.Drawing.Point(8, 0)
        Me.GroupHeader1FieldTable0.Name = "GroupHeader1FieldTable0"
        Me.GroupHeader1FieldTable0.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 1, 1, 100.0!)
        Me.GroupHeader1FieldTable0.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.GroupHeader1FieldTable0Row})
        Me.GroupHeader1FieldTable0.Size = New System.Drawing.Size(575, 18)
        '
        'GroupHeader1FieldTable0Row
        '
        Me.GroupHeader1FieldTable0Row.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {})
        Me.GroupHeader1FieldTable0Row.Name = "GroupHeader1FieldTable0Row"
        Me.GroupHeader1FieldTable0Row.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 1, 1, 100.0!)
        Me.GroupHeader1FieldTable0Row.SnapLineMargin = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 2, 100.0!)
        Me.GroupHeader1FieldTable0Row.Weight = 1.0R
        '
        'GroupHeader1LabelTable0
        '
        Me.GroupHeader1LabelTable0.Borders = DevExpress.XtraPrinting.BorderSide.All
        Me.GroupHeader1LabelTable0.Location = New System.Drawing.Point(8, 19)
        Me.GroupHeader1LabelTable0.Name = "GroupHeader1LabelTable0"
        Me.GroupHeader1LabelTable0.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 1, 1, 100.0!)
        Me.GroupHeader1LabelTable0.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.GroupHeader1LabelTable0Row})
        Me.GroupHeader1LabelTable0.Size = New System.Drawing.Size(575, 18)
        '
        'GroupHeader1LabelTable0Row
        '
        Me.GroupHeader1LabelTable0Row.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.GroupHeader1XrTableRowLabelCellReceiptNumber, Me.GroupHeader1XrTableRowLabelCellReceiptedDate, Me.GroupHeader1XrTableRowLabelCellReceiptFacilityCode, Me.GroupHeader1XrTableRowLabelCellReceiptFacilityDescription, Me.GroupHeader1XrTableRowLabelCellSupplierCode, Me.GroupHeader1XrTableRowLabelCellSupplierDescription, Me.GroupHeader1XrTableRowLabelCellDespatchRef, Me.GroupHeader1XrTableRowLabelCellDespatchDate, Me.GroupHeader1XrTableRowLabelCellOrderNumber, Me.GroupHeader1XrTableRowLabelCellPoNumber, Me.GroupHeader1XrTableRowLabelCellOrderDate, Me.GroupHeader1XrTableRowLabelCellCustomerCode, Me.GroupHeader1XrTableRowLabelCellCustomerDescription, Me.GroupHeader1XrTableRowLabelCellReceivedProductCode, Me.GroupHeader1XrTableRowLabelCellReceivedProductDescription, Me.GroupHeader1XrTableRowLabelCellReceivedProduceCode, Me.GroupHeader1XrTableRowLabelCellReceivedProduceDescription, Me.GroupHeader1XrTableRowLabelCellReceivedVarietyCode, Me.GroupHeader1XrTableRowLabelCellReceivedVarietyDescription, Me.GroupHeader1XrTableRowLabelCellProductCode, Me.GroupHeader1XrTableRowLabelCellProductDescription, Me.GroupHeader1XrTableRowLabelCellProduceCode, Me.GroupHeader1XrTableRowLabelCellProduceDescription, Me.GroupHeader1XrTableRowLabelCellVarietyCode, Me.GroupHeader1XrTableRowLabelCellVarietyDescription, Me.GroupHeader1XrTableRowLabelCellGradeCode, Me.GroupHeader1XrTableRowLabelCellGradeDescription, Me.GroupHeader1XrTableRowLabelCellHandlingUnitCode, Me.GroupHeader1XrTableRowLabelCellHandlingUnitDescription, Me.GroupHeader1XrTableRowLabelCellProductSizeCode, Me.GroupHeader1XrTableRowLabelCellProductSizeDescription, Me.GroupHeader1XrTableRowLabelCellQuantity, Me.GroupHeader1XrTableRowLabelCellWeight, Me.GroupHeader1XrTableRowLabelCellTotalCost, Me.GroupHeader1XrTableRowLabelCellDespatchFacilityCode, Me.GroupHeader1XrTableRowLabelCellRequiredDate, Me.GroupHeader1XrTableRowLabelCellDespatchFacilityDescription, Me.GroupHeader1XrTableRowLabelCellTransportCost})
        Me.GroupHeader1LabelTable0Row.Name = "GroupHeader1LabelTable0Row"
        Me.GroupHeader1LabelTable0Row.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 1, 1, 100.0!)
        Me.GroupHeader1LabelTable0Row.SnapLineMargin = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 2, 100.0!)
        Me.GroupHeader1LabelTable0Row.Weight = 1.0R
        '
        'GroupHeader1XrTableRowLabelCellReceiptNumber
        '
        Me.GroupHeader1XrTableRowLabelCellReceiptNumber.Name = "GroupHeader1XrTableRowLabelCellReceiptNumber"
        Me.GroupHeader1XrTableRowLabelCellReceiptNumber.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellReceiptNumber.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "", "")})
        Me.GroupHeader1XrTableRowLabelCellReceiptNumber.Text = "GroupHeader1XrTableRowLabelCellReceiptNumber"
        Me.GroupHeader1XrTableRowLabelCellReceiptNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellReceiptNumber.Weight = 40.0R
        '
        'GroupHeader1XrTableRowLabelCellReceiptedDate
        '
        Me.GroupHeader1XrTableRowLabelCellReceiptedDate.Name = "GroupHeader1XrTableRowLabelCellReceiptedDate"
        Me.GroupHeader1XrTableRowLabelCellReceiptedDate.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellReceiptedDate.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "", "")})
        Me.GroupHeader1XrTableRowLabelCellReceiptedDate.Text = "GroupHeader1XrTableRowLabelCellReceiptedDate"
        Me.GroupHeader1XrTableRowLabelCellReceiptedDate.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.GroupHeader1XrTableRowLabelCellReceiptedDate.Weight = 32.0R
        '
        'GroupHeader1XrTableRowLabelCellReceiptFacilityCode
        '
        Me.GroupHeader1XrTableRowLabelCellReceiptFacilityCode.Name = "GroupHeader1XrTableRowLabelCellReceiptFacilityCode"
        Me.GroupHeader1XrTableRowLabelCellReceiptFacilityCode.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellReceiptFacilityCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "", "")})
        Me.GroupHeader1XrTableRowLabelCellReceiptFacilityCode.Text = "GroupHeader1XrTableRowLabelCellReceiptFacilityCode"
        Me.GroupHeader1XrTableRowLabelCellReceiptFacilityCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellReceiptFacilityCode.Weight = 29.333329999999993R
        '
        'GroupHeader1XrTableRowLabelCellReceiptFacilityDescription
        '
        Me.GroupHeader1XrTableRowLabelCellReceiptFacilityDescription.Name = "GroupHeader1XrTableRowLabelCellReceiptFacilityDescription"
        Me.GroupHeader1XrTableRowLabelCellReceiptFacilityDescription.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellReceiptFacilityDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "", "")})
        Me.GroupHeader1XrTableRowLabelCellReceiptFacilityDescription.Text = "GroupHeader1XrTableRowLabelCellReceiptFacilityDescription"
        Me.GroupHeader1XrTableRowLabelCellReceiptFacilityDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellReceiptFacilityDescription.Weight = 133.3333R
        '
        'GroupHeader1XrTableRowLabelCellSupplierCode
        '
        Me.GroupHeader1XrTableRowLabelCellSupplierCode.Name = "GroupHeader1XrTableRowLabelCellSupplierCode"
        Me.GroupHeader1XrTableRowLabelCellSupplierCode.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellSupplierCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "", "")})
        Me.GroupHeader1XrTableRowLabelCellSupplierCode.Text = "GroupHeader1XrTableRowLabelCellSupplierCode"
        Me.GroupHeader1XrTableRowLabelCellSupplierCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellSupplierCode.Weight = 40.0R
        '
        'GroupHeader1XrTableRowLabelCellSupplierDescription
        '
        Me.GroupHeader1XrTableRowLabelCellSupplierDescription.Name = "GroupHeader1XrTableRowLabelCellSupplierDescription"
        Me.GroupHeader1XrTableRowLabelCellSupplierDescription.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellSupplierDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "", "")})
        Me.GroupHeader1XrTableRowLabelCellSupplierDescription.Text = "GroupHeader1XrTableRowLabelCellSupplierDescription"
        Me.GroupHeader1XrTableRowLabelCellSupplierDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellSupplierDescription.Weight = 266.6667R
        '
        'GroupHeader1XrTableRowLabelCellDespatchRef
        '
        Me.GroupHeader1XrTableRowLabelCellDespatchRef.Name = "GroupHeader1XrTableRowLabelCellDespatchRef"
        Me.GroupHeader1XrTableRowLabelCellDespatchRef.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellDespatchRef.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "", "")})
        Me.GroupHeader1XrTableRowLabelCellDespatchRef.Text = "GroupHeader1XrTableRowLabelCellDespatchRef"
        Me.GroupHeader1XrTableRowLabelCellDespatchRef.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellDespatchRef.Weight = 133.3333R
        '
        'GroupHeader1XrTableRowLabelCellDespatchDate
        '
        Me.GroupHeader1XrTableRowLabelCellDespatchDate.Name = "GroupHeader1XrTableRowLabelCellDespatchDate"
        Me.GroupHeader1XrTableRowLabelCellDespatchDate.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellDespatchDate.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "", "")})
        Me.GroupHeader1XrTableRowLabelCellDespatchDate.Text = "GroupHeader1XrTableRowLabelCellDespatchDate"
        Me.GroupHeader1XrTableRowLabelCellDespatchDate.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.GroupHeader1XrTableRowLabelCellDespatchDate.Weight = 29.333329999999993R
        '
        'GroupHeader1XrTableRowLabelCellOrderNumber
        '
        Me.GroupHeader1XrTableRowLabelCellOrderNumber.Name = "GroupHeader1XrTableRowLabelCellOrderNumber"
        Me.GroupHeader1XrTableRowLabelCellOrderNumber.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellOrderNumber.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "", "")})
        Me.GroupHeader1XrTableRowLabelCellOrderNumber.Text = "GroupHeader1XrTableRowLabelCellOrderNumber"
        Me.GroupHeader1XrTableRowLabelCellOrderNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellOrderNumber.Weight = 133.3333R
        '
        'GroupHeader1XrTableRowLabelCellPoNumber
        '
        Me.GroupHeader1XrTableRowLabelCellPoNumber.Name = "GroupHeader1XrTableRowLabelCellPoNumber"
        Me.GroupHeader1XrTableRowLabelCellPoNumber.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellPoNumber.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "", "")})
        Me.GroupHeader1XrTableRowLabelCellPoNumber.Text = "GroupHeader1XrTableRowLabelCellPoNumber"
        Me.GroupHeader1XrTableRowLabelCellPoNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellPoNumber.Weight = 133.3333R
        '
        'GroupHeader1XrTableRowLabelCellOrderDate
        '
        Me.GroupHeader1XrTableRowLabelCellOrderDate.Name = "GroupHeader1XrTableRowLabelCellOrderDate"
        Me.GroupHeader1XrTableRowLabelCellOrderDate.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellOrderDate.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "", "")})
        Me.GroupHeader1XrTableRowLabelCellOrderDate.Text = "GroupHeader1XrTableRowLabelCellOrderDate"
        Me.GroupHeader1XrTableRowLabelCellOrderDate.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.GroupHeader1XrTableRowLabelCellOrderDate.Weight = 26.666669999999989R
        '
        'GroupHeader1XrTableRowLabelCellCustomerCode
        '
        Me.GroupHeader1XrTableRowLabelCellCustomerCode.Name = "GroupHeader1XrTableRowLabelCellCustomerCode"
        Me.GroupHeader1XrTableRowLabelCellCustomerCode.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellCustomerCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "", "")})
        Me.GroupHeader1XrTableRowLabelCellCustomerCode.Text = "GroupHeader1XrTableRowLabelCellCustomerCode"
        Me.GroupHeader1XrTableRowLabelCellCustomerCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellCustomerCode.Weight = 29.333329999999993R
        '
        'GroupHeader1XrTableRowLabelCellCustomerDescription
        '
        Me.GroupHeader1XrTableRowLabelCellCustomerDescription.Name = "GroupHeader1XrTableRowLabelCellCustomerDescription"
        Me.GroupHeader1XrTableRowLabelCellCustomerDescription.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellCustomerDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "", "")})
        Me.GroupHeader1XrTableRowLabelCellCustomerDescription.Text = "GroupHeader1XrTableRowLabelCellCustomerDescription"
        Me.GroupHeader1XrTableRowLabelCellCustomerDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellCustomerDescription.Weight = 133.3333R
        '
        'GroupHeader1XrTableRowLabelCellReceivedProductCode
        '
        Me.GroupHeader1XrTableRowLabelCellReceivedProductCode.Name = "GroupHeader1XrTableRowLabelCellReceivedProductCode"
        Me.GroupHeader1XrTableRowLabelCellReceivedProductCode.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellReceivedProductCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "", "")})
        Me.GroupHeader1XrTableRowLabelCellReceivedProductCode.Text = "GroupHeader1XrTableRowLabelCellReceivedProductCode"
        Me.GroupHeader1XrTableRowLabelCellReceivedProductCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellReceivedProductCode.Weight = 133.3333R
        '
        'GroupHeader1XrTableRowLabelCellReceivedProductDescription
        '
        Me.GroupHeader1XrTableRowLabelCellReceivedProductDescription.Name = "GroupHeader1XrTableRowLabelCellReceivedProductDescription"
        Me.GroupHeader1XrTableRowLabelCellReceivedProductDescription.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellReceivedProductDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "", "")})
        Me.GroupHeader1XrTableRowLabelCellReceivedProductDescription.Text = "GroupHeader1XrTableRowLabelCellReceivedProductDescription"
        Me.GroupHeader1XrTableRowLabelCellReceivedProductDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellReceivedProductDescription.Weight = 266.6667R
        '
        'GroupHeader1XrTableRowLabelCellReceivedProduceCode
        '
        Me.GroupHeader1XrTableRowLabelCellReceivedProduceCode.Name = "GroupHeader1XrTableRowLabelCellReceivedProduceCode"
        Me.GroupHeader1XrTableRowLabelCellReceivedProduceCode.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellReceivedProduceCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "", "")})
        Me.GroupHeader1XrTableRowLabelCellReceivedProduceCode.Text = "GroupHeader1XrTableRowLabelCellReceivedProduceCode"
        Me.GroupHeader1XrTableRowLabelCellReceivedProduceCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellReceivedProduceCode.Weight = 29.333329999999993R
        '
        'GroupHeader1XrTableRowLabelCellReceivedProduceDescription
        '
        Me.GroupHeader1XrTableRowLabelCellReceivedProduceDescription.Name = "GroupHeader1XrTableRowLabelCellReceivedProduceDescription"
        Me.GroupHeader1XrTableRowLabelCellReceivedProduceDescription.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellReceivedProduceDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "", "")})
        Me.GroupHeader1XrTableRowLabelCellReceivedProduceDescription.Text = "GroupHeader1XrTableRowLabelCellReceivedProduceDescription"
        Me.GroupHeader1XrTableRowLabelCellReceivedProduceDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellReceivedProduceDescription.Weight = 133.3333R
        '
        'GroupHeader1XrTableRowLabelCellReceivedVarietyCode
        '
        Me.GroupHeader1XrTableRowLabelCellReceivedVarietyCode.Name = "GroupHeader1XrTableRowLabelCellReceivedVarietyCode"
        Me.GroupHeader1XrTableRowLabelCellReceivedVarietyCode.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellReceivedVarietyCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "", "")})
        Me.GroupHeader1XrTableRowLabelCellReceivedVarietyCode.Text = "GroupHeader1XrTableRowLabelCellReceivedVarietyCode"
        Me.GroupHeader1XrTableRowLabelCellReceivedVarietyCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellReceivedVarietyCode.Weight = 29.333329999999993R
        '
        'GroupHeader1XrTableRowLabelCellReceivedVarietyDescription
        '
        Me.GroupHeader1XrTableRowLabelCellReceivedVarietyDescription.Name = "GroupHeader1XrTableRowLabelCellReceivedVarietyDescription"
        Me.GroupHeader1XrTableRowLabelCellReceivedVarietyDescription.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellReceivedVarietyDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "", "")})
        Me.GroupHeader1XrTableRowLabelCellReceivedVarietyDescription.Text = "GroupHeader1XrTableRowLabelCellReceivedVarietyDescription"
        Me.GroupHeader1XrTableRowLabelCellReceivedVarietyDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellReceivedVarietyDescription.Weight = 133.3333R
        '
        'GroupHeader1XrTableRowLabelCellProductCode
        '
        Me.GroupHeader1XrTableRowLabelCellProductCode.Name = "GroupHeader1XrTableRowLabelCellProductCode"
        Me.GroupHeader1XrTableRowLabelCellProductCode.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellProductCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "", "")})
        Me.GroupHeader1XrTableRowLabelCellProductCode.Text = "GroupHeader1XrTableRowLabelCellProductCode"
        Me.GroupHeader1XrTableRowLabelCellProductCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellProductCode.Weight = 133.3333R
        '
        'GroupHeader1XrTableRowLabelCellProductDescription
        '
        Me.GroupHeader1XrTableRowLabelCellProductDescription.Name = "GroupHeader1XrTableRowLabelCellProductDescription"
        Me.GroupHeader1XrTableRowLabelCellProductDescription.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellProductDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "", "")})
        Me.GroupHeader1XrTableRowLabelCellProductDescription.Text = "GroupHeader1XrTableRowLabelCellProductDescription"
        Me.GroupHeader1XrTableRowLabelCellProductDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellProductDescription.Weight = 266.6667R
        '
        'GroupHeader1XrTableRowLabelCellProduceCode
        '
        Me.GroupHeader1XrTableRowLabelCellProduceCode.Name = "GroupHeader1XrTableRowLabelCellProduceCode"
        Me.GroupHeader1XrTableRowLabelCellProduceCode.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellProduceCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "", "")})
        Me.GroupHeader1XrTableRowLabelCellProduceCode.Text = "GroupHeader1XrTableRowLabelCellProduceCode"
        Me.GroupHeader1XrTableRowLabelCellProduceCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellProduceCode.Weight = 26.666669999999989R
        '
        'GroupHeader1XrTableRowLabelCellProduceDescription
        '
        Me.GroupHeader1XrTableRowLabelCellProduceDescription.Name = "GroupHeader1XrTableRowLabelCellProduceDescription"
        Me.GroupHeader1XrTableRowLabelCellProduceDescription.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellProduceDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "", "")})
        Me.GroupHeader1XrTableRowLabelCellProduceDescription.Text = "GroupHeader1XrTableRowLabelCellProduceDescription"
        Me.GroupHeader1XrTableRowLabelCellProduceDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellProduceDescription.Weight = 133.3333R
        '
        'GroupHeader1XrTableRowLabelCellVarietyCode
        '
        Me.GroupHeader1XrTableRowLabelCellVarietyCode.Name = "GroupHeader1XrTableRowLabelCellVarietyCode"
        Me.GroupHeader1XrTableRowLabelCellVarietyCode.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellVarietyCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "", "")})
        Me.GroupHeader1XrTableRowLabelCellVarietyCode.Text = "GroupHeader1XrTableRowLabelCellVarietyCode"
        Me.GroupHeader1XrTableRowLabelCellVarietyCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellVarietyCode.Weight = 26.666669999999989R
        '
        'GroupHeader1XrTableRowLabelCellVarietyDescription
        '
        Me.GroupHeader1XrTableRowLabelCellVarietyDescription.Name = "GroupHeader1XrTableRowLabelCellVarietyDescription"
        Me.GroupHeader1XrTableRowLabelCellVarietyDescription.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellVarietyDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "", "")})
        Me.GroupHeader1XrTableRowLabelCellVarietyDescription.Text = "GroupHeader1XrTableRowLabelCellVarietyDescription"
        Me.GroupHeader1XrTableRowLabelCellVarietyDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellVarietyDescription.Weight = 133.3333R
        '
        'GroupHeader1XrTableRowLabelCellGradeCode
        '
        Me.GroupHeader1XrTableRowLabelCellGradeCode.Name = "GroupHeader1XrTableRowLabelCellGradeCode"
        Me.GroupHeader1XrTableRowLabelCellGradeCode.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellGradeCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "", "")})
        Me.GroupHeader1XrTableRowLabelCellGradeCode.Text = "GroupHeader1XrTableRowLabelCellGradeCode"
        Me.GroupHeader1XrTableRowLabelCellGradeCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellGradeCode.Weight = 26.666669999999989R
        '
        'GroupHeader1XrTableRowLabelCellGradeDescription
        '
        Me.GroupHeader1XrTableRowLabelCellGradeDescription.Name = "GroupHeader1XrTableRowLabelCellGradeDescription"
        Me.GroupHeader1XrTableRowLabelCellGradeDescription.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellGradeDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "", "")})
        Me.GroupHeader1XrTableRowLabelCellGradeDescription.Text = "GroupHeader1XrTableRowLabelCellGradeDescription"
        Me.GroupHeader1XrTableRowLabelCellGradeDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellGradeDescription.Weight = 133.3333R
        '
        'GroupHeader1XrTableRowLabelCellHandlingUnitCode
        '
        Me.GroupHeader1XrTableRowLabelCellHandlingUnitCode.Name = "GroupHeader1XrTableRowLabelCellHandlingUnitCode"
        Me.GroupHeader1XrTableRowLabelCellHandlingUnitCode.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellHandlingUnitCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "", "")})
        Me.GroupHeader1XrTableRowLabelCellHandlingUnitCode.Text = "GroupHeader1XrTableRowLabelCellHandlingUnitCode"
        Me.GroupHeader1XrTableRowLabelCellHandlingUnitCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellHandlingUnitCode.Weight = 29.333329999999993R
        '
        'GroupHeader1XrTableRowLabelCellHandlingUnitDescription
        '
        Me.GroupHeader1XrTableRowLabelCellHandlingUnitDescription.Name = "GroupHeader1XrTableRowLabelCellHandlingUnitDescription"
        Me.GroupHeader1XrTableRowLabelCellHandlingUnitDescription.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellHandlingUnitDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "", "")})
        Me.GroupHeader1XrTableRowLabelCellHandlingUnitDescription.Text = "GroupHeader1XrTableRowLabelCellHandlingUnitDescription"
        Me.GroupHeader1XrTableRowLabelCellHandlingUnitDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellHandlingUnitDescription.Weight = 133.3333R
        '
        'GroupHeader1XrTableRowLabelCellProductSizeCode
        '
        Me.GroupHeader1XrTableRowLabelCellProductSizeCode.Name = "GroupHeader1XrTableRowLabelCellProductSizeCode"
        Me.GroupHeader1XrTableRowLabelCellProductSizeCode.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellProductSizeCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "", "")})
        Me.GroupHeader1XrTableRowLabelCellProductSizeCode.Text = "GroupHeader1XrTableRowLabelCellProductSizeCode"
        Me.GroupHeader1XrTableRowLabelCellProductSizeCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellProductSizeCode.Weight = 26.666669999999989R
        '
        'GroupHeader1XrTableRowLabelCellProductSizeDescription
        '
        Me.GroupHeader1XrTableRowLabelCellProductSizeDescription.Name = "GroupHeader1XrTableRowLabelCellProductSizeDescription"
        Me.GroupHeader1XrTableRowLabelCellProductSizeDescription.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellProductSizeDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "", "")})
        Me.GroupHeader1XrTableRowLabelCellProductSizeDescription.Text = "GroupHeader1XrTableRowLabelCellProductSizeDescription"
        Me.GroupHeader1XrTableRowLabelCellProductSizeDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellProductSizeDescription.Weight = 133.3333R
        '
        'GroupHeader1XrTableRowLabelCellQuantity
        '
        Me.GroupHeader1XrTableRowLabelCellQuantity.Name = "GroupHeader1XrTableRowLabelCellQuantity"
        Me.GroupHeader1XrTableRowLabelCellQuantity.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellQuantity.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "", "")})
        Me.GroupHeader1XrTableRowLabelCellQuantity.Text = "GroupHeader1XrTableRowLabelCellQuantity"
        Me.GroupHeader1XrTableRowLabelCellQuantity.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.GroupHeader1XrTableRowLabelCellQuantity.Weight = 32.0R
        '
        'GroupHeader1XrTableRowLabelCellWeight
        '
        Me.GroupHeader1XrTableRowLabelCellWeight.Name = "GroupHeader1XrTableRowLabelCellWeight"
        Me.GroupHeader1XrTableRowLabelCellWeight.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellWeight.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "", "")})
        Me.GroupHeader1XrTableRowLabelCellWeight.Text = "GroupHeader1XrTableRowLabelCellWeight"
        Me.GroupHeader1XrTableRowLabelCellWeight.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.GroupHeader1XrTableRowLabelCellWeight.Weight = 32.0R
        '
        'GroupHeader1XrTableRowLabelCellTotalCost
        '
        Me.GroupHeader1XrTableRowLabelCellTotalCost.Name = "GroupHeader1XrTableRowLabelCellTotalCost"
        Me.GroupHeader1XrTableRowLabelCellTotalCost.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellTotalCost.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "", "")})
        Me.GroupHeader1XrTableRowLabelCellTotalCost.Text = "GroupHeader1XrTableRowLabelCellTotalCost"
        Me.GroupHeader1XrTableRowLabelCellTotalCost.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.GroupHeader1XrTableRowLabelCellTotalCost.Weight = 32.0R
        '
        'GroupHeader1XrTableRowLabelCellDespatchFacilityCode
        '
        Me.GroupHeader1XrTableRowLabelCellDespatchFacilityCode.Name = "GroupHeader1XrTableRowLabelCellDespatchFacilityCode"
        Me.GroupHeader1XrTableRowLabelCellDespatchFacilityCode.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellDespatchFacilityCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "", "")})
        Me.GroupHeader1XrTableRowLabelCellDespatchFacilityCode.Text = "GroupHeader1XrTableRowLabelCellDespatchFacilityCode"
        Me.GroupHeader1XrTableRowLabelCellDespatchFacilityCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellDespatchFacilityCode.Weight = 29.333329999999993R
        '
        'GroupHeader1XrTableRowLabelCellRequiredDate
        '
        Me.GroupHeader1XrTableRowLabelCellRequiredDate.Name = "GroupHeader1XrTableRowLabelCellRequiredDate"
        Me.GroupHeader1XrTableRowLabelCellRequiredDate.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellRequiredDate.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "", "")})
        Me.GroupHeader1XrTableRowLabelCellRequiredDate.Text = "GroupHeader1XrTableRowLabelCellRequiredDate"
        Me.GroupHeader1XrTableRowLabelCellRequiredDate.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.GroupHeader1XrTableRowLabelCellRequiredDate.Weight = 29.333329999999993R
        '
        'GroupHeader1XrTableRowLabelCellDespatchFacilityDescription
        '
        Me.GroupHeader1XrTableRowLabelCellDespatchFacilityDescription.Name = "GroupHeader1XrTableRowLabelCellDespatchFacilityDescription"
        Me.GroupHeader1XrTableRowLabelCellDespatchFacilityDescription.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellDespatchFacilityDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "", "")})
        Me.GroupHeader1XrTableRowLabelCellDespatchFacilityDescription.Text = "GroupHeader1XrTableRowLabelCellDespatchFacilityDescription"
        Me.GroupHeader1XrTableRowLabelCellDespatchFacilityDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellDespatchFacilityDescription.Weight = 133.3333R
        '
        'GroupHeader1XrTableRowLabelCellTransportCost
        '
        Me.GroupHeader1XrTableRowLabelCellTransportCost.Name = "GroupHeader1XrTableRowLabelCellTransportCost"
        Me.GroupHeader1XrTableRowLabelCellTransportCost.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellTransportCost.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "", "")})
        Me.GroupHeader1XrTableRowLabelCellTransportCost.Text = "GroupHeader1XrTableRowLabelCellTransportCost"
        Me.GroupHeader1XrTableRowLabelCellTransportCost.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.GroupHeader1XrTableRowLabelCellTransportCost.Weight = 32.0R
        '
        'GroupFooter1
        '
        Me.GroupFooter1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.GroupFooter1FieldTable0, Me.GroupFooter1XrLine})
        Me.GroupFooter1.Height = 22
        Me.GroupFooter1.Level = -1
        Me.GroupFooter1.Name = "GroupFooter1"
        '
        'GroupFooter1FieldTable0
        '
        Me.GroupFooter1FieldTable0.Location = New System.Drawing.Point(8, 0)
        Me.GroupFooter1FieldTable0.Name = "GroupFooter1FieldTable0"
        Me.GroupFooter1FieldTable0.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 1, 1, 100.0!)
        Me.GroupFooter1FieldTable0.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.GroupFooter1FieldTable0Row})
        Me.GroupFooter1FieldTable0.Size = New System.Drawing.Size(575, 18)
        '
        'GroupFooter1FieldTable0Row
        '
        Me.GroupFooter1FieldTable0Row.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {})
        Me.GroupFooter1FieldTable0Row.Name = "GroupFooter1FieldTable0Row"
        Me.GroupFooter1FieldTable0Row.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 1, 1, 100.0!)
        Me.GroupFooter1FieldTable0Row.SnapLineMargin = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 2, 100.0!)
        Me.GroupFooter1FieldTable0Row.Weight = 1.0R
        '
        'GroupFooter1XrLine
        '
        Me.GroupFooter1XrLine.Location = New System.Drawing.Point(8, 20)
        Me.GroupFooter1XrLine.Name = "GroupFooter1XrLine"
        Me.GroupFooter1XrLine.Size = New System.Drawing.Size(575, 8)
        '
        'ProfitAndLossReport
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.GroupHeader1, Me.GroupFooter1})
        Me.Version = "10.2"
        Me.Controls.SetChildIndex(Me.GroupHeader1, 0)
        Me.Controls.SetChildIndex(Me.GroupFooter1, 0)
        Me.Controls.SetChildIndex(Me.PageHeader, 0)
        Me.Controls.SetChildIndex(Me.Detail, 0)
        CType(Me.ProfitAndLossReportDatasource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DetailFieldTable0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupHeader1FieldTable0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupHeader1LabelTable0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupFooter1FieldTable0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Friend WithEvents ProfitAndLossReportDatasource1 As DorleZa.Reporting.ProfitAndLossReportDataSource
    Friend WithEvents vw_ProfitAndLossPivotReportTableAdapter As DorleZa.Reporting.ProfitAndLossReportDataSourceTableAdapters.vw_ProfitAndLossPivotReportTableAdapter
    Friend WithEvents DetailFieldTable0 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents DetailFieldTable0Row As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents DetailXrTableRowFieldCellReceiptNumber As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellReceiptedDate As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellReceiptFacilityCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellReceiptFacilityDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellSupplierCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellSupplierDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellDespatchRef As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellDespatchDate As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellOrderNumber As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellPoNumber As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellOrderDate As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellCustomerCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellCustomerDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellReceivedProductCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellReceivedProductDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellReceivedProduceCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellReceivedProduceDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellReceivedVarietyCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellReceivedVarietyDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellProductCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellProductDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellProduceCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellProduceDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellVarietyCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellVarietyDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellGradeCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellGradeDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellHandlingUnitCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellHandlingUnitDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellProductSizeCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellProductSizeDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellQuantity As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellWeight As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellTotalCost As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellDespatchFacilityCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellRequiredDate As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellDespatchFacilityDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellTransportCost As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents GroupHeader1FieldTable0 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents GroupHeader1FieldTable0Row As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents GroupHeader1LabelTable0 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents GroupHeader1LabelTable0Row As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents GroupHeader1XrTableRowLabelCellReceiptNumber As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellReceiptedDate As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellReceiptFacilityCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellReceiptFacilityDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellSupplierCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellSupplierDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellDespatchRef As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellDespatchDate As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellOrderNumber As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellPoNumber As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellOrderDate As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellCustomerCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellCustomerDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellReceivedProductCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellReceivedProductDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellReceivedProduceCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellReceivedProduceDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellReceivedVarietyCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellReceivedVarietyDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellProductCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellProductDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellProduceCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellProduceDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellVarietyCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellVarietyDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellGradeCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellGradeDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellHandlingUnitCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellHandlingUnitDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellProductSizeCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellProductSizeDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellQuantity As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellWeight As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellTotalCost As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellDespatchFacilityCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellRequiredDate As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellDespatchFacilityDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellTransportCost As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupFooter1 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents GroupFooter1FieldTable0 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents GroupFooter1FieldTable0Row As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents GroupFooter1XrLine As DevExpress.XtraReports.UI.XRLine
End Class
