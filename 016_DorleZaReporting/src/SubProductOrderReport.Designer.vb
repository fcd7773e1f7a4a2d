<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SubProductOrderReport
    Inherits DevExpress.XtraReports.UI.XtraReport

    'XtraReport overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Designer
    'It can be modified using the Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        Me.Vw_SubPackReportTableAdapter = New DorleZa.Reporting.SubPackReportDataSourceTableAdapters.vw_SubPackReportTableAdapter()
        Me.SubProductOrderReportDataSource1 = New DorleZa.Reporting.SubProductOrderReportDataSource()
        Me.Vw_SubProductOrderReportTableAdapter = New DorleZa.Reporting.SubProductOrderReportDataSourceTableAdapters.vw_SubProductOrderReportTableAdapter()
        Me.GroupHeader1 = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.XrSubCut = New DevExpress.XtraReports.UI.XRSubreport()
        Me.GroupHeader2 = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.XrSubLiving = New DevExpress.XtraReports.UI.XRSubreport()
        CType(Me.SubProductOrderReportDataSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.HeightF = 2.0!
        Me.Detail.Name = "Detail"
        Me.Detail.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.Detail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'TopMargin
        '
        Me.TopMargin.HeightF = 0.0!
        Me.TopMargin.Name = "TopMargin"
        Me.TopMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.TopMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'BottomMargin
        '
        Me.BottomMargin.HeightF = 0.0!
        Me.BottomMargin.Name = "BottomMargin"
        Me.BottomMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.BottomMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'Vw_SubPackReportTableAdapter
        '
        Me.Vw_SubPackReportTableAdapter.ClearBeforeFill = True
        '
        'SubProductOrderReportDataSource1
        '
        Me.SubProductOrderReportDataSource1.DataSetName = "SubProductOrderReportDataSource"
        Me.SubProductOrderReportDataSource1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'Vw_SubProductOrderReportTableAdapter
        '
        Me.Vw_SubProductOrderReportTableAdapter.ClearBeforeFill = True
        '
        'GroupHeader1
        '
        Me.GroupHeader1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrSubCut})
        Me.GroupHeader1.HeightF = 23.0!
        Me.GroupHeader1.Name = "GroupHeader1"
        '
        'XrSubCut
        '
        Me.XrSubCut.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.XrSubCut.Name = "XrSubCut"
        Me.XrSubCut.SizeF = New System.Drawing.SizeF(825.0!, 23.0!)
        '
        'GroupHeader2
        '
        Me.GroupHeader2.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrSubLiving})
        Me.GroupHeader2.HeightF = 23.0!
        Me.GroupHeader2.Level = 1
        Me.GroupHeader2.Name = "GroupHeader2"
        Me.GroupHeader2.PageBreak = DevExpress.XtraReports.UI.PageBreak.BeforeBandExceptFirstEntry
        '
        'XrSubLiving
        '
        Me.XrSubLiving.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.XrSubLiving.Name = "XrSubLiving"
        Me.XrSubLiving.SizeF = New System.Drawing.SizeF(825.0!, 23.0!)
        '
        'SubProductOrderReport
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.TopMargin, Me.BottomMargin, Me.GroupHeader1, Me.GroupHeader2})
        Me.ComponentStorage.AddRange(New System.ComponentModel.IComponent() {Me.SubProductOrderReportDataSource1})
        Me.DataAdapter = Me.Vw_SubPackReportTableAdapter
        Me.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.Margins = New System.Drawing.Printing.Margins(0, 2, 0, 0)
        Me.PageHeight = 1169
        Me.PageWidth = 827
        Me.PaperKind = System.Drawing.Printing.PaperKind.A4
        Me.ShowPrintMarginsWarning = False
        Me.Version = "20.2"
        CType(Me.SubProductOrderReportDataSource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents TopMargin As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMargin As DevExpress.XtraReports.UI.BottomMarginBand
    Friend WithEvents Vw_SubPackReportTableAdapter As DorleZa.Reporting.SubPackReportDataSourceTableAdapters.vw_SubPackReportTableAdapter
    Friend WithEvents SubProductOrderReportDataSource1 As DorleZa.Reporting.SubProductOrderReportDataSource
    Friend WithEvents Vw_SubProductOrderReportTableAdapter As DorleZa.Reporting.SubProductOrderReportDataSourceTableAdapters.vw_SubProductOrderReportTableAdapter
    Friend WithEvents GroupHeader1 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents XrSubCut As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents GroupHeader2 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents XrSubLiving As DevExpress.XtraReports.UI.XRSubreport
End Class
