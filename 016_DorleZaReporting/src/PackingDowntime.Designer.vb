<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PackingDowntime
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PackingDowntime))
        Me.DetailXrTable = New DevExpress.XtraReports.UI.XRTable()
        Me.DetailXrTableRow = New DevExpress.XtraReports.UI.XRTableRow()
        CType(Me.DetailXrTable, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'PageHeader
        '
        Me.PageHeader.Height = 59
        Me.PageHeader.StylePriority.UseFont = False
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
        Me.DetailXrTableRow.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {})
        Me.DetailXrTableRow.Name = "DetailXrTableRow"
        Me.DetailXrTableRow.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 1, 1, 100.0!)
        Me.DetailXrTableRow.SnapLineMargin = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 2, 100.0!)
        Me.DetailXrTableRow.Weight = 1.0R
        '
        'PackingDowntime
        '
        Me.Version = "10.2"
        Me.Controls.SetChildIndex(Me.PageHeader, 0)
        Me.Controls.SetChildIndex(Me.Detail, 0)
        CType(Me.DetailXrTable, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Friend WithEvents DetailXrTable As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents DetailXrTableRow As DevExpress.XtraReports.UI.XRTableRow
End Class
