<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PackrunThroughputComponentsPivot
	Inherits Torvovia.Reporting.BaseReportPortrait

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

	'Required by the Component Designer
	Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PackrunThroughputComponentsPivot))
		Me.PackrunThroughputComponentsPivotDatasource1 = New DorleZa.Reporting.PackrunThroughputComponentsPivotDataSource()
		Me.vw_PackrunThroughputComponentsTableAdapter = New DorleZa.Reporting.PackrunThroughputComponentsPivotDataSourceTableAdapters.vw_PackrunThroughputComponentsTableAdapter()
		Me.DetailXrTable = New DevExpress.XtraReports.UI.XRTable()
		Me.DetailXrTableRow = New DevExpress.XtraReports.UI.XRTableRow()
		Me.DetailXrTableRowCellPackrunCode = New DevExpress.XtraReports.UI.XRTableCell()
		Me.DetailXrTableRowCellStartDateTime = New DevExpress.XtraReports.UI.XRTableCell()
		Me.DetailXrTableRowCellPackrunChargeTypeDescription = New DevExpress.XtraReports.UI.XRTableCell()
		Me.DetailXrTableRowCellThroughputTypeCode = New DevExpress.XtraReports.UI.XRTableCell()
		Me.DetailXrTableRowCellThroughputTypeDescription = New DevExpress.XtraReports.UI.XRTableCell()
		Me.DetailXrTableRowCellThroughputComponentCode = New DevExpress.XtraReports.UI.XRTableCell()
		Me.DetailXrTableRowCellThroughputComponentDescription = New DevExpress.XtraReports.UI.XRTableCell()
		Me.DetailXrTableRowCellProductCode = New DevExpress.XtraReports.UI.XRTableCell()
		Me.DetailXrTableRowCellProductDescription = New DevExpress.XtraReports.UI.XRTableCell()
		Me.DetailXrTableRowCellProduceDescription = New DevExpress.XtraReports.UI.XRTableCell()
		Me.DetailXrTableRowCellVarietyCode = New DevExpress.XtraReports.UI.XRTableCell()
		Me.DetailXrTableRowCellVarietyDescription = New DevExpress.XtraReports.UI.XRTableCell()
		Me.DetailXrTableRowCellGradeCode = New DevExpress.XtraReports.UI.XRTableCell()
		Me.DetailXrTableRowCellGradeDescription = New DevExpress.XtraReports.UI.XRTableCell()
		Me.DetailXrTableRowCellQuantity = New DevExpress.XtraReports.UI.XRTableCell()
		Me.DetailXrTableRowCellRate = New DevExpress.XtraReports.UI.XRTableCell()
		Me.DetailXrTableRowCellTotal = New DevExpress.XtraReports.UI.XRTableCell()
		Me.Group1Header = New DevExpress.XtraReports.UI.GroupHeaderBand()
		Me.Group1XrTable = New DevExpress.XtraReports.UI.XRTable()
		Me.Group1XrTableRow = New DevExpress.XtraReports.UI.XRTableRow()
		Me.Group1HeaderXrTable = New DevExpress.XtraReports.UI.XRTable()
		Me.Group1HeaderXrTableRow = New DevExpress.XtraReports.UI.XRTableRow()
		Me.Group1HeaderXrTableRowCellPackrunCode = New DevExpress.XtraReports.UI.XRTableCell()
		Me.Group1HeaderXrTableRowCellStartDateTime = New DevExpress.XtraReports.UI.XRTableCell()
		Me.Group1HeaderXrTableRowCellPackrunChargeTypeDescription = New DevExpress.XtraReports.UI.XRTableCell()
		Me.Group1HeaderXrTableRowCellThroughputTypeCode = New DevExpress.XtraReports.UI.XRTableCell()
		Me.Group1HeaderXrTableRowCellThroughputTypeDescription = New DevExpress.XtraReports.UI.XRTableCell()
		Me.Group1HeaderXrTableRowCellThroughputComponentCode = New DevExpress.XtraReports.UI.XRTableCell()
		Me.Group1HeaderXrTableRowCellThroughputComponentDescription = New DevExpress.XtraReports.UI.XRTableCell()
		Me.Group1HeaderXrTableRowCellProductCode = New DevExpress.XtraReports.UI.XRTableCell()
		Me.Group1HeaderXrTableRowCellProductDescription = New DevExpress.XtraReports.UI.XRTableCell()
		Me.Group1HeaderXrTableRowCellProduceDescription = New DevExpress.XtraReports.UI.XRTableCell()
		Me.Group1HeaderXrTableRowCellVarietyCode = New DevExpress.XtraReports.UI.XRTableCell()
		Me.Group1HeaderXrTableRowCellVarietyDescription = New DevExpress.XtraReports.UI.XRTableCell()
		Me.Group1HeaderXrTableRowCellGradeCode = New DevExpress.XtraReports.UI.XRTableCell()
		Me.Group1HeaderXrTableRowCellGradeDescription = New DevExpress.XtraReports.UI.XRTableCell()
		Me.Group1HeaderXrTableRowCellQuantity = New DevExpress.XtraReports.UI.XRTableCell()
		Me.Group1HeaderXrTableRowCellRate = New DevExpress.XtraReports.UI.XRTableCell()
		Me.Group1HeaderXrTableRowCellTotal = New DevExpress.XtraReports.UI.XRTableCell()
		Me.Group1HeaderXrLine = New DevExpress.XtraReports.UI.XRLine()
		Me.Group1Footer = New DevExpress.XtraReports.UI.GroupFooterBand()
		Me.Group1FooterXrLine = New DevExpress.XtraReports.UI.XRLine()
		Me.Group1FooterXrTable = New DevExpress.XtraReports.UI.XRTable()
		Me.Group1FooterXrTableRow = New DevExpress.XtraReports.UI.XRTableRow()
		Me.Group1FooterXrTableRowCellPackrunCode = New DevExpress.XtraReports.UI.XRTableCell()
		Me.Group1FooterXrTableRowCellStartDateTime = New DevExpress.XtraReports.UI.XRTableCell()
		Me.Group1FooterXrTableRowCellPackrunChargeTypeDescription = New DevExpress.XtraReports.UI.XRTableCell()
		Me.Group1FooterXrTableRowCellThroughputTypeCode = New DevExpress.XtraReports.UI.XRTableCell()
		Me.Group1FooterXrTableRowCellThroughputTypeDescription = New DevExpress.XtraReports.UI.XRTableCell()
		Me.Group1FooterXrTableRowCellThroughputComponentCode = New DevExpress.XtraReports.UI.XRTableCell()
		Me.Group1FooterXrTableRowCellThroughputComponentDescription = New DevExpress.XtraReports.UI.XRTableCell()
		Me.Group1FooterXrTableRowCellProductCode = New DevExpress.XtraReports.UI.XRTableCell()
		Me.Group1FooterXrTableRowCellProductDescription = New DevExpress.XtraReports.UI.XRTableCell()
		Me.Group1FooterXrTableRowCellProduceDescription = New DevExpress.XtraReports.UI.XRTableCell()
		Me.Group1FooterXrTableRowCellVarietyCode = New DevExpress.XtraReports.UI.XRTableCell()
		Me.Group1FooterXrTableRowCellVarietyDescription = New DevExpress.XtraReports.UI.XRTableCell()
		Me.Group1FooterXrTableRowCellGradeCode = New DevExpress.XtraReports.UI.XRTableCell()
		Me.Group1FooterXrTableRowCellGradeDescription = New DevExpress.XtraReports.UI.XRTableCell()
		Me.Group1FooterXrTableRowCellQuantity = New DevExpress.XtraReports.UI.XRTableCell()
		Me.Group1FooterXrTableRowCellRate = New DevExpress.XtraReports.UI.XRTableCell()
		Me.Group1FooterXrTableRowCellTotal = New DevExpress.XtraReports.UI.XRTableCell()
		CType(Me.PackrunThroughputComponentsPivotDatasource1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.DetailXrTable, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.Group1XrTable, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.Group1HeaderXrTable, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.Group1FooterXrTable, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
		'
		'PageHeader
		'
		Me.PageHeader.Height = 59
		Me.PageHeader.StylePriority.UseFont = False
		'
		'PackrunThroughputComponentsPivotDatasource1
		'
		Me.PackrunThroughputComponentsPivotDatasource1.DataSetName = "PackrunThroughputComponentsPivotDatasource"
		Me.PackrunThroughputComponentsPivotDatasource1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
		'
		'vw_PackrunThroughputComponentsTableAdapter
		'
		Me.vw_PackrunThroughputComponentsTableAdapter.ClearBeforeFill = True
		'
		'Detail
		'
		Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.DetailXrTable})
		Me.Detail.Height = 18
		'
		'DetailXrTable
		'
		Me.DetailXrTable.Location = New System.Drawing.Point(8, 0)
		Me.DetailXrTable.Name = "DetailXrTable"
		Me.DetailXrTable.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.DetailXrTableRow})
		Me.DetailXrTable.Size = New System.Drawing.Size(575, 17)
		'
		'DetailXrTableRow
		'
		Me.DetailXrTableRow.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.DetailXrTableRowCellPackrunCode, Me.DetailXrTableRowCellStartDateTime, Me.DetailXrTableRowCellPackrunChargeTypeDescription, Me.DetailXrTableRowCellThroughputTypeCode, Me.DetailXrTableRowCellThroughputTypeDescription, Me.DetailXrTableRowCellThroughputComponentCode, Me.DetailXrTableRowCellThroughputComponentDescription, Me.DetailXrTableRowCellProductCode, Me.DetailXrTableRowCellProductDescription, Me.DetailXrTableRowCellProduceDescription, Me.DetailXrTableRowCellVarietyCode, Me.DetailXrTableRowCellVarietyDescription, Me.DetailXrTableRowCellGradeCode, Me.DetailXrTableRowCellGradeDescription, Me.DetailXrTableRowCellQuantity, Me.DetailXrTableRowCellRate, Me.DetailXrTableRowCellTotal})
		Me.DetailXrTableRow.Name = "DetailXrTableRow"
		Me.DetailXrTableRow.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 1, 1, 100.0!)
		Me.DetailXrTableRow.SnapLineMargin = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 2, 100.0!)
		Me.DetailXrTableRow.Weight = 1.0R
		'
		'DetailXrTableRowCellPackrunCode
		'
		Me.DetailXrTableRowCellPackrunCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunThroughputComponents.PackrunCode", "")})
		Me.DetailXrTableRowCellPackrunCode.Name = "DetailXrTableRowCellPackrunCode"
		Me.DetailXrTableRowCellPackrunCode.StylePriority.UseTextAlignment = False
		Me.DetailXrTableRowCellPackrunCode.Text = "DetailXrTableRowCellPackrunCode"
		Me.DetailXrTableRowCellPackrunCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
		Me.DetailXrTableRowCellPackrunCode.Weight = 0.65R
		'
		'DetailXrTableRowCellStartDateTime
		'
		Me.DetailXrTableRowCellStartDateTime.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunThroughputComponents.StartDateTime", "{0:dd/MM/yyyy}")})
		Me.DetailXrTableRowCellStartDateTime.Name = "DetailXrTableRowCellStartDateTime"
		Me.DetailXrTableRowCellStartDateTime.StylePriority.UseTextAlignment = False
		Me.DetailXrTableRowCellStartDateTime.Text = "DetailXrTableRowCellStartDateTime"
		Me.DetailXrTableRowCellStartDateTime.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
		Me.DetailXrTableRowCellStartDateTime.Weight = 0.65R
		'
		'DetailXrTableRowCellPackrunChargeTypeDescription
		'
		Me.DetailXrTableRowCellPackrunChargeTypeDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunThroughputComponents.PackrunChargeTypeDescription", "")})
		Me.DetailXrTableRowCellPackrunChargeTypeDescription.Name = "DetailXrTableRowCellPackrunChargeTypeDescription"
		Me.DetailXrTableRowCellPackrunChargeTypeDescription.StylePriority.UseTextAlignment = False
		Me.DetailXrTableRowCellPackrunChargeTypeDescription.Text = "DetailXrTableRowCellPackrunChargeTypeDescription"
		Me.DetailXrTableRowCellPackrunChargeTypeDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
		Me.DetailXrTableRowCellPackrunChargeTypeDescription.Weight = 0.65R
		'
		'DetailXrTableRowCellThroughputTypeCode
		'
		Me.DetailXrTableRowCellThroughputTypeCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunThroughputComponents.ThroughputTypeCode", "")})
		Me.DetailXrTableRowCellThroughputTypeCode.Name = "DetailXrTableRowCellThroughputTypeCode"
		Me.DetailXrTableRowCellThroughputTypeCode.StylePriority.UseTextAlignment = False
		Me.DetailXrTableRowCellThroughputTypeCode.Text = "DetailXrTableRowCellThroughputTypeCode"
		Me.DetailXrTableRowCellThroughputTypeCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
		Me.DetailXrTableRowCellThroughputTypeCode.Weight = 0.65R
		'
		'DetailXrTableRowCellThroughputTypeDescription
		'
		Me.DetailXrTableRowCellThroughputTypeDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunThroughputComponents.ThroughputTypeDescription", "")})
		Me.DetailXrTableRowCellThroughputTypeDescription.Name = "DetailXrTableRowCellThroughputTypeDescription"
		Me.DetailXrTableRowCellThroughputTypeDescription.StylePriority.UseTextAlignment = False
		Me.DetailXrTableRowCellThroughputTypeDescription.Text = "DetailXrTableRowCellThroughputTypeDescription"
		Me.DetailXrTableRowCellThroughputTypeDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
		Me.DetailXrTableRowCellThroughputTypeDescription.Weight = 0.65R
		'
		'DetailXrTableRowCellThroughputComponentCode
		'
		Me.DetailXrTableRowCellThroughputComponentCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunThroughputComponents.ThroughputComponentCode", "")})
		Me.DetailXrTableRowCellThroughputComponentCode.Name = "DetailXrTableRowCellThroughputComponentCode"
		Me.DetailXrTableRowCellThroughputComponentCode.StylePriority.UseTextAlignment = False
		Me.DetailXrTableRowCellThroughputComponentCode.Text = "DetailXrTableRowCellThroughputComponentCode"
		Me.DetailXrTableRowCellThroughputComponentCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
		Me.DetailXrTableRowCellThroughputComponentCode.Weight = 0.65R
		'
		'DetailXrTableRowCellThroughputComponentDescription
		'
		Me.DetailXrTableRowCellThroughputComponentDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunThroughputComponents.ThroughputComponentDescription", "")})
		Me.DetailXrTableRowCellThroughputComponentDescription.Name = "DetailXrTableRowCellThroughputComponentDescription"
		Me.DetailXrTableRowCellThroughputComponentDescription.StylePriority.UseTextAlignment = False
		Me.DetailXrTableRowCellThroughputComponentDescription.Text = "DetailXrTableRowCellThroughputComponentDescription"
		Me.DetailXrTableRowCellThroughputComponentDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
		Me.DetailXrTableRowCellThroughputComponentDescription.Weight = 0.65R
		'
		'DetailXrTableRowCellProductCode
		'
		Me.DetailXrTableRowCellProductCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunThroughputComponents.ProductCode", "")})
		Me.DetailXrTableRowCellProductCode.Name = "DetailXrTableRowCellProductCode"
		Me.DetailXrTableRowCellProductCode.StylePriority.UseTextAlignment = False
		Me.DetailXrTableRowCellProductCode.Text = "DetailXrTableRowCellProductCode"
		Me.DetailXrTableRowCellProductCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
		Me.DetailXrTableRowCellProductCode.Weight = 0.65R
		'
		'DetailXrTableRowCellProductDescription
		'
		Me.DetailXrTableRowCellProductDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunThroughputComponents.ProductDescription", "")})
		Me.DetailXrTableRowCellProductDescription.Name = "DetailXrTableRowCellProductDescription"
		Me.DetailXrTableRowCellProductDescription.StylePriority.UseTextAlignment = False
		Me.DetailXrTableRowCellProductDescription.Text = "DetailXrTableRowCellProductDescription"
		Me.DetailXrTableRowCellProductDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
		Me.DetailXrTableRowCellProductDescription.Weight = 0.65R
		'
		'DetailXrTableRowCellProduceDescription
		'
		Me.DetailXrTableRowCellProduceDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunThroughputComponents.ProduceDescription", "")})
		Me.DetailXrTableRowCellProduceDescription.Name = "DetailXrTableRowCellProduceDescription"
		Me.DetailXrTableRowCellProduceDescription.StylePriority.UseTextAlignment = False
		Me.DetailXrTableRowCellProduceDescription.Text = "DetailXrTableRowCellProduceDescription"
		Me.DetailXrTableRowCellProduceDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
		Me.DetailXrTableRowCellProduceDescription.Weight = 0.65R
		'
		'DetailXrTableRowCellVarietyCode
		'
		Me.DetailXrTableRowCellVarietyCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunThroughputComponents.VarietyCode", "")})
		Me.DetailXrTableRowCellVarietyCode.Name = "DetailXrTableRowCellVarietyCode"
		Me.DetailXrTableRowCellVarietyCode.StylePriority.UseTextAlignment = False
		Me.DetailXrTableRowCellVarietyCode.Text = "DetailXrTableRowCellVarietyCode"
		Me.DetailXrTableRowCellVarietyCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
		Me.DetailXrTableRowCellVarietyCode.Weight = 0.65R
		'
		'DetailXrTableRowCellVarietyDescription
		'
		Me.DetailXrTableRowCellVarietyDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunThroughputComponents.VarietyDescription", "")})
		Me.DetailXrTableRowCellVarietyDescription.Name = "DetailXrTableRowCellVarietyDescription"
		Me.DetailXrTableRowCellVarietyDescription.StylePriority.UseTextAlignment = False
		Me.DetailXrTableRowCellVarietyDescription.Text = "DetailXrTableRowCellVarietyDescription"
		Me.DetailXrTableRowCellVarietyDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
		Me.DetailXrTableRowCellVarietyDescription.Weight = 0.65R
		'
		'DetailXrTableRowCellGradeCode
		'
		Me.DetailXrTableRowCellGradeCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunThroughputComponents.GradeCode", "")})
		Me.DetailXrTableRowCellGradeCode.Name = "DetailXrTableRowCellGradeCode"
		Me.DetailXrTableRowCellGradeCode.StylePriority.UseTextAlignment = False
		Me.DetailXrTableRowCellGradeCode.Text = "DetailXrTableRowCellGradeCode"
		Me.DetailXrTableRowCellGradeCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
		Me.DetailXrTableRowCellGradeCode.Weight = 0.65R
		'
		'DetailXrTableRowCellGradeDescription
		'
		Me.DetailXrTableRowCellGradeDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunThroughputComponents.GradeDescription", "")})
		Me.DetailXrTableRowCellGradeDescription.Name = "DetailXrTableRowCellGradeDescription"
		Me.DetailXrTableRowCellGradeDescription.StylePriority.UseTextAlignment = False
		Me.DetailXrTableRowCellGradeDescription.Text = "DetailXrTableRowCellGradeDescription"
		Me.DetailXrTableRowCellGradeDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
		Me.DetailXrTableRowCellGradeDescription.Weight = 0.65R
		'
		'DetailXrTableRowCellQuantity
		'
		Me.DetailXrTableRowCellQuantity.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunThroughputComponents.Quantity", "{0:##,###,##0.00}")})
		Me.DetailXrTableRowCellQuantity.Name = "DetailXrTableRowCellQuantity"
		Me.DetailXrTableRowCellQuantity.StylePriority.UseTextAlignment = False
		Me.DetailXrTableRowCellQuantity.Text = "DetailXrTableRowCellQuantity"
		Me.DetailXrTableRowCellQuantity.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
		Me.DetailXrTableRowCellQuantity.Weight = 0.65R
		'
		'DetailXrTableRowCellRate
		'
		Me.DetailXrTableRowCellRate.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunThroughputComponents.Rate", "{0:##,###,##0.00}")})
		Me.DetailXrTableRowCellRate.Name = "DetailXrTableRowCellRate"
		Me.DetailXrTableRowCellRate.StylePriority.UseTextAlignment = False
		Me.DetailXrTableRowCellRate.Text = "DetailXrTableRowCellRate"
		Me.DetailXrTableRowCellRate.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
		Me.DetailXrTableRowCellRate.Weight = 0.65R
		'
		'DetailXrTableRowCellTotal
		'
		Me.DetailXrTableRowCellTotal.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunThroughputComponents.Total", "{0:##,###,##0.00}")})
		Me.DetailXrTableRowCellTotal.Name = "DetailXrTableRowCellTotal"
		Me.DetailXrTableRowCellTotal.StylePriority.UseTextAlignment = False
		Me.DetailXrTableRowCellTotal.Text = "DetailXrTableRowCellTotal"
		Me.DetailXrTableRowCellTotal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
		Me.DetailXrTableRowCellTotal.Weight = 0.65R
		'
		'Group1Header
		'
		Me.Group1Header.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.Group1XrTable, Me.Group1HeaderXrTable, Me.Group1HeaderXrLine})
		Me.Group1Header.Height = 66
		Me.Group1Header.KeepTogether = True
		Me.Group1Header.Level = 1
		Me.Group1Header.Name = "Group1Header"
		'
		'Group1XrTable
		'
		Me.Group1XrTable.Location = New System.Drawing.Point(8, 0)
		Me.Group1XrTable.Name = "Group1XrTable"
		Me.Group1XrTable.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.Group1XrTableRow})
		Me.Group1XrTable.Size = New System.Drawing.Size(575, 17)
		'
		'Group1XrTableRow
		'
		Me.Group1XrTableRow.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell(-1) {})
		Me.Group1XrTableRow.Name = "Group1XrTableRow"
		Me.Group1XrTableRow.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 1, 1, 100.0!)
		Me.Group1XrTableRow.SnapLineMargin = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 2, 100.0!)
		Me.Group1XrTableRow.Weight = 1.0R
		'
		'Group1HeaderXrTable
		'
		Me.Group1HeaderXrTable.Location = New System.Drawing.Point(8, 20)
		Me.Group1HeaderXrTable.Name = "Group1HeaderXrTable"
		Me.Group1HeaderXrTable.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.Group1HeaderXrTableRow})
		Me.Group1HeaderXrTable.Size = New System.Drawing.Size(575, 34)
		'
		'Group1HeaderXrTableRow
		'
		Me.Group1HeaderXrTableRow.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.Group1HeaderXrTableRowCellPackrunCode, Me.Group1HeaderXrTableRowCellStartDateTime, Me.Group1HeaderXrTableRowCellPackrunChargeTypeDescription, Me.Group1HeaderXrTableRowCellThroughputTypeCode, Me.Group1HeaderXrTableRowCellThroughputTypeDescription, Me.Group1HeaderXrTableRowCellThroughputComponentCode, Me.Group1HeaderXrTableRowCellThroughputComponentDescription, Me.Group1HeaderXrTableRowCellProductCode, Me.Group1HeaderXrTableRowCellProductDescription, Me.Group1HeaderXrTableRowCellProduceDescription, Me.Group1HeaderXrTableRowCellVarietyCode, Me.Group1HeaderXrTableRowCellVarietyDescription, Me.Group1HeaderXrTableRowCellGradeCode, Me.Group1HeaderXrTableRowCellGradeDescription, Me.Group1HeaderXrTableRowCellQuantity, Me.Group1HeaderXrTableRowCellRate, Me.Group1HeaderXrTableRowCellTotal})
		Me.Group1HeaderXrTableRow.Name = "Group1HeaderXrTableRow"
		Me.Group1HeaderXrTableRow.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 1, 1, 100.0!)
		Me.Group1HeaderXrTableRow.SnapLineMargin = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 2, 100.0!)
		Me.Group1HeaderXrTableRow.Weight = 1.0R
		'
		'Group1HeaderXrTableRowCellPackrunCode
		'
		Me.Group1HeaderXrTableRowCellPackrunCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Group1HeaderXrTableRowCellPackrunCode.Name = "Group1HeaderXrTableRowCellPackrunCode"
		Me.Group1HeaderXrTableRowCellPackrunCode.StylePriority.UseFont = False
		Me.Group1HeaderXrTableRowCellPackrunCode.StylePriority.UseTextAlignment = False
		Me.Group1HeaderXrTableRowCellPackrunCode.Text = "Packrun Code"
		Me.Group1HeaderXrTableRowCellPackrunCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
		Me.Group1HeaderXrTableRowCellPackrunCode.Weight = 0.64R
		'
		'Group1HeaderXrTableRowCellStartDateTime
		'
		Me.Group1HeaderXrTableRowCellStartDateTime.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Group1HeaderXrTableRowCellStartDateTime.Name = "Group1HeaderXrTableRowCellStartDateTime"
		Me.Group1HeaderXrTableRowCellStartDateTime.StylePriority.UseFont = False
		Me.Group1HeaderXrTableRowCellStartDateTime.StylePriority.UseTextAlignment = False
		Me.Group1HeaderXrTableRowCellStartDateTime.Text = "Start Date Time"
		Me.Group1HeaderXrTableRowCellStartDateTime.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
		Me.Group1HeaderXrTableRowCellStartDateTime.Weight = 0.64R
		'
		'Group1HeaderXrTableRowCellPackrunChargeTypeDescription
		'
		Me.Group1HeaderXrTableRowCellPackrunChargeTypeDescription.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Group1HeaderXrTableRowCellPackrunChargeTypeDescription.Name = "Group1HeaderXrTableRowCellPackrunChargeTypeDescription"
		Me.Group1HeaderXrTableRowCellPackrunChargeTypeDescription.StylePriority.UseFont = False
		Me.Group1HeaderXrTableRowCellPackrunChargeTypeDescription.StylePriority.UseTextAlignment = False
		Me.Group1HeaderXrTableRowCellPackrunChargeTypeDescription.Text = "Packrun Charge Type Description"
		Me.Group1HeaderXrTableRowCellPackrunChargeTypeDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
		Me.Group1HeaderXrTableRowCellPackrunChargeTypeDescription.Weight = 0.64R
		'
		'Group1HeaderXrTableRowCellThroughputTypeCode
		'
		Me.Group1HeaderXrTableRowCellThroughputTypeCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Group1HeaderXrTableRowCellThroughputTypeCode.Name = "Group1HeaderXrTableRowCellThroughputTypeCode"
		Me.Group1HeaderXrTableRowCellThroughputTypeCode.StylePriority.UseFont = False
		Me.Group1HeaderXrTableRowCellThroughputTypeCode.StylePriority.UseTextAlignment = False
		Me.Group1HeaderXrTableRowCellThroughputTypeCode.Text = "Throughput Type Code"
		Me.Group1HeaderXrTableRowCellThroughputTypeCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
		Me.Group1HeaderXrTableRowCellThroughputTypeCode.Weight = 0.64R
		'
		'Group1HeaderXrTableRowCellThroughputTypeDescription
		'
		Me.Group1HeaderXrTableRowCellThroughputTypeDescription.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Group1HeaderXrTableRowCellThroughputTypeDescription.Name = "Group1HeaderXrTableRowCellThroughputTypeDescription"
		Me.Group1HeaderXrTableRowCellThroughputTypeDescription.StylePriority.UseFont = False
		Me.Group1HeaderXrTableRowCellThroughputTypeDescription.StylePriority.UseTextAlignment = False
		Me.Group1HeaderXrTableRowCellThroughputTypeDescription.Text = "Throughput Type Description"
		Me.Group1HeaderXrTableRowCellThroughputTypeDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
		Me.Group1HeaderXrTableRowCellThroughputTypeDescription.Weight = 0.64R
		'
		'Group1HeaderXrTableRowCellThroughputComponentCode
		'
		Me.Group1HeaderXrTableRowCellThroughputComponentCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Group1HeaderXrTableRowCellThroughputComponentCode.Name = "Group1HeaderXrTableRowCellThroughputComponentCode"
		Me.Group1HeaderXrTableRowCellThroughputComponentCode.StylePriority.UseFont = False
		Me.Group1HeaderXrTableRowCellThroughputComponentCode.StylePriority.UseTextAlignment = False
		Me.Group1HeaderXrTableRowCellThroughputComponentCode.Text = "Throughput Component Code"
		Me.Group1HeaderXrTableRowCellThroughputComponentCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
		Me.Group1HeaderXrTableRowCellThroughputComponentCode.Weight = 0.64R
		'
		'Group1HeaderXrTableRowCellThroughputComponentDescription
		'
		Me.Group1HeaderXrTableRowCellThroughputComponentDescription.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Group1HeaderXrTableRowCellThroughputComponentDescription.Name = "Group1HeaderXrTableRowCellThroughputComponentDescription"
		Me.Group1HeaderXrTableRowCellThroughputComponentDescription.StylePriority.UseFont = False
		Me.Group1HeaderXrTableRowCellThroughputComponentDescription.StylePriority.UseTextAlignment = False
		Me.Group1HeaderXrTableRowCellThroughputComponentDescription.Text = "Throughput Component Description"
		Me.Group1HeaderXrTableRowCellThroughputComponentDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
		Me.Group1HeaderXrTableRowCellThroughputComponentDescription.Weight = 0.64R
		'
		'Group1HeaderXrTableRowCellProductCode
		'
		Me.Group1HeaderXrTableRowCellProductCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Group1HeaderXrTableRowCellProductCode.Name = "Group1HeaderXrTableRowCellProductCode"
		Me.Group1HeaderXrTableRowCellProductCode.StylePriority.UseFont = False
		Me.Group1HeaderXrTableRowCellProductCode.StylePriority.UseTextAlignment = False
		Me.Group1HeaderXrTableRowCellProductCode.Text = "Product Code"
		Me.Group1HeaderXrTableRowCellProductCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
		Me.Group1HeaderXrTableRowCellProductCode.Weight = 0.64R
		'
		'Group1HeaderXrTableRowCellProductDescription
		'
		Me.Group1HeaderXrTableRowCellProductDescription.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Group1HeaderXrTableRowCellProductDescription.Name = "Group1HeaderXrTableRowCellProductDescription"
		Me.Group1HeaderXrTableRowCellProductDescription.StylePriority.UseFont = False
		Me.Group1HeaderXrTableRowCellProductDescription.StylePriority.UseTextAlignment = False
		Me.Group1HeaderXrTableRowCellProductDescription.Text = "Product Description"
		Me.Group1HeaderXrTableRowCellProductDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
		Me.Group1HeaderXrTableRowCellProductDescription.Weight = 0.64R
		'
		'Group1HeaderXrTableRowCellProduceDescription
		'
		Me.Group1HeaderXrTableRowCellProduceDescription.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Group1HeaderXrTableRowCellProduceDescription.Name = "Group1HeaderXrTableRowCellProduceDescription"
		Me.Group1HeaderXrTableRowCellProduceDescription.StylePriority.UseFont = False
		Me.Group1HeaderXrTableRowCellProduceDescription.StylePriority.UseTextAlignment = False
		Me.Group1HeaderXrTableRowCellProduceDescription.Text = "Produce Description"
		Me.Group1HeaderXrTableRowCellProduceDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
		Me.Group1HeaderXrTableRowCellProduceDescription.Weight = 0.64R
		'
		'Group1HeaderXrTableRowCellVarietyCode
		'
		Me.Group1HeaderXrTableRowCellVarietyCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Group1HeaderXrTableRowCellVarietyCode.Name = "Group1HeaderXrTableRowCellVarietyCode"
		Me.Group1HeaderXrTableRowCellVarietyCode.StylePriority.UseFont = False
		Me.Group1HeaderXrTableRowCellVarietyCode.StylePriority.UseTextAlignment = False
		Me.Group1HeaderXrTableRowCellVarietyCode.Text = "Variety Code"
		Me.Group1HeaderXrTableRowCellVarietyCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
		Me.Group1HeaderXrTableRowCellVarietyCode.Weight = 0.64R
		'
		'Group1HeaderXrTableRowCellVarietyDescription
		'
		Me.Group1HeaderXrTableRowCellVarietyDescription.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Group1HeaderXrTableRowCellVarietyDescription.Name = "Group1HeaderXrTableRowCellVarietyDescription"
		Me.Group1HeaderXrTableRowCellVarietyDescription.StylePriority.UseFont = False
		Me.Group1HeaderXrTableRowCellVarietyDescription.StylePriority.UseTextAlignment = False
		Me.Group1HeaderXrTableRowCellVarietyDescription.Text = "Variety Description"
		Me.Group1HeaderXrTableRowCellVarietyDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
		Me.Group1HeaderXrTableRowCellVarietyDescription.Weight = 0.64R
		'
		'Group1HeaderXrTableRowCellGradeCode
		'
		Me.Group1HeaderXrTableRowCellGradeCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Group1HeaderXrTableRowCellGradeCode.Name = "Group1HeaderXrTableRowCellGradeCode"
		Me.Group1HeaderXrTableRowCellGradeCode.StylePriority.UseFont = False
		Me.Group1HeaderXrTableRowCellGradeCode.StylePriority.UseTextAlignment = False
		Me.Group1HeaderXrTableRowCellGradeCode.Text = "Grade Code"
		Me.Group1HeaderXrTableRowCellGradeCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
		Me.Group1HeaderXrTableRowCellGradeCode.Weight = 0.64R
		'
		'Group1HeaderXrTableRowCellGradeDescription
		'
		Me.Group1HeaderXrTableRowCellGradeDescription.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Group1HeaderXrTableRowCellGradeDescription.Name = "Group1HeaderXrTableRowCellGradeDescription"
		Me.Group1HeaderXrTableRowCellGradeDescription.StylePriority.UseFont = False
		Me.Group1HeaderXrTableRowCellGradeDescription.StylePriority.UseTextAlignment = False
		Me.Group1HeaderXrTableRowCellGradeDescription.Text = "Grade Description"
		Me.Group1HeaderXrTableRowCellGradeDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
		Me.Group1HeaderXrTableRowCellGradeDescription.Weight = 0.64R
		'
		'Group1HeaderXrTableRowCellQuantity
		'
		Me.Group1HeaderXrTableRowCellQuantity.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Group1HeaderXrTableRowCellQuantity.Name = "Group1HeaderXrTableRowCellQuantity"
		Me.Group1HeaderXrTableRowCellQuantity.StylePriority.UseFont = False
		Me.Group1HeaderXrTableRowCellQuantity.StylePriority.UseTextAlignment = False
		Me.Group1HeaderXrTableRowCellQuantity.Text = "Quantity"
		Me.Group1HeaderXrTableRowCellQuantity.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
		Me.Group1HeaderXrTableRowCellQuantity.Weight = 0.64R
		'
		'Group1HeaderXrTableRowCellRate
		'
		Me.Group1HeaderXrTableRowCellRate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Group1HeaderXrTableRowCellRate.Name = "Group1HeaderXrTableRowCellRate"
		Me.Group1HeaderXrTableRowCellRate.StylePriority.UseFont = False
		Me.Group1HeaderXrTableRowCellRate.StylePriority.UseTextAlignment = False
		Me.Group1HeaderXrTableRowCellRate.Text = "Rate"
		Me.Group1HeaderXrTableRowCellRate.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
		Me.Group1HeaderXrTableRowCellRate.Weight = 0.64R
		'
		'Group1HeaderXrTableRowCellTotal
		'
		Me.Group1HeaderXrTableRowCellTotal.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Group1HeaderXrTableRowCellTotal.Name = "Group1HeaderXrTableRowCellTotal"
		Me.Group1HeaderXrTableRowCellTotal.StylePriority.UseFont = False
		Me.Group1HeaderXrTableRowCellTotal.StylePriority.UseTextAlignment = False
		Me.Group1HeaderXrTableRowCellTotal.Text = "Total"
		Me.Group1HeaderXrTableRowCellTotal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
		Me.Group1HeaderXrTableRowCellTotal.Weight = 0.64R
		'
		'Group1HeaderXrLine
		'
		Me.Group1HeaderXrLine.Location = New System.Drawing.Point(8, 58)
		Me.Group1HeaderXrLine.Name = "Group1HeaderXrLine"
		Me.Group1HeaderXrLine.Size = New System.Drawing.Size(767, 8)
		'
		'Group1Footer
		'
		Me.Group1Footer.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.Group1FooterXrLine, Me.Group1FooterXrTable})
		Me.Group1Footer.Height = 32
		Me.Group1Footer.Level = 1
		Me.Group1Footer.Name = "Group1Footer"
		'
		'Group1FooterXrLine
		'
		Me.Group1FooterXrLine.Location = New System.Drawing.Point(8, 0)
		Me.Group1FooterXrLine.Name = "Group1FooterXrLine"
		Me.Group1FooterXrLine.Size = New System.Drawing.Size(767, 8)
		'
		'Group1FooterXrTable
		'
		Me.Group1FooterXrTable.Location = New System.Drawing.Point(8, 8)
		Me.Group1FooterXrTable.Name = "Group1FooterXrTable"
		Me.Group1FooterXrTable.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.Group1FooterXrTableRow})
		Me.Group1FooterXrTable.Size = New System.Drawing.Size(575, 17)
		'
		'Group1FooterXrTableRow
		'
		Me.Group1FooterXrTableRow.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.Group1FooterXrTableRowCellPackrunCode, Me.Group1FooterXrTableRowCellStartDateTime, Me.Group1FooterXrTableRowCellPackrunChargeTypeDescription, Me.Group1FooterXrTableRowCellThroughputTypeCode, Me.Group1FooterXrTableRowCellThroughputTypeDescription, Me.Group1FooterXrTableRowCellThroughputComponentCode, Me.Group1FooterXrTableRowCellThroughputComponentDescription, Me.Group1FooterXrTableRowCellProductCode, Me.Group1FooterXrTableRowCellProductDescription, Me.Group1FooterXrTableRowCellProduceDescription, Me.Group1FooterXrTableRowCellVarietyCode, Me.Group1FooterXrTableRowCellVarietyDescription, Me.Group1FooterXrTableRowCellGradeCode, Me.Group1FooterXrTableRowCellGradeDescription, Me.Group1FooterXrTableRowCellQuantity, Me.Group1FooterXrTableRowCellRate, Me.Group1FooterXrTableRowCellTotal})
		Me.Group1FooterXrTableRow.Name = "Group1FooterXrTableRow"
		Me.Group1FooterXrTableRow.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 1, 1, 100.0!)
		Me.Group1FooterXrTableRow.SnapLineMargin = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 2, 100.0!)
		Me.Group1FooterXrTableRow.Weight = 1.0R
		'
		'Group1FooterXrTableRowCellPackrunCode
		'
		Me.Group1FooterXrTableRowCellPackrunCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunThroughputComponents.PackrunCode", "")})
		Me.Group1FooterXrTableRowCellPackrunCode.Name = "Group1FooterXrTableRowCellPackrunCode"
		Me.Group1FooterXrTableRowCellPackrunCode.StylePriority.UseTextAlignment = False
		Me.Group1FooterXrTableRowCellPackrunCode.Text = "Group1FooterXrTableRowCellPackrunCode"
		Me.Group1FooterXrTableRowCellPackrunCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
		Me.Group1FooterXrTableRowCellPackrunCode.Weight = 0.65R
		Me.Group1FooterXrTableRowCellPackrunCode.Visible = False
		'
		'Group1FooterXrTableRowCellStartDateTime
		'
		Me.Group1FooterXrTableRowCellStartDateTime.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunThroughputComponents.StartDateTime", "")})
		Me.Group1FooterXrTableRowCellStartDateTime.Name = "Group1FooterXrTableRowCellStartDateTime"
		Me.Group1FooterXrTableRowCellStartDateTime.StylePriority.UseTextAlignment = False
		Me.Group1FooterXrTableRowCellStartDateTime.Text = "Group1FooterXrTableRowCellStartDateTime"
		Me.Group1FooterXrTableRowCellStartDateTime.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
		Me.Group1FooterXrTableRowCellStartDateTime.Weight = 0.65R
		Me.Group1FooterXrTableRowCellStartDateTime.Visible = False
		'
		'Group1FooterXrTableRowCellPackrunChargeTypeDescription
		'
		Me.Group1FooterXrTableRowCellPackrunChargeTypeDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunThroughputComponents.PackrunChargeTypeDescription", "")})
		Me.Group1FooterXrTableRowCellPackrunChargeTypeDescription.Name = "Group1FooterXrTableRowCellPackrunChargeTypeDescription"
		Me.Group1FooterXrTableRowCellPackrunChargeTypeDescription.StylePriority.UseTextAlignment = False
		Me.Group1FooterXrTableRowCellPackrunChargeTypeDescription.Text = "Group1FooterXrTableRowCellPackrunChargeTypeDescription"
		Me.Group1FooterXrTableRowCellPackrunChargeTypeDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
		Me.Group1FooterXrTableRowCellPackrunChargeTypeDescription.Weight = 0.65R
		Me.Group1FooterXrTableRowCellPackrunChargeTypeDescription.Visible = False
		'
		'Group1FooterXrTableRowCellThroughputTypeCode
		'
		Me.Group1FooterXrTableRowCellThroughputTypeCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunThroughputComponents.ThroughputTypeCode", "")})
		Me.Group1FooterXrTableRowCellThroughputTypeCode.Name = "Group1FooterXrTableRowCellThroughputTypeCode"
		Me.Group1FooterXrTableRowCellThroughputTypeCode.StylePriority.UseTextAlignment = False
		Me.Group1FooterXrTableRowCellThroughputTypeCode.Text = "Group1FooterXrTableRowCellThroughputTypeCode"
		Me.Group1FooterXrTableRowCellThroughputTypeCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
		Me.Group1FooterXrTableRowCellThroughputTypeCode.Weight = 0.65R
		Me.Group1FooterXrTableRowCellThroughputTypeCode.Visible = False
		'
		'Group1FooterXrTableRowCellThroughputTypeDescription
		'
		Me.Group1FooterXrTableRowCellThroughputTypeDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunThroughputComponents.ThroughputTypeDescription", "")})
		Me.Group1FooterXrTableRowCellThroughputTypeDescription.Name = "Group1FooterXrTableRowCellThroughputTypeDescription"
		Me.Group1FooterXrTableRowCellThroughputTypeDescription.StylePriority.UseTextAlignment = False
		Me.Group1FooterXrTableRowCellThroughputTypeDescription.Text = "Group1FooterXrTableRowCellThroughputTypeDescription"
		Me.Group1FooterXrTableRowCellThroughputTypeDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
		Me.Group1FooterXrTableRowCellThroughputTypeDescription.Weight = 0.65R
		Me.Group1FooterXrTableRowCellThroughputTypeDescription.Visible = False
		'
		'Group1FooterXrTableRowCellThroughputComponentCode
		'
		Me.Group1FooterXrTableRowCellThroughputComponentCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunThroughputComponents.ThroughputComponentCode", "")})
		Me.Group1FooterXrTableRowCellThroughputComponentCode.Name = "Group1FooterXrTableRowCellThroughputComponentCode"
		Me.Group1FooterXrTableRowCellThroughputComponentCode.StylePriority.UseTextAlignment = False
		Me.Group1FooterXrTableRowCellThroughputComponentCode.Text = "Group1FooterXrTableRowCellThroughputComponentCode"
		Me.Group1FooterXrTableRowCellThroughputComponentCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
		Me.Group1FooterXrTableRowCellThroughputComponentCode.Weight = 0.65R
		Me.Group1FooterXrTableRowCellThroughputComponentCode.Visible = False
		'
		'Group1FooterXrTableRowCellThroughputComponentDescription
		'
		Me.Group1FooterXrTableRowCellThroughputComponentDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunThroughputComponents.ThroughputComponentDescription", "")})
		Me.Group1FooterXrTableRowCellThroughputComponentDescription.Name = "Group1FooterXrTableRowCellThroughputComponentDescription"
		Me.Group1FooterXrTableRowCellThroughputComponentDescription.StylePriority.UseTextAlignment = False
		Me.Group1FooterXrTableRowCellThroughputComponentDescription.Text = "Group1FooterXrTableRowCellThroughputComponentDescription"
		Me.Group1FooterXrTableRowCellThroughputComponentDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
		Me.Group1FooterXrTableRowCellThroughputComponentDescription.Weight = 0.65R
		Me.Group1FooterXrTableRowCellThroughputComponentDescription.Visible = False
		'
		'Group1FooterXrTableRowCellProductCode
		'
		Me.Group1FooterXrTableRowCellProductCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunThroughputComponents.ProductCode", "")})
		Me.Group1FooterXrTableRowCellProductCode.Name = "Group1FooterXrTableRowCellProductCode"
		Me.Group1FooterXrTableRowCellProductCode.StylePriority.UseTextAlignment = False
		Me.Group1FooterXrTableRowCellProductCode.Text = "Group1FooterXrTableRowCellProductCode"
		Me.Group1FooterXrTableRowCellProductCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
		Me.Group1FooterXrTableRowCellProductCode.Weight = 0.65R
		Me.Group1FooterXrTableRowCellProductCode.Visible = False
		'
		'Group1FooterXrTableRowCellProductDescription
		'
		Me.Group1FooterXrTableRowCellProductDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunThroughputComponents.ProductDescription", "")})
		Me.Group1FooterXrTableRowCellProductDescription.Name = "Group1FooterXrTableRowCellProductDescription"
		Me.Group1FooterXrTableRowCellProductDescription.StylePriority.UseTextAlignment = False
		Me.Group1FooterXrTableRowCellProductDescription.Text = "Group1FooterXrTableRowCellProductDescription"
		Me.Group1FooterXrTableRowCellProductDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
		Me.Group1FooterXrTableRowCellProductDescription.Weight = 0.65R
		Me.Group1FooterXrTableRowCellProductDescription.Visible = False
		'
		'Group1FooterXrTableRowCellProduceDescription
		'
		Me.Group1FooterXrTableRowCellProduceDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunThroughputComponents.ProduceDescription", "")})
		Me.Group1FooterXrTableRowCellProduceDescription.Name = "Group1FooterXrTableRowCellProduceDescription"
		Me.Group1FooterXrTableRowCellProduceDescription.StylePriority.UseTextAlignment = False
		Me.Group1FooterXrTableRowCellProduceDescription.Text = "Group1FooterXrTableRowCellProduceDescription"
		Me.Group1FooterXrTableRowCellProduceDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
		Me.Group1FooterXrTableRowCellProduceDescription.Weight = 0.65R
		Me.Group1FooterXrTableRowCellProduceDescription.Visible = False
		'
		'Group1FooterXrTableRowCellVarietyCode
		'
		Me.Group1FooterXrTableRowCellVarietyCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunThroughputComponents.VarietyCode", "")})
		Me.Group1FooterXrTableRowCellVarietyCode.Name = "Group1FooterXrTableRowCellVarietyCode"
		Me.Group1FooterXrTableRowCellVarietyCode.StylePriority.UseTextAlignment = False
		Me.Group1FooterXrTableRowCellVarietyCode.Text = "Group1FooterXrTableRowCellVarietyCode"
		Me.Group1FooterXrTableRowCellVarietyCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
		Me.Group1FooterXrTableRowCellVarietyCode.Weight = 0.65R
		Me.Group1FooterXrTableRowCellVarietyCode.Visible = False
		'
		'Group1FooterXrTableRowCellVarietyDescription
		'
		Me.Group1FooterXrTableRowCellVarietyDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunThroughputComponents.VarietyDescription", "")})
		Me.Group1FooterXrTableRowCellVarietyDescription.Name = "Group1FooterXrTableRowCellVarietyDescription"
		Me.Group1FooterXrTableRowCellVarietyDescription.StylePriority.UseTextAlignment = False
		Me.Group1FooterXrTableRowCellVarietyDescription.Text = "Group1FooterXrTableRowCellVarietyDescription"
		Me.Group1FooterXrTableRowCellVarietyDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
		Me.Group1FooterXrTableRowCellVarietyDescription.Weight = 0.65R
		Me.Group1FooterXrTableRowCellVarietyDescription.Visible = False
		'
		'Group1FooterXrTableRowCellGradeCode
		'
		Me.Group1FooterXrTableRowCellGradeCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunThroughputComponents.GradeCode", "")})
		Me.Group1FooterXrTableRowCellGradeCode.Name = "Group1FooterXrTableRowCellGradeCode"
		Me.Group1FooterXrTableRowCellGradeCode.StylePriority.UseTextAlignment = False
		Me.Group1FooterXrTableRowCellGradeCode.Text = "Group1FooterXrTableRowCellGradeCode"
		Me.Group1FooterXrTableRowCellGradeCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
		Me.Group1FooterXrTableRowCellGradeCode.Weight = 0.65R
		Me.Group1FooterXrTableRowCellGradeCode.Visible = False
		'
		'Group1FooterXrTableRowCellGradeDescription
		'
		Me.Group1FooterXrTableRowCellGradeDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunThroughputComponents.GradeDescription", "")})
		Me.Group1FooterXrTableRowCellGradeDescription.Name = "Group1FooterXrTableRowCellGradeDescription"
		Me.Group1FooterXrTableRowCellGradeDescription.StylePriority.UseTextAlignment = False
		Me.Group1FooterXrTableRowCellGradeDescription.Text = "Group1FooterXrTableRowCellGradeDescription"
		Me.Group1FooterXrTableRowCellGradeDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
		Me.Group1FooterXrTableRowCellGradeDescription.Weight = 0.65R
		Me.Group1FooterXrTableRowCellGradeDescription.Visible = False
		'
		'Group1FooterXrTableRowCellQuantity
		'
		Me.Group1FooterXrTableRowCellQuantity.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunThroughputComponents.Quantity", "")})
		Me.Group1FooterXrTableRowCellQuantity.Name = "Group1FooterXrTableRowCellQuantity"
		Me.Group1FooterXrTableRowCellQuantity.StylePriority.UseTextAlignment = False
		Me.Group1FooterXrTableRowCellQuantity.Text = "Group1FooterXrTableRowCellQuantity"
		Me.Group1FooterXrTableRowCellQuantity.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
		Me.Group1FooterXrTableRowCellQuantity.Weight = 0.65R
		Me.Group1FooterXrTableRowCellQuantity.Visible = False
		'
		'Group1FooterXrTableRowCellRate
		'
		Me.Group1FooterXrTableRowCellRate.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunThroughputComponents.Rate", "")})
		Me.Group1FooterXrTableRowCellRate.Name = "Group1FooterXrTableRowCellRate"
		Me.Group1FooterXrTableRowCellRate.StylePriority.UseTextAlignment = False
		Me.Group1FooterXrTableRowCellRate.Text = "Group1FooterXrTableRowCellRate"
		Me.Group1FooterXrTableRowCellRate.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
		Me.Group1FooterXrTableRowCellRate.Weight = 0.65R
		Me.Group1FooterXrTableRowCellRate.Visible = False
		'
		'Group1FooterXrTableRowCellTotal
		'
		Me.Group1FooterXrTableRowCellTotal.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunThroughputComponents.Total", "")})
		Me.Group1FooterXrTableRowCellTotal.Name = "Group1FooterXrTableRowCellTotal"
		Me.Group1FooterXrTableRowCellTotal.StylePriority.UseTextAlignment = False
		Me.Group1FooterXrTableRowCellTotal.Text = "Group1FooterXrTableRowCellTotal"
		Me.Group1FooterXrTableRowCellTotal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
		Me.Group1FooterXrTableRowCellTotal.Weight = 0.65R
		Me.Group1FooterXrTableRowCellTotal.Visible = False
		'
		'PackrunThroughputComponentsPivot
		'
		Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Group1Header, Me.Group1Footer})
		Me.Version = "10.2"
		Me.Controls.SetChildIndex(Me.Group1Header, 0)
		Me.Controls.SetChildIndex(Me.Group1Footer, 0)
		Me.Controls.SetChildIndex(Me.PageHeader, 0)
		Me.Controls.SetChildIndex(Me.Detail, 0)
		CType(Me.PackrunThroughputComponentsPivotDatasource1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.DetailXrTable, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Group1XrTable, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Group1HeaderXrTable, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Group1FooterXrTable, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

	End Sub

	Friend WithEvents PackrunThroughputComponentsPivotDatasource1 As DorleZa.Reporting.PackrunThroughputComponentsPivotDataSource
	Friend WithEvents vw_PackrunThroughputComponentsTableAdapter As DorleZa.Reporting.PackrunThroughputComponentsPivotDataSourceTableAdapters.vw_PackrunThroughputComponentsTableAdapter
	Friend WithEvents DetailXrTable As DevExpress.XtraReports.UI.XRTable
	Friend WithEvents DetailXrTableRow As DevExpress.XtraReports.UI.XRTableRow
	Friend WithEvents DetailXrTableRowCellPackrunCode As DevExpress.XtraReports.UI.XRTableCell
	Friend WithEvents DetailXrTableRowCellStartDateTime As DevExpress.XtraReports.UI.XRTableCell
	Friend WithEvents DetailXrTableRowCellPackrunChargeTypeDescription As DevExpress.XtraReports.UI.XRTableCell
	Friend WithEvents DetailXrTableRowCellThroughputTypeCode As DevExpress.XtraReports.UI.XRTableCell
	Friend WithEvents DetailXrTableRowCellThroughputTypeDescription As DevExpress.XtraReports.UI.XRTableCell
	Friend WithEvents DetailXrTableRowCellThroughputComponentCode As DevExpress.XtraReports.UI.XRTableCell
	Friend WithEvents DetailXrTableRowCellThroughputComponentDescription As DevExpress.XtraReports.UI.XRTableCell
	Friend WithEvents DetailXrTableRowCellProductCode As DevExpress.XtraReports.UI.XRTableCell
	Friend WithEvents DetailXrTableRowCellProductDescription As DevExpress.XtraReports.UI.XRTableCell
	Friend WithEvents DetailXrTableRowCellProduceDescription As DevExpress.XtraReports.UI.XRTableCell
	Friend WithEvents DetailXrTableRowCellVarietyCode As DevExpress.XtraReports.UI.XRTableCell
	Friend WithEvents DetailXrTableRowCellVarietyDescription As DevExpress.XtraReports.UI.XRTableCell
	Friend WithEvents DetailXrTableRowCellGradeCode As DevExpress.XtraReports.UI.XRTableCell
	Friend WithEvents DetailXrTableRowCellGradeDescription As DevExpress.XtraReports.UI.XRTableCell
	Friend WithEvents DetailXrTableRowCellQuantity As DevExpress.XtraReports.UI.XRTableCell
	Friend WithEvents DetailXrTableRowCellRate As DevExpress.XtraReports.UI.XRTableCell
	Friend WithEvents DetailXrTableRowCellTotal As DevExpress.XtraReports.UI.XRTableCell
	Friend WithEvents Group1Header As DevExpress.XtraReports.UI.GroupHeaderBand
	Friend WithEvents Group1XrTable As DevExpress.XtraReports.UI.XRTable
	Friend WithEvents Group1XrTableRow As DevExpress.XtraReports.UI.XRTableRow
	Friend WithEvents Group1Footer As DevExpress.XtraReports.UI.GroupFooterBand
	Friend WithEvents Group1HeaderXrTable As DevExpress.XtraReports.UI.XRTable
	Friend WithEvents Group1HeaderXrTableRow As DevExpress.XtraReports.UI.XRTableRow
	Friend WithEvents Group1HeaderXrTableRowCellPackrunCode As DevExpress.XtraReports.UI.XRTableCell
	Friend WithEvents Group1HeaderXrTableRowCellStartDateTime As DevExpress.XtraReports.UI.XRTableCell
	Friend WithEvents Group1HeaderXrTableRowCellPackrunChargeTypeDescription As DevExpress.XtraReports.UI.XRTableCell
	Friend WithEvents Group1HeaderXrTableRowCellThroughputTypeCode As DevExpress.XtraReports.UI.XRTableCell
	Friend WithEvents Group1HeaderXrTableRowCellThroughputTypeDescription As DevExpress.XtraReports.UI.XRTableCell
	Friend WithEvents Group1HeaderXrTableRowCellThroughputComponentCode As DevExpress.XtraReports.UI.XRTableCell
	Friend WithEvents Group1HeaderXrTableRowCellThroughputComponentDescription As DevExpress.XtraReports.UI.XRTableCell
	Friend WithEvents Group1HeaderXrTableRowCellProductCode As DevExpress.XtraReports.UI.XRTableCell
	Friend WithEvents Group1HeaderXrTableRowCellProductDescription As DevExpress.XtraReports.UI.XRTableCell
	Friend WithEvents Group1HeaderXrTableRowCellProduceDescription As DevExpress.XtraReports.UI.XRTableCell
	Friend WithEvents Group1HeaderXrTableRowCellVarietyCode As DevExpress.XtraReports.UI.XRTableCell
	Friend WithEvents Group1HeaderXrTableRowCellVarietyDescription As DevExpress.XtraReports.UI.XRTableCell
	Friend WithEvents Group1HeaderXrTableRowCellGradeCode As DevExpress.XtraReports.UI.XRTableCell
	Friend WithEvents Group1HeaderXrTableRowCellGradeDescription As DevExpress.XtraReports.UI.XRTableCell
	Friend WithEvents Group1HeaderXrTableRowCellQuantity As DevExpress.XtraReports.UI.XRTableCell
	Friend WithEvents Group1HeaderXrTableRowCellRate As DevExpress.XtraReports.UI.XRTableCell
	Friend WithEvents Group1HeaderXrTableRowCellTotal As DevExpress.XtraReports.UI.XRTableCell
	Friend WithEvents Group1HeaderXrLine As DevExpress.XtraReports.UI.XRLine
	Friend WithEvents Group1FooterXrLine As DevExpress.XtraReports.UI.XRLine
	Friend WithEvents Group1FooterXrTable As DevExpress.XtraReports.UI.XRTable
	Friend WithEvents Group1FooterXrTableRow As DevExpress.XtraReports.UI.XRTableRow
	Friend WithEvents Group1FooterXrTableRowCellPackrunCode As DevExpress.XtraReports.UI.XRTableCell
	Friend WithEvents Group1FooterXrTableRowCellStartDateTime As DevExpress.XtraReports.UI.XRTableCell
	Friend WithEvents Group1FooterXrTableRowCellPackrunChargeTypeDescription As DevExpress.XtraReports.UI.XRTableCell
	Friend WithEvents Group1FooterXrTableRowCellThroughputTypeCode As DevExpress.XtraReports.UI.XRTableCell
	Friend WithEvents Group1FooterXrTableRowCellThroughputTypeDescription As DevExpress.XtraReports.UI.XRTableCell
	Friend WithEvents Group1FooterXrTableRowCellThroughputComponentCode As DevExpress.XtraReports.UI.XRTableCell
	Friend WithEvents Group1FooterXrTableRowCellThroughputComponentDescription As DevExpress.XtraReports.UI.XRTableCell
	Friend WithEvents Group1FooterXrTableRowCellProductCode As DevExpress.XtraReports.UI.XRTableCell
	Friend WithEvents Group1FooterXrTableRowCellProductDescription As DevExpress.XtraReports.UI.XRTableCell
	Friend WithEvents Group1FooterXrTableRowCellProduceDescription As DevExpress.XtraReports.UI.XRTableCell
	Friend WithEvents Group1FooterXrTableRowCellVarietyCode As DevExpress.XtraReports.UI.XRTableCell
	Friend WithEvents Group1FooterXrTableRowCellVarietyDescription As DevExpress.XtraReports.UI.XRTableCell
	Friend WithEvents Group1FooterXrTableRowCellGradeCode As DevExpress.XtraReports.UI.XRTableCell
	Friend WithEvents Group1FooterXrTableRowCellGradeDescription As DevExpress.XtraReports.UI.XRTableCell
	Friend WithEvents Group1FooterXrTableRowCellQuantity As DevExpress.XtraReports.UI.XRTableCell
	Friend WithEvents Group1FooterXrTableRowCellRate As DevExpress.XtraReports.UI.XRTableCell
	Friend WithEvents Group1FooterXrTableRowCellTotal As DevExpress.XtraReports.UI.XRTableCell

End Class
