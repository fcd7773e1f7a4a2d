<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class OrderReconciliation
    Inherits Torvovia.Reporting.BaseReportPortrait

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Component Designer
    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OrderReconciliation))
        Me.OrderReconciliationDatasource1 = New DorleZa.Reporting.OrderReconciliationDataSource()
        Me.DetailFieldTable0 = New DevExpress.XtraReports.UI.XRTable()
        Me.DetailFieldTable0Row = New DevExpress.XtraReports.UI.XRTableRow()
        Me.DetailXrTableRowFieldCellOrderDate = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellDespatchDate = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellPackedOnDate = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellHarvestDate = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellSpecWeight = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellOrderedQuantity = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellOrderedKgs = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellInstoreQuantity = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellInstoreKgs = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellOrderNumber = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellOrderLineNumber = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellGradeCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellGradeDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellHandlingUnitCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellHandlingUnitDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellProductCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellProductDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellPackTypeCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellPackTypeDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellProductSizeCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellProductSizeDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellProductColourCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellProductColourDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellVarietyCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellVarietyDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellPickingMethodCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellPickingMethodDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellProduceCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellProduceDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellBrandCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellBrandDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1 = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.GroupHeader1FieldTable0 = New DevExpress.XtraReports.UI.XRTable()
        Me.GroupHeader1FieldTable0Row = New DevExpress.XtraReports.UI.XRTableRow()
        Me.GroupHeader1LabelTable0 = New DevExpress.XtraReports.UI.XRTable()
        Me.GroupHeader1LabelTable0Row = New DevExpress.XtraReports.UI.XRTableRow()
        Me.GroupHeader1XrTableRowLabelCellOrderDate = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellDespatchDate = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellPackedOnDate = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellHarvestDate = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellSpecWeight = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellOrderedQuantity = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellOrderedKgs = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellInstoreQuantity = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellInstoreKgs = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellOrderNumber = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellOrderLineNumber = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellGradeCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellGradeDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellHandlingUnitCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellHandlingUnitDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellProductCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellProductDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellPackTypeCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellPackTypeDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellProductSizeCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellProductSizeDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellProductColourCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellProductColourDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellVarietyCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellVarietyDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellPickingMethodCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellPickingMethodDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellProduceCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellProduceDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellBrandCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellBrandDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupFooter1 = New DevExpress.XtraReports.UI.GroupFooterBand()
        Me.GroupFooter1FieldTable0 = New DevExpress.XtraReports.UI.XRTable()
        Me.GroupFooter1FieldTable0Row = New DevExpress.XtraReports.UI.XRTableRow()
        Me.GroupFooter1XrLine = New DevExpress.XtraReports.UI.XRLine()
        CType(Me.OrderReconciliationDatasource1, System.ComponentModel.ISupportInitialize).BeginInit()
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
        'OrderReconciliationDatasource1
        '
        Me.OrderReconciliationDatasource1.DataSetName = "OrderReconciliationDatasource"
        Me.OrderReconciliationDatasource1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'DetailFieldTable0
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.DetailFieldTable0})
        Me.DetailFieldTable0.Location = New System.Drawing.Point(8, 0)
        Me.DetailFieldTable0.Name = "DetailFieldTable0"
        Me.DetailFieldTable0.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 1, 1, 100.0!)
        Me.DetailFieldTable0.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.DetailFieldTable0Row})
        Me.DetailFieldTable0.Size = New System.Drawing.Size(575, 18)
        '
        'DetailFieldTable0Row
        '
        Me.DetailFieldTable0Row.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.DetailXrTableRowFieldCellOrderDate, Me.DetailXrTableRowFieldCellDespatchDate, Me.DetailXrTableRowFieldCellPackedOnDate, Me.DetailXrTableRowFieldCellHarvestDate, Me.DetailXrTableRowFieldCellSpecWeight, Me.DetailXrTableRowFieldCellOrderedQuantity, Me.DetailXrTableRowFieldCellOrderedKgs, Me.DetailXrTableRowFieldCellInstoreQuantity, Me.DetailXrTableRowFieldCellInstoreKgs, Me.DetailXrTableRowFieldCellOrderNumber, Me.DetailXrTableRowFieldCellOrderLineNumber, Me.DetailXrTableRowFieldCellGradeCode, Me.DetailXrTableRowFieldCellGradeDescription, Me.DetailXrTableRowFieldCellHandlingUnitCode, Me.DetailXrTableRowFieldCellHandlingUnitDescription, Me.DetailXrTableRowFieldCellProductCode, Me.DetailXrTableRowFieldCellProductDescription, Me.DetailXrTableRowFieldCellPackTypeCode, Me.DetailXrTableRowFieldCellPackTypeDescription, Me.DetailXrTableRowFieldCellProductSizeCode, Me.DetailXrTableRowFieldCellProductSizeDescription, Me.DetailXrTableRowFieldCellProductColourCode, Me.DetailXrTableRowFieldCellProductColourDescription, Me.DetailXrTableRowFieldCellVarietyCode, Me.DetailXrTableRowFieldCellVarietyDescription, Me.DetailXrTableRowFieldCellPickingMethodCode, Me.DetailXrTableRowFieldCellPickingMethodDescription, Me.DetailXrTableRowFieldCellProduceCode, Me.DetailXrTableRowFieldCellProduceDescription, Me.DetailXrTableRowFieldCellBrandCode, Me.DetailXrTableRowFieldCellBrandDescription})
        Me.DetailFieldTable0Row.Name = "DetailFieldTable0Row"
        Me.DetailFieldTable0Row.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 1, 1, 100.0!)
        Me.DetailFieldTable0Row.SnapLineMargin = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 2, 100.0!)
        Me.DetailFieldTable0Row.Weight = 1.0R
        '
        'DetailXrTableRowFieldCellOrderDate
        '
        Me.DetailXrTableRowFieldCellOrderDate.Name = "DetailXrTableRowFieldCellOrderDate"
        Me.DetailXrTableRowFieldCellOrderDate.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellOrderDate.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_OrderReconciliation.OrderDate", "{0:dd/MM/yy}")})
        Me.DetailXrTableRowFieldCellOrderDate.Text = "DetailXrTableRowFieldCellOrderDate"
        Me.DetailXrTableRowFieldCellOrderDate.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.DetailXrTableRowFieldCellOrderDate.Weight = 13.33333
        '
        'DetailXrTableRowFieldCellDespatchDate
        '
        Me.DetailXrTableRowFieldCellDespatchDate.Name = "DetailXrTableRowFieldCellDespatchDate"
        Me.DetailXrTableRowFieldCellDespatchDate.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellDespatchDate.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_OrderReconciliation.DespatchDate", "{0:dd/MM/yy}")})
        Me.DetailXrTableRowFieldCellDespatchDate.Text = "DetailXrTableRowFieldCellDespatchDate"
        Me.DetailXrTableRowFieldCellDespatchDate.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.DetailXrTableRowFieldCellDespatchDate.Weight = 14.66667R
        '
        'DetailXrTableRowFieldCellPackedOnDate
        '
        Me.DetailXrTableRowFieldCellPackedOnDate.Name = "DetailXrTableRowFieldCellPackedOnDate"
        Me.DetailXrTableRowFieldCellPackedOnDate.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellPackedOnDate.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_OrderReconciliation.PackedOnDate", "{0:dd/MM/yy}")})
        Me.DetailXrTableRowFieldCellPackedOnDate.Text = "DetailXrTableRowFieldCellPackedOnDate"
        Me.DetailXrTableRowFieldCellPackedOnDate.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.DetailXrTableRowFieldCellPackedOnDate.Weight = 13.33333
        '
        'DetailXrTableRowFieldCellHarvestDate
        '
        Me.DetailXrTableRowFieldCellHarvestDate.Name = "DetailXrTableRowFieldCellHarvestDate"
        Me.DetailXrTableRowFieldCellHarvestDate.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellHarvestDate.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_OrderReconciliation.HarvestDate", "{0:dd/MM/yy}")})
        Me.DetailXrTableRowFieldCellHarvestDate.Text = "DetailXrTableRowFieldCellHarvestDate"
        Me.DetailXrTableRowFieldCellHarvestDate.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.DetailXrTableRowFieldCellHarvestDate.Weight = 13.33333
        '
        'DetailXrTableRowFieldCellSpecWeight
        '
        Me.DetailXrTableRowFieldCellSpecWeight.Name = "DetailXrTableRowFieldCellSpecWeight"
        Me.DetailXrTableRowFieldCellSpecWeight.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellSpecWeight.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_OrderReconciliation.SpecWeight", "{0:##,###,##0.00}")})
        Me.DetailXrTableRowFieldCellSpecWeight.Text = "DetailXrTableRowFieldCellSpecWeight"
        Me.DetailXrTableRowFieldCellSpecWeight.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.DetailXrTableRowFieldCellSpecWeight.Weight = 16.0R
        '
        'DetailXrTableRowFieldCellOrderedQuantity
        '
        Me.DetailXrTableRowFieldCellOrderedQuantity.Name = "DetailXrTableRowFieldCellOrderedQuantity"
        Me.DetailXrTableRowFieldCellOrderedQuantity.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellOrderedQuantity.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_OrderReconciliation.OrderedQuantity", "{0:##,###,##0.00}")})
        Me.DetailXrTableRowFieldCellOrderedQuantity.Text = "DetailXrTableRowFieldCellOrderedQuantity"
        Me.DetailXrTableRowFieldCellOrderedQuantity.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.DetailXrTableRowFieldCellOrderedQuantity.Weight = 16.0R
        '
        'DetailXrTableRowFieldCellOrderedKgs
        '
        Me.DetailXrTableRowFieldCellOrderedKgs.Name = "DetailXrTableRowFieldCellOrderedKgs"
        Me.DetailXrTableRowFieldCellOrderedKgs.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellOrderedKgs.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_OrderReconciliation.OrderedKgs", "{0:##,###,##0.00}")})
        Me.DetailXrTableRowFieldCellOrderedKgs.Text = "DetailXrTableRowFieldCellOrderedKgs"
        Me.DetailXrTableRowFieldCellOrderedKgs.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.DetailXrTableRowFieldCellOrderedKgs.Weight = 16.0R
        '
        'DetailXrTableRowFieldCellInstoreQuantity
        '
        Me.DetailXrTableRowFieldCellInstoreQuantity.Name = "DetailXrTableRowFieldCellInstoreQuantity"
        Me.DetailXrTableRowFieldCellInstoreQuantity.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellInstoreQuantity.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_OrderReconciliation.InstoreQuantity", "")})
        Me.DetailXrTableRowFieldCellInstoreQuantity.Text = "DetailXrTableRowFieldCellInstoreQuantity"
        Me.DetailXrTableRowFieldCellInstoreQuantity.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.DetailXrTableRowFieldCellInstoreQuantity.Weight = 14.66667R
        '
        'DetailXrTableRowFieldCellInstoreKgs
        '
        Me.DetailXrTableRowFieldCellInstoreKgs.Name = "DetailXrTableRowFieldCellInstoreKgs"
        Me.DetailXrTableRowFieldCellInstoreKgs.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellInstoreKgs.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_OrderReconciliation.InstoreKgs", "{0:##,###,##0.00}")})
        Me.DetailXrTableRowFieldCellInstoreKgs.Text = "DetailXrTableRowFieldCellInstoreKgs"
        Me.DetailXrTableRowFieldCellInstoreKgs.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.DetailXrTableRowFieldCellInstoreKgs.Weight = 16.0R
        '
        'DetailXrTableRowFieldCellOrderNumber
        '
        Me.DetailXrTableRowFieldCellOrderNumber.Name = "DetailXrTableRowFieldCellOrderNumber"
        Me.DetailXrTableRowFieldCellOrderNumber.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellOrderNumber.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_OrderReconciliation.OrderNumber", "")})
        Me.DetailXrTableRowFieldCellOrderNumber.Text = "DetailXrTableRowFieldCellOrderNumber"
        Me.DetailXrTableRowFieldCellOrderNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellOrderNumber.Weight = 66.66667R
        '
        'DetailXrTableRowFieldCellOrderLineNumber
        '
        Me.DetailXrTableRowFieldCellOrderLineNumber.Name = "DetailXrTableRowFieldCellOrderLineNumber"
        Me.DetailXrTableRowFieldCellOrderLineNumber.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellOrderLineNumber.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_OrderReconciliation.OrderLineNumber", "")})
        Me.DetailXrTableRowFieldCellOrderLineNumber.Text = "DetailXrTableRowFieldCellOrderLineNumber"
        Me.DetailXrTableRowFieldCellOrderLineNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellOrderLineNumber.Weight = 13.33333
        '
        'DetailXrTableRowFieldCellGradeCode
        '
        Me.DetailXrTableRowFieldCellGradeCode.Name = "DetailXrTableRowFieldCellGradeCode"
        Me.DetailXrTableRowFieldCellGradeCode.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellGradeCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_OrderReconciliation.GradeCode", "")})
        Me.DetailXrTableRowFieldCellGradeCode.Text = "DetailXrTableRowFieldCellGradeCode"
        Me.DetailXrTableRowFieldCellGradeCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellGradeCode.Weight = 13.33333
        '
        'DetailXrTableRowFieldCellGradeDescription
        '
        Me.DetailXrTableRowFieldCellGradeDescription.Name = "DetailXrTableRowFieldCellGradeDescription"
        Me.DetailXrTableRowFieldCellGradeDescription.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellGradeDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_OrderReconciliation.GradeDescription", "")})
        Me.DetailXrTableRowFieldCellGradeDescription.Text = "DetailXrTableRowFieldCellGradeDescription"
        Me.DetailXrTableRowFieldCellGradeDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellGradeDescription.Weight = 66.66667R
        '
        'DetailXrTableRowFieldCellHandlingUnitCode
        '
        Me.DetailXrTableRowFieldCellHandlingUnitCode.Name = "DetailXrTableRowFieldCellHandlingUnitCode"
        Me.DetailXrTableRowFieldCellHandlingUnitCode.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellHandlingUnitCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_OrderReconciliation.HandlingUnitCode", "")})
        Me.DetailXrTableRowFieldCellHandlingUnitCode.Text = "DetailXrTableRowFieldCellHandlingUnitCode"
        Me.DetailXrTableRowFieldCellHandlingUnitCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellHandlingUnitCode.Weight = 14.66667R
        '
        'DetailXrTableRowFieldCellHandlingUnitDescription
        '
        Me.DetailXrTableRowFieldCellHandlingUnitDescription.Name = "DetailXrTableRowFieldCellHandlingUnitDescription"
        Me.DetailXrTableRowFieldCellHandlingUnitDescription.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellHandlingUnitDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_OrderReconciliation.HandlingUnitDescription", "")})
        Me.DetailXrTableRowFieldCellHandlingUnitDescription.Text = "DetailXrTableRowFieldCellHandlingUnitDescription"
        Me.DetailXrTableRowFieldCellHandlingUnitDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellHandlingUnitDescription.Weight = 66.66667R
        '
        'DetailXrTableRowFieldCellProductCode
        '
        Me.DetailXrTableRowFieldCellProductCode.Name = "DetailXrTableRowFieldCellProductCode"
        Me.DetailXrTableRowFieldCellProductCode.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellProductCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_OrderReconciliation.ProductCode", "")})
        Me.DetailXrTableRowFieldCellProductCode.Text = "DetailXrTableRowFieldCellProductCode"
        Me.DetailXrTableRowFieldCellProductCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellProductCode.Weight = 66.66667R
        '
        'DetailXrTableRowFieldCellProductDescription
        '
        Me.DetailXrTableRowFieldCellProductDescription.Name = "DetailXrTableRowFieldCellProductDescription"
        Me.DetailXrTableRowFieldCellProductDescription.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellProductDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_OrderReconciliation.ProductDescription", "")})
        Me.DetailXrTableRowFieldCellProductDescription.Text = "DetailXrTableRowFieldCellProductDescription"
        Me.DetailXrTableRowFieldCellProductDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellProductDescription.Weight = 133.3333R
        '
        'DetailXrTableRowFieldCellPackTypeCode
        '
        Me.DetailXrTableRowFieldCellPackTypeCode.Name = "DetailXrTableRowFieldCellPackTypeCode"
        Me.DetailXrTableRowFieldCellPackTypeCode.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellPackTypeCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_OrderReconciliation.PackTypeCode", "")})
        Me.DetailXrTableRowFieldCellPackTypeCode.Text = "DetailXrTableRowFieldCellPackTypeCode"
        Me.DetailXrTableRowFieldCellPackTypeCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellPackTypeCode.Weight = 13.33333
        '
        'DetailXrTableRowFieldCellPackTypeDescription
        '
        Me.DetailXrTableRowFieldCellPackTypeDescription.Name = "DetailXrTableRowFieldCellPackTypeDescription"
        Me.DetailXrTableRowFieldCellPackTypeDescription.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellPackTypeDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_OrderReconciliation.PackTypeDescription", "")})
        Me.DetailXrTableRowFieldCellPackTypeDescription.Text = "DetailXrTableRowFieldCellPackTypeDescription"
        Me.DetailXrTableRowFieldCellPackTypeDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellPackTypeDescription.Weight = 66.66667R
        '
        'DetailXrTableRowFieldCellProductSizeCode
        '
        Me.DetailXrTableRowFieldCellProductSizeCode.Name = "DetailXrTableRowFieldCellProductSizeCode"
        Me.DetailXrTableRowFieldCellProductSizeCode.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellProductSizeCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_OrderReconciliation.ProductSizeCode", "")})
        Me.DetailXrTableRowFieldCellProductSizeCode.Text = "DetailXrTableRowFieldCellProductSizeCode"
        Me.DetailXrTableRowFieldCellProductSizeCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellProductSizeCode.Weight = 13.33333
        '
        'DetailXrTableRowFieldCellProductSizeDescription
        '
        Me.DetailXrTableRowFieldCellProductSizeDescription.Name = "DetailXrTableRowFieldCellProductSizeDescription"
        Me.DetailXrTableRowFieldCellProductSizeDescription.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellProductSizeDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_OrderReconciliation.ProductSizeDescription", "")})
        Me.DetailXrTableRowFieldCellProductSizeDescription.Text = "DetailXrTableRowFieldCellProductSizeDescription"
        Me.DetailXrTableRowFieldCellProductSizeDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellProductSizeDescription.Weight = 66.66667R
        '
        'DetailXrTableRowFieldCellProductColourCode
        '
        Me.DetailXrTableRowFieldCellProductColourCode.Name = "DetailXrTableRowFieldCellProductColourCode"
        Me.DetailXrTableRowFieldCellProductColourCode.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellProductColourCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_OrderReconciliation.ProductColourCode", "")})
        Me.DetailXrTableRowFieldCellProductColourCode.Text = "DetailXrTableRowFieldCellProductColourCode"
        Me.DetailXrTableRowFieldCellProductColourCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellProductColourCode.Weight = 20.0R
        '
        'DetailXrTableRowFieldCellProductColourDescription
        '
        Me.DetailXrTableRowFieldCellProductColourDescription.Name = "DetailXrTableRowFieldCellProductColourDescription"
        Me.DetailXrTableRowFieldCellProductColourDescription.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellProductColourDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_OrderReconciliation.ProductColourDescription", "")})
        Me.DetailXrTableRowFieldCellProductColourDescription.Text = "DetailXrTableRowFieldCellProductColourDescription"
        Me.DetailXrTableRowFieldCellProductColourDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellProductColourDescription.Weight = 66.66667R
        '
        'DetailXrTableRowFieldCellVarietyCode
        '
        Me.DetailXrTableRowFieldCellVarietyCode.Name = "DetailXrTableRowFieldCellVarietyCode"
        Me.DetailXrTableRowFieldCellVarietyCode.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellVarietyCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_OrderReconciliation.VarietyCode", "")})
        Me.DetailXrTableRowFieldCellVarietyCode.Text = "DetailXrTableRowFieldCellVarietyCode"
        Me.DetailXrTableRowFieldCellVarietyCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellVarietyCode.Weight = 13.33333
        '
        'DetailXrTableRowFieldCellVarietyDescription
        '
        Me.DetailXrTableRowFieldCellVarietyDescription.Name = "DetailXrTableRowFieldCellVarietyDescription"
        Me.DetailXrTableRowFieldCellVarietyDescription.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellVarietyDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_OrderReconciliation.VarietyDescription", "")})
        Me.DetailXrTableRowFieldCellVarietyDescription.Text = "DetailXrTableRowFieldCellVarietyDescription"
        Me.DetailXrTableRowFieldCellVarietyDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellVarietyDescription.Weight = 66.66667R
        '
        'DetailXrTableRowFieldCellPickingMethodCode
        '
        Me.DetailXrTableRowFieldCellPickingMethodCode.Name = "DetailXrTableRowFieldCellPickingMethodCode"
        Me.DetailXrTableRowFieldCellPickingMethodCode.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellPickingMethodCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_OrderReconciliation.PickingMethodCode", "")})
        Me.DetailXrTableRowFieldCellPickingMethodCode.Text = "DetailXrTableRowFieldCellPickingMethodCode"
        Me.DetailXrTableRowFieldCellPickingMethodCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellPickingMethodCode.Weight = 20.0R
        '
        'DetailXrTableRowFieldCellPickingMethodDescription
        '
        Me.DetailXrTableRowFieldCellPickingMethodDescription.Name = "DetailXrTableRowFieldCellPickingMethodDescription"
        Me.DetailXrTableRowFieldCellPickingMethodDescription.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellPickingMethodDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_OrderReconciliation.PickingMethodDescription", "")})
        Me.DetailXrTableRowFieldCellPickingMethodDescription.Text = "DetailXrTableRowFieldCellPickingMethodDescription"
        Me.DetailXrTableRowFieldCellPickingMethodDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellPickingMethodDescription.Weight = 66.66667R
        '
        'DetailXrTableRowFieldCellProduceCode
        '
        Me.DetailXrTableRowFieldCellProduceCode.Name = "DetailXrTableRowFieldCellProduceCode"
        Me.DetailXrTableRowFieldCellProduceCode.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellProduceCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_OrderReconciliation.ProduceCode", "")})
        Me.DetailXrTableRowFieldCellProduceCode.Text = "DetailXrTableRowFieldCellProduceCode"
        Me.DetailXrTableRowFieldCellProduceCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellProduceCode.Weight = 13.33333
        '
        'DetailXrTableRowFieldCellProduceDescription
        '
        Me.DetailXrTableRowFieldCellProduceDescription.Name = "DetailXrTableRowFieldCellProduceDescription"
        Me.DetailXrTableRowFieldCellProduceDescription.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellProduceDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_OrderReconciliation.ProduceDescription", "")})
        Me.DetailXrTableRowFieldCellProduceDescription.Text = "DetailXrTableRowFieldCellProduceDescription"
        Me.DetailXrTableRowFieldCellProduceDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellProduceDescription.Weight = 66.66667R
        '
        'DetailXrTableRowFieldCellBrandCode
        '
        Me.DetailXrTableRowFieldCellBrandCode.Name = "DetailXrTableRowFieldCellBrandCode"
        Me.DetailXrTableRowFieldCellBrandCode.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellBrandCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_OrderReconciliation.BrandCode", "")})
        Me.DetailXrTableRowFieldCellBrandCode.Text = "DetailXrTableRowFieldCellBrandCode"
        Me.DetailXrTableRowFieldCellBrandCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellBrandCode.Weight = 13.33333
        '
        'DetailXrTableRowFieldCellBrandDescription
        '
        Me.DetailXrTableRowFieldCellBrandDescription.Name = "DetailXrTableRowFieldCellBrandDescription"
        Me.DetailXrTableRowFieldCellBrandDescription.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellBrandDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_OrderReconciliation.BrandDescription", "")})
        Me.DetailXrTableRowFieldCellBrandDescription.Text = "DetailXrTableRowFieldCellBrandDescription"
        Me.DetailXrTableRowFieldCellBrandDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellBrandDescription.Weight = 66.66667R
        '
        'GroupHeader1
        '
        Me.GroupHeader1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.GroupHeader1FieldTable0, Me.GroupHeader1LabelTable0})
        Me.GroupHeader1.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.GroupHeader1.Height = 56
        Me.GroupHeader1.KeepTogether = True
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
        Me.GroupHeader1LabelTable0.Size = New System.Drawing.Size(575, 36)
        '
        'GroupHeader1LabelTable0Row
        '
        Me.GroupHeader1LabelTable0Row.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.GroupHeader1XrTableRowLabelCellOrderDate, Me.GroupHeader1XrTableRowLabelCellDespatchDate, Me.GroupHeader1XrTableRowLabelCellPackedOnDate, Me.GroupHeader1XrTableRowLabelCellHarvestDate, Me.GroupHeader1XrTableRowLabelCellSpecWeight, Me.GroupHeader1XrTableRowLabelCellOrderedQuantity, Me.GroupHeader1XrTableRowLabelCellOrderedKgs, Me.GroupHeader1XrTableRowLabelCellInstoreQuantity, Me.GroupHeader1XrTableRowLabelCellInstoreKgs, Me.GroupHeader1XrTableRowLabelCellOrderNumber, Me.GroupHeader1XrTableRowLabelCellOrderLineNumber, Me.GroupHeader1XrTableRowLabelCellGradeCode, Me.GroupHeader1XrTableRowLabelCellGradeDescription, Me.GroupHeader1XrTableRowLabelCellHandlingUnitCode, Me.GroupHeader1XrTableRowLabelCellHandlingUnitDescription, Me.GroupHeader1XrTableRowLabelCellProductCode, Me.GroupHeader1XrTableRowLabelCellProductDescription, Me.GroupHeader1XrTableRowLabelCellPackTypeCode, Me.GroupHeader1XrTableRowLabelCellPackTypeDescription, Me.GroupHeader1XrTableRowLabelCellProductSizeCode, Me.GroupHeader1XrTableRowLabelCellProductSizeDescription, Me.GroupHeader1XrTableRowLabelCellProductColourCode, Me.GroupHeader1XrTableRowLabelCellProductColourDescription, Me.GroupHeader1XrTableRowLabelCellVarietyCode, Me.GroupHeader1XrTableRowLabelCellVarietyDescription, Me.GroupHeader1XrTableRowLabelCellPickingMethodCode, Me.GroupHeader1XrTableRowLabelCellPickingMethodDescription, Me.GroupHeader1XrTableRowLabelCellProduceCode, Me.GroupHeader1XrTableRowLabelCellProduceDescription, Me.GroupHeader1XrTableRowLabelCellBrandCode, Me.GroupHeader1XrTableRowLabelCellBrandDescription})
        Me.GroupHeader1LabelTable0Row.Name = "GroupHeader1LabelTable0Row"
        Me.GroupHeader1LabelTable0Row.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 1, 1, 100.0!)
        Me.GroupHeader1LabelTable0Row.SnapLineMargin = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 2, 100.0!)
        Me.GroupHeader1LabelTable0Row.Weight = 1.0R
        '
        'GroupHeader1XrTableRowLabelCellOrderDate
        '
        Me.GroupHeader1XrTableRowLabelCellOrderDate.Name = "GroupHeader1XrTableRowLabelCellOrderDate"
        Me.GroupHeader1XrTableRowLabelCellOrderDate.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellOrderDate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellOrderDate.Text = "Order Date"
        Me.GroupHeader1XrTableRowLabelCellOrderDate.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.GroupHeader1XrTableRowLabelCellOrderDate.Weight = 13.33333
        '
        'GroupHeader1XrTableRowLabelCellDespatchDate
        '
        Me.GroupHeader1XrTableRowLabelCellDespatchDate.Name = "GroupHeader1XrTableRowLabelCellDespatchDate"
        Me.GroupHeader1XrTableRowLabelCellDespatchDate.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellDespatchDate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellDespatchDate.Text = "Despatch Date"
        Me.GroupHeader1XrTableRowLabelCellDespatchDate.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.GroupHeader1XrTableRowLabelCellDespatchDate.Weight = 14.66667R
        '
        'GroupHeader1XrTableRowLabelCellPackedOnDate
        '
        Me.GroupHeader1XrTableRowLabelCellPackedOnDate.Name = "GroupHeader1XrTableRowLabelCellPackedOnDate"
        Me.GroupHeader1XrTableRowLabelCellPackedOnDate.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellPackedOnDate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellPackedOnDate.Text = "Packed On Date"
        Me.GroupHeader1XrTableRowLabelCellPackedOnDate.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.GroupHeader1XrTableRowLabelCellPackedOnDate.Weight = 13.33333
        '
        'GroupHeader1XrTableRowLabelCellHarvestDate
        '
        Me.GroupHeader1XrTableRowLabelCellHarvestDate.Name = "GroupHeader1XrTableRowLabelCellHarvestDate"
        Me.GroupHeader1XrTableRowLabelCellHarvestDate.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellHarvestDate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellHarvestDate.Text = "Harvest Date"
        Me.GroupHeader1XrTableRowLabelCellHarvestDate.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.GroupHeader1XrTableRowLabelCellHarvestDate.Weight = 13.33333
        '
        'GroupHeader1XrTableRowLabelCellSpecWeight
        '
        Me.GroupHeader1XrTableRowLabelCellSpecWeight.Name = "GroupHeader1XrTableRowLabelCellSpecWeight"
        Me.GroupHeader1XrTableRowLabelCellSpecWeight.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellSpecWeight.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellSpecWeight.Text = "Spec Weight"
        Me.GroupHeader1XrTableRowLabelCellSpecWeight.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.GroupHeader1XrTableRowLabelCellSpecWeight.Weight = 16.0R
        '
        'GroupHeader1XrTableRowLabelCellOrderedQuantity
        '
        Me.GroupHeader1XrTableRowLabelCellOrderedQuantity.Name = "GroupHeader1XrTableRowLabelCellOrderedQuantity"
        Me.GroupHeader1XrTableRowLabelCellOrderedQuantity.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellOrderedQuantity.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellOrderedQuantity.Text = "Ordered Quantity"
        Me.GroupHeader1XrTableRowLabelCellOrderedQuantity.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.GroupHeader1XrTableRowLabelCellOrderedQuantity.Weight = 16.0R
        '
        'GroupHeader1XrTableRowLabelCellOrderedKgs
        '
        Me.GroupHeader1XrTableRowLabelCellOrderedKgs.Name = "GroupHeader1XrTableRowLabelCellOrderedKgs"
        Me.GroupHeader1XrTableRowLabelCellOrderedKgs.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellOrderedKgs.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellOrderedKgs.Text = "Ordered Kgs"
        Me.GroupHeader1XrTableRowLabelCellOrderedKgs.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.GroupHeader1XrTableRowLabelCellOrderedKgs.Weight = 16.0R
        '
        'GroupHeader1XrTableRowLabelCellInstoreQuantity
        '
        Me.GroupHeader1XrTableRowLabelCellInstoreQuantity.Name = "GroupHeader1XrTableRowLabelCellInstoreQuantity"
        Me.GroupHeader1XrTableRowLabelCellInstoreQuantity.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellInstoreQuantity.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellInstoreQuantity.Text = "Instore Quantity"
        Me.GroupHeader1XrTableRowLabelCellInstoreQuantity.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.GroupHeader1XrTableRowLabelCellInstoreQuantity.Weight = 14.66667R
        '
        'GroupHeader1XrTableRowLabelCellInstoreKgs
        '
        Me.GroupHeader1XrTableRowLabelCellInstoreKgs.Name = "GroupHeader1XrTableRowLabelCellInstoreKgs"
        Me.GroupHeader1XrTableRowLabelCellInstoreKgs.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellInstoreKgs.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellInstoreKgs.Text = "Instore Kgs"
        Me.GroupHeader1XrTableRowLabelCellInstoreKgs.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.GroupHeader1XrTableRowLabelCellInstoreKgs.Weight = 16.0R
        '
        'GroupHeader1XrTableRowLabelCellOrderNumber
        '
        Me.GroupHeader1XrTableRowLabelCellOrderNumber.Name = "GroupHeader1XrTableRowLabelCellOrderNumber"
        Me.GroupHeader1XrTableRowLabelCellOrderNumber.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellOrderNumber.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellOrderNumber.Text = "Order Number"
        Me.GroupHeader1XrTableRowLabelCellOrderNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellOrderNumber.Weight = 66.66667R
        '
        'GroupHeader1XrTableRowLabelCellOrderLineNumber
        '
        Me.GroupHeader1XrTableRowLabelCellOrderLineNumber.Name = "GroupHeader1XrTableRowLabelCellOrderLineNumber"
        Me.GroupHeader1XrTableRowLabelCellOrderLineNumber.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellOrderLineNumber.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellOrderLineNumber.Text = "Order Line Number"
        Me.GroupHeader1XrTableRowLabelCellOrderLineNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellOrderLineNumber.Weight = 13.33333
        '
        'GroupHeader1XrTableRowLabelCellGradeCode
        '
        Me.GroupHeader1XrTableRowLabelCellGradeCode.Name = "GroupHeader1XrTableRowLabelCellGradeCode"
        Me.GroupHeader1XrTableRowLabelCellGradeCode.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellGradeCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellGradeCode.Text = "Grade Code"
        Me.GroupHeader1XrTableRowLabelCellGradeCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellGradeCode.Weight = 13.33333
        '
        'GroupHeader1XrTableRowLabelCellGradeDescription
        '
        Me.GroupHeader1XrTableRowLabelCellGradeDescription.Name = "GroupHeader1XrTableRowLabelCellGradeDescription"
        Me.GroupHeader1XrTableRowLabelCellGradeDescription.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellGradeDescription.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellGradeDescription.Text = "Grade Description"
        Me.GroupHeader1XrTableRowLabelCellGradeDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellGradeDescription.Weight = 66.66667R
        '
        'GroupHeader1XrTableRowLabelCellHandlingUnitCode
        '
        Me.GroupHeader1XrTableRowLabelCellHandlingUnitCode.Name = "GroupHeader1XrTableRowLabelCellHandlingUnitCode"
        Me.GroupHeader1XrTableRowLabelCellHandlingUnitCode.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellHandlingUnitCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellHandlingUnitCode.Text = "Handling Unit Code"
        Me.GroupHeader1XrTableRowLabelCellHandlingUnitCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellHandlingUnitCode.Weight = 14.66667R
        '
        'GroupHeader1XrTableRowLabelCellHandlingUnitDescription
        '
        Me.GroupHeader1XrTableRowLabelCellHandlingUnitDescription.Name = "GroupHeader1XrTableRowLabelCellHandlingUnitDescription"
        Me.GroupHeader1XrTableRowLabelCellHandlingUnitDescription.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellHandlingUnitDescription.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellHandlingUnitDescription.Text = "Handling Unit Description"
        Me.GroupHeader1XrTableRowLabelCellHandlingUnitDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellHandlingUnitDescription.Weight = 66.66667R
        '
        'GroupHeader1XrTableRowLabelCellProductCode
        '
        Me.GroupHeader1XrTableRowLabelCellProductCode.Name = "GroupHeader1XrTableRowLabelCellProductCode"
        Me.GroupHeader1XrTableRowLabelCellProductCode.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellProductCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellProductCode.Text = "Product Code"
        Me.GroupHeader1XrTableRowLabelCellProductCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellProductCode.Weight = 66.66667R
        '
        'GroupHeader1XrTableRowLabelCellProductDescription
        '
        Me.GroupHeader1XrTableRowLabelCellProductDescription.Name = "GroupHeader1XrTableRowLabelCellProductDescription"
        Me.GroupHeader1XrTableRowLabelCellProductDescription.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellProductDescription.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellProductDescription.Text = "Product Description"
        Me.GroupHeader1XrTableRowLabelCellProductDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellProductDescription.Weight = 133.3333R
        '
        'GroupHeader1XrTableRowLabelCellPackTypeCode
        '
        Me.GroupHeader1XrTableRowLabelCellPackTypeCode.Name = "GroupHeader1XrTableRowLabelCellPackTypeCode"
        Me.GroupHeader1XrTableRowLabelCellPackTypeCode.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellPackTypeCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellPackTypeCode.Text = "Pack Type Code"
        Me.GroupHeader1XrTableRowLabelCellPackTypeCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellPackTypeCode.Weight = 13.33333
        '
        'GroupHeader1XrTableRowLabelCellPackTypeDescription
        '
        Me.GroupHeader1XrTableRowLabelCellPackTypeDescription.Name = "GroupHeader1XrTableRowLabelCellPackTypeDescription"
        Me.GroupHeader1XrTableRowLabelCellPackTypeDescription.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellPackTypeDescription.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellPackTypeDescription.Text = "Pack Type Description"
        Me.GroupHeader1XrTableRowLabelCellPackTypeDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellPackTypeDescription.Weight = 66.66667R
        '
        'GroupHeader1XrTableRowLabelCellProductSizeCode
        '
        Me.GroupHeader1XrTableRowLabelCellProductSizeCode.Name = "GroupHeader1XrTableRowLabelCellProductSizeCode"
        Me.GroupHeader1XrTableRowLabelCellProductSizeCode.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellProductSizeCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellProductSizeCode.Text = "Product Size Code"
        Me.GroupHeader1XrTableRowLabelCellProductSizeCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellProductSizeCode.Weight = 13.33333
        '
        'GroupHeader1XrTableRowLabelCellProductSizeDescription
        '
        Me.GroupHeader1XrTableRowLabelCellProductSizeDescription.Name = "GroupHeader1XrTableRowLabelCellProductSizeDescription"
        Me.GroupHeader1XrTableRowLabelCellProductSizeDescription.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellProductSizeDescription.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellProductSizeDescription.Text = "Product Size Description"
        Me.GroupHeader1XrTableRowLabelCellProductSizeDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellProductSizeDescription.Weight = 66.66667R
        '
        'GroupHeader1XrTableRowLabelCellProductColourCode
        '
        Me.GroupHeader1XrTableRowLabelCellProductColourCode.Name = "GroupHeader1XrTableRowLabelCellProductColourCode"
        Me.GroupHeader1XrTableRowLabelCellProductColourCode.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellProductColourCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellProductColourCode.Text = "Product Colour Code"
        Me.GroupHeader1XrTableRowLabelCellProductColourCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellProductColourCode.Weight = 20.0R
        '
        'GroupHeader1XrTableRowLabelCellProductColourDescription
        '
        Me.GroupHeader1XrTableRowLabelCellProductColourDescription.Name = "GroupHeader1XrTableRowLabelCellProductColourDescription"
        Me.GroupHeader1XrTableRowLabelCellProductColourDescription.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellProductColourDescription.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellProductColourDescription.Text = "Product Colour Description"
        Me.GroupHeader1XrTableRowLabelCellProductColourDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellProductColourDescription.Weight = 66.66667R
        '
        'GroupHeader1XrTableRowLabelCellVarietyCode
        '
        Me.GroupHeader1XrTableRowLabelCellVarietyCode.Name = "GroupHeader1XrTableRowLabelCellVarietyCode"
        Me.GroupHeader1XrTableRowLabelCellVarietyCode.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellVarietyCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellVarietyCode.Text = "Variety Code"
        Me.GroupHeader1XrTableRowLabelCellVarietyCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellVarietyCode.Weight = 13.33333
        '
        'GroupHeader1XrTableRowLabelCellVarietyDescription
        '
        Me.GroupHeader1XrTableRowLabelCellVarietyDescription.Name = "GroupHeader1XrTableRowLabelCellVarietyDescription"
        Me.GroupHeader1XrTableRowLabelCellVarietyDescription.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellVarietyDescription.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellVarietyDescription.Text = "Variety Description"
        Me.GroupHeader1XrTableRowLabelCellVarietyDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellVarietyDescription.Weight = 66.66667R
        '
        'GroupHeader1XrTableRowLabelCellPickingMethodCode
        '
        Me.GroupHeader1XrTableRowLabelCellPickingMethodCode.Name = "GroupHeader1XrTableRowLabelCellPickingMethodCode"
        Me.GroupHeader1XrTableRowLabelCellPickingMethodCode.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellPickingMethodCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellPickingMethodCode.Text = "Picking Method Code"
        Me.GroupHeader1XrTableRowLabelCellPickingMethodCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellPickingMethodCode.Weight = 20.0R
        '
        'GroupHeader1XrTableRowLabelCellPickingMethodDescription
        '
        Me.GroupHeader1XrTableRowLabelCellPickingMethodDescription.Name = "GroupHeader1XrTableRowLabelCellPickingMethodDescription"
        Me.GroupHeader1XrTableRowLabelCellPickingMethodDescription.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellPickingMethodDescription.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellPickingMethodDescription.Text = "Picking Method Description"
        Me.GroupHeader1XrTableRowLabelCellPickingMethodDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellPickingMethodDescription.Weight = 66.66667R
        '
        'GroupHeader1XrTableRowLabelCellProduceCode
        '
        Me.GroupHeader1XrTableRowLabelCellProduceCode.Name = "GroupHeader1XrTableRowLabelCellProduceCode"
        Me.GroupHeader1XrTableRowLabelCellProduceCode.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellProduceCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellProduceCode.Text = "Produce Code"
        Me.GroupHeader1XrTableRowLabelCellProduceCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellProduceCode.Weight = 13.33333
        '
        'GroupHeader1XrTableRowLabelCellProduceDescription
        '
        Me.GroupHeader1XrTableRowLabelCellProduceDescription.Name = "GroupHeader1XrTableRowLabelCellProduceDescription"
        Me.GroupHeader1XrTableRowLabelCellProduceDescription.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellProduceDescription.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellProduceDescription.Text = "Produce Description"
        Me.GroupHeader1XrTableRowLabelCellProduceDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellProduceDescription.Weight = 66.66667R
        '
        'GroupHeader1XrTableRowLabelCellBrandCode
        '
        Me.GroupHeader1XrTableRowLabelCellBrandCode.Name = "GroupHeader1XrTableRowLabelCellBrandCode"
        Me.GroupHeader1XrTableRowLabelCellBrandCode.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellBrandCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellBrandCode.Text = "Brand Code"
        Me.GroupHeader1XrTableRowLabelCellBrandCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellBrandCode.Weight = 13.33333
        '
        'GroupHeader1XrTableRowLabelCellBrandDescription
        '
        Me.GroupHeader1XrTableRowLabelCellBrandDescription.Name = "GroupHeader1XrTableRowLabelCellBrandDescription"
        Me.GroupHeader1XrTableRowLabelCellBrandDescription.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellBrandDescription.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellBrandDescription.Text = "Brand Description"
        Me.GroupHeader1XrTableRowLabelCellBrandDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellBrandDescription.Weight = 66.66667R
        '
        'GroupFooter1
        '
        Me.GroupFooter1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.GroupFooter1FieldTable0, Me.GroupFooter1XrLine})
        Me.GroupFooter1.Height = 22
        Me.GroupFooter1.KeepTogether = True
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
        'OrderReconciliation
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.GroupHeader1, Me.GroupFooter1})
        Me.Version = "10.2"
        Me.Controls.SetChildIndex(Me.GroupHeader1, 0)
        Me.Controls.SetChildIndex(Me.GroupFooter1, 0)
        Me.Controls.SetChildIndex(Me.PageHeader, 0)
        Me.Controls.SetChildIndex(Me.Detail, 0)
        CType(Me.OrderReconciliationDatasource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DetailFieldTable0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupHeader1FieldTable0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupHeader1LabelTable0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupFooter1FieldTable0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    Friend WithEvents OrderReconciliationDatasource1 As DorleZa.Reporting.OrderReconciliationDataSource
    Friend WithEvents DetailFieldTable0 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents DetailFieldTable0Row As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents DetailXrTableRowFieldCellOrderDate As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellDespatchDate As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellPackedOnDate As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellHarvestDate As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellSpecWeight As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellOrderedQuantity As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellOrderedKgs As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellInstoreQuantity As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellInstoreKgs As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellOrderNumber As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellOrderLineNumber As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellGradeCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellGradeDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellHandlingUnitCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellHandlingUnitDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellProductCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellProductDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellPackTypeCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellPackTypeDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellProductSizeCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellProductSizeDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellProductColourCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellProductColourDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellVarietyCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellVarietyDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellPickingMethodCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellPickingMethodDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellProduceCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellProduceDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellBrandCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellBrandDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents GroupHeader1FieldTable0 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents GroupHeader1FieldTable0Row As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents GroupHeader1LabelTable0 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents GroupHeader1LabelTable0Row As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents GroupHeader1XrTableRowLabelCellOrderDate As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellDespatchDate As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellPackedOnDate As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellHarvestDate As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellSpecWeight As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellOrderedQuantity As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellOrderedKgs As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellInstoreQuantity As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellInstoreKgs As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellOrderNumber As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellOrderLineNumber As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellGradeCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellGradeDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellHandlingUnitCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellHandlingUnitDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellProductCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellProductDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellPackTypeCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellPackTypeDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellProductSizeCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellProductSizeDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellProductColourCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellProductColourDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellVarietyCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellVarietyDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellPickingMethodCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellPickingMethodDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellProduceCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellProduceDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellBrandCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellBrandDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupFooter1 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents GroupFooter1FieldTable0 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents GroupFooter1FieldTable0Row As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents GroupFooter1XrLine As DevExpress.XtraReports.UI.XRLine
End Class
