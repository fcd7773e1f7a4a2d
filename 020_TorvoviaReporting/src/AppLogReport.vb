' Prints the rows of the vw_AppLog view as a six-column table in a landscape report, one detail
' row per record, under a bold column-header table in the page header. InitializeComponent builds
' both tables and binds each detail cell's Text to a vw_AppLog column. It then points DataSource,
' DataMember and DataAdapter at the dataset and its table adapter, so the report reads its rows
' from that table.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DevExpress.XtraReports.UI

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Public Class AppLogReport
    Inherits BaseReportLandscape

    ''' <summary>
    ''' InitializeComponent assigns ReportTitle after the base constructor has already received
    ''' szReportTitle.
    ''' </summary>
    Public Sub New(ByVal sysargs As ISystemArguments, ByVal szReportTitle As String)
        ' Detail and PageHeader come from BaseReportLandscape, so the base constructor must run
        ' before InitializeComponent adds tables to those bands.
        MyBase.New(sysargs, szReportTitle)
        InitializeComponent()
    End Sub

#Region " Component Designer generated code "

    'Component overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on an explicit Dispose, while the base is disposed on both
        ' paths.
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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.AppLogReportDatasource1 = New Torvovia.Reporting.AppLogReportDataSource()
        Me.vw_AppLogTableAdapter = New Torvovia.Reporting.AppLogReportDataSourceTableAdapters.vw_AppLogTableAdapter()
        Me.DetailXrTable = New DevExpress.XtraReports.UI.XRTable()
        Me.DetailXrTableRow = New DevExpress.XtraReports.UI.XRTableRow()
        Me.DetailXrTableRowCellCreatedDateTime = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellAppLogType = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellAppLogKey = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellAppUserName = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellExecutionTimeSeconds = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellIsFlagged = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTable = New DevExpress.XtraReports.UI.XRTable()
        Me.Group1HeaderXrTableRow = New DevExpress.XtraReports.UI.XRTableRow()
        Me.Group1HeaderXrTableRowCellCreatedDateTime = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellAppLogType = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellAppLogKey = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellAppUserName = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellExecutionTimeSeconds = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellIsFlagged = New DevExpress.XtraReports.UI.XRTableCell()
        CType(Me.AppLogReportDatasource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DetailXrTable, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Group1HeaderXrTable, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.DetailXrTable})
        Me.Detail.HeightF = 18.0!
        '
        'PageHeader
        '
        Me.PageHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.Group1HeaderXrTable})
        Me.PageHeader.HeightF = 99.62502!
        Me.PageHeader.StylePriority.UseFont = False
        Me.PageHeader.Controls.SetChildIndex(Me.Group1HeaderXrTable, 0)
        '
        'AppLogReportDatasource1
        '
        Me.AppLogReportDatasource1.DataSetName = "AppLogReportDatasource"
        Me.AppLogReportDatasource1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'vw_AppLogTableAdapter
        '
        Me.vw_AppLogTableAdapter.ClearBeforeFill = True
        '
        'DetailXrTable
        '
        Me.DetailXrTable.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.DetailXrTable.LocationFloat = New DevExpress.Utils.PointFloat(8.0!, 0.0!)
        Me.DetailXrTable.Name = "DetailXrTable"
        Me.DetailXrTable.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.DetailXrTableRow})
        Me.DetailXrTable.SizeF = New System.Drawing.SizeF(1092.0!, 17.0!)
        Me.DetailXrTable.StylePriority.UseBorders = False
        '
        'DetailXrTableRow
        '
        Me.DetailXrTableRow.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.DetailXrTableRowCellCreatedDateTime, Me.DetailXrTableRowCellAppLogType, Me.DetailXrTableRowCellAppLogKey, Me.DetailXrTableRowCellAppUserName, Me.DetailXrTableRowCellExecutionTimeSeconds, Me.DetailXrTableRowCellIsFlagged})
        Me.DetailXrTableRow.Name = "DetailXrTableRow"
        Me.DetailXrTableRow.Weight = 1.0R
        '
        'DetailXrTableRowCellCreatedDateTime
        '
        Me.DetailXrTableRowCellCreatedDateTime.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_AppLog.CreatedDateTime", "{0:d/MM/yyyy h:mm tt}")})
        Me.DetailXrTableRowCellCreatedDateTime.Name = "DetailXrTableRowCellCreatedDateTime"
        Me.DetailXrTableRowCellCreatedDateTime.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellCreatedDateTime.Text = "DetailXrTableRowCellCreatedDateTime"
        Me.DetailXrTableRowCellCreatedDateTime.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.DetailXrTableRowCellCreatedDateTime.Weight = 0.7065972646077474R
        '
        'DetailXrTableRowCellAppLogType
        '
        Me.DetailXrTableRowCellAppLogType.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_AppLog.AppLogType")})
        Me.DetailXrTableRowCellAppLogType.Name = "DetailXrTableRowCellAppLogType"
        Me.DetailXrTableRowCellAppLogType.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellAppLogType.Text = "DetailXrTableRowCellAppLogType"
        Me.DetailXrTableRowCellAppLogType.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowCellAppLogType.Weight = 0.7281247456868489R
        '
        'DetailXrTableRowCellAppLogKey
        '
        Me.DetailXrTableRowCellAppLogKey.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_AppLog.AppLogKey")})
        Me.DetailXrTableRowCellAppLogKey.Name = "DetailXrTableRowCellAppLogKey"
        Me.DetailXrTableRowCellAppLogKey.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellAppLogKey.Text = "DetailXrTableRowCellAppLogKey"
        Me.DetailXrTableRowCellAppLogKey.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowCellAppLogKey.Weight = 0.8279518127441406R
        '
        'DetailXrTableRowCellAppUserName
        '
        Me.DetailXrTableRowCellAppUserName.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_AppLog.AppUserName")})
        Me.DetailXrTableRowCellAppUserName.Name = "DetailXrTableRowCellAppUserName"
        Me.DetailXrTableRowCellAppUserName.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellAppUserName.Text = "DetailXrTableRowCellAppUserName"
        Me.DetailXrTableRowCellAppUserName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowCellAppUserName.Weight = 0.6196174621582031R
        '
        'DetailXrTableRowCellExecutionTimeSeconds
        '
        Me.DetailXrTableRowCellExecutionTimeSeconds.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_AppLog.ExecutionTimeSeconds", "{0:n2}")})
        Me.DetailXrTableRowCellExecutionTimeSeconds.Name = "DetailXrTableRowCellExecutionTimeSeconds"
        Me.DetailXrTableRowCellExecutionTimeSeconds.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellExecutionTimeSeconds.Text = "DetailXrTableRowCellExecutionTimeSeconds"
        Me.DetailXrTableRowCellExecutionTimeSeconds.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.DetailXrTableRowCellExecutionTimeSeconds.Weight = 0.6388890584309895R
        '
        'DetailXrTableRowCellIsFlagged
        '
        Me.DetailXrTableRowCellIsFlagged.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_AppLog.IsFlagged")})
        Me.DetailXrTableRowCellIsFlagged.Name = "DetailXrTableRowCellIsFlagged"
        Me.DetailXrTableRowCellIsFlagged.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellIsFlagged.Text = "DetailXrTableRowCellIsFlagged"
        Me.DetailXrTableRowCellIsFlagged.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        Me.DetailXrTableRowCellIsFlagged.Weight = 1.0288196563720702R
        '
        'Group1HeaderXrTable
        '
        Me.Group1HeaderXrTable.LocationFloat = New DevExpress.Utils.PointFloat(7.000001!, 57.99999!)
        Me.Group1HeaderXrTable.Name = "Group1HeaderXrTable"
        Me.Group1HeaderXrTable.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.Group1HeaderXrTableRow})
        Me.Group1HeaderXrTable.SizeF = New System.Drawing.SizeF(1092.0!, 34.0!)
        '
        'Group1HeaderXrTableRow
        '
        Me.Group1HeaderXrTableRow.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.Group1HeaderXrTableRowCellCreatedDateTime, Me.Group1HeaderXrTableRowCellAppLogType, Me.Group1HeaderXrTableRowCellAppLogKey, Me.Group1HeaderXrTableRowCellAppUserName, Me.Group1HeaderXrTableRowCellExecutionTimeSeconds, Me.Group1HeaderXrTableRowCellIsFlagged})
        Me.Group1HeaderXrTableRow.Name = "Group1HeaderXrTableRow"
        Me.Group1HeaderXrTableRow.Weight = 1.0R
        '
        'Group1HeaderXrTableRowCellCreatedDateTime
        '
        Me.Group1HeaderXrTableRowCellCreatedDateTime.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellCreatedDateTime.Name = "Group1HeaderXrTableRowCellCreatedDateTime"
        Me.Group1HeaderXrTableRowCellCreatedDateTime.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellCreatedDateTime.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellCreatedDateTime.Text = "Created Date Time"
        Me.Group1HeaderXrTableRowCellCreatedDateTime.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.Group1HeaderXrTableRowCellCreatedDateTime.Weight = 0.6998290389623397R
        '
        'Group1HeaderXrTableRowCellAppLogType
        '
        Me.Group1HeaderXrTableRowCellAppLogType.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellAppLogType.Name = "Group1HeaderXrTableRowCellAppLogType"
        Me.Group1HeaderXrTableRowCellAppLogType.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellAppLogType.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellAppLogType.Text = "App Log Type"
        Me.Group1HeaderXrTableRowCellAppLogType.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.Group1HeaderXrTableRowCellAppLogType.Weight = 0.7169230769230769R
        '
        'Group1HeaderXrTableRowCellAppLogKey
        '
        Me.Group1HeaderXrTableRowCellAppLogKey.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellAppLogKey.Name = "Group1HeaderXrTableRowCellAppLogKey"
        Me.Group1HeaderXrTableRowCellAppLogKey.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellAppLogKey.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellAppLogKey.Text = "App Log Key"
        Me.Group1HeaderXrTableRowCellAppLogKey.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.Group1HeaderXrTableRowCellAppLogKey.Weight = 0.8152138421474359R
        '
        'Group1HeaderXrTableRowCellAppUserName
        '
        Me.Group1HeaderXrTableRowCellAppUserName.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellAppUserName.Name = "Group1HeaderXrTableRowCellAppUserName"
        Me.Group1HeaderXrTableRowCellAppUserName.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellAppUserName.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellAppUserName.Text = "App User Name"
        Me.Group1HeaderXrTableRowCellAppUserName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.Group1HeaderXrTableRowCellAppUserName.Weight = 0.6100853866185897R
        '
        'Group1HeaderXrTableRowCellExecutionTimeSeconds
        '
        Me.Group1HeaderXrTableRowCellExecutionTimeSeconds.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellExecutionTimeSeconds.Name = "Group1HeaderXrTableRowCellExecutionTimeSeconds"
        Me.Group1HeaderXrTableRowCellExecutionTimeSeconds.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellExecutionTimeSeconds.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellExecutionTimeSeconds.Text = "Execution Time (Sec)"
        Me.Group1HeaderXrTableRowCellExecutionTimeSeconds.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.Group1HeaderXrTableRowCellExecutionTimeSeconds.Weight = 0.6290597455929483R
        '
        'Group1HeaderXrTableRowCellIsFlagged
        '
        Me.Group1HeaderXrTableRowCellIsFlagged.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellIsFlagged.Name = "Group1HeaderXrTableRowCellIsFlagged"
        Me.Group1HeaderXrTableRowCellIsFlagged.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellIsFlagged.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellIsFlagged.Text = "Is Flagged"
        Me.Group1HeaderXrTableRowCellIsFlagged.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.Group1HeaderXrTableRowCellIsFlagged.Weight = 1.0088889097556093R
        '
        'AppLogReport
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.PageHeader})
        Me.DataAdapter = Me.vw_AppLogTableAdapter
        Me.DataMember = "vw_AppLog"
        Me.DataSource = Me.AppLogReportDatasource1
        Me.ReportTitle = "App Log Report"
        Me.Version = "11.1"
        CType(Me.AppLogReportDatasource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DetailXrTable, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Group1HeaderXrTable, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

#End Region

    ''' <summary>
    ''' ClearBeforeFill is set on this adapter, so each fill of vw_AppLog replaces the rows instead
    ''' of appending to them.
    ''' </summary>
    Friend WithEvents AppLogReportDatasource1 As Torvovia.Reporting.AppLogReportDataSource
    ''' <summary>
    ''' This adapter is the report's DataAdapter, and it fills the vw_AppLog table named by
    ''' DataMember.
    ''' </summary>
    Friend WithEvents vw_AppLogTableAdapter As Torvovia.Reporting.AppLogReportDataSourceTableAdapters.vw_AppLogTableAdapter

#Region " Report Objects "

    ''' <summary>
    ''' Detail and header cells pair up by position, so adding, removing or reordering a column
    ''' means changing both rows in the same order.
    ''' </summary>
    Friend WithEvents DetailXrTable As DevExpress.XtraReports.UI.XRTable
    ''' <summary>
    ''' Cell weights are relative widths within the 1092-wide table. The detail weights sum to about
    ''' 4.55, so CreatedDateTime gets about 1092 × 0.707 / 4.55 ≈ 170.
    ''' </summary>
    Friend WithEvents DetailXrTableRow As DevExpress.XtraReports.UI.XRTableRow
    ''' <summary>
    ''' The format prints the day without a leading zero, the month as two digits, and a 12-hour
    ''' time with an AM/PM designator.
    ''' </summary>
    Friend WithEvents DetailXrTableRowCellCreatedDateTime As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowCellAppLogType As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowCellAppLogKey As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowCellAppUserName As DevExpress.XtraReports.UI.XRTableCell
    ''' <summary>
    ''' Bound with {0:n2}, so 1234.5 seconds prints as 1,234.50 in an English culture.
    ''' </summary>
    Friend WithEvents DetailXrTableRowCellExecutionTimeSeconds As DevExpress.XtraReports.UI.XRTableCell
    ''' <summary>
    ''' This cell is bound without a format string, so it shows the value's default text.
    ''' </summary>
    Friend WithEvents DetailXrTableRowCellIsFlagged As DevExpress.XtraReports.UI.XRTableCell
    ''' <summary>
    ''' The header table spans y 58 to 92 inside the 99.6-high page header. SetChildIndex gives it
    ''' index 0 among that band's controls.
    ''' </summary>
    Friend WithEvents Group1HeaderXrTable As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents Group1HeaderXrTableRow As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents Group1HeaderXrTableRowCellCreatedDateTime As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Group1HeaderXrTableRowCellAppLogType As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Group1HeaderXrTableRowCellAppLogKey As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Group1HeaderXrTableRowCellAppUserName As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Group1HeaderXrTableRowCellExecutionTimeSeconds As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Group1HeaderXrTableRowCellIsFlagged As DevExpress.XtraReports.UI.XRTableCell

#End Region

End Class
