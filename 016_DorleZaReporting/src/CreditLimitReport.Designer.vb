<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CreditLimitReport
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CreditLimitReport))
        Me.CreditLimitReportDatasource1 = New DorleZa.Reporting.CreditLimitReportDataSource()
        Me.vw_CreditLimitReportTableAdapter = New DorleZa.Reporting.CreditLimitReportDataSourceTableAdapters.vw_CreditLimitReportTableAdapter()
        Me.DetailFieldTable0 = New DevExpress.XtraReports.UI.XRTable()
        Me.DetailFieldTable0Row = New DevExpress.XtraReports.UI.XRTableRow()
        Me.DetailXrTableRowFieldCellCustomerCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellCustomerDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellCustomerGroupCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellCustomerGroupDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellEntityCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellEntityName = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellCurrencyCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellCurrencyDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellCreditLimitAmount = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellCurrentCreditAmount = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellWarningLevelPercentage = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellFromDate = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellToDate = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1 = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.GroupHeader1FieldTable0 = New DevExpress.XtraReports.UI.XRTable()
        Me.GroupHeader1FieldTable0Row = New DevExpress.XtraReports.UI.XRTableRow()
        Me.GroupHeader1LabelTable0 = New DevExpress.XtraReports.UI.XRTable()
        Me.GroupHeader1LabelTable0Row = New DevExpress.XtraReports.UI.XRTableRow()
        Me.GroupHeader1XrTableRowLabelCellCustomerCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellCustomerDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellCustomerGroupCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellCustomerGroupDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellEntityCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellEntityName = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellCurrencyCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellCurrencyDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellCreditLimitAmount = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellCurrentCreditAmount = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellWarningLevelPercentage = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellFromDate = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellToDate = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupFooter1 = New DevExpress.XtraReports.UI.GroupFooterBand()
        Me.GroupFooter1FieldTable0 = New DevExpress.XtraReports.UI.XRTable()
        Me.GroupFooter1FieldTable0Row = New DevExpress.XtraReports.UI.XRTableRow()
        Me.GroupFooter1XrLine = New DevExpress.XtraReports.UI.XRLine()
        CType(Me.CreditLimitReportDatasource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DetailFieldTable0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupHeader1FieldTable0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupHeader1LabelTable0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupFooter1FieldTable0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'PageHeader
        '
        Me.PageHeader.Height = 59
        Me.PageHeader.StylePriority.UseFont = false
        '
        'CreditLimitReportDatasource1
        '
        Me.CreditLimitReportDatasource1.DataSetName = "CreditLimitReportDatasource"
        Me.CreditLimitReportDatasource1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'vw_CreditLimitReportTableAdapter
        '
        Me.vw_CreditLimitReportTableAdapter.ClearBeforeFill = true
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
        Me.DetailFieldTable0Row.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.DetailXrTableRowFieldCellCustomerCode, Me.DetailXrTableRowFieldCellCustomerDescription, Me.DetailXrTableRowFieldCellCustomerGroupCode, Me.DetailXrTableRowFieldCellCustomerGroupDescription, Me.DetailXrTableRowFieldCellEntityCode, Me.DetailXrTableRowFieldCellEntityName, Me.DetailXrTableRowFieldCellCurrencyCode, Me.DetailXrTableRowFieldCellCurrencyDescription, Me.DetailXrTableRowFieldCellCreditLimitAmount, Me.DetailXrTableRowFieldCellCurrentCreditAmount, Me.DetailXrTableRowFieldCellWarningLevelPercentage, Me.DetailXrTableRowFieldCellFromDate, Me.DetailXrTableRowFieldCellToDate})
        Me.DetailFieldTable0Row.Name = "DetailFieldTable0Row"
        Me.DetailFieldTable0Row.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 1, 1, 100.0!)
        Me.DetailFieldTable0Row.SnapLineMargin = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 2, 100.0!)
        Me.DetailFieldTable0Row.Weight = 1.0R
        '
        'DetailXrTableRowFieldCellCustomerCode
        '
        Me.DetailXrTableRowFieldCellCustomerCode.Name = "DetailXrTableRowFieldCellCustomerCode"
        Me.DetailXrTableRowFieldCellCustomerCode.StylePriority.UseTextAlignment = false
        Me.DetailXrTableRowFieldCellCustomerCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_CreditLimitReport.CustomerCode", "")})
        Me.DetailXrTableRowFieldCellCustomerCode.Text = "DetailXrTableRowFieldCellCustomerCode"
        Me.DetailXrTableRowFieldCellCustomerCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellCustomerCode.Weight = 80.0R
        '
        'DetailXrTableRowFieldCellCustomerDescription
        '
        Me.DetailXrTableRowFieldCellCustomerDescription.Name = "DetailXrTableRowFieldCellCustomerDescription"
        Me.DetailXrTableRowFieldCellCustomerDescription.StylePriority.UseTextAlignment = false
        Me.DetailXrTableRowFieldCellCustomerDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_CreditLimitReport.CustomerDescription", "")})
        Me.DetailXrTableRowFieldCellCustomerDescription.Text = "DetailXrTableRowFieldCellCustomerDescription"
        Me.DetailXrTableRowFieldCellCustomerDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellCustomerDescription.Weight = 200.0R
        '
        'DetailXrTableRowFieldCellCustomerGroupCode
        '
        Me.DetailXrTableRowFieldCellCustomerGroupCode.Name = "DetailXrTableRowFieldCellCustomerGroupCode"
        Me.DetailXrTableRowFieldCellCustomerGroupCode.StylePriority.UseTextAlignment = false
        Me.DetailXrTableRowFieldCellCustomerGroupCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_CreditLimitReport.CustomerGroupCode", "")})
        Me.DetailXrTableRowFieldCellCustomerGroupCode.Text = "DetailXrTableRowFieldCellCustomerGroupCode"
        Me.DetailXrTableRowFieldCellCustomerGroupCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellCustomerGroupCode.Weight = 44.0R
        '
        'DetailXrTableRowFieldCellCustomerGroupDescription
        '
        Me.DetailXrTableRowFieldCellCustomerGroupDescription.Name = "DetailXrTableRowFieldCellCustomerGroupDescription"
        Me.DetailXrTableRowFieldCellCustomerGroupDescription.StylePriority.UseTextAlignment = false
        Me.DetailXrTableRowFieldCellCustomerGroupDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_CreditLimitReport.CustomerGroupDescription", "")})
        Me.DetailXrTableRowFieldCellCustomerGroupDescription.Text = "DetailXrTableRowFieldCellCustomerGroupDescription"
        Me.DetailXrTableRowFieldCellCustomerGroupDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellCustomerGroupDescription.Weight = 200.0R
        '
        'DetailXrTableRowFieldCellEntityCode
        '
        Me.DetailXrTableRowFieldCellEntityCode.Name = "DetailXrTableRowFieldCellEntityCode"
        Me.DetailXrTableRowFieldCellEntityCode.StylePriority.UseTextAlignment = false
        Me.DetailXrTableRowFieldCellEntityCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_CreditLimitReport.EntityCode", "")})
        Me.DetailXrTableRowFieldCellEntityCode.Text = "DetailXrTableRowFieldCellEntityCode"
        Me.DetailXrTableRowFieldCellEntityCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellEntityCode.Weight = 80.0R
        '
        'DetailXrTableRowFieldCellEntityName
        '
        Me.DetailXrTableRowFieldCellEntityName.Name = "DetailXrTableRowFieldCellEntityName"
        Me.DetailXrTableRowFieldCellEntityName.StylePriority.UseTextAlignment = false
        Me.DetailXrTableRowFieldCellEntityName.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_CreditLimitReport.EntityName", "")})
        Me.DetailXrTableRowFieldCellEntityName.Text = "DetailXrTableRowFieldCellEntityName"
        Me.DetailXrTableRowFieldCellEntityName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellEntityName.Weight = 400.0R
        '
        'DetailXrTableRowFieldCellCurrencyCode
        '
        Me.DetailXrTableRowFieldCellCurrencyCode.Name = "DetailXrTableRowFieldCellCurrencyCode"
        Me.DetailXrTableRowFieldCellCurrencyCode.StylePriority.UseTextAlignment = false
        Me.DetailXrTableRowFieldCellCurrencyCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_CreditLimitReport.CurrencyCode", "")})
        Me.DetailXrTableRowFieldCellCurrencyCode.Text = "DetailXrTableRowFieldCellCurrencyCode"
        Me.DetailXrTableRowFieldCellCurrencyCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellCurrencyCode.Weight = 44.0R
        '
        'DetailXrTableRowFieldCellCurrencyDescription
        '
        Me.DetailXrTableRowFieldCellCurrencyDescription.Name = "DetailXrTableRowFieldCellCurrencyDescription"
        Me.DetailXrTableRowFieldCellCurrencyDescription.StylePriority.UseTextAlignment = false
        Me.DetailXrTableRowFieldCellCurrencyDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_CreditLimitReport.CurrencyDescription", "")})
        Me.DetailXrTableRowFieldCellCurrencyDescription.Text = "DetailXrTableRowFieldCellCurrencyDescription"
        Me.DetailXrTableRowFieldCellCurrencyDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellCurrencyDescription.Weight = 200.0R
        '
        'DetailXrTableRowFieldCellCreditLimitAmount
        '
        Me.DetailXrTableRowFieldCellCreditLimitAmount.Name = "DetailXrTableRowFieldCellCreditLimitAmount"
        Me.DetailXrTableRowFieldCellCreditLimitAmount.StylePriority.UseTextAlignment = false
        Me.DetailXrTableRowFieldCellCreditLimitAmount.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_CreditLimitReport.CreditLimitAmount", "{0:##,###,##0.00}")})
        Me.DetailXrTableRowFieldCellCreditLimitAmount.Text = "DetailXrTableRowFieldCellCreditLimitAmount"
        Me.DetailXrTableRowFieldCellCreditLimitAmount.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.DetailXrTableRowFieldCellCreditLimitAmount.Weight = 48.0R
        '
        'DetailXrTableRowFieldCellCurrentCreditAmount
        '
        Me.DetailXrTableRowFieldCellCurrentCreditAmount.Name = "DetailXrTableRowFieldCellCurrentCreditAmount"
        Me.DetailXrTableRowFieldCellCurrentCreditAmount.StylePriority.UseTextAlignment = false
        Me.DetailXrTableRowFieldCellCurrentCreditAmount.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_CreditLimitReport.CurrentCreditAmount", "{0:##,###,##0.00}")})
        Me.DetailXrTableRowFieldCellCurrentCreditAmount.Text = "DetailXrTableRowFieldCellCurrentCreditAmount"
        Me.DetailXrTableRowFieldCellCurrentCreditAmount.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.DetailXrTableRowFieldCellCurrentCreditAmount.Weight = 48.0R
        '
        'DetailXrTableRowFieldCellWarningLevelPercentage
        '
        Me.DetailXrTableRowFieldCellWarningLevelPercentage.Name = "DetailXrTableRowFieldCellWarningLevelPercentage"
        Me.DetailXrTableRowFieldCellWarningLevelPercentage.StylePriority.UseTextAlignment = false
        Me.DetailXrTableRowFieldCellWarningLevelPercentage.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_CreditLimitReport.WarningLevelPercentage", "{0:##,###,##0.00}")})
        Me.DetailXrTableRowFieldCellWarningLevelPercentage.Text = "DetailXrTableRowFieldCellWarningLevelPercentage"
        Me.DetailXrTableRowFieldCellWarningLevelPercentage.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.DetailXrTableRowFieldCellWarningLevelPercentage.Weight = 52.0R
        '
        'DetailXrTableRowFieldCellFromDate
        '
        Me.DetailXrTableRowFieldCellFromDate.Name = "DetailXrTableRowFieldCellFromDate"
        Me.DetailXrTableRowFieldCellFromDate.StylePriority.UseTextAlignment = false
        Me.DetailXrTableRowFieldCellFromDate.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_CreditLimitReport.FromDate", "{0:dd/MM/yy}")})
        Me.DetailXrTableRowFieldCellFromDate.Text = "DetailXrTableRowFieldCellFromDate"
        Me.DetailXrTableRowFieldCellFromDate.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.DetailXrTableRowFieldCellFromDate.Weight = 40.0R
        '
        'DetailXrTableRowFieldCellToDate
        '
        Me.DetailXrTableRowFieldCellToDate.Name = "DetailXrTableRowFieldCellToDate"
        Me.DetailXrTableRowFieldCellToDate.StylePriority.UseTextAlignment = false
        Me.DetailXrTableRowFieldCellToDate.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_CreditLimitReport.ToDate", "{0:dd/MM/yy}")})
        Me.DetailXrTableRowFieldCellToDate.Text = "DetailXrTableRowFieldCellToDate"
        Me.DetailXrTableRowFieldCellToDate.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.DetailXrTableRowFieldCellToDate.Weight = 40.0R
        '
        'GroupHeader1
        '
        Me.GroupHeader1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.GroupHeader1FieldTable0, Me.GroupHeader1LabelTable0})
        Me.GroupHeader1.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.GroupHeader1.Height = 56
        Me.GroupHeader1.Level = 1
        Me.GroupHeader1.Name = "GroupHeader1"
        '
        'GroupHeader1FieldTable0
        '
        Me.GroupHeader1FieldTable0.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.GroupHeader1FieldTable0.Location = New System.Drawing.Point(8, 0)
        Me.GroupHeader1FieldTable0.Name = "GroupHeader1FieldTable0"
        Me.GroupHeader1FieldTable0.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 1, 1, 100.0!)
        Me.GroupHeader1FieldTable0.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.GroupHeader1FieldTable0Row})
        Me.GroupHeader1FieldTable0.Size = New System.Drawing.Size(575, 18)
        '
        'GroupHeader1FieldTable0Row
        '
        Me.GroupHeader1FieldTable0Row.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell(-1) {})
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
        Me.GroupHeader1LabelTable0.Location = New System.Drawing.Point(8, 19)
        Me.GroupHeader1LabelTable0.Name = "GroupHeader1LabelTable0"
        Me.GroupHeader1LabelTable0.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 1, 1, 100.0!)
        Me.GroupHeader1LabelTable0.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.GroupHeader1LabelTable0Row})
        Me.GroupHeader1LabelTable0.Size = New System.Drawing.Size(575, 36)
        '
        'GroupHeader1LabelTable0Row
        '
        Me.GroupHeader1LabelTable0Row.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.GroupHeader1XrTableRowLabelCellCustomerCode, Me.GroupHeader1XrTableRowLabelCellCustomerDescription, Me.GroupHeader1XrTableRowLabelCellCustomerGroupCode, Me.GroupHeader1XrTableRowLabelCellCustomerGroupDescription, Me.GroupHeader1XrTableRowLabelCellEntityCode, Me.GroupHeader1XrTableRowLabelCellEntityName, Me.GroupHeader1XrTableRowLabelCellCurrencyCode, Me.GroupHeader1XrTableRowLabelCellCurrencyDescription, Me.GroupHeader1XrTableRowLabelCellCreditLimitAmount, Me.GroupHeader1XrTableRowLabelCellCurrentCreditAmount, Me.GroupHeader1XrTableRowLabelCellWarningLevelPercentage, Me.GroupHeader1XrTableRowLabelCellFromDate, Me.GroupHeader1XrTableRowLabelCellToDate})
        Me.GroupHeader1LabelTable0Row.Name = "GroupHeader1LabelTable0Row"
        Me.GroupHeader1LabelTable0Row.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 1, 1, 100.0!)
        Me.GroupHeader1LabelTable0Row.SnapLineMargin = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 2, 100.0!)
        Me.GroupHeader1LabelTable0Row.Weight = 1.0R
        '
        'GroupHeader1XrTableRowLabelCellCustomerCode
        '
        Me.GroupHeader1XrTableRowLabelCellCustomerCode.Name = "GroupHeader1XrTableRowLabelCellCustomerCode"
        Me.GroupHeader1XrTableRowLabelCellCustomerCode.StylePriority.UseTextAlignment = false
        Me.GroupHeader1XrTableRowLabelCellCustomerCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellCustomerCode.Text = "Customer Code"
        Me.GroupHeader1XrTableRowLabelCellCustomerCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellCustomerCode.Weight = 80.0R
        '
        'GroupHeader1XrTableRowLabelCellCustomerDescription
        '
        Me.GroupHeader1XrTableRowLabelCellCustomerDescription.Name = "GroupHeader1XrTableRowLabelCellCustomerDescription"
        Me.GroupHeader1XrTableRowLabelCellCustomerDescription.StylePriority.UseTextAlignment = false
        Me.GroupHeader1XrTableRowLabelCellCustomerDescription.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellCustomerDescription.Text = "Customer Description"
        Me.GroupHeader1XrTableRowLabelCellCustomerDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellCustomerDescription.Weight = 200.0R
        '
        'GroupHeader1XrTableRowLabelCellCustomerGroupCode
        '
        Me.GroupHeader1XrTableRowLabelCellCustomerGroupCode.Name = "GroupHeader1XrTableRowLabelCellCustomerGroupCode"
        Me.GroupHeader1XrTableRowLabelCellCustomerGroupCode.StylePriority.UseTextAlignment = false
        Me.GroupHeader1XrTableRowLabelCellCustomerGroupCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellCustomerGroupCode.Text = "Customer Group Code"
        Me.GroupHeader1XrTableRowLabelCellCustomerGroupCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellCustomerGroupCode.Weight = 44.0R
        '
        'GroupHeader1XrTableRowLabelCellCustomerGroupDescription
        '
        Me.GroupHeader1XrTableRowLabelCellCustomerGroupDescription.Name = "GroupHeader1XrTableRowLabelCellCustomerGroupDescription"
        Me.GroupHeader1XrTableRowLabelCellCustomerGroupDescription.StylePriority.UseTextAlignment = false
        Me.GroupHeader1XrTableRowLabelCellCustomerGroupDescription.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellCustomerGroupDescription.Text = "Customer Group Description"
        Me.GroupHeader1XrTableRowLabelCellCustomerGroupDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellCustomerGroupDescription.Weight = 200.0R
        '
        'GroupHeader1XrTableRowLabelCellEntityCode
        '
        Me.GroupHeader1XrTableRowLabelCellEntityCode.Name = "GroupHeader1XrTableRowLabelCellEntityCode"
        Me.GroupHeader1XrTableRowLabelCellEntityCode.StylePriority.UseTextAlignment = false
        Me.GroupHeader1XrTableRowLabelCellEntityCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellEntityCode.Text = "Entity Code"
        Me.GroupHeader1XrTableRowLabelCellEntityCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellEntityCode.Weight = 80.0R
        '
        'GroupHeader1XrTableRowLabelCellEntityName
        '
        Me.GroupHeader1XrTableRowLabelCellEntityName.Name = "GroupHeader1XrTableRowLabelCellEntityName"
        Me.GroupHeader1XrTableRowLabelCellEntityName.StylePriority.UseTextAlignment = false
        Me.GroupHeader1XrTableRowLabelCellEntityName.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellEntityName.Text = "Entity Name"
        Me.GroupHeader1XrTableRowLabelCellEntityName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellEntityName.Weight = 400.0R
        '
        'GroupHeader1XrTableRowLabelCellCurrencyCode
        '
        Me.GroupHeader1XrTableRowLabelCellCurrencyCode.Name = "GroupHeader1XrTableRowLabelCellCurrencyCode"
        Me.GroupHeader1XrTableRowLabelCellCurrencyCode.StylePriority.UseTextAlignment = false
        Me.GroupHeader1XrTableRowLabelCellCurrencyCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellCurrencyCode.Text = "Currency Code"
        Me.GroupHeader1XrTableRowLabelCellCurrencyCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellCurrencyCode.Weight = 44.0R
        '
        'GroupHeader1XrTableRowLabelCellCurrencyDescription
        '
        Me.GroupHeader1XrTableRowLabelCellCurrencyDescription.Name = "GroupHeader1XrTableRowLabelCellCurrencyDescription"
        Me.GroupHeader1XrTableRowLabelCellCurrencyDescription.StylePriority.UseTextAlignment = false
        Me.GroupHeader1XrTableRowLabelCellCurrencyDescription.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellCurrencyDescription.Text = "Currency Description"
        Me.GroupHeader1XrTableRowLabelCellCurrencyDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellCurrencyDescription.Weight = 200.0R
        '
        'GroupHeader1XrTableRowLabelCellCreditLimitAmount
        '
        Me.GroupHeader1XrTableRowLabelCellCreditLimitAmount.Name = "GroupHeader1XrTableRowLabelCellCreditLimitAmount"
        Me.GroupHeader1XrTableRowLabelCellCreditLimitAmount.StylePriority.UseTextAlignment = false
        Me.GroupHeader1XrTableRowLabelCellCreditLimitAmount.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellCreditLimitAmount.Text = "Credit Limit Amount"
        Me.GroupHeader1XrTableRowLabelCellCreditLimitAmount.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.GroupHeader1XrTableRowLabelCellCreditLimitAmount.Weight = 48.0R
        '
        'GroupHeader1XrTableRowLabelCellCurrentCreditAmount
        '
        Me.GroupHeader1XrTableRowLabelCellCurrentCreditAmount.Name = "GroupHeader1XrTableRowLabelCellCurrentCreditAmount"
        Me.GroupHeader1XrTableRowLabelCellCurrentCreditAmount.StylePriority.UseTextAlignment = false
        Me.GroupHeader1XrTableRowLabelCellCurrentCreditAmount.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellCurrentCreditAmount.Text = "Current Credit Amount"
        Me.GroupHeader1XrTableRowLabelCellCurrentCreditAmount.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.GroupHeader1XrTableRowLabelCellCurrentCreditAmount.Weight = 48.0R
        '
        'GroupHeader1XrTableRowLabelCellWarningLevelPercentage
        '
        Me.GroupHeader1XrTableRowLabelCellWarningLevelPercentage.Name = "GroupHeader1XrTableRowLabelCellWarningLevelPercentage"
        Me.GroupHeader1XrTableRowLabelCellWarningLevelPercentage.StylePriority.UseTextAlignment = false
        Me.GroupHeader1XrTableRowLabelCellWarningLevelPercentage.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellWarningLevelPercentage.Text = "Warning Level Percentage"
        Me.GroupHeader1XrTableRowLabelCellWarningLevelPercentage.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.GroupHeader1XrTableRowLabelCellWarningLevelPercentage.Weight = 52.0R
        '
        'GroupHeader1XrTableRowLabelCellFromDate
        '
        Me.GroupHeader1XrTableRowLabelCellFromDate.Name = "GroupHeader1XrTableRowLabelCellFromDate"
        Me.GroupHeader1XrTableRowLabelCellFromDate.StylePriority.UseTextAlignment = false
        Me.GroupHeader1XrTableRowLabelCellFromDate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellFromDate.Text = "From Date"
        Me.GroupHeader1XrTableRowLabelCellFromDate.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.GroupHeader1XrTableRowLabelCellFromDate.Weight = 40.0R
        '
        'GroupHeader1XrTableRowLabelCellToDate
        '
        Me.GroupHeader1XrTableRowLabelCellToDate.Name = "GroupHeader1XrTableRowLabelCellToDate"
        Me.GroupHeader1XrTableRowLabelCellToDate.StylePriority.UseTextAlignment = false
        Me.GroupHeader1XrTableRowLabelCellToDate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellToDate.Text = "To Date"
        Me.GroupHeader1XrTableRowLabelCellToDate.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.GroupHeader1XrTableRowLabelCellToDate.Weight = 40.0R
        '
        'GroupFooter1
        '
        Me.GroupFooter1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.GroupFooter1FieldTable0, Me.GroupFooter1XrLine})
        Me.GroupFooter1.Height = 22
        Me.GroupFooter1.Level = 1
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
        Me.GroupFooter1FieldTable0Row.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell(-1) {})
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
        'CreditLimitReport
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.GroupFooter1, Me.GroupHeader1})
        Me.Version = "10.2"
        Me.Controls.SetChildIndex(Me.PageHeader, 0)
        Me.Controls.SetChildIndex(Me.Detail, 0)
        CType(Me.CreditLimitReportDatasource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DetailFieldTable0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupHeader1FieldTable0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupHeader1LabelTable0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupFooter1FieldTable0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Friend WithEvents CreditLimitReportDatasource1 As DorleZa.Reporting.CreditLimitReportDataSource
    Friend WithEvents vw_CreditLimitReportTableAdapter As DorleZa.Reporting.CreditLimitReportDataSourceTableAdapters.vw_CreditLimitReportTableAdapter
    Friend WithEvents DetailFieldTable0 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents DetailFieldTable0Row As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents DetailXrTableRowFieldCellCustomerCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellCustomerDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellCustomerGroupCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellCustomerGroupDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellEntityCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellEntityName As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellCurrencyCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellCurrencyDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellCreditLimitAmount As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellCurrentCreditAmount As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellWarningLevelPercentage As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellFromDate As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellToDate As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents GroupHeader1FieldTable0 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents GroupHeader1FieldTable0Row As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents GroupHeader1LabelTable0 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents GroupHeader1LabelTable0Row As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents GroupHeader1XrTableRowLabelCellCustomerCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellCustomerDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellCustomerGroupCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellCustomerGroupDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellEntityCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellEntityName As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellCurrencyCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellCurrencyDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellCreditLimitAmount As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellCurrentCreditAmount As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellWarningLevelPercentage As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellFromDate As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellToDate As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupFooter1 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents GroupFooter1FieldTable0 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents GroupFooter1FieldTable0Row As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents GroupFooter1XrLine As DevExpress.XtraReports.UI.XRLine
End Class
