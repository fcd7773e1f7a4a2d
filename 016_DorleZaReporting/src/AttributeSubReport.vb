' Prints attribute rows as two-line cells in a DevExpress subreport, with the type description
' above its value, laid out in two columns that fill across and then down. The constructor runs
' the designer layout, then adds an ascending sort on AttributeTypeSortOrder and binds the
' description cell. At print time, Detail_BeforePrint drops any row with a blank Attribute.
' XrTableCell1_BeforePrint then relabels "Grower" as "Supplier". Both handlers read the row being
' printed through GetCurrentColumnValue.
Imports System.Drawing.Printing
Imports DevExpress.XtraReports.UI

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Public Class AttributeSubReport
    Inherits DevExpress.XtraReports.UI.XtraReport

#Region "GENERATED CODE"

    'XtraReport overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The components container is released only on managed disposal and only if the designer
        ' created it.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' Required by the Report Designer
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Required method for Designer support - do not modify 
    ''' the contents of this method with the code editor.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.XrTable1 = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow1 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell1 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow2 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell3 = New DevExpress.XtraReports.UI.XRTableCell()
        CType(Me.XrTable1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'TopMargin
        '
        Me.TopMargin.HeightF = 0.0!
        Me.TopMargin.Name = "TopMargin"
        '
        'BottomMargin
        '
        Me.BottomMargin.HeightF = 2.0!
        Me.BottomMargin.Name = "BottomMargin"
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrTable1})
        Me.Detail.HeightF = 62.91666!
        Me.Detail.MultiColumn.ColumnCount = 2
        Me.Detail.MultiColumn.Layout = DevExpress.XtraPrinting.ColumnLayout.AcrossThenDown
        Me.Detail.MultiColumn.Mode = DevExpress.XtraReports.UI.MultiColumnMode.UseColumnCount
        Me.Detail.Name = "Detail"
        '
        'XrTable1
        '
        Me.XrTable1.LocationFloat = New DevExpress.Utils.PointFloat(3.5556!, 12.91666!)
        Me.XrTable1.Name = "XrTable1"
        Me.XrTable1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 96.0!)
        Me.XrTable1.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow1, Me.XrTableRow2})
        Me.XrTable1.SizeF = New System.Drawing.SizeF(309.736!, 50.0!)
        '
        'XrTableRow1
        '
        Me.XrTableRow1.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell1})
        Me.XrTableRow1.Name = "XrTableRow1"
        Me.XrTableRow1.Weight = 1.0R
        '
        'XrTableCell1
        '
        Me.XrTableCell1.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.XrTableCell1.Multiline = True
        Me.XrTableCell1.Name = "XrTableCell1"
        Me.XrTableCell1.Padding = New DevExpress.XtraPrinting.PaddingInfo(4, 2, 0, 0, 100.0!)
        Me.XrTableCell1.StylePriority.UseBorders = False
        Me.XrTableCell1.StylePriority.UsePadding = False
        Me.XrTableCell1.StylePriority.UseTextAlignment = False
        Me.XrTableCell1.Text = "[AttributeTypeDescription]"
        Me.XrTableCell1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.XrTableCell1.Weight = 1.712841380300077R
        '
        'XrTableRow2
        '
        Me.XrTableRow2.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell3})
        Me.XrTableRow2.Name = "XrTableRow2"
        Me.XrTableRow2.Weight = 1.0R
        '
        'XrTableCell3
        '
        Me.XrTableCell3.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.XrTableCell3.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTableCell3.Multiline = True
        Me.XrTableCell3.Name = "XrTableCell3"
        Me.XrTableCell3.Padding = New DevExpress.XtraPrinting.PaddingInfo(4, 2, 0, 0, 100.0!)
        Me.XrTableCell3.StylePriority.UseBorders = False
        Me.XrTableCell3.StylePriority.UseFont = False
        Me.XrTableCell3.StylePriority.UsePadding = False
        Me.XrTableCell3.StylePriority.UseTextAlignment = False
        Me.XrTableCell3.Text = "[Attribute]"
        Me.XrTableCell3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell3.Weight = 1.7128413803000773R
        '
        'AttributeSubReport
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.TopMargin, Me.BottomMargin, Me.Detail})
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margins = New System.Drawing.Printing.Margins(0, 2, 0, 2)
        Me.PageWidth = 667
        Me.PaperKind = System.Drawing.Printing.PaperKind.Custom
        Me.Version = "20.2"
        CType(Me.XrTable1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    Friend WithEvents TopMargin As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMargin As DevExpress.XtraReports.UI.BottomMarginBand
    ''' <summary>
    ''' Detail must stay WithEvents, or the Handles clause on Detail_BeforePrint no longer attaches.
    ''' </summary>
    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents XrTable1 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow1 As DevExpress.XtraReports.UI.XRTableRow
    ''' <summary>
    ''' WithEvents is what lets XrTableCell1_BeforePrint hook this cell.
    ''' </summary>
    Friend WithEvents XrTableCell1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow2 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell3 As DevExpress.XtraReports.UI.XRTableCell

#End Region

    ''' <summary>
    ''' Two columns fill across then down. Rows print in ascending AttributeTypeSortOrder, whatever
    ''' order the data source supplies.
    ''' </summary>
    Public Sub New()

        'This call is required by the designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        Me.Detail.SortFields.AddRange(New GroupField() {New GroupField("AttributeTypeSortOrder", XRColumnSortOrder.Ascending)})
        ' The description text comes from this binding, and XrTableCell1_BeforePrint may overwrite
        ' it when the cell prints.
        Me.XrTableCell1.DataBindings.AddRange(New XRBinding() {New XRBinding("Text", Nothing, "AttributeTypeDescription")})

    End Sub

    Private Sub Detail_BeforePrint(sender As Object, e As PrintEventArgs) Handles Detail.BeforePrint
        Dim attribute As String
        ' The column value arrives as Object and is converted to String implicitly here.
        attribute = Me.GetCurrentColumnValue("Attribute")

        ' Cancelling the band drops the whole row, so a type with a blank or whitespace-only value
        ' takes no cell.
        If String.IsNullOrWhiteSpace(attribute) Or String.IsNullOrEmpty(attribute) Then e.Cancel = True
    End Sub

    Private Sub XrTableCell1_BeforePrint(sender As Object, e As PrintEventArgs) Handles XrTableCell1.BeforePrint
        Dim attributeDescription As String
        Dim objCell As XRTableCell

        attributeDescription = Me.GetCurrentColumnValue("AttributeTypeDescription")
        ' sender is the cell raising the event, so the new text lands on XrTableCell1.
        objCell = CType(sender, DevExpress.XtraReports.UI.XRTableCell)

        ' Only the printed text changes, and only on an exact "Grower" match. The data value stays
        ' the same.
        If attributeDescription = "Grower" Then
            objCell.Text = "Supplier"
        End If

    End Sub

End Class
