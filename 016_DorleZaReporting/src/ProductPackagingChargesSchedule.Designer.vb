Option Explicit On
Option Strict On

Imports Torvovia.Reporting
Imports Torvovia.Interfaces

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProductPackagingChargesSchedule
    Inherits Torvovia.Reporting.BaseReportPortrait

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ProductPackagingChargesScheduleDatasource1 = New DorleZa.Reporting.ProductPackagingChargesScheduleDataSource()
        Me.vw_ProductPackagingChargesScheduleTableAdapter = New DorleZa.Reporting.ProductPackagingChargesScheduleDataSourceTableAdapters.vw_ProductPackagingChargesScheduleTableAdapter()
        Me.DetailFieldTable0 = New DevExpress.XtraReports.UI.XRTable()
        Me.DetailFieldTable0Row = New DevExpress.XtraReports.UI.XRTableRow()
        Me.DetailXrTableRowFieldCellProductCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellVarietyCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellGradeCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellProduceCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellHandlingUnitCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellPackTypeCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellProductSizeCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellProductGroupCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellOrderVarietyCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellPickingMethodCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellBrandCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellOrderSizeCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellPalletTypeCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellPackagingMaterialSetCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1 = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.GroupHeader1FieldTable0 = New DevExpress.XtraReports.UI.XRTable()
        Me.GroupHeader1FieldTable0Row = New DevExpress.XtraReports.UI.XRTableRow()
        Me.GroupHeader1LabelTable0 = New DevExpress.XtraReports.UI.XRTable()
        Me.GroupHeader1LabelTable0Row = New DevExpress.XtraReports.UI.XRTableRow()
        Me.GroupHeader1XrTableRowLabelCellProductCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellVarietyCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellGradeCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellProduceCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellHandlingUnitCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellPackTypeCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellProductSizeCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellProductGroupCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellOrderVarietyCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellPickingMethodCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellBrandCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellOrderSizeCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellPalletTypeCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellPackagingMaterialSetCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupFooter1 = New DevExpress.XtraReports.UI.GroupFooterBand()
        Me.GroupFooter1FieldTable0 = New DevExpress.XtraReports.UI.XRTable()
        Me.GroupFooter1FieldTable0Row = New DevExpress.XtraReports.UI.XRTableRow()
        Me.GroupFooter1XrLine = New DevExpress.XtraReports.UI.XRLine()
        CType(Me.ProductPackagingChargesScheduleDatasource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DetailFieldTable0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupHeader1FieldTable0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupHeader1LabelTable0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupFooter1FieldTable0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.DetailFieldTable0})
        Me.Detail.HeightF = 35.0!
        Me.Detail.KeepTogether = True
        '
        'PageHeader
        '
        Me.PageHeader.HeightF = 59.0!
        Me.PageHeader.StylePriority.UseFont = False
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
        'ProductPackagingChargesScheduleDatasource1
        '
        Me.ProductPackagingChargesScheduleDatasource1.DataSetName = "ProductPackagingChargesScheduleDatasource"
        Me.ProductPackagingChargesScheduleDatasource1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'vw_ProductPackagingChargesScheduleTableAdapter
        '
        Me.vw_ProductPackagingChargesScheduleTableAdapter.ClearBeforeFill = True
        '
        'DetailFieldTable0
        '
        Me.DetailFieldTable0.Dpi = 100.0!
        Me.DetailFieldTable0.LocationFloat = New DevExpress.Utils.PointFloat(8.000009!, 0.0!)
        Me.DetailFieldTable0.Name = "DetailFieldTable0"
        Me.DetailFieldTable0.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 1, 1, 100.0!)
        Me.DetailFieldTable0.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.DetailFieldTable0Row})
        Me.DetailFieldTable0.SizeF = New System.Drawing.SizeF(1121.0!, 18.0!)
        Me.DetailFieldTable0.StylePriority.UseTextAlignment = False
        Me.DetailFieldTable0.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'DetailFieldTable0Row
        '
        Me.DetailFieldTable0Row.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.DetailXrTableRowFieldCellProductCode, Me.DetailXrTableRowFieldCellVarietyCode, Me.DetailXrTableRowFieldCellGradeCode, Me.DetailXrTableRowFieldCellProduceCode, Me.DetailXrTableRowFieldCellHandlingUnitCode, Me.DetailXrTableRowFieldCellPackTypeCode, Me.DetailXrTableRowFieldCellProductSizeCode, Me.DetailXrTableRowFieldCellProductGroupCode, Me.DetailXrTableRowFieldCellOrderVarietyCode, Me.DetailXrTableRowFieldCellPickingMethodCode, Me.DetailXrTableRowFieldCellBrandCode, Me.DetailXrTableRowFieldCellOrderSizeCode, Me.DetailXrTableRowFieldCellPalletTypeCode, Me.DetailXrTableRowFieldCellPackagingMaterialSetCode})
        Me.DetailFieldTable0Row.Dpi = 100.0!
        Me.DetailFieldTable0Row.Name = "DetailFieldTable0Row"
        Me.DetailFieldTable0Row.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 1, 1, 100.0!)
        Me.DetailFieldTable0Row.SnapLineMargin = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 2, 100.0!)
        Me.DetailFieldTable0Row.Weight = 1.0R
        '
        'DetailXrTableRowFieldCellProductCode
        '
        Me.DetailXrTableRowFieldCellProductCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ProductPackagingChargesSchedule.ProductCode")})
        Me.DetailXrTableRowFieldCellProductCode.Dpi = 100.0!
        Me.DetailXrTableRowFieldCellProductCode.Name = "DetailXrTableRowFieldCellProductCode"
        Me.DetailXrTableRowFieldCellProductCode.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellProductCode.Text = "DetailXrTableRowFieldCellProductCode"
        Me.DetailXrTableRowFieldCellProductCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellProductCode.Weight = 161.73805104782278R
        '
        'DetailXrTableRowFieldCellVarietyCode
        '
        Me.DetailXrTableRowFieldCellVarietyCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ProductPackagingChargesSchedule.VarietyCode")})
        Me.DetailXrTableRowFieldCellVarietyCode.Dpi = 100.0!
        Me.DetailXrTableRowFieldCellVarietyCode.Name = "DetailXrTableRowFieldCellVarietyCode"
        Me.DetailXrTableRowFieldCellVarietyCode.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellVarietyCode.Text = "DetailXrTableRowFieldCellVarietyCode"
        Me.DetailXrTableRowFieldCellVarietyCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellVarietyCode.Weight = 98.03444136007892R
        '
        'DetailXrTableRowFieldCellGradeCode
        '
        Me.DetailXrTableRowFieldCellGradeCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ProductPackagingChargesSchedule.GradeCode")})
        Me.DetailXrTableRowFieldCellGradeCode.Dpi = 100.0!
        Me.DetailXrTableRowFieldCellGradeCode.Name = "DetailXrTableRowFieldCellGradeCode"
        Me.DetailXrTableRowFieldCellGradeCode.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellGradeCode.Text = "DetailXrTableRowFieldCellGradeCode"
        Me.DetailXrTableRowFieldCellGradeCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellGradeCode.Weight = 102.7028637629976R
        '
        'DetailXrTableRowFieldCellProduceCode
        '
        Me.DetailXrTableRowFieldCellProduceCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ProductPackagingChargesSchedule.ProduceCode")})
        Me.DetailXrTableRowFieldCellProduceCode.Dpi = 100.0!
        Me.DetailXrTableRowFieldCellProduceCode.Name = "DetailXrTableRowFieldCellProduceCode"
        Me.DetailXrTableRowFieldCellProduceCode.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellProduceCode.Text = "DetailXrTableRowFieldCellProduceCode"
        Me.DetailXrTableRowFieldCellProduceCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellProduceCode.Weight = 95.19468036961281R
        '
        'DetailXrTableRowFieldCellHandlingUnitCode
        '
        Me.DetailXrTableRowFieldCellHandlingUnitCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ProductPackagingChargesSchedule.HandlingUnitCode")})
        Me.DetailXrTableRowFieldCellHandlingUnitCode.Dpi = 100.0!
        Me.DetailXrTableRowFieldCellHandlingUnitCode.Name = "DetailXrTableRowFieldCellHandlingUnitCode"
        Me.DetailXrTableRowFieldCellHandlingUnitCode.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellHandlingUnitCode.Text = "DetailXrTableRowFieldCellHandlingUnitCode"
        Me.DetailXrTableRowFieldCellHandlingUnitCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellHandlingUnitCode.Weight = 110.43542752704057R
        '
        'DetailXrTableRowFieldCellPackTypeCode
        '
        Me.DetailXrTableRowFieldCellPackTypeCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ProductPackagingChargesSchedule.PackTypeCode")})
        Me.DetailXrTableRowFieldCellPackTypeCode.Dpi = 100.0!
        Me.DetailXrTableRowFieldCellPackTypeCode.Name = "DetailXrTableRowFieldCellPackTypeCode"
        Me.DetailXrTableRowFieldCellPackTypeCode.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellPackTypeCode.Text = "DetailXrTableRowFieldCellPackTypeCode"
        Me.DetailXrTableRowFieldCellPackTypeCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellPackTypeCode.Weight = 105.06989195089483R
        '
        'DetailXrTableRowFieldCellProductSizeCode
        '
        Me.DetailXrTableRowFieldCellProductSizeCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ProductPackagingChargesSchedule.ProductSizeCode")})
        Me.DetailXrTableRowFieldCellProductSizeCode.Dpi = 100.0!
        Me.DetailXrTableRowFieldCellProductSizeCode.Name = "DetailXrTableRowFieldCellProductSizeCode"
        Me.DetailXrTableRowFieldCellProductSizeCode.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellProductSizeCode.Text = "DetailXrTableRowFieldCellProductSizeCode"
        Me.DetailXrTableRowFieldCellProductSizeCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellProductSizeCode.Weight = 132.79578344530552R
        '
        'DetailXrTableRowFieldCellProductGroupCode
        '
        Me.DetailXrTableRowFieldCellProductGroupCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ProductPackagingChargesSchedule.ProductGroupCode")})
        Me.DetailXrTableRowFieldCellProductGroupCode.Dpi = 100.0!
        Me.DetailXrTableRowFieldCellProductGroupCode.Name = "DetailXrTableRowFieldCellProductGroupCode"
        Me.DetailXrTableRowFieldCellProductGroupCode.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellProductGroupCode.Text = "DetailXrTableRowFieldCellProductGroupCode"
        Me.DetailXrTableRowFieldCellProductGroupCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellProductGroupCode.Weight = 127.95208092314343R
        '
        'DetailXrTableRowFieldCellOrderVarietyCode
        '
        Me.DetailXrTableRowFieldCellOrderVarietyCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ProductPackagingChargesSchedule.OrderVarietyCode")})
        Me.DetailXrTableRowFieldCellOrderVarietyCode.Dpi = 100.0!
        Me.DetailXrTableRowFieldCellOrderVarietyCode.Name = "DetailXrTableRowFieldCellOrderVarietyCode"
        Me.DetailXrTableRowFieldCellOrderVarietyCode.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellOrderVarietyCode.Text = "DetailXrTableRowFieldCellOrderVarietyCode"
        Me.DetailXrTableRowFieldCellOrderVarietyCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellOrderVarietyCode.Weight = 114.07677961310353R
        '
        'DetailXrTableRowFieldCellPickingMethodCode
        '
        Me.DetailXrTableRowFieldCellPickingMethodCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ProductPackagingChargesSchedule.PickingMethodCode")})
        Me.DetailXrTableRowFieldCellPickingMethodCode.Dpi = 100.0!
        Me.DetailXrTableRowFieldCellPickingMethodCode.Name = "DetailXrTableRowFieldCellPickingMethodCode"
        Me.DetailXrTableRowFieldCellPickingMethodCode.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellPickingMethodCode.Text = "DetailXrTableRowFieldCellPickingMethodCode"
        Me.DetailXrTableRowFieldCellPickingMethodCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellPickingMethodCode.Weight = 120.0R
        '
        'DetailXrTableRowFieldCellBrandCode
        '
        Me.DetailXrTableRowFieldCellBrandCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ProductPackagingChargesSchedule.BrandCode")})
        Me.DetailXrTableRowFieldCellBrandCode.Dpi = 100.0!
        Me.DetailXrTableRowFieldCellBrandCode.Name = "DetailXrTableRowFieldCellBrandCode"
        Me.DetailXrTableRowFieldCellBrandCode.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellBrandCode.Text = "DetailXrTableRowFieldCellBrandCode"
        Me.DetailXrTableRowFieldCellBrandCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellBrandCode.Weight = 80.0R
        '
        'DetailXrTableRowFieldCellOrderSizeCode
        '
        Me.DetailXrTableRowFieldCellOrderSizeCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ProductPackagingChargesSchedule.OrderSizeCode")})
        Me.DetailXrTableRowFieldCellOrderSizeCode.Dpi = 100.0!
        Me.DetailXrTableRowFieldCellOrderSizeCode.Name = "DetailXrTableRowFieldCellOrderSizeCode"
        Me.DetailXrTableRowFieldCellOrderSizeCode.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellOrderSizeCode.Text = "DetailXrTableRowFieldCellOrderSizeCode"
        Me.DetailXrTableRowFieldCellOrderSizeCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellOrderSizeCode.Weight = 80.0R
        '
        'DetailXrTableRowFieldCellPalletTypeCode
        '
        Me.DetailXrTableRowFieldCellPalletTypeCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ProductPackagingChargesSchedule.PalletTypeCode")})
        Me.DetailXrTableRowFieldCellPalletTypeCode.Dpi = 100.0!
        Me.DetailXrTableRowFieldCellPalletTypeCode.Name = "DetailXrTableRowFieldCellPalletTypeCode"
        Me.DetailXrTableRowFieldCellPalletTypeCode.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellPalletTypeCode.Text = "DetailXrTableRowFieldCellPalletTypeCode"
        Me.DetailXrTableRowFieldCellPalletTypeCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellPalletTypeCode.Weight = 80.0R
        '
        'DetailXrTableRowFieldCellPackagingMaterialSetCode
        '
        Me.DetailXrTableRowFieldCellPackagingMaterialSetCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ProductPackagingChargesSchedule.PackagingMaterialSetCode")})
        Me.DetailXrTableRowFieldCellPackagingMaterialSetCode.Dpi = 100.0!
        Me.DetailXrTableRowFieldCellPackagingMaterialSetCode.Name = "DetailXrTableRowFieldCellPackagingMaterialSetCode"
        Me.DetailXrTableRowFieldCellPackagingMaterialSetCode.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellPackagingMaterialSetCode.Text = "DetailXrTableRowFieldCellPackagingMaterialSetCode"
        Me.DetailXrTableRowFieldCellPackagingMaterialSetCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellPackagingMaterialSetCode.Weight = 120.0R
        '
        'GroupHeader1
        '
        Me.GroupHeader1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.GroupHeader1FieldTable0, Me.GroupHeader1LabelTable0})
        Me.GroupHeader1.Dpi = 100.0!
        Me.GroupHeader1.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.GroupHeader1.HeightF = 56.0!
        Me.GroupHeader1.KeepTogether = True
        Me.GroupHeader1.Name = "GroupHeader1"
        '
        'GroupHeader1FieldTable0
        '
        Me.GroupHeader1FieldTable0.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.GroupHeader1FieldTable0.Dpi = 100.0!
        Me.GroupHeader1FieldTable0.LocationFloat = New DevExpress.Utils.PointFloat(8.0!, 0.0!)
        Me.GroupHeader1FieldTable0.Name = "GroupHeader1FieldTable0"
        Me.GroupHeader1FieldTable0.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 1, 1, 100.0!)
        Me.GroupHeader1FieldTable0.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.GroupHeader1FieldTable0Row})
        Me.GroupHeader1FieldTable0.SizeF = New System.Drawing.SizeF(575.0!, 18.0!)
        '
        'GroupHeader1FieldTable0Row
        '
        Me.GroupHeader1FieldTable0Row.Dpi = 100.0!
        Me.GroupHeader1FieldTable0Row.Name = "GroupHeader1FieldTable0Row"
        Me.GroupHeader1FieldTable0Row.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 1, 1, 100.0!)
        Me.GroupHeader1FieldTable0Row.SnapLineMargin = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 2, 100.0!)
        Me.GroupHeader1FieldTable0Row.Weight = 1.0R
        '
        'GroupHeader1LabelTable0
        '
        Me.GroupHeader1LabelTable0.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.GroupHeader1LabelTable0.Dpi = 100.0!
        Me.GroupHeader1LabelTable0.LocationFloat = New DevExpress.Utils.PointFloat(8.000009!, 18.99999!)
        Me.GroupHeader1LabelTable0.Name = "GroupHeader1LabelTable0"
        Me.GroupHeader1LabelTable0.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 1, 1, 100.0!)
        Me.GroupHeader1LabelTable0.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.GroupHeader1LabelTable0Row})
        Me.GroupHeader1LabelTable0.SizeF = New System.Drawing.SizeF(1121.0!, 36.0!)
        Me.GroupHeader1LabelTable0.StylePriority.UseTextAlignment = False
        Me.GroupHeader1LabelTable0.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'GroupHeader1LabelTable0Row
        '
        Me.GroupHeader1LabelTable0Row.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.GroupHeader1XrTableRowLabelCellProductCode, Me.GroupHeader1XrTableRowLabelCellVarietyCode, Me.GroupHeader1XrTableRowLabelCellGradeCode, Me.GroupHeader1XrTableRowLabelCellProduceCode, Me.GroupHeader1XrTableRowLabelCellHandlingUnitCode, Me.GroupHeader1XrTableRowLabelCellPackTypeCode, Me.GroupHeader1XrTableRowLabelCellProductSizeCode, Me.GroupHeader1XrTableRowLabelCellProductGroupCode, Me.GroupHeader1XrTableRowLabelCellOrderVarietyCode, Me.GroupHeader1XrTableRowLabelCellPickingMethodCode, Me.GroupHeader1XrTableRowLabelCellBrandCode, Me.GroupHeader1XrTableRowLabelCellOrderSizeCode, Me.GroupHeader1XrTableRowLabelCellPalletTypeCode, Me.GroupHeader1XrTableRowLabelCellPackagingMaterialSetCode})
        Me.GroupHeader1LabelTable0Row.Dpi = 100.0!
        Me.GroupHeader1LabelTable0Row.Name = "GroupHeader1LabelTable0Row"
        Me.GroupHeader1LabelTable0Row.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 1, 1, 100.0!)
        Me.GroupHeader1LabelTable0Row.SnapLineMargin = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 2, 100.0!)
        Me.GroupHeader1LabelTable0Row.Weight = 1.0R
        '
        'GroupHeader1XrTableRowLabelCellProductCode
        '
        Me.GroupHeader1XrTableRowLabelCellProductCode.Dpi = 100.0!
        Me.GroupHeader1XrTableRowLabelCellProductCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellProductCode.Name = "GroupHeader1XrTableRowLabelCellProductCode"
        Me.GroupHeader1XrTableRowLabelCellProductCode.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellProductCode.Text = "Product Code"
        Me.GroupHeader1XrTableRowLabelCellProductCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellProductCode.Weight = 161.73806144721158R
        '
        'GroupHeader1XrTableRowLabelCellVarietyCode
        '
        Me.GroupHeader1XrTableRowLabelCellVarietyCode.Dpi = 100.0!
        Me.GroupHeader1XrTableRowLabelCellVarietyCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellVarietyCode.Name = "GroupHeader1XrTableRowLabelCellVarietyCode"
        Me.GroupHeader1XrTableRowLabelCellVarietyCode.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellVarietyCode.Text = "Variety Code"
        Me.GroupHeader1XrTableRowLabelCellVarietyCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellVarietyCode.Weight = 98.03435909056857R
        '
        'GroupHeader1XrTableRowLabelCellGradeCode
        '
        Me.GroupHeader1XrTableRowLabelCellGradeCode.Dpi = 100.0!
        Me.GroupHeader1XrTableRowLabelCellGradeCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellGradeCode.Name = "GroupHeader1XrTableRowLabelCellGradeCode"
        Me.GroupHeader1XrTableRowLabelCellGradeCode.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellGradeCode.Text = "Grade Code"
        Me.GroupHeader1XrTableRowLabelCellGradeCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellGradeCode.Weight = 102.70298763006312R
        '
        'GroupHeader1XrTableRowLabelCellProduceCode
        '
        Me.GroupHeader1XrTableRowLabelCellProduceCode.Dpi = 100.0!
        Me.GroupHeader1XrTableRowLabelCellProduceCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellProduceCode.Name = "GroupHeader1XrTableRowLabelCellProduceCode"
        Me.GroupHeader1XrTableRowLabelCellProduceCode.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellProduceCode.Text = "Produce Code"
        Me.GroupHeader1XrTableRowLabelCellProduceCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellProduceCode.Weight = 95.19463207506904R
        '
        'GroupHeader1XrTableRowLabelCellHandlingUnitCode
        '
        Me.GroupHeader1XrTableRowLabelCellHandlingUnitCode.Dpi = 100.0!
        Me.GroupHeader1XrTableRowLabelCellHandlingUnitCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellHandlingUnitCode.Name = "GroupHeader1XrTableRowLabelCellHandlingUnitCode"
        Me.GroupHeader1XrTableRowLabelCellHandlingUnitCode.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellHandlingUnitCode.Text = "Handling Unit Code"
        Me.GroupHeader1XrTableRowLabelCellHandlingUnitCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellHandlingUnitCode.Weight = 110.43555901669475R
        '
        'GroupHeader1XrTableRowLabelCellPackTypeCode
        '
        Me.GroupHeader1XrTableRowLabelCellPackTypeCode.Dpi = 100.0!
        Me.GroupHeader1XrTableRowLabelCellPackTypeCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellPackTypeCode.Name = "GroupHeader1XrTableRowLabelCellPackTypeCode"
        Me.GroupHeader1XrTableRowLabelCellPackTypeCode.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellPackTypeCode.Text = "Pack Type Code"
        Me.GroupHeader1XrTableRowLabelCellPackTypeCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellPackTypeCode.Weight = 105.06980875578446R
        '
        'GroupHeader1XrTableRowLabelCellProductSizeCode
        '
        Me.GroupHeader1XrTableRowLabelCellProductSizeCode.Dpi = 100.0!
        Me.GroupHeader1XrTableRowLabelCellProductSizeCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellProductSizeCode.Name = "GroupHeader1XrTableRowLabelCellProductSizeCode"
        Me.GroupHeader1XrTableRowLabelCellProductSizeCode.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellProductSizeCode.Text = "Product Size Code"
        Me.GroupHeader1XrTableRowLabelCellProductSizeCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellProductSizeCode.Weight = 132.79578344530555R
        '
        'GroupHeader1XrTableRowLabelCellProductGroupCode
        '
        Me.GroupHeader1XrTableRowLabelCellProductGroupCode.Dpi = 100.0!
        Me.GroupHeader1XrTableRowLabelCellProductGroupCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellProductGroupCode.Name = "GroupHeader1XrTableRowLabelCellProductGroupCode"
        Me.GroupHeader1XrTableRowLabelCellProductGroupCode.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellProductGroupCode.Text = "Product Group Code"
        Me.GroupHeader1XrTableRowLabelCellProductGroupCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellProductGroupCode.Weight = 127.9520809231434R
        '
        'GroupHeader1XrTableRowLabelCellOrderVarietyCode
        '
        Me.GroupHeader1XrTableRowLabelCellOrderVarietyCode.Dpi = 100.0!
        Me.GroupHeader1XrTableRowLabelCellOrderVarietyCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellOrderVarietyCode.Name = "GroupHeader1XrTableRowLabelCellOrderVarietyCode"
        Me.GroupHeader1XrTableRowLabelCellOrderVarietyCode.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellOrderVarietyCode.Text = "Order Variety Code"
        Me.GroupHeader1XrTableRowLabelCellOrderVarietyCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellOrderVarietyCode.Weight = 114.07672761615953R
        '
        'GroupHeader1XrTableRowLabelCellPickingMethodCode
        '
        Me.GroupHeader1XrTableRowLabelCellPickingMethodCode.Dpi = 100.0!
        Me.GroupHeader1XrTableRowLabelCellPickingMethodCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellPickingMethodCode.Name = "GroupHeader1XrTableRowLabelCellPickingMethodCode"
        Me.GroupHeader1XrTableRowLabelCellPickingMethodCode.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellPickingMethodCode.Text = "Picking Method Code"
        Me.GroupHeader1XrTableRowLabelCellPickingMethodCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellPickingMethodCode.Weight = 120.0R
        '
        'GroupHeader1XrTableRowLabelCellBrandCode
        '
        Me.GroupHeader1XrTableRowLabelCellBrandCode.Dpi = 100.0!
        Me.GroupHeader1XrTableRowLabelCellBrandCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellBrandCode.Name = "GroupHeader1XrTableRowLabelCellBrandCode"
        Me.GroupHeader1XrTableRowLabelCellBrandCode.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellBrandCode.Text = "Brand Code"
        Me.GroupHeader1XrTableRowLabelCellBrandCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellBrandCode.Weight = 80.0R
        '
        'GroupHeader1XrTableRowLabelCellOrderSizeCode
        '
        Me.GroupHeader1XrTableRowLabelCellOrderSizeCode.Dpi = 100.0!
        Me.GroupHeader1XrTableRowLabelCellOrderSizeCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellOrderSizeCode.Name = "GroupHeader1XrTableRowLabelCellOrderSizeCode"
        Me.GroupHeader1XrTableRowLabelCellOrderSizeCode.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellOrderSizeCode.Text = "Order Size Code"
        Me.GroupHeader1XrTableRowLabelCellOrderSizeCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellOrderSizeCode.Weight = 80.0R
        '
        'GroupHeader1XrTableRowLabelCellPalletTypeCode
        '
        Me.GroupHeader1XrTableRowLabelCellPalletTypeCode.Dpi = 100.0!
        Me.GroupHeader1XrTableRowLabelCellPalletTypeCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellPalletTypeCode.Name = "GroupHeader1XrTableRowLabelCellPalletTypeCode"
        Me.GroupHeader1XrTableRowLabelCellPalletTypeCode.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellPalletTypeCode.Text = "Pallet Type Code"
        Me.GroupHeader1XrTableRowLabelCellPalletTypeCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellPalletTypeCode.Weight = 80.0R
        '
        'GroupHeader1XrTableRowLabelCellPackagingMaterialSetCode
        '
        Me.GroupHeader1XrTableRowLabelCellPackagingMaterialSetCode.Dpi = 100.0!
        Me.GroupHeader1XrTableRowLabelCellPackagingMaterialSetCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellPackagingMaterialSetCode.Name = "GroupHeader1XrTableRowLabelCellPackagingMaterialSetCode"
        Me.GroupHeader1XrTableRowLabelCellPackagingMaterialSetCode.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellPackagingMaterialSetCode.Text = "Packaging Material Set Code"
        Me.GroupHeader1XrTableRowLabelCellPackagingMaterialSetCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellPackagingMaterialSetCode.Weight = 120.0R
        '
        'GroupFooter1
        '
        Me.GroupFooter1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.GroupFooter1FieldTable0})
        Me.GroupFooter1.Dpi = 100.0!
        Me.GroupFooter1.HeightF = 22.0!
        Me.GroupFooter1.KeepTogether = True
        Me.GroupFooter1.Name = "GroupFooter1"
        '
        'GroupFooter1FieldTable0
        '
        Me.GroupFooter1FieldTable0.Dpi = 100.0!
        Me.GroupFooter1FieldTable0.LocationFloat = New DevExpress.Utils.PointFloat(8.0!, 0.0!)
        Me.GroupFooter1FieldTable0.Name = "GroupFooter1FieldTable0"
        Me.GroupFooter1FieldTable0.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 1, 1, 100.0!)
        Me.GroupFooter1FieldTable0.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.GroupFooter1FieldTable0Row})
        Me.GroupFooter1FieldTable0.SizeF = New System.Drawing.SizeF(575.0!, 18.0!)
        '
        'GroupFooter1FieldTable0Row
        '
        Me.GroupFooter1FieldTable0Row.Dpi = 100.0!
        Me.GroupFooter1FieldTable0Row.Name = "GroupFooter1FieldTable0Row"
        Me.GroupFooter1FieldTable0Row.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 1, 1, 100.0!)
        Me.GroupFooter1FieldTable0Row.SnapLineMargin = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 2, 100.0!)
        Me.GroupFooter1FieldTable0Row.Weight = 1.0R
        '
        'GroupFooter1XrLine
        '
        Me.GroupFooter1XrLine.Dpi = 100.0!
        Me.GroupFooter1XrLine.LocationFloat = New DevExpress.Utils.PointFloat(8.0!, 20.0!)
        Me.GroupFooter1XrLine.Name = "GroupFooter1XrLine"
        Me.GroupFooter1XrLine.SizeF = New System.Drawing.SizeF(575.0!, 8.0!)
        '
        'ProductPackagingChargesSchedule
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.PageHeader, Me.GroupFooter1, Me.GroupHeader1, Me.PageFooter, Me.TopMarginBand1, Me.BottomMarginBand1})
        Me.Landscape = True
        Me.PageHeight = 827
        Me.PageWidth = 1169
        Me.Version = "16.2"
        Me.Controls.SetChildIndex(Me.BottomMarginBand1, 0)
        Me.Controls.SetChildIndex(Me.TopMarginBand1, 0)
        Me.Controls.SetChildIndex(Me.PageFooter, 0)
        Me.Controls.SetChildIndex(Me.GroupHeader1, 0)
        Me.Controls.SetChildIndex(Me.GroupFooter1, 0)
        Me.Controls.SetChildIndex(Me.PageHeader, 0)
        Me.Controls.SetChildIndex(Me.Detail, 0)
        CType(Me.ProductPackagingChargesScheduleDatasource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DetailFieldTable0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupHeader1FieldTable0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupHeader1LabelTable0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupFooter1FieldTable0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Friend WithEvents ProductPackagingChargesScheduleDatasource1 As ProductPackagingChargesScheduleDataSource
    Friend WithEvents vw_ProductPackagingChargesScheduleTableAdapter As ProductPackagingChargesScheduleDataSourceTableAdapters.vw_ProductPackagingChargesScheduleTableAdapter
    Friend WithEvents DetailFieldTable0 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents DetailFieldTable0Row As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents DetailXrTableRowFieldCellProductCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellVarietyCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellGradeCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellProduceCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellHandlingUnitCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellPackTypeCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellProductSizeCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellProductGroupCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellOrderVarietyCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellPickingMethodCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellBrandCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellOrderSizeCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellPalletTypeCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellPackagingMaterialSetCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents GroupHeader1FieldTable0 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents GroupHeader1FieldTable0Row As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents GroupHeader1LabelTable0 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents GroupHeader1LabelTable0Row As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents GroupHeader1XrTableRowLabelCellProductCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellVarietyCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellGradeCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellProduceCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellHandlingUnitCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellPackTypeCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellProductSizeCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellProductGroupCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellOrderVarietyCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellPickingMethodCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellBrandCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellOrderSizeCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellPalletTypeCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellPackagingMaterialSetCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupFooter1 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents GroupFooter1FieldTable0 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents GroupFooter1FieldTable0Row As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents GroupFooter1XrLine As DevExpress.XtraReports.UI.XRLine

End Class
