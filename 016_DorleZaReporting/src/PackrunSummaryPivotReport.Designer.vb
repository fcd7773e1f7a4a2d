<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PackrunSummaryPivotReport
    Inherits Torvovia.Reporting.BaseReportLandscape

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Reporting Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents PackrunSummaryPivotReportDatasource1 As PackrunSummaryPivotReportDataSource
    Friend WithEvents vw_PackrunSummaryPivotReportTableAdapter As PackrunSummaryPivotReportDataSourceTableAdapters.vw_PackrunSummaryPivotReportTableAdapter
    Friend WithEvents DetailFieldTable0 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents DetailFieldTable0Row As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents DetailXrTableRowFieldCellPackrunCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellPackrunTypeDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellStartDateTime As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellPlantingCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellSupplierCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellPackrunChargeTypeDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellProductSizeDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellProduceDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellVarietyDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellProductGroupDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellQuantity As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellWeight As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents GroupHeader1FieldTable0 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents GroupHeader1FieldTable0Row As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents GroupHeader1LabelTable0 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents GroupHeader1LabelTable0Row As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents GroupHeader1XrTableRowLabelCellPackrunCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellPackrunTypeDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellStartDateTime As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellPlantingCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellSupplierCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellPackrunChargeTypeDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellProductSizeDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellProduceDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellVarietyDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellProductGroupDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellQuantity As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellWeight As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupFooter1 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents GroupFooter1FieldTable0 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents GroupFooter1FieldTable0Row As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents GroupFooter1XrLine As DevExpress.XtraReports.UI.XRLine

    'NOTE: The following procedure is required by the Reporting Designer
    'It can be modified using the Reporting Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.PackrunSummaryPivotReportDatasource1 = New DorleZa.Reporting.PackrunSummaryPivotReportDataSource()
        Me.vw_PackrunSummaryPivotReportTableAdapter = New DorleZa.Reporting.PackrunSummaryPivotReportDataSourceTableAdapters.vw_PackrunSummaryPivotReportTableAdapter()
        Me.DetailFieldTable0 = New DevExpress.XtraReports.UI.XRTable()
        Me.DetailFieldTable0Row = New DevExpress.XtraReports.UI.XRTableRow()
        Me.DetailXrTableRowFieldCellPackrunCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellPackrunTypeDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellStartDateTime = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellPlantingCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellSupplierCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellPackrunChargeTypeDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellProductSizeDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellProduceDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellVarietyDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellProductGroupDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellQuantity = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellWeight = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1 = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.GroupHeader1FieldTable0 = New DevExpress.XtraReports.UI.XRTable()
        Me.GroupHeader1FieldTable0Row = New DevExpress.XtraReports.UI.XRTableRow()
        Me.GroupHeader1LabelTable0 = New DevExpress.XtraReports.UI.XRTable()
        Me.GroupHeader1LabelTable0Row = New DevExpress.XtraReports.UI.XRTableRow()
        Me.GroupHeader1XrTableRowLabelCellPackrunCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellPackrunTypeDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellStartDateTime = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellPlantingCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellSupplierCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellPackrunChargeTypeDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellProductSizeDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellProduceDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellVarietyDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellProductGroupDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellQuantity = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellWeight = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupFooter1 = New DevExpress.XtraReports.UI.GroupFooterBand()
        Me.GroupFooter1FieldTable0 = New DevExpress.XtraReports.UI.XRTable()
        Me.GroupFooter1FieldTable0Row = New DevExpress.XtraReports.UI.XRTableRow()
        Me.GroupFooter1XrLine = New DevExpress.XtraReports.UI.XRLine()
        CType(Me.PackrunSummaryPivotReportDatasource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DetailFieldTable0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupHeader1FieldTable0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupHeader1LabelTable0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupFooter1FieldTable0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.DetailFieldTable0})
        Me.Detail.HeightF = 20.0!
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
        'PackrunSummaryPivotReportDatasource1
        '
        Me.PackrunSummaryPivotReportDatasource1.DataSetName = "PackrunSummaryPivotReportDatasource"
        Me.PackrunSummaryPivotReportDatasource1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'vw_PackrunSummaryPivotReportTableAdapter
        '
        Me.vw_PackrunSummaryPivotReportTableAdapter.ClearBeforeFill = True
        '
        'DetailFieldTable0
        '
        Me.DetailFieldTable0.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.DetailFieldTable0.LocationFloat = New DevExpress.Utils.PointFloat(8.0!, 0.0!)
        Me.DetailFieldTable0.Name = "DetailFieldTable0"
        Me.DetailFieldTable0.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 1, 1, 100.0!)
        Me.DetailFieldTable0.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.DetailFieldTable0Row})
        Me.DetailFieldTable0.SizeF = New System.Drawing.SizeF(1091.0!, 20.0!)
        Me.DetailFieldTable0.StylePriority.UseFont = False
        '
        'DetailFieldTable0Row
        '
        Me.DetailFieldTable0Row.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.DetailXrTableRowFieldCellPackrunCode, Me.DetailXrTableRowFieldCellPackrunTypeDescription, Me.DetailXrTableRowFieldCellStartDateTime, Me.DetailXrTableRowFieldCellPlantingCode, Me.DetailXrTableRowFieldCellSupplierCode, Me.DetailXrTableRowFieldCellPackrunChargeTypeDescription, Me.DetailXrTableRowFieldCellProductSizeDescription, Me.DetailXrTableRowFieldCellProduceDescription, Me.DetailXrTableRowFieldCellVarietyDescription, Me.DetailXrTableRowFieldCellProductGroupDescription, Me.DetailXrTableRowFieldCellQuantity, Me.DetailXrTableRowFieldCellWeight})
        Me.DetailFieldTable0Row.Name = "DetailFieldTable0Row"
        Me.DetailFieldTable0Row.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 1, 1, 100.0!)
        Me.DetailFieldTable0Row.SnapLineMargin = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 2, 100.0!)
        Me.DetailFieldTable0Row.Weight = 1.0R
        '
        'DetailXrTableRowFieldCellPackrunCode
        '
        Me.DetailXrTableRowFieldCellPackrunCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunSummaryPivotReport.PackrunCode")})
        Me.DetailXrTableRowFieldCellPackrunCode.Name = "DetailXrTableRowFieldCellPackrunCode"
        Me.DetailXrTableRowFieldCellPackrunCode.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellPackrunCode.Text = "DetailXrTableRowFieldCellPackrunCode"
        Me.DetailXrTableRowFieldCellPackrunCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.DetailXrTableRowFieldCellPackrunCode.Weight = 42.68559942782484R
        '
        'DetailXrTableRowFieldCellPackrunTypeDescription
        '
        Me.DetailXrTableRowFieldCellPackrunTypeDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunSummaryPivotReport.PackrunTypeDescription")})
        Me.DetailXrTableRowFieldCellPackrunTypeDescription.Name = "DetailXrTableRowFieldCellPackrunTypeDescription"
        Me.DetailXrTableRowFieldCellPackrunTypeDescription.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellPackrunTypeDescription.Text = "DetailXrTableRowFieldCellPackrunTypeDescription"
        Me.DetailXrTableRowFieldCellPackrunTypeDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellPackrunTypeDescription.Weight = 64.97099931099093R
        '
        'DetailXrTableRowFieldCellStartDateTime
        '
        Me.DetailXrTableRowFieldCellStartDateTime.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunSummaryPivotReport.StartDateTime", "{0:dd/MM/yy}")})
        Me.DetailXrTableRowFieldCellStartDateTime.Name = "DetailXrTableRowFieldCellStartDateTime"
        Me.DetailXrTableRowFieldCellStartDateTime.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellStartDateTime.Text = "DetailXrTableRowFieldCellStartDateTime"
        Me.DetailXrTableRowFieldCellStartDateTime.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.DetailXrTableRowFieldCellStartDateTime.Weight = 76.405220860527354R
        '
        'DetailXrTableRowFieldCellPlantingCode
        '
        Me.DetailXrTableRowFieldCellPlantingCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunSummaryPivotReport.PlantingCode")})
        Me.DetailXrTableRowFieldCellPlantingCode.Name = "DetailXrTableRowFieldCellPlantingCode"
        Me.DetailXrTableRowFieldCellPlantingCode.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellPlantingCode.Text = "DetailXrTableRowFieldCellPlantingCode"
        Me.DetailXrTableRowFieldCellPlantingCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellPlantingCode.Weight = 65.967197103700336R
        '
        'DetailXrTableRowFieldCellSupplierCode
        '
        Me.DetailXrTableRowFieldCellSupplierCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunSummaryPivotReport.SupplierCode")})
        Me.DetailXrTableRowFieldCellSupplierCode.Name = "DetailXrTableRowFieldCellSupplierCode"
        Me.DetailXrTableRowFieldCellSupplierCode.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellSupplierCode.Text = "DetailXrTableRowFieldCellSupplierCode"
        Me.DetailXrTableRowFieldCellSupplierCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellSupplierCode.Weight = 61.673111963527045R
        '
        'DetailXrTableRowFieldCellPackrunChargeTypeDescription
        '
        Me.DetailXrTableRowFieldCellPackrunChargeTypeDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunSummaryPivotReport.PackrunChargeTypeDescription")})
        Me.DetailXrTableRowFieldCellPackrunChargeTypeDescription.Name = "DetailXrTableRowFieldCellPackrunChargeTypeDescription"
        Me.DetailXrTableRowFieldCellPackrunChargeTypeDescription.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellPackrunChargeTypeDescription.Text = "DetailXrTableRowFieldCellPackrunChargeTypeDescription"
        Me.DetailXrTableRowFieldCellPackrunChargeTypeDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellPackrunChargeTypeDescription.Weight = 75.756231431412434R
        '
        'DetailXrTableRowFieldCellProductSizeDescription
        '
        Me.DetailXrTableRowFieldCellProductSizeDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunSummaryPivotReport.ProductSizeDescription")})
        Me.DetailXrTableRowFieldCellProductSizeDescription.Name = "DetailXrTableRowFieldCellProductSizeDescription"
        Me.DetailXrTableRowFieldCellProductSizeDescription.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellProductSizeDescription.Text = "DetailXrTableRowFieldCellProductSizeDescription"
        Me.DetailXrTableRowFieldCellProductSizeDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellProductSizeDescription.Weight = 92.285226595929285R
        '
        'DetailXrTableRowFieldCellProduceDescription
        '
        Me.DetailXrTableRowFieldCellProduceDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunSummaryPivotReport.ProduceDescription")})
        Me.DetailXrTableRowFieldCellProduceDescription.Name = "DetailXrTableRowFieldCellProduceDescription"
        Me.DetailXrTableRowFieldCellProduceDescription.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellProduceDescription.Text = "DetailXrTableRowFieldCellProduceDescription"
        Me.DetailXrTableRowFieldCellProduceDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellProduceDescription.Weight = 82.25641330608775R
        '
        'DetailXrTableRowFieldCellVarietyDescription
        '
        Me.DetailXrTableRowFieldCellVarietyDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunSummaryPivotReport.VarietyDescription")})
        Me.DetailXrTableRowFieldCellVarietyDescription.Name = "DetailXrTableRowFieldCellVarietyDescription"
        Me.DetailXrTableRowFieldCellVarietyDescription.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellVarietyDescription.Text = "DetailXrTableRowFieldCellVarietyDescription"
        Me.DetailXrTableRowFieldCellVarietyDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellVarietyDescription.Weight = 70.684349256215939R
        '
        'DetailXrTableRowFieldCellProductGroupDescription
        '
        Me.DetailXrTableRowFieldCellProductGroupDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunSummaryPivotReport.ProductGroupDescription")})
        Me.DetailXrTableRowFieldCellProductGroupDescription.Name = "DetailXrTableRowFieldCellProductGroupDescription"
        Me.DetailXrTableRowFieldCellProductGroupDescription.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellProductGroupDescription.Text = "DetailXrTableRowFieldCellProductGroupDescription"
        Me.DetailXrTableRowFieldCellProductGroupDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellProductGroupDescription.Weight = 86.885238926036457R
        '
        'DetailXrTableRowFieldCellQuantity
        '
        Me.DetailXrTableRowFieldCellQuantity.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunSummaryPivotReport.Quantity")})
        Me.DetailXrTableRowFieldCellQuantity.Name = "DetailXrTableRowFieldCellQuantity"
        Me.DetailXrTableRowFieldCellQuantity.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellQuantity.Text = "DetailXrTableRowFieldCellQuantity"
        Me.DetailXrTableRowFieldCellQuantity.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.DetailXrTableRowFieldCellQuantity.Weight = 42.430590335769413R
        '
        'DetailXrTableRowFieldCellWeight
        '
        Me.DetailXrTableRowFieldCellWeight.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunSummaryPivotReport.Weight", "{0:##,###,##0.00}")})
        Me.DetailXrTableRowFieldCellWeight.Name = "DetailXrTableRowFieldCellWeight"
        Me.DetailXrTableRowFieldCellWeight.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellWeight.Text = "DetailXrTableRowFieldCellWeight"
        Me.DetailXrTableRowFieldCellWeight.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.DetailXrTableRowFieldCellWeight.Weight = 45.999821481978187R
        '
        'GroupHeader1
        '
        Me.GroupHeader1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.GroupHeader1FieldTable0, Me.GroupHeader1LabelTable0})
        Me.GroupHeader1.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.GroupHeader1.HeightF = 38.99999!
        Me.GroupHeader1.KeepTogether = True
        Me.GroupHeader1.Name = "GroupHeader1"
        '
        'GroupHeader1FieldTable0
        '
        Me.GroupHeader1FieldTable0.Borders = DevExpress.XtraPrinting.BorderSide.All
        Me.GroupHeader1FieldTable0.LocationFloat = New DevExpress.Utils.PointFloat(8.0!, 0.0!)
        Me.GroupHeader1FieldTable0.Name = "GroupHeader1FieldTable0"
        Me.GroupHeader1FieldTable0.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 1, 1, 100.0!)
        Me.GroupHeader1FieldTable0.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.GroupHeader1FieldTable0Row})
        Me.GroupHeader1FieldTable0.SizeF = New System.Drawing.SizeF(1092.0!, 18.0!)
        '
        'GroupHeader1FieldTable0Row
        '
        Me.GroupHeader1FieldTable0Row.Name = "GroupHeader1FieldTable0Row"
        Me.GroupHeader1FieldTable0Row.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 1, 1, 100.0!)
        Me.GroupHeader1FieldTable0Row.SnapLineMargin = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 2, 100.0!)
        Me.GroupHeader1FieldTable0Row.Weight = 1.0R
        '
        'GroupHeader1LabelTable0
        '
        Me.GroupHeader1LabelTable0.Borders = DevExpress.XtraPrinting.BorderSide.All
        Me.GroupHeader1LabelTable0.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.GroupHeader1LabelTable0.LocationFloat = New DevExpress.Utils.PointFloat(8.0!, 18.99999!)
        Me.GroupHeader1LabelTable0.Name = "GroupHeader1LabelTable0"
        Me.GroupHeader1LabelTable0.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 1, 1, 100.0!)
        Me.GroupHeader1LabelTable0.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.GroupHeader1LabelTable0Row})
        Me.GroupHeader1LabelTable0.SizeF = New System.Drawing.SizeF(1091.0!, 20.0!)
        Me.GroupHeader1LabelTable0.StylePriority.UseFont = False
        '
        'GroupHeader1LabelTable0Row
        '
        Me.GroupHeader1LabelTable0Row.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.GroupHeader1XrTableRowLabelCellPackrunCode, Me.GroupHeader1XrTableRowLabelCellPackrunTypeDescription, Me.GroupHeader1XrTableRowLabelCellStartDateTime, Me.GroupHeader1XrTableRowLabelCellPlantingCode, Me.GroupHeader1XrTableRowLabelCellSupplierCode, Me.GroupHeader1XrTableRowLabelCellPackrunChargeTypeDescription, Me.GroupHeader1XrTableRowLabelCellProductSizeDescription, Me.GroupHeader1XrTableRowLabelCellProduceDescription, Me.GroupHeader1XrTableRowLabelCellVarietyDescription, Me.GroupHeader1XrTableRowLabelCellProductGroupDescription, Me.GroupHeader1XrTableRowLabelCellQuantity, Me.GroupHeader1XrTableRowLabelCellWeight})
        Me.GroupHeader1LabelTable0Row.Name = "GroupHeader1LabelTable0Row"
        Me.GroupHeader1LabelTable0Row.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 1, 1, 100.0!)
        Me.GroupHeader1LabelTable0Row.SnapLineMargin = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 2, 100.0!)
        Me.GroupHeader1LabelTable0Row.Weight = 1.0R
        '
        'GroupHeader1XrTableRowLabelCellPackrunCode
        '
        Me.GroupHeader1XrTableRowLabelCellPackrunCode.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.GroupHeader1XrTableRowLabelCellPackrunCode.Name = "GroupHeader1XrTableRowLabelCellPackrunCode"
        Me.GroupHeader1XrTableRowLabelCellPackrunCode.StylePriority.UseFont = False
        Me.GroupHeader1XrTableRowLabelCellPackrunCode.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellPackrunCode.Text = "Packrun "
        Me.GroupHeader1XrTableRowLabelCellPackrunCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.GroupHeader1XrTableRowLabelCellPackrunCode.Weight = 42.685603532732349R
        '
        'GroupHeader1XrTableRowLabelCellPackrunTypeDescription
        '
        Me.GroupHeader1XrTableRowLabelCellPackrunTypeDescription.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.GroupHeader1XrTableRowLabelCellPackrunTypeDescription.Name = "GroupHeader1XrTableRowLabelCellPackrunTypeDescription"
        Me.GroupHeader1XrTableRowLabelCellPackrunTypeDescription.StylePriority.UseFont = False
        Me.GroupHeader1XrTableRowLabelCellPackrunTypeDescription.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellPackrunTypeDescription.Text = "Packrun Type "
        Me.GroupHeader1XrTableRowLabelCellPackrunTypeDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellPackrunTypeDescription.Weight = 64.970978254983245R
        '
        'GroupHeader1XrTableRowLabelCellStartDateTime
        '
        Me.GroupHeader1XrTableRowLabelCellStartDateTime.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.GroupHeader1XrTableRowLabelCellStartDateTime.Name = "GroupHeader1XrTableRowLabelCellStartDateTime"
        Me.GroupHeader1XrTableRowLabelCellStartDateTime.StylePriority.UseFont = False
        Me.GroupHeader1XrTableRowLabelCellStartDateTime.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellStartDateTime.Text = "Start Date Time"
        Me.GroupHeader1XrTableRowLabelCellStartDateTime.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.GroupHeader1XrTableRowLabelCellStartDateTime.Weight = 76.40521521016063R
        '
        'GroupHeader1XrTableRowLabelCellPlantingCode
        '
        Me.GroupHeader1XrTableRowLabelCellPlantingCode.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.GroupHeader1XrTableRowLabelCellPlantingCode.Name = "GroupHeader1XrTableRowLabelCellPlantingCode"
        Me.GroupHeader1XrTableRowLabelCellPlantingCode.StylePriority.UseFont = False
        Me.GroupHeader1XrTableRowLabelCellPlantingCode.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellPlantingCode.Text = "Planting"
        Me.GroupHeader1XrTableRowLabelCellPlantingCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellPlantingCode.Weight = 65.967219705167216R
        '
        'GroupHeader1XrTableRowLabelCellSupplierCode
        '
        Me.GroupHeader1XrTableRowLabelCellSupplierCode.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.GroupHeader1XrTableRowLabelCellSupplierCode.Name = "GroupHeader1XrTableRowLabelCellSupplierCode"
        Me.GroupHeader1XrTableRowLabelCellSupplierCode.StylePriority.UseFont = False
        Me.GroupHeader1XrTableRowLabelCellSupplierCode.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellSupplierCode.Text = "Supplier"
        Me.GroupHeader1XrTableRowLabelCellSupplierCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellSupplierCode.Weight = 61.673069585776645R
        '
        'GroupHeader1XrTableRowLabelCellPackrunChargeTypeDescription
        '
        Me.GroupHeader1XrTableRowLabelCellPackrunChargeTypeDescription.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.GroupHeader1XrTableRowLabelCellPackrunChargeTypeDescription.Name = "GroupHeader1XrTableRowLabelCellPackrunChargeTypeDescription"
        Me.GroupHeader1XrTableRowLabelCellPackrunChargeTypeDescription.StylePriority.UseFont = False
        Me.GroupHeader1XrTableRowLabelCellPackrunChargeTypeDescription.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellPackrunChargeTypeDescription.Text = "Charge Type"
        Me.GroupHeader1XrTableRowLabelCellPackrunChargeTypeDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellPackrunChargeTypeDescription.Weight = 75.756228606229068R
        '
        'GroupHeader1XrTableRowLabelCellProductSizeDescription
        '
        Me.GroupHeader1XrTableRowLabelCellProductSizeDescription.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.GroupHeader1XrTableRowLabelCellProductSizeDescription.Name = "GroupHeader1XrTableRowLabelCellProductSizeDescription"
        Me.GroupHeader1XrTableRowLabelCellProductSizeDescription.StylePriority.UseFont = False
        Me.GroupHeader1XrTableRowLabelCellProductSizeDescription.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellProductSizeDescription.Text = "Product Size"
        Me.GroupHeader1XrTableRowLabelCellProductSizeDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellProductSizeDescription.Weight = 92.285317001796813R
        '
        'GroupHeader1XrTableRowLabelCellProduceDescription
        '
        Me.GroupHeader1XrTableRowLabelCellProduceDescription.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.GroupHeader1XrTableRowLabelCellProduceDescription.Name = "GroupHeader1XrTableRowLabelCellProduceDescription"
        Me.GroupHeader1XrTableRowLabelCellProduceDescription.StylePriority.UseFont = False
        Me.GroupHeader1XrTableRowLabelCellProduceDescription.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellProduceDescription.Text = "Produce"
        Me.GroupHeader1XrTableRowLabelCellProduceDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellProduceDescription.Weight = 82.256368103153987R
        '
        'GroupHeader1XrTableRowLabelCellVarietyDescription
        '
        Me.GroupHeader1XrTableRowLabelCellVarietyDescription.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.GroupHeader1XrTableRowLabelCellVarietyDescription.Name = "GroupHeader1XrTableRowLabelCellVarietyDescription"
        Me.GroupHeader1XrTableRowLabelCellVarietyDescription.StylePriority.UseFont = False
        Me.GroupHeader1XrTableRowLabelCellVarietyDescription.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellVarietyDescription.Text = "Variety"
        Me.GroupHeader1XrTableRowLabelCellVarietyDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellVarietyDescription.Weight = 70.684371857682815R
        '
        'GroupHeader1XrTableRowLabelCellProductGroupDescription
        '
        Me.GroupHeader1XrTableRowLabelCellProductGroupDescription.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.GroupHeader1XrTableRowLabelCellProductGroupDescription.Name = "GroupHeader1XrTableRowLabelCellProductGroupDescription"
        Me.GroupHeader1XrTableRowLabelCellProductGroupDescription.StylePriority.UseFont = False
        Me.GroupHeader1XrTableRowLabelCellProductGroupDescription.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellProductGroupDescription.Text = "Product Group"
        Me.GroupHeader1XrTableRowLabelCellProductGroupDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellProductGroupDescription.Weight = 86.885193723102729R
        '
        'GroupHeader1XrTableRowLabelCellQuantity
        '
        Me.GroupHeader1XrTableRowLabelCellQuantity.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.GroupHeader1XrTableRowLabelCellQuantity.Name = "GroupHeader1XrTableRowLabelCellQuantity"
        Me.GroupHeader1XrTableRowLabelCellQuantity.StylePriority.UseFont = False
        Me.GroupHeader1XrTableRowLabelCellQuantity.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellQuantity.Text = "Quantity"
        Me.GroupHeader1XrTableRowLabelCellQuantity.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.GroupHeader1XrTableRowLabelCellQuantity.Weight = 42.430499929901885R
        '
        'GroupHeader1XrTableRowLabelCellWeight
        '
        Me.GroupHeader1XrTableRowLabelCellWeight.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.GroupHeader1XrTableRowLabelCellWeight.Name = "GroupHeader1XrTableRowLabelCellWeight"
        Me.GroupHeader1XrTableRowLabelCellWeight.StylePriority.UseFont = False
        Me.GroupHeader1XrTableRowLabelCellWeight.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellWeight.Text = "Weight"
        Me.GroupHeader1XrTableRowLabelCellWeight.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.GroupHeader1XrTableRowLabelCellWeight.Weight = 45.999934489312583R
        '
        'GroupFooter1
        '
        Me.GroupFooter1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.GroupFooter1FieldTable0})
        Me.GroupFooter1.HeightF = 22.0!
        Me.GroupFooter1.KeepTogether = True
        Me.GroupFooter1.Name = "GroupFooter1"
        '
        'GroupFooter1FieldTable0
        '
        Me.GroupFooter1FieldTable0.LocationFloat = New DevExpress.Utils.PointFloat(8.0!, 0.0!)
        Me.GroupFooter1FieldTable0.Name = "GroupFooter1FieldTable0"
        Me.GroupFooter1FieldTable0.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 1, 1, 100.0!)
        Me.GroupFooter1FieldTable0.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.GroupFooter1FieldTable0Row})
        Me.GroupFooter1FieldTable0.SizeF = New System.Drawing.SizeF(1092.0!, 18.0!)
        '
        'GroupFooter1FieldTable0Row
        '
        Me.GroupFooter1FieldTable0Row.Name = "GroupFooter1FieldTable0Row"
        Me.GroupFooter1FieldTable0Row.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 1, 1, 100.0!)
        Me.GroupFooter1FieldTable0Row.SnapLineMargin = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 2, 100.0!)
        Me.GroupFooter1FieldTable0Row.Weight = 1.0R
        '
        'GroupFooter1XrLine
        '
        Me.GroupFooter1XrLine.LocationFloat = New DevExpress.Utils.PointFloat(8.0!, 20.0!)
        Me.GroupFooter1XrLine.Name = "GroupFooter1XrLine"
        Me.GroupFooter1XrLine.SizeF = New System.Drawing.SizeF(1092.0!, 8.0!)
        '
        'PackrunSummaryPivotReport
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.PageHeader, Me.GroupFooter1, Me.GroupHeader1, Me.PageFooter, Me.TopMarginBand1, Me.BottomMarginBand1})
        Me.Version = "15.2"
        Me.Controls.SetChildIndex(Me.BottomMarginBand1, 0)
        Me.Controls.SetChildIndex(Me.TopMarginBand1, 0)
        Me.Controls.SetChildIndex(Me.PageFooter, 0)
        Me.Controls.SetChildIndex(Me.GroupHeader1, 0)
        Me.Controls.SetChildIndex(Me.GroupFooter1, 0)
        Me.Controls.SetChildIndex(Me.PageHeader, 0)
        Me.Controls.SetChildIndex(Me.Detail, 0)
        CType(Me.PackrunSummaryPivotReportDatasource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DetailFieldTable0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupHeader1FieldTable0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupHeader1LabelTable0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupFooter1FieldTable0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

End Class
