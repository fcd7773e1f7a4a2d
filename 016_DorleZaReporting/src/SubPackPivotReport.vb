' Defines a portrait report built on the shared base report. It adds a typed data set and a
' one-row table whose row starts with no cells. The constructor passes the system arguments and
' title to the base, then sets the inherited header height and band order.
Imports Torvovia.Interfaces
Imports DevExpress.XtraReports.UI
Imports DorleZa.BusinessObjects
Imports DevExpress.XtraPivotGrid

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Public Class SubPackPivotReport
    Inherits Torvovia.Reporting.BaseReportPortrait

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components is never assigned in this class, so it can be Nothing here.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Sits outside the If, so the base class releases its own resources on both disposal
        ' paths.
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SubPackPivotReport))
        Me.SubPackPivotReportDatasource1 = New DorleZa.Reporting.SubPackPivotReportDataSource()
        Me.DetailXrTable = New DevExpress.XtraReports.UI.XRTable()
        Me.DetailXrTableRow = New DevExpress.XtraReports.UI.XRTableRow()
        CType(Me.SubPackPivotReportDatasource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DetailXrTable, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'PageHeader
        '
        Me.PageHeader.Height = 59
        Me.PageHeader.StylePriority.UseFont = False
        '
        'SubPackPivotReportDatasource1
        '
        Me.SubPackPivotReportDatasource1.DataSetName = "SubPackPivotReportDatasource"
        Me.SubPackPivotReportDatasource1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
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
        'SubPackPivotReport
        '
        Me.Version = "10.2"
        Me.Controls.SetChildIndex(Me.PageHeader, 0)
        Me.Controls.SetChildIndex(Me.Detail, 0)
        CType(Me.SubPackPivotReportDatasource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DetailXrTable, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Friend WithEvents SubPackPivotReportDatasource1 As SubPackPivotReportDataSource
    Friend WithEvents DetailXrTable As DevExpress.XtraReports.UI.XRTable
    ''' <summary>
    ''' After InitializeComponent this row holds an empty cell array, so it shows nothing until
    ''' cells are added.
    ''' </summary>
    Friend WithEvents DetailXrTableRow As DevExpress.XtraReports.UI.XRTableRow

    Public Sub New(ByVal sysargs As ISystemArguments, ByVal szReportTitle As String)
        ' The base constructor runs first so the inherited PageHeader and Detail bands exist
        ' before InitializeComponent sets their height and order.
        MyBase.New(sysargs, szReportTitle)

        InitializeComponent()

    End Sub

End Class
