Namespace Dapper.Reports
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AppLog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AppLog))
        Me.DetailFieldTable0 = New DevExpress.XtraReports.UI.XRTable()
        Me.DetailFieldTable0Row = New DevExpress.XtraReports.UI.XRTableRow()
        Me.DetailXrTableRowFieldCellCreatedDateTime = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellAppLogType = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellAppLogKey = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellAppUserName = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellExecutionTimeSeconds = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellIsFlagged = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellIsFlagged_ChkBox = New DevExpress.XtraReports.UI.XRCheckBox()
        Me.DetailXrTableRowFieldCellAppLogMessage = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1 = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.GroupHeader1FieldTable0 = New DevExpress.XtraReports.UI.XRTable()
        Me.GroupHeader1FieldTable0Row = New DevExpress.XtraReports.UI.XRTableRow()
        Me.GroupHeader1FieldTable1 = New DevExpress.XtraReports.UI.XRTable()
        Me.GroupHeader1FieldTable1Row = New DevExpress.XtraReports.UI.XRTableRow()
        Me.GroupHeader1XrTableRowLabelCellCreatedDateTime = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellAppLogType = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellAppLogKey = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellAppUserName = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellExecutionTimeSeconds = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellIsFlagged = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellAppLogMessage = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupFooter1 = New DevExpress.XtraReports.UI.GroupFooterBand()
        Me.GroupFooter1FieldTable0 = New DevExpress.XtraReports.UI.XRTable()
        Me.GroupFooter1FieldTable0Row = New DevExpress.XtraReports.UI.XRTableRow()
        Me.GroupFooter1FieldTable1 = New DevExpress.XtraReports.UI.XRTable()
        Me.GroupFooter1FieldTable1Row = New DevExpress.XtraReports.UI.XRTableRow()
        Me.GroupFooter1XrTableRowLabelCellCreatedDateTime = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupFooter1XrTableRowLabelCellAppLogType = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupFooter1XrTableRowLabelCellAppLogKey = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupFooter1XrTableRowLabelCellAppUserName = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupFooter1XrTableRowFieldCellExecutionTimeSeconds = New DevExpress.XtraReports.UI.XRTableCell()
        Dim xrSummary1 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Me.GroupFooter1XrTableRowLabelCellIsFlagged = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupFooter1XrTableRowLabelCellAppLogMessage = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupFooter1XrLine = New DevExpress.XtraReports.UI.XRLine()
        CType(Me.DetailFieldTable0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupHeader1FieldTable0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupHeader1FieldTable1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupFooter1FieldTable0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupFooter1FieldTable1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'PageHeader
        '
        Me.PageHeader.Height = 93
        Me.PageHeader.StylePriority.UseFont = False
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.DetailFieldTable0})
        Me.Detail.Dpi = 254.0!
        Me.Detail.HeightF = 51.99368!
        Me.Detail.HierarchyPrintOptions.Indent = 50.8!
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
        Me.DetailFieldTable0Row.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.DetailXrTableRowFieldCellCreatedDateTime, Me.DetailXrTableRowFieldCellAppLogType, Me.DetailXrTableRowFieldCellAppLogKey, Me.DetailXrTableRowFieldCellAppUserName, Me.DetailXrTableRowFieldCellExecutionTimeSeconds, Me.DetailXrTableRowFieldCellIsFlagged, Me.DetailXrTableRowFieldCellAppLogMessage})
        Me.DetailFieldTable0Row.Name = "DetailFieldTable0Row"
        Me.DetailFieldTable0Row.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 1, 1, 100.0!)
        Me.DetailFieldTable0Row.SnapLineMargin = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 2, 100.0!)
        Me.DetailFieldTable0Row.Weight = 1.0R
        '
        'DetailXrTableRowFieldCellCreatedDateTime
        '
        Me.DetailXrTableRowFieldCellCreatedDateTime.Name = "DetailXrTableRowFieldCellCreatedDateTime"
        Me.DetailXrTableRowFieldCellCreatedDateTime.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellCreatedDateTime.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[CreatedDateTime]")})
        Me.DetailXrTableRowFieldCellCreatedDateTime.Text = "DetailXrTableRowFieldCellCreatedDateTime"
        Me.DetailXrTableRowFieldCellCreatedDateTime.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.DetailXrTableRowFieldCellCreatedDateTime.Weight = 0.04120879R
        '
        'DetailXrTableRowFieldCellAppLogType
        '
        Me.DetailXrTableRowFieldCellAppLogType.Name = "DetailXrTableRowFieldCellAppLogType"
        Me.DetailXrTableRowFieldCellAppLogType.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellAppLogType.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[AppLogType]")})
        Me.DetailXrTableRowFieldCellAppLogType.Text = "DetailXrTableRowFieldCellAppLogType"
        Me.DetailXrTableRowFieldCellAppLogType.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellAppLogType.Weight = 0.04578755R
        '
        'DetailXrTableRowFieldCellAppLogKey
        '
        Me.DetailXrTableRowFieldCellAppLogKey.Name = "DetailXrTableRowFieldCellAppLogKey"
        Me.DetailXrTableRowFieldCellAppLogKey.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellAppLogKey.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[AppLogKey]")})
        Me.DetailXrTableRowFieldCellAppLogKey.Text = "DetailXrTableRowFieldCellAppLogKey"
        Me.DetailXrTableRowFieldCellAppLogKey.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellAppLogKey.Weight = 0.09157509R
        '
        'DetailXrTableRowFieldCellAppUserName
        '
        Me.DetailXrTableRowFieldCellAppUserName.Name = "DetailXrTableRowFieldCellAppUserName"
        Me.DetailXrTableRowFieldCellAppUserName.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellAppUserName.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[AppUserName]")})
        Me.DetailXrTableRowFieldCellAppUserName.Text = "DetailXrTableRowFieldCellAppUserName"
        Me.DetailXrTableRowFieldCellAppUserName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellAppUserName.Weight = 0.04578755R
        '
        'DetailXrTableRowFieldCellExecutionTimeSeconds
        '
        Me.DetailXrTableRowFieldCellExecutionTimeSeconds.Name = "DetailXrTableRowFieldCellExecutionTimeSeconds"
        Me.DetailXrTableRowFieldCellExecutionTimeSeconds.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellExecutionTimeSeconds.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[ExecutionTimeSeconds]")})
        Me.DetailXrTableRowFieldCellExecutionTimeSeconds.Text = "DetailXrTableRowFieldCellExecutionTimeSeconds"
        Me.DetailXrTableRowFieldCellExecutionTimeSeconds.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.DetailXrTableRowFieldCellExecutionTimeSeconds.Weight = 0.07142857R
        Me.DetailXrTableRowFieldCellExecutionTimeSeconds.TextFormatString = "{0:##,###,##0.00}"
        '
        'DetailXrTableRowFieldCellIsFlagged
        '
        Me.DetailXrTableRowFieldCellIsFlagged.Name = "DetailXrTableRowFieldCellIsFlagged"
        Me.DetailXrTableRowFieldCellIsFlagged.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellIsFlagged.Text = "DetailXrTableRowFieldCellIsFlagged"
        Me.DetailXrTableRowFieldCellIsFlagged.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.DetailXrTableRowFieldCellIsFlagged.Weight = 0.04304029R
        Me.DetailXrTableRowFieldCellIsFlagged.Controls.Add(Me.DetailXrTableRowFieldCellIsFlagged_ChkBox)
        '
        'DetailXrTableRowFieldCellIsFlagged_ChkBox
        '
        Me.DetailXrTableRowFieldCellIsFlagged_ChkBox.Name = "DetailXrTableRowFieldCellIsFlagged_ChkBox"
        Me.DetailXrTableRowFieldCellIsFlagged_ChkBox.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "CheckBoxState", "[IsFlagged]")})
        Me.DetailXrTableRowFieldCellIsFlagged_ChkBox.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.DetailXrTableRowFieldCellIsFlagged_ChkBox.GlyphOptions.Alignment = DevExpress.Utils.HorzAlignment.Center
        Me.DetailXrTableRowFieldCellIsFlagged_ChkBox.SizeF = New System.Drawing.SizeF(100.0!, 18.00001!)
        '
        'DetailXrTableRowFieldCellAppLogMessage
        '
        Me.DetailXrTableRowFieldCellAppLogMessage.Name = "DetailXrTableRowFieldCellAppLogMessage"
        Me.DetailXrTableRowFieldCellAppLogMessage.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellAppLogMessage.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[AppLogMessage]")})
        Me.DetailXrTableRowFieldCellAppLogMessage.Text = "DetailXrTableRowFieldCellAppLogMessage"
        Me.DetailXrTableRowFieldCellAppLogMessage.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellAppLogMessage.Weight = 0.06593407R
        '
        'GroupHeader1
        '
        Me.GroupHeader1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.GroupHeader1FieldTable0, Me.GroupHeader1FieldTable1})
        Me.GroupHeader1.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.GroupHeader1.Height = 74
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
        'GroupHeader1FieldTable1
        '
        Me.GroupHeader1FieldTable1.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.GroupHeader1FieldTable1.Location = New System.Drawing.Point(8, 19)
        Me.GroupHeader1FieldTable1.Name = "GroupHeader1FieldTable1"
        Me.GroupHeader1FieldTable1.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 1, 1, 100.0!)
        Me.GroupHeader1FieldTable1.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.GroupHeader1FieldTable1Row})
        Me.GroupHeader1FieldTable1.Size = New System.Drawing.Size(1092, 54)
        '
        'GroupHeader1FieldTable1Row
        '
        Me.GroupHeader1FieldTable1Row.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.GroupHeader1XrTableRowLabelCellCreatedDateTime, Me.GroupHeader1XrTableRowLabelCellAppLogType, Me.GroupHeader1XrTableRowLabelCellAppLogKey, Me.GroupHeader1XrTableRowLabelCellAppUserName, Me.GroupHeader1XrTableRowLabelCellExecutionTimeSeconds, Me.GroupHeader1XrTableRowLabelCellIsFlagged, Me.GroupHeader1XrTableRowLabelCellAppLogMessage})
        Me.GroupHeader1FieldTable1Row.Name = "GroupHeader1FieldTable1Row"
        Me.GroupHeader1FieldTable1Row.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 1, 1, 100.0!)
        Me.GroupHeader1FieldTable1Row.SnapLineMargin = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 2, 100.0!)
        Me.GroupHeader1FieldTable1Row.Weight = 1.0R
        '
        'GroupHeader1XrTableRowLabelCellCreatedDateTime
        '
        Me.GroupHeader1XrTableRowLabelCellCreatedDateTime.Name = "GroupHeader1XrTableRowLabelCellCreatedDateTime"
        Me.GroupHeader1XrTableRowLabelCellCreatedDateTime.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellCreatedDateTime.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellCreatedDateTime.Text = "Created Date Time"
        Me.GroupHeader1XrTableRowLabelCellCreatedDateTime.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.GroupHeader1XrTableRowLabelCellCreatedDateTime.Weight = 0.04120879R
        '
        'GroupHeader1XrTableRowLabelCellAppLogType
        '
        Me.GroupHeader1XrTableRowLabelCellAppLogType.Name = "GroupHeader1XrTableRowLabelCellAppLogType"
        Me.GroupHeader1XrTableRowLabelCellAppLogType.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellAppLogType.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellAppLogType.Text = "App Log Type"
        Me.GroupHeader1XrTableRowLabelCellAppLogType.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.GroupHeader1XrTableRowLabelCellAppLogType.Weight = 0.04578755R
        '
        'GroupHeader1XrTableRowLabelCellAppLogKey
        '
        Me.GroupHeader1XrTableRowLabelCellAppLogKey.Name = "GroupHeader1XrTableRowLabelCellAppLogKey"
        Me.GroupHeader1XrTableRowLabelCellAppLogKey.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellAppLogKey.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellAppLogKey.Text = "App Log Key"
        Me.GroupHeader1XrTableRowLabelCellAppLogKey.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.GroupHeader1XrTableRowLabelCellAppLogKey.Weight = 0.09157509R
        '
        'GroupHeader1XrTableRowLabelCellAppUserName
        '
        Me.GroupHeader1XrTableRowLabelCellAppUserName.Name = "GroupHeader1XrTableRowLabelCellAppUserName"
        Me.GroupHeader1XrTableRowLabelCellAppUserName.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellAppUserName.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellAppUserName.Text = "App User Name"
        Me.GroupHeader1XrTableRowLabelCellAppUserName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.GroupHeader1XrTableRowLabelCellAppUserName.Weight = 0.04578755R
        '
        'GroupHeader1XrTableRowLabelCellExecutionTimeSeconds
        '
        Me.GroupHeader1XrTableRowLabelCellExecutionTimeSeconds.Name = "GroupHeader1XrTableRowLabelCellExecutionTimeSeconds"
        Me.GroupHeader1XrTableRowLabelCellExecutionTimeSeconds.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellExecutionTimeSeconds.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellExecutionTimeSeconds.Text = "Execution Time Seconds"
        Me.GroupHeader1XrTableRowLabelCellExecutionTimeSeconds.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.GroupHeader1XrTableRowLabelCellExecutionTimeSeconds.Weight = 0.07142857R
        '
        'GroupHeader1XrTableRowLabelCellIsFlagged
        '
        Me.GroupHeader1XrTableRowLabelCellIsFlagged.Name = "GroupHeader1XrTableRowLabelCellIsFlagged"
        Me.GroupHeader1XrTableRowLabelCellIsFlagged.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellIsFlagged.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellIsFlagged.Text = "Is Flagged"
        Me.GroupHeader1XrTableRowLabelCellIsFlagged.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.GroupHeader1XrTableRowLabelCellIsFlagged.Weight = 0.04304029R
        '
        'GroupHeader1XrTableRowLabelCellAppLogMessage
        '
        Me.GroupHeader1XrTableRowLabelCellAppLogMessage.Name = "GroupHeader1XrTableRowLabelCellAppLogMessage"
        Me.GroupHeader1XrTableRowLabelCellAppLogMessage.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellAppLogMessage.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellAppLogMessage.Text = "App Log Message"
        Me.GroupHeader1XrTableRowLabelCellAppLogMessage.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.GroupHeader1XrTableRowLabelCellAppLogMessage.Weight = 0.06593407R
        '
        'GroupFooter1
        '
        Me.GroupFooter1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.GroupFooter1FieldTable0, Me.GroupFooter1FieldTable1, Me.GroupFooter1XrLine})
        Me.GroupFooter1.Height = 41
        Me.GroupFooter1.Level = 0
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
        'GroupFooter1FieldTable1
        '
        Me.GroupFooter1FieldTable1.Location = New System.Drawing.Point(8, 19)
        Me.GroupFooter1FieldTable1.Name = "GroupFooter1FieldTable1"
        Me.GroupFooter1FieldTable1.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 1, 1, 100.0!)
        Me.GroupFooter1FieldTable1.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.GroupFooter1FieldTable1Row})
        Me.GroupFooter1FieldTable1.Size = New System.Drawing.Size(1092, 18)
        '
        'GroupFooter1FieldTable1Row
        '
        Me.GroupFooter1FieldTable1Row.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.GroupFooter1XrTableRowLabelCellCreatedDateTime, Me.GroupFooter1XrTableRowLabelCellAppLogType, Me.GroupFooter1XrTableRowLabelCellAppLogKey, Me.GroupFooter1XrTableRowLabelCellAppUserName, Me.GroupFooter1XrTableRowFieldCellExecutionTimeSeconds, Me.GroupFooter1XrTableRowLabelCellIsFlagged, Me.GroupFooter1XrTableRowLabelCellAppLogMessage})
        Me.GroupFooter1FieldTable1Row.Name = "GroupFooter1FieldTable1Row"
        Me.GroupFooter1FieldTable1Row.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 1, 1, 100.0!)
        Me.GroupFooter1FieldTable1Row.SnapLineMargin = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 2, 100.0!)
        Me.GroupFooter1FieldTable1Row.Weight = 1.0R
        '
        'GroupFooter1XrTableRowLabelCellCreatedDateTime
        '
        Me.GroupFooter1XrTableRowLabelCellCreatedDateTime.Name = "GroupFooter1XrTableRowLabelCellCreatedDateTime"
        Me.GroupFooter1XrTableRowLabelCellCreatedDateTime.StylePriority.UseTextAlignment = False
        Me.GroupFooter1XrTableRowLabelCellCreatedDateTime.Text = "GroupFooter1XrTableRowLabelCellCreatedDateTime"
        Me.GroupFooter1XrTableRowLabelCellCreatedDateTime.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.GroupFooter1XrTableRowLabelCellCreatedDateTime.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "")})
        Me.GroupFooter1XrTableRowLabelCellCreatedDateTime.Text = ""
        Me.GroupFooter1XrTableRowLabelCellCreatedDateTime.Visible = False
        Me.GroupFooter1XrTableRowLabelCellCreatedDateTime.Weight = 0.04120879R
        '
        'GroupFooter1XrTableRowLabelCellAppLogType
        '
        Me.GroupFooter1XrTableRowLabelCellAppLogType.Name = "GroupFooter1XrTableRowLabelCellAppLogType"
        Me.GroupFooter1XrTableRowLabelCellAppLogType.StylePriority.UseTextAlignment = False
        Me.GroupFooter1XrTableRowLabelCellAppLogType.Text = "GroupFooter1XrTableRowLabelCellAppLogType"
        Me.GroupFooter1XrTableRowLabelCellAppLogType.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupFooter1XrTableRowLabelCellAppLogType.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "")})
        Me.GroupFooter1XrTableRowLabelCellAppLogType.Text = ""
        Me.GroupFooter1XrTableRowLabelCellAppLogType.Visible = False
        Me.GroupFooter1XrTableRowLabelCellAppLogType.Weight = 0.04578755R
        '
        'GroupFooter1XrTableRowLabelCellAppLogKey
        '
        Me.GroupFooter1XrTableRowLabelCellAppLogKey.Name = "GroupFooter1XrTableRowLabelCellAppLogKey"
        Me.GroupFooter1XrTableRowLabelCellAppLogKey.StylePriority.UseTextAlignment = False
        Me.GroupFooter1XrTableRowLabelCellAppLogKey.Text = "GroupFooter1XrTableRowLabelCellAppLogKey"
        Me.GroupFooter1XrTableRowLabelCellAppLogKey.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupFooter1XrTableRowLabelCellAppLogKey.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "")})
        Me.GroupFooter1XrTableRowLabelCellAppLogKey.Text = ""
        Me.GroupFooter1XrTableRowLabelCellAppLogKey.Visible = False
        Me.GroupFooter1XrTableRowLabelCellAppLogKey.Weight = 0.09157509R
        '
        'GroupFooter1XrTableRowLabelCellAppUserName
        '
        Me.GroupFooter1XrTableRowLabelCellAppUserName.Name = "GroupFooter1XrTableRowLabelCellAppUserName"
        Me.GroupFooter1XrTableRowLabelCellAppUserName.StylePriority.UseTextAlignment = False
        Me.GroupFooter1XrTableRowLabelCellAppUserName.Text = "GroupFooter1XrTableRowLabelCellAppUserName"
        Me.GroupFooter1XrTableRowLabelCellAppUserName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupFooter1XrTableRowLabelCellAppUserName.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "")})
        Me.GroupFooter1XrTableRowLabelCellAppUserName.Text = ""
        Me.GroupFooter1XrTableRowLabelCellAppUserName.Visible = False
        Me.GroupFooter1XrTableRowLabelCellAppUserName.Weight = 0.04578755R
        '
        'GroupFooter1XrTableRowFieldCellExecutionTimeSeconds
        '
        Me.GroupFooter1XrTableRowFieldCellExecutionTimeSeconds.Name = "GroupFooter1XrTableRowFieldCellExecutionTimeSeconds"
        Me.GroupFooter1XrTableRowFieldCellExecutionTimeSeconds.StylePriority.UseTextAlignment = False
        Me.GroupFooter1XrTableRowFieldCellExecutionTimeSeconds.Text = "GroupFooter1XrTableRowFieldCellExecutionTimeSeconds"
        Me.GroupFooter1XrTableRowFieldCellExecutionTimeSeconds.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.GroupFooter1XrTableRowFieldCellExecutionTimeSeconds.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([ExecutionTimeSeconds])")})
        xrSummary1.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.GroupFooter1XrTableRowFieldCellExecutionTimeSeconds.Summary = xrSummary1
        Me.GroupFooter1XrTableRowFieldCellExecutionTimeSeconds.TextFormatString = "{0:##,###,##0.00}"
        Me.GroupFooter1XrTableRowFieldCellExecutionTimeSeconds.Weight = 0.07142857R
        '
        'GroupFooter1XrTableRowLabelCellIsFlagged
        '
        Me.GroupFooter1XrTableRowLabelCellIsFlagged.Name = "GroupFooter1XrTableRowLabelCellIsFlagged"
        Me.GroupFooter1XrTableRowLabelCellIsFlagged.StylePriority.UseTextAlignment = False
        Me.GroupFooter1XrTableRowLabelCellIsFlagged.Text = "GroupFooter1XrTableRowLabelCellIsFlagged"
        Me.GroupFooter1XrTableRowLabelCellIsFlagged.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.GroupFooter1XrTableRowLabelCellIsFlagged.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "")})
        Me.GroupFooter1XrTableRowLabelCellIsFlagged.Text = ""
        Me.GroupFooter1XrTableRowLabelCellIsFlagged.Visible = False
        Me.GroupFooter1XrTableRowLabelCellIsFlagged.Weight = 0.04304029R
        '
        'GroupFooter1XrTableRowLabelCellAppLogMessage
        '
        Me.GroupFooter1XrTableRowLabelCellAppLogMessage.Name = "GroupFooter1XrTableRowLabelCellAppLogMessage"
        Me.GroupFooter1XrTableRowLabelCellAppLogMessage.StylePriority.UseTextAlignment = False
        Me.GroupFooter1XrTableRowLabelCellAppLogMessage.Text = "GroupFooter1XrTableRowLabelCellAppLogMessage"
        Me.GroupFooter1XrTableRowLabelCellAppLogMessage.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupFooter1XrTableRowLabelCellAppLogMessage.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "")})
        Me.GroupFooter1XrTableRowLabelCellAppLogMessage.Text = ""
        Me.GroupFooter1XrTableRowLabelCellAppLogMessage.Visible = False
        Me.GroupFooter1XrTableRowLabelCellAppLogMessage.Weight = 0.06593407R
        '
        'GroupFooter1XrLine
        '
        Me.GroupFooter1XrLine.Location = New System.Drawing.Point(8, 39)
        Me.GroupFooter1XrLine.Name = "GroupFooter1XrLine"
        Me.GroupFooter1XrLine.Size = New System.Drawing.Size(1092, 8)
        '
        'AppLog
        '
        Me.Dpi = 254.0!
        Me.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.Landscape = True
        Me.PageHeight = 2100
        Me.PageWidth = 2970
        Me.PaperKind = System.Drawing.Printing.PaperKind.A4
        Me.ReportUnit = DevExpress.XtraReports.UI.ReportUnit.TenthsOfAMillimeter
        Me.SnapGridSize = 25.0!
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.GroupHeader1, Me.GroupFooter1})
        Me.Version = "22.1"
        Me.Controls.SetChildIndex(Me.GroupHeader1, 0)
        Me.Controls.SetChildIndex(Me.GroupFooter1, 0)
        Me.Controls.SetChildIndex(Me.PageHeader, 0)
        Me.Controls.SetChildIndex(Me.Detail, 0)
        CType(Me.DetailFieldTable0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupHeader1FieldTable0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupHeader1FieldTable1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupFooter1FieldTable0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupFooter1FieldTable1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    Friend WithEvents DetailFieldTable0 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents DetailFieldTable0Row As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents DetailXrTableRowFieldCellCreatedDateTime As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellAppLogType As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellAppLogKey As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellAppUserName As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellExecutionTimeSeconds As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellIsFlagged As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellIsFlagged_ChkBox As DevExpress.XtraReports.UI.XRCheckBox
    Friend WithEvents DetailXrTableRowFieldCellAppLogMessage As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents GroupHeader1FieldTable0 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents GroupHeader1FieldTable0Row As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents GroupHeader1FieldTable1 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents GroupHeader1FieldTable1Row As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents GroupHeader1XrTableRowLabelCellCreatedDateTime As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellAppLogType As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellAppLogKey As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellAppUserName As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellExecutionTimeSeconds As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellIsFlagged As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellAppLogMessage As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupFooter1 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents GroupFooter1FieldTable0 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents GroupFooter1FieldTable0Row As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents GroupFooter1FieldTable1 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents GroupFooter1FieldTable1Row As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents GroupFooter1XrTableRowLabelCellCreatedDateTime As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupFooter1XrTableRowLabelCellAppLogType As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupFooter1XrTableRowLabelCellAppLogKey As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupFooter1XrTableRowLabelCellAppUserName As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupFooter1XrTableRowFieldCellExecutionTimeSeconds As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupFooter1XrTableRowLabelCellIsFlagged As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupFooter1XrTableRowLabelCellAppLogMessage As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupFooter1XrLine As DevExpress.XtraReports.UI.XRLine
End Class
End Namespace
