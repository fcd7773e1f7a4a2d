Imports Torvovia.Core.LogicClasses
Imports Torvovia.Reporting
Imports Torvovia.Interfaces
Imports DorleZa.BusinessObjects
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraExport
Imports DevExpress.XtraCharts
Imports DorleZa.Interfaces
Imports DorleZa.ApplicationLogic
Imports Torvovia.Core

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PurchaseOrderPivotReport
    Inherits BaseReportPortrait

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PurchaseOrderPivotReport))
        Me.PurchaseOrderPivotReportDatasource1 = New DorleZa.Reporting.PurchaseOrderPivotReportDataSource()
        Me.DetailFieldTable0 = New DevExpress.XtraReports.UI.XRTable()
        Me.DetailFieldTable0Row = New DevExpress.XtraReports.UI.XRTableRow()
        CType(Me.PurchaseOrderPivotReportDatasource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DetailFieldTable0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'PageHeader
        '
        Me.PageHeader.Height = 59
        Me.PageHeader.StylePriority.UseFont = False
        '
        'PurchaseOrderPivotReportDatasource1
        '
        Me.PurchaseOrderPivotReportDatasource1.DataSetName = "PurchaseOrderPivotReportDatasource"
        Me.PurchaseOrderPivotReportDatasource1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'DetailFieldTable0
        '
        Me.DetailFieldTable0.Location = New System.Drawing.Point(8, 0)
        Me.DetailFieldTable0.Name = "DetailFieldTable0"
        Me.DetailFieldTable0.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 1, 1, 100)
        Me.DetailFieldTable0.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.DetailFieldTable0Row})
        Me.DetailFieldTable0.Size = New System.Drawing.Size(575, 18)
        '
        'DetailFieldTable0Row
        '
        Me.DetailFieldTable0Row.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {})
        Me.DetailFieldTable0Row.Name = "DetailFieldTable0Row"
        Me.DetailFieldTable0Row.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 1, 1, 100)
        Me.DetailFieldTable0Row.SnapLineMargin = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 2, 100)
        Me.DetailFieldTable0Row.Weight = 1.0R
        '
        'PurchaseOrderPivotReport
        '
        Me.Version = "10.2"
        Me.Controls.SetChildIndex(Me.PageHeader, 0)
        Me.Controls.SetChildIndex(Me.Detail, 0)
        CType(Me.PurchaseOrderPivotReportDatasource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DetailFieldTable0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Friend WithEvents PurchaseOrderPivotReportDatasource1 As PurchaseOrderPivotReportDataSource
    Friend WithEvents DetailFieldTable0 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents DetailFieldTable0Row As DevExpress.XtraReports.UI.XRTableRow

End Class
