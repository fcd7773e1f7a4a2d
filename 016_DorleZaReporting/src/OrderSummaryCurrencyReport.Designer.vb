<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OrderSummaryCurrencyReport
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
    Dim XrSummary1 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
    Dim XrSummary2 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
    Dim XrSummary3 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
    Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
    Me.TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
    Me.BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
    Me.lblTotalAmount = New DevExpress.XtraReports.UI.XRLabel()
    Me.XrLabel2 = New DevExpress.XtraReports.UI.XRLabel()
    Me.XrLabel3 = New DevExpress.XtraReports.UI.XRLabel()
    Me.lblNumberOfOrders = New DevExpress.XtraReports.UI.XRLabel()
    Me.XrLabel5 = New DevExpress.XtraReports.UI.XRLabel()
    Me.XrLabel6 = New DevExpress.XtraReports.UI.XRLabel()
    Me.GroupHeader1 = New DevExpress.XtraReports.UI.GroupHeaderBand()
    Me.OrderSummaryReportDataSource1 = New DorleZa.Reporting.OrderSummaryReportDataSource()
    Me.Vw_OrderSummaryReportTableAdapter = New DorleZa.Reporting.OrderSummaryReportDataSourceTableAdapters.vw_OrderSummaryReportTableAdapter()
    CType(Me.OrderSummaryReportDataSource1, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
    '
    'Detail
    '
    Me.Detail.HeightF = 0.0!
    Me.Detail.Name = "Detail"
    Me.Detail.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
    Me.Detail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
    '
    'TopMargin
    '
    Me.TopMargin.HeightF = 4.166667!
    Me.TopMargin.Name = "TopMargin"
    Me.TopMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
    Me.TopMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
    '
    'BottomMargin
    '
    Me.BottomMargin.HeightF = 2.083333!
    Me.BottomMargin.Name = "BottomMargin"
    Me.BottomMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
    Me.BottomMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
    '
    'lblTotalAmount
    '
    Me.lblTotalAmount.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_OrderSummaryReport.Amount")})
    Me.lblTotalAmount.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
    Me.lblTotalAmount.LocationFloat = New DevExpress.Utils.PointFloat(674.0001!, 0.0!)
    Me.lblTotalAmount.Name = "lblTotalAmount"
    Me.lblTotalAmount.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
    Me.lblTotalAmount.SizeF = New System.Drawing.SizeF(100.0!, 23.0!)
    Me.lblTotalAmount.StylePriority.UseFont = False
    Me.lblTotalAmount.StylePriority.UseTextAlignment = False
    XrSummary1.FormatString = "{0:n2}"
    XrSummary1.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
    Me.lblTotalAmount.Summary = XrSummary1
    Me.lblTotalAmount.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
    '
    'XrLabel2
    '
    Me.XrLabel2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
    Me.XrLabel2.LocationFloat = New DevExpress.Utils.PointFloat(575.6673!, 0.0!)
    Me.XrLabel2.Name = "XrLabel2"
    Me.XrLabel2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
    Me.XrLabel2.SizeF = New System.Drawing.SizeF(98.33282!, 22.99998!)
    Me.XrLabel2.StylePriority.UseFont = False
    Me.XrLabel2.Text = "Total Amount:"
    '
    'XrLabel3
    '
    Me.XrLabel3.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_OrderSummaryReport.OrderID")})
    Me.XrLabel3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
    Me.XrLabel3.LocationFloat = New DevExpress.Utils.PointFloat(151.6978!, 0.0!)
    Me.XrLabel3.Name = "XrLabel3"
    Me.XrLabel3.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
    Me.XrLabel3.SizeF = New System.Drawing.SizeF(100.0!, 23.0!)
    Me.XrLabel3.StylePriority.UseFont = False
    Me.XrLabel3.StylePriority.UseTextAlignment = False
    XrSummary2.FormatString = "{0:#,#}"
    XrSummary2.Func = DevExpress.XtraReports.UI.SummaryFunc.DCount
    XrSummary2.IgnoreNullValues = True
    XrSummary2.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
    Me.XrLabel3.Summary = XrSummary2
    Me.XrLabel3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
    '
    'lblNumberOfOrders
    '
    Me.lblNumberOfOrders.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
    Me.lblNumberOfOrders.LocationFloat = New DevExpress.Utils.PointFloat(3.0!, 0.0!)
    Me.lblNumberOfOrders.Name = "lblNumberOfOrders"
    Me.lblNumberOfOrders.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
    Me.lblNumberOfOrders.SizeF = New System.Drawing.SizeF(148.6978!, 22.99998!)
    Me.lblNumberOfOrders.StylePriority.UseFont = False
    Me.lblNumberOfOrders.Text = "Number of Orders:"
    '
    'XrLabel5
    '
    Me.XrLabel5.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_OrderSummaryReport.OrderLineID")})
    Me.XrLabel5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
    Me.XrLabel5.LocationFloat = New DevExpress.Utils.PointFloat(434.5833!, 0.0!)
    Me.XrLabel5.Name = "XrLabel5"
    Me.XrLabel5.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
    Me.XrLabel5.SizeF = New System.Drawing.SizeF(100.0!, 23.0!)
    Me.XrLabel5.StylePriority.UseFont = False
    Me.XrLabel5.StylePriority.UseTextAlignment = False
    XrSummary3.FormatString = "{0:#,#}"
    XrSummary3.Func = DevExpress.XtraReports.UI.SummaryFunc.DCount
    XrSummary3.IgnoreNullValues = True
    XrSummary3.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
    Me.XrLabel5.Summary = XrSummary3
    Me.XrLabel5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
    '
    'XrLabel6
    '
    Me.XrLabel6.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
    Me.XrLabel6.LocationFloat = New DevExpress.Utils.PointFloat(285.2715!, 3.178914E-05!)
    Me.XrLabel6.Name = "XrLabel6"
    Me.XrLabel6.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
    Me.XrLabel6.SizeF = New System.Drawing.SizeF(149.3118!, 22.99998!)
    Me.XrLabel6.StylePriority.UseFont = False
    Me.XrLabel6.Text = "Number of Order Lines:"
    '
    'GroupHeader1
    '
    Me.GroupHeader1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lblNumberOfOrders, Me.XrLabel5, Me.XrLabel2, Me.XrLabel3, Me.XrLabel6, Me.lblTotalAmount})
    Me.GroupHeader1.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("CurrencyCode", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
    Me.GroupHeader1.HeightF = 30.20833!
    Me.GroupHeader1.Name = "GroupHeader1"
    '
    'OrderSummaryReportDataSource1
    '
    Me.OrderSummaryReportDataSource1.DataSetName = "OrderSummaryReportDataSource"
    Me.OrderSummaryReportDataSource1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
    '
    'Vw_OrderSummaryReportTableAdapter
    '
    Me.Vw_OrderSummaryReportTableAdapter.ClearBeforeFill = True
    '
    'OrderSummaryCurrencyReport
    '
    Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.TopMargin, Me.BottomMargin, Me.GroupHeader1})
    Me.Margins = New System.Drawing.Printing.Margins(25, 24, 4, 2)
    Me.PageHeight = 1169
    Me.PageWidth = 827
    Me.PaperKind = System.Drawing.Printing.PaperKind.A4
    Me.ScriptLanguage = DevExpress.XtraReports.ScriptLanguage.VisualBasic
    Me.Version = "15.2"
    CType(Me.OrderSummaryReportDataSource1, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

  End Sub
  Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
  Friend WithEvents TopMargin As DevExpress.XtraReports.UI.TopMarginBand
  Friend WithEvents BottomMargin As DevExpress.XtraReports.UI.BottomMarginBand
  Friend WithEvents lblTotalAmount As DevExpress.XtraReports.UI.XRLabel
  Friend WithEvents XrLabel2 As DevExpress.XtraReports.UI.XRLabel
  Friend WithEvents XrLabel3 As DevExpress.XtraReports.UI.XRLabel
  Friend WithEvents lblNumberOfOrders As DevExpress.XtraReports.UI.XRLabel
  Friend WithEvents XrLabel5 As DevExpress.XtraReports.UI.XRLabel
  Friend WithEvents XrLabel6 As DevExpress.XtraReports.UI.XRLabel
  Friend WithEvents GroupHeader1 As DevExpress.XtraReports.UI.GroupHeaderBand
  Friend WithEvents OrderSummaryReportDataSource1 As DorleZa.Reporting.OrderSummaryReportDataSource
  Friend WithEvents Vw_OrderSummaryReportTableAdapter As DorleZa.Reporting.OrderSummaryReportDataSourceTableAdapters.vw_OrderSummaryReportTableAdapter
End Class
