<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class PutOutPivotReport
    Inherits Torvovia.Reporting.BaseReportPortrait

    'Required by the Print Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Print Designer
    'It can be modified using the Print Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Print Designer
    'It can be modified using the Print Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PutOutPivotReport))
        Me.PutOutPivotReportDatasource1 = New DorleZa.Reporting.PutOutPivotReportDataSource()
        Me.vw_SeedBatchPutOutPivotTableAdapter = New DorleZa.Reporting.PutOutPivotReportDataSourceTableAdapters.vw_SeedBatchPutOutPivotTableAdapter()
        Me.DetailXrTable = New DevExpress.XtraReports.UI.XRTable()
        Me.DetailXrTableRow = New DevExpress.XtraReports.UI.XRTableRow()
        CType(Me.PutOutPivotReportDatasource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DetailXrTable, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'PageHeader
        '
        Me.PageHeader.Height = 59
        Me.PageHeader.StylePriority.UseFont = False
        '
        'PutOutPivotReportDatasource1
        '
        Me.PutOutPivotReportDatasource1.DataSetName = "PutOutPivotReportDatasource"
        Me.PutOutPivotReportDatasource1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'vw_SeedBatchPutOutPivotTableAdapter
        '
        Me.vw_SeedBatchPutOutPivotTableAdapter.ClearBeforeFill = True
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
        Me.DetailXrTableRow.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell(-1) {})
        Me.DetailXrTableRow.Name = "DetailXrTableRow"
        Me.DetailXrTableRow.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 1, 1, 100.0!)
        Me.DetailXrTableRow.SnapLineMargin = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 2, 100.0!)
        Me.DetailXrTableRow.Weight = 1.0R
        '
        'PutOutPivotReport
        '
        Me.Version = "10.2"
        Me.Controls.SetChildIndex(Me.PageHeader, 0)
        Me.Controls.SetChildIndex(Me.Detail, 0)
        CType(Me.PutOutPivotReportDatasource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DetailXrTable, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    Friend WithEvents PutOutPivotReportDatasource1 As PutOutPivotReportDataSource
    Friend WithEvents vw_SeedBatchPutOutPivotTableAdapter As PutOutPivotReportDataSourceTableAdapters.vw_SeedBatchPutOutPivotTableAdapter
    Friend WithEvents DetailXrTable As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents DetailXrTableRow As DevExpress.XtraReports.UI.XRTableRow
End Class
