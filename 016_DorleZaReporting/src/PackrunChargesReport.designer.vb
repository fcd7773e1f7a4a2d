<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PackrunChargesReport
    Inherits Torvovia.Reporting.BaseReportLandscape

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PackrunChargesReport))
        Me.PackrunChargesReportDatasource1 = New DorleZa.Reporting.PackrunChargesReportDataSource()
        Me.vw_PackrunChargesPivotReportTableAdapter = New DorleZa.Reporting.PackrunChargesReportDataSourceTableAdapters.vw_PackrunChargesPivotReportTableAdapter()
        Me.DetailFieldTable0 = New DevExpress.XtraReports.UI.XRTable()
        Me.DetailFieldTable0Row = New DevExpress.XtraReports.UI.XRTableRow()
        Me.DetailXrTableRowFieldCellType = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellPackrunCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellStartDateTime = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellThroughputTypeCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellThroughputTypeDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellPackrunChargeTypeDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellProductCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellProductDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellProduceCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellProduceDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellVarietyCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellVarietyDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellPackagingMaterialCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellPackagingMaterialDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellPackagingMaterialSetCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellPackagingMaterialSetDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellGradeCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellGradeDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellQuantity = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellWeight = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellRate = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1 = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.GroupHeader1FieldTable0 = New DevExpress.XtraReports.UI.XRTable()
        Me.GroupHeader1FieldTable0Row = New DevExpress.XtraReports.UI.XRTableRow()
        Me.GroupHeader1LabelTable0 = New DevExpress.XtraReports.UI.XRTable()
        Me.GroupHeader1LabelTable0Row = New DevExpress.XtraReports.UI.XRTableRow()
        Me.GroupHeader1XrTableRowLabelCellType = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellPackrunCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellStartDateTime = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellThroughputTypeCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellThroughputTypeDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellPackrunChargeTypeDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellProductCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellProductDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellProduceCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellProduceDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellVarietyCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellVarietyDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellPackagingMaterialCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellPackagingMaterialDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellPackagingMaterialSetCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellPackagingMaterialSetDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellGradeCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellGradeDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellQuantity = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellWeight = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellRate = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupFooter1 = New DevExpress.XtraReports.UI.GroupFooterBand()
        Me.GroupFooter1FieldTable0 = New DevExpress.XtraReports.UI.XRTable()
        Me.GroupFooter1FieldTable0Row = New DevExpress.XtraReports.UI.XRTableRow()
        Me.GroupFooter1XrLine = New DevExpress.XtraReports.UI.XRLine()
        CType(Me.PackrunChargesReportDatasource1, System.ComponentModel.ISupportInitialize).BeginInit()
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
        'PackrunChargesReportDatasource1
        '
        Me.PackrunChargesReportDatasource1.DataSetName = "PackrunChargesReportDatasource"
        Me.PackrunChargesReportDatasource1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'vw_PackrunChargesPivotReportTableAdapter
        '
        Me.vw_PackrunChargesPivotReportTableAdapter.ClearBeforeFill = True
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.DetailFieldTable0})
        Me.Detail.Height = 35
        Me.Detail.KeepTogether = True
        Me.Detail.Name = "Detail"
        '
        'DetailFieldTable0
        '
        Me.DetailFieldTable0.Location = New System.Drawing.Point(8, 0)
        Me.DetailFieldTable0.Name = "DetailFieldTable0"
        Me.DetailFieldTable0.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 1, 1, 100.0!)
        Me.DetailFieldTable0.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.DetailFieldTable0Row})
        Me.DetailFieldTable0.Size = New System.Drawing.Size(1092, 18)
        '
        'DetailFieldTable0Row
        '
        Me.DetailFieldTable0Row.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.DetailXrTableRowFieldCellType, Me.DetailXrTableRowFieldCellPackrunCode, Me.DetailXrTableRowFieldCellStartDateTime, Me.DetailXrTableRowFieldCellThroughputTypeCode, Me.DetailXrTableRowFieldCellThroughputTypeDescription, Me.DetailXrTableRowFieldCellPackrunChargeTypeDescription, Me.DetailXrTableRowFieldCellProductCode, Me.DetailXrTableRowFieldCellProductDescription, Me.DetailXrTableRowFieldCellProduceCode, Me.DetailXrTableRowFieldCellProduceDescription, Me.DetailXrTableRowFieldCellVarietyCode, Me.DetailXrTableRowFieldCellVarietyDescription, Me.DetailXrTableRowFieldCellPackagingMaterialCode, Me.DetailXrTableRowFieldCellPackagingMaterialDescription, Me.DetailXrTableRowFieldCellPackagingMaterialSetCode, Me.DetailXrTableRowFieldCellPackagingMaterialSetDescription, Me.DetailXrTableRowFieldCellGradeCode, Me.DetailXrTableRowFieldCellGradeDescription, Me.DetailXrTableRowFieldCellQuantity, Me.DetailXrTableRowFieldCellWeight, Me.DetailXrTableRowFieldCellRate})
        Me.DetailFieldTable0Row.Name = "DetailFieldTable0Row"
        Me.DetailFieldTable0Row.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 1, 1, 100.0!)
        Me.DetailFieldTable0Row.SnapLineMargin = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 2, 100.0!)
        Me.DetailFieldTable0Row.Weight = 1.0R
        '
        'DetailXrTableRowFieldCellType
        '
        Me.DetailXrTableRowFieldCellType.Name = "DetailXrTableRowFieldCellType"
        Me.DetailXrTableRowFieldCellType.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellType.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunChargesPivotReport.Type", "")})
        Me.DetailXrTableRowFieldCellType.Text = "DetailXrTableRowFieldCellType"
        Me.DetailXrTableRowFieldCellType.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellType.Weight = 20.8R
        '
        'DetailXrTableRowFieldCellPackrunCode
        '
        Me.DetailXrTableRowFieldCellPackrunCode.Name = "DetailXrTableRowFieldCellPackrunCode"
        Me.DetailXrTableRowFieldCellPackrunCode.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellPackrunCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunChargesPivotReport.PackrunCode", "")})
        Me.DetailXrTableRowFieldCellPackrunCode.Text = "DetailXrTableRowFieldCellPackrunCode"
        Me.DetailXrTableRowFieldCellPackrunCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellPackrunCode.Weight = 80.0R
        '
        'DetailXrTableRowFieldCellStartDateTime
        '
        Me.DetailXrTableRowFieldCellStartDateTime.Name = "DetailXrTableRowFieldCellStartDateTime"
        Me.DetailXrTableRowFieldCellStartDateTime.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellStartDateTime.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunChargesPivotReport.StartDateTime", "{0:dd/MM/yy}")})
        Me.DetailXrTableRowFieldCellStartDateTime.Text = "DetailXrTableRowFieldCellStartDateTime"
        Me.DetailXrTableRowFieldCellStartDateTime.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.DetailXrTableRowFieldCellStartDateTime.Weight = 16.0R
        '
        'DetailXrTableRowFieldCellThroughputTypeCode
        '
        Me.DetailXrTableRowFieldCellThroughputTypeCode.Name = "DetailXrTableRowFieldCellThroughputTypeCode"
        Me.DetailXrTableRowFieldCellThroughputTypeCode.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellThroughputTypeCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunChargesPivotReport.ThroughputTypeCode", "")})
        Me.DetailXrTableRowFieldCellThroughputTypeCode.Text = "DetailXrTableRowFieldCellThroughputTypeCode"
        Me.DetailXrTableRowFieldCellThroughputTypeCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellThroughputTypeCode.Weight = 20.8R
        '
        'DetailXrTableRowFieldCellThroughputTypeDescription
        '
        Me.DetailXrTableRowFieldCellThroughputTypeDescription.Name = "DetailXrTableRowFieldCellThroughputTypeDescription"
        Me.DetailXrTableRowFieldCellThroughputTypeDescription.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellThroughputTypeDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunChargesPivotReport.ThroughputTypeDescription", "")})
        Me.DetailXrTableRowFieldCellThroughputTypeDescription.Text = "DetailXrTableRowFieldCellThroughputTypeDescription"
        Me.DetailXrTableRowFieldCellThroughputTypeDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellThroughputTypeDescription.Weight = 80.0R
        '
        'DetailXrTableRowFieldCellPackrunChargeTypeDescription
        '
        Me.DetailXrTableRowFieldCellPackrunChargeTypeDescription.Name = "DetailXrTableRowFieldCellPackrunChargeTypeDescription"
        Me.DetailXrTableRowFieldCellPackrunChargeTypeDescription.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellPackrunChargeTypeDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunChargesPivotReport.PackrunChargeTypeDescription", "")})
        Me.DetailXrTableRowFieldCellPackrunChargeTypeDescription.Text = "DetailXrTableRowFieldCellPackrunChargeTypeDescription"
        Me.DetailXrTableRowFieldCellPackrunChargeTypeDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellPackrunChargeTypeDescription.Weight = 80.0R
        '
        'DetailXrTableRowFieldCellProductCode
        '
        Me.DetailXrTableRowFieldCellProductCode.Name = "DetailXrTableRowFieldCellProductCode"
        Me.DetailXrTableRowFieldCellProductCode.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellProductCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunChargesPivotReport.ProductCode", "")})
        Me.DetailXrTableRowFieldCellProductCode.Text = "DetailXrTableRowFieldCellProductCode"
        Me.DetailXrTableRowFieldCellProductCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellProductCode.Weight = 80.0R
        '
        'DetailXrTableRowFieldCellProductDescription
        '
        Me.DetailXrTableRowFieldCellProductDescription.Name = "DetailXrTableRowFieldCellProductDescription"
        Me.DetailXrTableRowFieldCellProductDescription.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellProductDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunChargesPivotReport.ProductDescription", "")})
        Me.DetailXrTableRowFieldCellProductDescription.Text = "DetailXrTableRowFieldCellProductDescription"
        Me.DetailXrTableRowFieldCellProductDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellProductDescription.Weight = 80.0R
        '
        'DetailXrTableRowFieldCellProduceCode
        '
        Me.DetailXrTableRowFieldCellProduceCode.Name = "DetailXrTableRowFieldCellProduceCode"
        Me.DetailXrTableRowFieldCellProduceCode.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellProduceCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunChargesPivotReport.ProduceCode", "")})
        Me.DetailXrTableRowFieldCellProduceCode.Text = "DetailXrTableRowFieldCellProduceCode"
        Me.DetailXrTableRowFieldCellProduceCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellProduceCode.Weight = 16.0R
        '
        'DetailXrTableRowFieldCellProduceDescription
        '
        Me.DetailXrTableRowFieldCellProduceDescription.Name = "DetailXrTableRowFieldCellProduceDescription"
        Me.DetailXrTableRowFieldCellProduceDescription.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellProduceDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunChargesPivotReport.ProduceDescription", "")})
        Me.DetailXrTableRowFieldCellProduceDescription.Text = "DetailXrTableRowFieldCellProduceDescription"
        Me.DetailXrTableRowFieldCellProduceDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellProduceDescription.Weight = 80.0R
        '
        'DetailXrTableRowFieldCellVarietyCode
        '
        Me.DetailXrTableRowFieldCellVarietyCode.Name = "DetailXrTableRowFieldCellVarietyCode"
        Me.DetailXrTableRowFieldCellVarietyCode.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellVarietyCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunChargesPivotReport.VarietyCode", "")})
        Me.DetailXrTableRowFieldCellVarietyCode.Text = "DetailXrTableRowFieldCellVarietyCode"
        Me.DetailXrTableRowFieldCellVarietyCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellVarietyCode.Weight = 16.0R
        '
        'DetailXrTableRowFieldCellVarietyDescription
        '
        Me.DetailXrTableRowFieldCellVarietyDescription.Name = "DetailXrTableRowFieldCellVarietyDescription"
        Me.DetailXrTableRowFieldCellVarietyDescription.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellVarietyDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunChargesPivotReport.VarietyDescription", "")})
        Me.DetailXrTableRowFieldCellVarietyDescription.Text = "DetailXrTableRowFieldCellVarietyDescription"
        Me.DetailXrTableRowFieldCellVarietyDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellVarietyDescription.Weight = 80.0R
        '
        'DetailXrTableRowFieldCellPackagingMaterialCode
        '
        Me.DetailXrTableRowFieldCellPackagingMaterialCode.Name = "DetailXrTableRowFieldCellPackagingMaterialCode"
        Me.DetailXrTableRowFieldCellPackagingMaterialCode.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellPackagingMaterialCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunChargesPivotReport.PackagingMaterialCode", "")})
        Me.DetailXrTableRowFieldCellPackagingMaterialCode.Text = "DetailXrTableRowFieldCellPackagingMaterialCode"
        Me.DetailXrTableRowFieldCellPackagingMaterialCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellPackagingMaterialCode.Weight = 24.0R
        '
        'DetailXrTableRowFieldCellPackagingMaterialDescription
        '
        Me.DetailXrTableRowFieldCellPackagingMaterialDescription.Name = "DetailXrTableRowFieldCellPackagingMaterialDescription"
        Me.DetailXrTableRowFieldCellPackagingMaterialDescription.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellPackagingMaterialDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunChargesPivotReport.PackagingMaterialDescription", "")})
        Me.DetailXrTableRowFieldCellPackagingMaterialDescription.Text = "DetailXrTableRowFieldCellPackagingMaterialDescription"
        Me.DetailXrTableRowFieldCellPackagingMaterialDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellPackagingMaterialDescription.Weight = 80.0R
        '
        'DetailXrTableRowFieldCellPackagingMaterialSetCode
        '
        Me.DetailXrTableRowFieldCellPackagingMaterialSetCode.Name = "DetailXrTableRowFieldCellPackagingMaterialSetCode"
        Me.DetailXrTableRowFieldCellPackagingMaterialSetCode.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellPackagingMaterialSetCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunChargesPivotReport.PackagingMaterialSetCode", "")})
        Me.DetailXrTableRowFieldCellPackagingMaterialSetCode.Text = "DetailXrTableRowFieldCellPackagingMaterialSetCode"
        Me.DetailXrTableRowFieldCellPackagingMaterialSetCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellPackagingMaterialSetCode.Weight = 24.0R
        '
        'DetailXrTableRowFieldCellPackagingMaterialSetDescription
        '
        Me.DetailXrTableRowFieldCellPackagingMaterialSetDescription.Name = "DetailXrTableRowFieldCellPackagingMaterialSetDescription"
        Me.DetailXrTableRowFieldCellPackagingMaterialSetDescription.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellPackagingMaterialSetDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunChargesPivotReport.PackagingMaterialSetDescription", "")})
        Me.DetailXrTableRowFieldCellPackagingMaterialSetDescription.Text = "DetailXrTableRowFieldCellPackagingMaterialSetDescription"
        Me.DetailXrTableRowFieldCellPackagingMaterialSetDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellPackagingMaterialSetDescription.Weight = 80.0R
        '
        'DetailXrTableRowFieldCellGradeCode
        '
        Me.DetailXrTableRowFieldCellGradeCode.Name = "DetailXrTableRowFieldCellGradeCode"
        Me.DetailXrTableRowFieldCellGradeCode.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellGradeCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunChargesPivotReport.GradeCode", "")})
        Me.DetailXrTableRowFieldCellGradeCode.Text = "DetailXrTableRowFieldCellGradeCode"
        Me.DetailXrTableRowFieldCellGradeCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellGradeCode.Weight = 16.0R
        '
        'DetailXrTableRowFieldCellGradeDescription
        '
        Me.DetailXrTableRowFieldCellGradeDescription.Name = "DetailXrTableRowFieldCellGradeDescription"
        Me.DetailXrTableRowFieldCellGradeDescription.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellGradeDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunChargesPivotReport.GradeDescription", "")})
        Me.DetailXrTableRowFieldCellGradeDescription.Text = "DetailXrTableRowFieldCellGradeDescription"
        Me.DetailXrTableRowFieldCellGradeDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellGradeDescription.Weight = 80.0R
        '
        'DetailXrTableRowFieldCellQuantity
        '
        Me.DetailXrTableRowFieldCellQuantity.Name = "DetailXrTableRowFieldCellQuantity"
        Me.DetailXrTableRowFieldCellQuantity.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellQuantity.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunChargesPivotReport.Quantity", "")})
        Me.DetailXrTableRowFieldCellQuantity.Text = "DetailXrTableRowFieldCellQuantity"
        Me.DetailXrTableRowFieldCellQuantity.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.DetailXrTableRowFieldCellQuantity.Weight = 19.2R
        '
        'DetailXrTableRowFieldCellWeight
        '
        Me.DetailXrTableRowFieldCellWeight.Name = "DetailXrTableRowFieldCellWeight"
        Me.DetailXrTableRowFieldCellWeight.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellWeight.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunChargesPivotReport.Weight", "{0:##,###,##0.00}")})
        Me.DetailXrTableRowFieldCellWeight.Text = "DetailXrTableRowFieldCellWeight"
        Me.DetailXrTableRowFieldCellWeight.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.DetailXrTableRowFieldCellWeight.Weight = 19.2R
        '
        'DetailXrTableRowFieldCellRate
        '
        Me.DetailXrTableRowFieldCellRate.Name = "DetailXrTableRowFieldCellRate"
        Me.DetailXrTableRowFieldCellRate.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellRate.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunChargesPivotReport.Rate", "{0:##,###,##0.00}")})
        Me.DetailXrTableRowFieldCellRate.Text = "DetailXrTableRowFieldCellRate"
        Me.DetailXrTableRowFieldCellRate.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.DetailXrTableRowFieldCellRate.Weight = 19.2R
        '
        'GroupHeader1
        '
        Me.GroupHeader1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.GroupHeader1FieldTable0, Me.GroupHeader1LabelTable0})
        Me.GroupHeader1.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.GroupHeader1.Height = 56
        Me.GroupHeader1.KeepTogether = True
        Me.GroupHeader1.Level = 1
        Me.GroupHeader1.Name = "GroupHeader1"
        '
        'GroupHeader1FieldTable0
        '
        Me.GroupHeader1FieldTable0.Borders = DevExpress.XtraPrinting.BorderSide.All
        Me.GroupHeader1FieldTable0.Location = New System.Drawing.Point(8, 0)
        Me.GroupHeader1FieldTable0.Name = "GroupHeader1FieldTable0"
        Me.GroupHeader1FieldTable0.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 1, 1, 100.0!)
        Me.GroupHeader1FieldTable0.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.GroupHeader1FieldTable0Row})
        Me.GroupHeader1FieldTable0.Size = New System.Drawing.Size(1092, 18)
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
        Me.GroupHeader1LabelTable0.Size = New System.Drawing.Size(1092, 36)
        '
        'GroupHeader1LabelTable0Row
        '
        Me.GroupHeader1LabelTable0Row.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.GroupHeader1XrTableRowLabelCellType, Me.GroupHeader1XrTableRowLabelCellPackrunCode, Me.GroupHeader1XrTableRowLabelCellStartDateTime, Me.GroupHeader1XrTableRowLabelCellThroughputTypeCode, Me.GroupHeader1XrTableRowLabelCellThroughputTypeDescription, Me.GroupHeader1XrTableRowLabelCellPackrunChargeTypeDescription, Me.GroupHeader1XrTableRowLabelCellProductCode, Me.GroupHeader1XrTableRowLabelCellProductDescription, Me.GroupHeader1XrTableRowLabelCellProduceCode, Me.GroupHeader1XrTableRowLabelCellProduceDescription, Me.GroupHeader1XrTableRowLabelCellVarietyCode, Me.GroupHeader1XrTableRowLabelCellVarietyDescription, Me.GroupHeader1XrTableRowLabelCellPackagingMaterialCode, Me.GroupHeader1XrTableRowLabelCellPackagingMaterialDescription, Me.GroupHeader1XrTableRowLabelCellPackagingMaterialSetCode, Me.GroupHeader1XrTableRowLabelCellPackagingMaterialSetDescription, Me.GroupHeader1XrTableRowLabelCellGradeCode, Me.GroupHeader1XrTableRowLabelCellGradeDescription, Me.GroupHeader1XrTableRowLabelCellQuantity, Me.GroupHeader1XrTableRowLabelCellWeight, Me.GroupHeader1XrTableRowLabelCellRate})
        Me.GroupHeader1LabelTable0Row.Name = "GroupHeader1LabelTable0Row"
        Me.GroupHeader1LabelTable0Row.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 1, 1, 100.0!)
        Me.GroupHeader1LabelTable0Row.SnapLineMargin = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 2, 100.0!)
        Me.GroupHeader1LabelTable0Row.Weight = 1.0R
        '
        'GroupHeader1XrTableRowLabelCellType
        '
        Me.GroupHeader1XrTableRowLabelCellType.Name = "GroupHeader1XrTableRowLabelCellType"
        Me.GroupHeader1XrTableRowLabelCellType.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellType.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellType.Text = "Type"
        Me.GroupHeader1XrTableRowLabelCellType.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellType.Weight = 20.8R
        '
        'GroupHeader1XrTableRowLabelCellPackrunCode
        '
        Me.GroupHeader1XrTableRowLabelCellPackrunCode.Name = "GroupHeader1XrTableRowLabelCellPackrunCode"
        Me.GroupHeader1XrTableRowLabelCellPackrunCode.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellPackrunCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellPackrunCode.Text = "Packrun Code"
        Me.GroupHeader1XrTableRowLabelCellPackrunCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellPackrunCode.Weight = 80.0R
        '
        'GroupHeader1XrTableRowLabelCellStartDateTime
        '
        Me.GroupHeader1XrTableRowLabelCellStartDateTime.Name = "GroupHeader1XrTableRowLabelCellStartDateTime"
        Me.GroupHeader1XrTableRowLabelCellStartDateTime.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellStartDateTime.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellStartDateTime.Text = "Start Date Time"
        Me.GroupHeader1XrTableRowLabelCellStartDateTime.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.GroupHeader1XrTableRowLabelCellStartDateTime.Weight = 16.0R
        '
        'GroupHeader1XrTableRowLabelCellThroughputTypeCode
        '
        Me.GroupHeader1XrTableRowLabelCellThroughputTypeCode.Name = "GroupHeader1XrTableRowLabelCellThroughputTypeCode"
        Me.GroupHeader1XrTableRowLabelCellThroughputTypeCode.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellThroughputTypeCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellThroughputTypeCode.Text = "Throughput Type Code"
        Me.GroupHeader1XrTableRowLabelCellThroughputTypeCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellThroughputTypeCode.Weight = 20.8R
        '
        'GroupHeader1XrTableRowLabelCellThroughputTypeDescription
        '
        Me.GroupHeader1XrTableRowLabelCellThroughputTypeDescription.Name = "GroupHeader1XrTableRowLabelCellThroughputTypeDescription"
        Me.GroupHeader1XrTableRowLabelCellThroughputTypeDescription.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellThroughputTypeDescription.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellThroughputTypeDescription.Text = "Throughput Type Description"
        Me.GroupHeader1XrTableRowLabelCellThroughputTypeDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellThroughputTypeDescription.Weight = 80.0R
        '
        'GroupHeader1XrTableRowLabelCellPackrunChargeTypeDescription
        '
        Me.GroupHeader1XrTableRowLabelCellPackrunChargeTypeDescription.Name = "GroupHeader1XrTableRowLabelCellPackrunChargeTypeDescription"
        Me.GroupHeader1XrTableRowLabelCellPackrunChargeTypeDescription.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellPackrunChargeTypeDescription.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellPackrunChargeTypeDescription.Text = "Packrun Charge Type Description"
        Me.GroupHeader1XrTableRowLabelCellPackrunChargeTypeDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellPackrunChargeTypeDescription.Weight = 80.0R
        '
        'GroupHeader1XrTableRowLabelCellProductCode
        '
        Me.GroupHeader1XrTableRowLabelCellProductCode.Name = "GroupHeader1XrTableRowLabelCellProductCode"
        Me.GroupHeader1XrTableRowLabelCellProductCode.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellProductCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellProductCode.Text = "Product Code"
        Me.GroupHeader1XrTableRowLabelCellProductCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellProductCode.Weight = 80.0R
        '
        'GroupHeader1XrTableRowLabelCellProductDescription
        '
        Me.GroupHeader1XrTableRowLabelCellProductDescription.Name = "GroupHeader1XrTableRowLabelCellProductDescription"
        Me.GroupHeader1XrTableRowLabelCellProductDescription.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellProductDescription.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellProductDescription.Text = "Product Description"
        Me.GroupHeader1XrTableRowLabelCellProductDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellProductDescription.Weight = 80.0R
        '
        'GroupHeader1XrTableRowLabelCellProduceCode
        '
        Me.GroupHeader1XrTableRowLabelCellProduceCode.Name = "GroupHeader1XrTableRowLabelCellProduceCode"
        Me.GroupHeader1XrTableRowLabelCellProduceCode.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellProduceCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellProduceCode.Text = "Produce Code"
        Me.GroupHeader1XrTableRowLabelCellProduceCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellProduceCode.Weight = 16.0R
        '
        'GroupHeader1XrTableRowLabelCellProduceDescription
        '
        Me.GroupHeader1XrTableRowLabelCellProduceDescription.Name = "GroupHeader1XrTableRowLabelCellProduceDescription"
        Me.GroupHeader1XrTableRowLabelCellProduceDescription.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellProduceDescription.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellProduceDescription.Text = "Produce Description"
        Me.GroupHeader1XrTableRowLabelCellProduceDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellProduceDescription.Weight = 80.0R
        '
        'GroupHeader1XrTableRowLabelCellVarietyCode
        '
        Me.GroupHeader1XrTableRowLabelCellVarietyCode.Name = "GroupHeader1XrTableRowLabelCellVarietyCode"
        Me.GroupHeader1XrTableRowLabelCellVarietyCode.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellVarietyCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellVarietyCode.Text = "Variety Code"
        Me.GroupHeader1XrTableRowLabelCellVarietyCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellVarietyCode.Weight = 16.0R
        '
        'GroupHeader1XrTableRowLabelCellVarietyDescription
        '
        Me.GroupHeader1XrTableRowLabelCellVarietyDescription.Name = "GroupHeader1XrTableRowLabelCellVarietyDescription"
        Me.GroupHeader1XrTableRowLabelCellVarietyDescription.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellVarietyDescription.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellVarietyDescription.Text = "Variety Description"
        Me.GroupHeader1XrTableRowLabelCellVarietyDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellVarietyDescription.Weight = 80.0R
        '
        'GroupHeader1XrTableRowLabelCellPackagingMaterialCode
        '
        Me.GroupHeader1XrTableRowLabelCellPackagingMaterialCode.Name = "GroupHeader1XrTableRowLabelCellPackagingMaterialCode"
        Me.GroupHeader1XrTableRowLabelCellPackagingMaterialCode.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellPackagingMaterialCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellPackagingMaterialCode.Text = "Packaging Material Code"
        Me.GroupHeader1XrTableRowLabelCellPackagingMaterialCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellPackagingMaterialCode.Weight = 24.0R
        '
        'GroupHeader1XrTableRowLabelCellPackagingMaterialDescription
        '
        Me.GroupHeader1XrTableRowLabelCellPackagingMaterialDescription.Name = "GroupHeader1XrTableRowLabelCellPackagingMaterialDescription"
        Me.GroupHeader1XrTableRowLabelCellPackagingMaterialDescription.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellPackagingMaterialDescription.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellPackagingMaterialDescription.Text = "Packaging Material Description"
        Me.GroupHeader1XrTableRowLabelCellPackagingMaterialDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellPackagingMaterialDescription.Weight = 80.0R
        '
        'GroupHeader1XrTableRowLabelCellPackagingMaterialSetCode
        '
        Me.GroupHeader1XrTableRowLabelCellPackagingMaterialSetCode.Name = "GroupHeader1XrTableRowLabelCellPackagingMaterialSetCode"
        Me.GroupHeader1XrTableRowLabelCellPackagingMaterialSetCode.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellPackagingMaterialSetCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellPackagingMaterialSetCode.Text = "Packaging Material Set Code"
        Me.GroupHeader1XrTableRowLabelCellPackagingMaterialSetCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellPackagingMaterialSetCode.Weight = 24.0R
        '
        'GroupHeader1XrTableRowLabelCellPackagingMaterialSetDescription
        '
        Me.GroupHeader1XrTableRowLabelCellPackagingMaterialSetDescription.Name = "GroupHeader1XrTableRowLabelCellPackagingMaterialSetDescription"
        Me.GroupHeader1XrTableRowLabelCellPackagingMaterialSetDescription.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellPackagingMaterialSetDescription.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellPackagingMaterialSetDescription.Text = "Packaging Material Set Description"
        Me.GroupHeader1XrTableRowLabelCellPackagingMaterialSetDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellPackagingMaterialSetDescription.Weight = 80.0R
        '
        'GroupHeader1XrTableRowLabelCellGradeCode
        '
        Me.GroupHeader1XrTableRowLabelCellGradeCode.Name = "GroupHeader1XrTableRowLabelCellGradeCode"
        Me.GroupHeader1XrTableRowLabelCellGradeCode.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellGradeCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellGradeCode.Text = "Grade Code"
        Me.GroupHeader1XrTableRowLabelCellGradeCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellGradeCode.Weight = 16.0R
        '
        'GroupHeader1XrTableRowLabelCellGradeDescription
        '
        Me.GroupHeader1XrTableRowLabelCellGradeDescription.Name = "GroupHeader1XrTableRowLabelCellGradeDescription"
        Me.GroupHeader1XrTableRowLabelCellGradeDescription.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellGradeDescription.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellGradeDescription.Text = "Grade Description"
        Me.GroupHeader1XrTableRowLabelCellGradeDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellGradeDescription.Weight = 80.0R
        '
        'GroupHeader1XrTableRowLabelCellQuantity
        '
        Me.GroupHeader1XrTableRowLabelCellQuantity.Name = "GroupHeader1XrTableRowLabelCellQuantity"
        Me.GroupHeader1XrTableRowLabelCellQuantity.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellQuantity.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellQuantity.Text = "Quantity"
        Me.GroupHeader1XrTableRowLabelCellQuantity.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.GroupHeader1XrTableRowLabelCellQuantity.Weight = 19.2R
        '
        'GroupHeader1XrTableRowLabelCellWeight
        '
        Me.GroupHeader1XrTableRowLabelCellWeight.Name = "GroupHeader1XrTableRowLabelCellWeight"
        Me.GroupHeader1XrTableRowLabelCellWeight.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellWeight.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellWeight.Text = "Weight"
        Me.GroupHeader1XrTableRowLabelCellWeight.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.GroupHeader1XrTableRowLabelCellWeight.Weight = 19.2R
        '
        'GroupHeader1XrTableRowLabelCellRate
        '
        Me.GroupHeader1XrTableRowLabelCellRate.Name = "GroupHeader1XrTableRowLabelCellRate"
        Me.GroupHeader1XrTableRowLabelCellRate.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellRate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellRate.Text = "Rate"
        Me.GroupHeader1XrTableRowLabelCellRate.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.GroupHeader1XrTableRowLabelCellRate.Weight = 19.2R
        '
        'GroupFooter1
        '
        Me.GroupFooter1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.GroupFooter1FieldTable0, Me.GroupFooter1XrLine})
        Me.GroupFooter1.Height = 22
        Me.GroupFooter1.KeepTogether = True
        Me.GroupFooter1.Level = 1
        Me.GroupFooter1.Name = "GroupFooter1"
        '
        'GroupFooter1FieldTable0
        '
        Me.GroupFooter1FieldTable0.Location = New System.Drawing.Point(8, 0)
        Me.GroupFooter1FieldTable0.Name = "GroupFooter1FieldTable0"
        Me.GroupFooter1FieldTable0.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 1, 1, 100.0!)
        Me.GroupFooter1FieldTable0.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.GroupFooter1FieldTable0Row})
        Me.GroupFooter1FieldTable0.Size = New System.Drawing.Size(1092, 18)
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
        Me.GroupFooter1XrLine.Size = New System.Drawing.Size(1092, 8)
        '
        'PackrunChargesReport
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.GroupHeader1, Me.GroupFooter1})
        Me.Version = "10.2"
        Me.Controls.SetChildIndex(Me.GroupHeader1, 0)
        Me.Controls.SetChildIndex(Me.GroupFooter1, 0)
        Me.Controls.SetChildIndex(Me.PageHeader, 0)
        Me.Controls.SetChildIndex(Me.Detail, 0)
        CType(Me.PackrunChargesReportDatasource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DetailFieldTable0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupHeader1FieldTable0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupHeader1LabelTable0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupFooter1FieldTable0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Friend WithEvents PackrunChargesReportDatasource1 As PackrunChargesReportDataSource
    Friend WithEvents vw_PackrunChargesPivotReportTableAdapter As DorleZa.Reporting.PackrunChargesReportDataSourceTableAdapters.vw_PackrunChargesPivotReportTableAdapter
    Friend WithEvents DetailFieldTable0 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents DetailFieldTable0Row As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents DetailXrTableRowFieldCellType As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellPackrunCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellStartDateTime As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellThroughputTypeCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellThroughputTypeDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellPackrunChargeTypeDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellProductCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellProductDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellProduceCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellProduceDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellVarietyCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellVarietyDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellPackagingMaterialCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellPackagingMaterialDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellPackagingMaterialSetCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellPackagingMaterialSetDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellGradeCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellGradeDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellQuantity As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellWeight As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellRate As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents GroupHeader1FieldTable0 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents GroupHeader1FieldTable0Row As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents GroupHeader1LabelTable0 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents GroupHeader1LabelTable0Row As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents GroupHeader1XrTableRowLabelCellType As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellPackrunCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellStartDateTime As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellThroughputTypeCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellThroughputTypeDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellPackrunChargeTypeDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellProductCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellProductDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellProduceCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellProduceDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellVarietyCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellVarietyDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellPackagingMaterialCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellPackagingMaterialDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellPackagingMaterialSetCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellPackagingMaterialSetDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellGradeCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellGradeDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellQuantity As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellWeight As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellRate As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupFooter1 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents GroupFooter1FieldTable0 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents GroupFooter1FieldTable0Row As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents GroupFooter1XrLine As DevExpress.XtraReports.UI.XRLine

End Class
