<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DeliveryDocketPalletTypeSubReport
    Inherits DevExpress.XtraReports.UI.XtraReport

    'Required by the Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Designer
    'It can be modified using the Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Designer
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
		Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
		Me.XrTable1 = New DevExpress.XtraReports.UI.XRTable()
		Me.XrTableRow1 = New DevExpress.XtraReports.UI.XRTableRow()
		Me.XrTableCell2 = New DevExpress.XtraReports.UI.XRTableCell()
		Me.XrTableCell3 = New DevExpress.XtraReports.UI.XRTableCell()
		Me.TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
		Me.BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
		Me.DeliveryDocketPackTypeSubReportDs1 = New DorleZa.Reporting.DeliveryDocketPackTypeSubReportDs()
		Me.Vw_DeliveryDocketTableAdapter = New DorleZa.Reporting.DeliveryDocketPackTypeSubReportDsTableAdapters.vw_DeliveryDocketTableAdapter()
		CType(Me.XrTable1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.DeliveryDocketPackTypeSubReportDs1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
		'
		'Detail
		'
		Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrTable1})
		Me.Detail.HeightF = 25.0!
		Me.Detail.Name = "Detail"
		Me.Detail.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
		Me.Detail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
		'
		'XrTable1
		'
		Me.XrTable1.LocationFloat = New DevExpress.Utils.PointFloat(10.00001!, 0.0!)
		Me.XrTable1.Name = "XrTable1"
		Me.XrTable1.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow1})
		Me.XrTable1.SizeF = New System.Drawing.SizeF(391.6667!, 25.0!)
		'
		'XrTableRow1
		'
		Me.XrTableRow1.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell2, Me.XrTableCell3})
		Me.XrTableRow1.Name = "XrTableRow1"
		Me.XrTableRow1.Weight = 1.0R
		'
		'XrTableCell2
		'
		Me.XrTableCell2.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_DeliveryDocket.PalletTypeDescription")})
		Me.XrTableCell2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
		Me.XrTableCell2.Name = "XrTableCell2"
		Me.XrTableCell2.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 0, 0, 0, 100.0!)
		Me.XrTableCell2.StylePriority.UseFont = False
		Me.XrTableCell2.StylePriority.UsePadding = False
		Me.XrTableCell2.StylePriority.UseTextAlignment = False
		Me.XrTableCell2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
		Me.XrTableCell2.Weight = 0.8990798845388203R
		'
		'XrTableCell3
		'
		Me.XrTableCell3.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_DeliveryDocket.Quantity")})
		Me.XrTableCell3.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
		Me.XrTableCell3.Name = "XrTableCell3"
		Me.XrTableCell3.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 5, 0, 0, 100.0!)
		Me.XrTableCell3.StylePriority.UseFont = False
		Me.XrTableCell3.StylePriority.UsePadding = False
		Me.XrTableCell3.StylePriority.UseTextAlignment = False
		Me.XrTableCell3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
		Me.XrTableCell3.Weight = 0.5542910714842892R
		'
		'TopMargin
		'
		Me.TopMargin.HeightF = 5.624994!
		Me.TopMargin.Name = "TopMargin"
		Me.TopMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
		Me.TopMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
		'
		'BottomMargin
		'
		Me.BottomMargin.HeightF = 3.958337!
		Me.BottomMargin.Name = "BottomMargin"
		Me.BottomMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
		Me.BottomMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
		'
		'DeliveryDocketPackTypeSubReportDs1
		'
		Me.DeliveryDocketPackTypeSubReportDs1.DataSetName = "DeliveryDocketPackTypeSubReportDs"
		Me.DeliveryDocketPackTypeSubReportDs1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
		'
		'Vw_DeliveryDocketTableAdapter
		'
		Me.Vw_DeliveryDocketTableAdapter.ClearBeforeFill = True
		'
		'DeliveryDocketPalletTypeSubReport
		'
		Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.TopMargin, Me.BottomMargin})
		Me.Margins = New System.Drawing.Printing.Margins(14, 12, 6, 4)
		Me.Version = "15.1"
		CType(Me.XrTable1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.DeliveryDocketPackTypeSubReportDs1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

	End Sub
    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents TopMargin As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMargin As DevExpress.XtraReports.UI.BottomMarginBand
    Friend WithEvents XrTable1 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow1 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DeliveryDocketPackTypeSubReportDs1 As DorleZa.Reporting.DeliveryDocketPackTypeSubReportDs
    Friend WithEvents Vw_DeliveryDocketTableAdapter As DorleZa.Reporting.DeliveryDocketPackTypeSubReportDsTableAdapters.vw_DeliveryDocketTableAdapter
End Class
