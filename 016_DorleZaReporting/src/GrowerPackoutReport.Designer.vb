<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GrowerPackoutReport
    Inherits DevExpress.XtraReports.UI.XtraReport

    'XtraReport overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the DevExpress Report Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the DevExpress Report Designer
    'It can be modified using the DevExpress Report Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New ReportResources(GetType(GrowerPackoutReport))
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        Me.GroupHeader1 = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.txtOverpack = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel4 = New DevExpress.XtraReports.UI.XRLabel()
        Me.xrsbPackedProduct = New DevExpress.XtraReports.UI.XRSubreport()
        Me.XrLabel5 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblTotalIn = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel1 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLine3 = New DevExpress.XtraReports.UI.XRLine()
        Me.SupplierName = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblAddress = New DevExpress.XtraReports.UI.XRRichText()
        Me.XrLabel7 = New DevExpress.XtraReports.UI.XRLabel()
        Me.xrsbInwards = New DevExpress.XtraReports.UI.XRSubreport()
        Me.XrLabel19 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel13 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel8 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel12 = New DevExpress.XtraReports.UI.XRLabel()
        Me.txtNumberType = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel27 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel24 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblEntityAddress = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLine1 = New DevExpress.XtraReports.UI.XRLine()
        Me.XrLabel3 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLine4 = New DevExpress.XtraReports.UI.XRLine()
        Me.XrLine2 = New DevExpress.XtraReports.UI.XRLine()
        Me.cfPackrun = New DevExpress.XtraReports.UI.CalculatedField()
        Me.cfSupplier = New DevExpress.XtraReports.UI.CalculatedField()
        Me.GroupFooter1 = New DevExpress.XtraReports.UI.GroupFooterBand()
        Me.InterimPackoutReport1 = New DorleZa.Reporting.InterimPackoutReport()
        Me.Vw_PackrunReportTableAdapter = New DorleZa.Reporting.InterimPackoutReportTableAdapters.vw_PackrunReportTableAdapter()
        CType(Me.lblAddress, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.InterimPackoutReport1, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.TopMargin.HeightF = 9.0!
        Me.TopMargin.Name = "TopMargin"
        Me.TopMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.TopMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'BottomMargin
        '
        Me.BottomMargin.HeightF = 23.0!
        Me.BottomMargin.Name = "BottomMargin"
        Me.BottomMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.BottomMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'GroupHeader1
        '
        Me.GroupHeader1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.txtOverpack, Me.XrLabel4, Me.xrsbPackedProduct, Me.XrLabel5, Me.lblTotalIn, Me.XrLabel1, Me.XrLine3, Me.SupplierName, Me.lblAddress, Me.XrLabel7, Me.xrsbInwards, Me.XrLabel19, Me.XrLabel13, Me.XrLabel8, Me.XrLabel12, Me.txtNumberType, Me.XrLabel27, Me.XrLabel24, Me.lblEntityAddress, Me.XrLine1, Me.XrLabel3, Me.XrLine4, Me.XrLine2})
        Me.GroupHeader1.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("PackrunId", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.GroupHeader1.HeightF = 335.0!
        Me.GroupHeader1.Name = "GroupHeader1"
        '
        'txtOverpack
        '
        Me.txtOverpack.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOverpack.LocationFloat = New DevExpress.Utils.PointFloat(9.999847!, 314.4167!)
        Me.txtOverpack.Name = "txtOverpack"
        Me.txtOverpack.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.txtOverpack.SizeF = New System.Drawing.SizeF(212.5!, 12.58331!)
        Me.txtOverpack.StylePriority.UseFont = False
        Me.txtOverpack.Text = "n.b Additional 1% Overpack Applies"
        Me.txtOverpack.Visible = False
        '
        'XrLabel4
        '
        Me.XrLabel4.BackColor = System.Drawing.Color.LightGray
        Me.XrLabel4.Font = New System.Drawing.Font("Tahoma", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle))
        Me.XrLabel4.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 258.7917!)
        Me.XrLabel4.Name = "XrLabel4"
        Me.XrLabel4.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel4.SizeF = New System.Drawing.SizeF(734.92!, 23.0!)
        Me.XrLabel4.StylePriority.UseBackColor = False
        Me.XrLabel4.StylePriority.UseFont = False
        Me.XrLabel4.StylePriority.UseTextAlignment = False
        Me.XrLabel4.Text = "Packout"
        Me.XrLabel4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'xrsbPackedProduct
        '
        Me.xrsbPackedProduct.LocationFloat = New DevExpress.Utils.PointFloat(12.08013!, 284.7917!)
        Me.xrsbPackedProduct.Name = "xrsbPackedProduct"
        Me.xrsbPackedProduct.SizeF = New System.Drawing.SizeF(720.0!, 23.0!)
        '
        'XrLabel5
        '
        Me.XrLabel5.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel5.ForeColor = System.Drawing.Color.Tomato
        Me.XrLabel5.LocationFloat = New DevExpress.Utils.PointFloat(432.0801!, 14.99999!)
        Me.XrLabel5.Name = "XrLabel5"
        Me.XrLabel5.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 5, 0, 0, 100.0!)
        Me.XrLabel5.SizeF = New System.Drawing.SizeF(256.2532!, 32.50002!)
        Me.XrLabel5.StylePriority.UseFont = False
        Me.XrLabel5.StylePriority.UseForeColor = False
        Me.XrLabel5.StylePriority.UsePadding = False
        Me.XrLabel5.StylePriority.UseTextAlignment = False
        Me.XrLabel5.Text = "Interim Packout Report"
        Me.XrLabel5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'lblTotalIn
        '
        Me.lblTotalIn.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalIn.LocationFloat = New DevExpress.Utils.PointFloat(544.5801!, 137.7917!)
        Me.lblTotalIn.Name = "lblTotalIn"
        Me.lblTotalIn.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblTotalIn.SizeF = New System.Drawing.SizeF(163.1249!, 22.99998!)
        Me.lblTotalIn.StylePriority.UseFont = False
        Me.lblTotalIn.StylePriority.UseTextAlignment = False
        Me.lblTotalIn.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lblTotalIn.Visible = False
        '
        'XrLabel1
        '
        Me.XrLabel1.LocationFloat = New DevExpress.Utils.PointFloat(432.0801!, 137.7917!)
        Me.XrLabel1.Name = "XrLabel1"
        Me.XrLabel1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel1.SizeF = New System.Drawing.SizeF(111.2498!, 22.99998!)
        Me.XrLabel1.StylePriority.UseTextAlignment = False
        Me.XrLabel1.Text = "Total Product In:"
        Me.XrLabel1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.XrLabel1.Visible = False
        '
        'XrLine3
        '
        Me.XrLine3.LocationFloat = New DevExpress.Utils.PointFloat(2.080027!, 0.0!)
        Me.XrLine3.Name = "XrLine3"
        Me.XrLine3.SizeF = New System.Drawing.SizeF(734.92!, 5.0!)
        '
        'SupplierName
        '
        Me.SupplierName.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunReport.Module")})
        Me.SupplierName.LocationFloat = New DevExpress.Utils.PointFloat(9.999847!, 84.79166!)
        Me.SupplierName.Name = "SupplierName"
        Me.SupplierName.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.SupplierName.SizeF = New System.Drawing.SizeF(390.8751!, 23.0!)
        Me.SupplierName.StylePriority.UseTextAlignment = False
        Me.SupplierName.Text = "SupplierName"
        Me.SupplierName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'lblAddress
        '
        Me.lblAddress.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
        Or DevExpress.XtraPrinting.BorderSide.Right) _
        Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.lblAddress.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAddress.LocationFloat = New DevExpress.Utils.PointFloat(2.079519!, 84.79166!)
        Me.lblAddress.Name = "lblAddress"
        Me.lblAddress.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 0, 5, 0, 100.0!)
        Me.lblAddress.SerializableRtfString = resources.GetString("lblAddress.SerializableRtfString")
        Me.lblAddress.SizeF = New System.Drawing.SizeF(398.7953!, 113.0!)
        Me.lblAddress.StylePriority.UseBorders = False
        Me.lblAddress.StylePriority.UseFont = False
        Me.lblAddress.StylePriority.UsePadding = False
        '
        'XrLabel7
        '
        Me.XrLabel7.LocationFloat = New DevExpress.Utils.PointFloat(432.0801!, 84.79166!)
        Me.XrLabel7.Name = "XrLabel7"
        Me.XrLabel7.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel7.SizeF = New System.Drawing.SizeF(111.2498!, 22.99996!)
        Me.XrLabel7.StylePriority.UseTextAlignment = False
        Me.XrLabel7.Text = "Packed Date:"
        Me.XrLabel7.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'xrsbInwards
        '
        Me.xrsbInwards.LocationFloat = New DevExpress.Utils.PointFloat(10.0001!, 232.7917!)
        Me.xrsbInwards.Name = "xrsbInwards"
        Me.xrsbInwards.SizeF = New System.Drawing.SizeF(720.0!, 23.0!)
        '
        'XrLabel19
        '
        Me.XrLabel19.BackColor = System.Drawing.Color.LightGray
        Me.XrLabel19.Font = New System.Drawing.Font("Tahoma", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle))
        Me.XrLabel19.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 207.7917!)
        Me.XrLabel19.Name = "XrLabel19"
        Me.XrLabel19.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel19.SizeF = New System.Drawing.SizeF(734.92!, 23.0!)
        Me.XrLabel19.StylePriority.UseBackColor = False
        Me.XrLabel19.StylePriority.UseFont = False
        Me.XrLabel19.StylePriority.UseTextAlignment = False
        Me.XrLabel19.Text = "Product Supplied"
        Me.XrLabel19.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrLabel13
        '
        Me.XrLabel13.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunReport.PaymentRunNumber")})
        Me.XrLabel13.LocationFloat = New DevExpress.Utils.PointFloat(544.5801!, 109.7917!)
        Me.XrLabel13.Name = "XrLabel13"
        Me.XrLabel13.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel13.SizeF = New System.Drawing.SizeF(163.1249!, 22.99995!)
        Me.XrLabel13.StylePriority.UseTextAlignment = False
        Me.XrLabel13.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrLabel8
        '
        Me.XrLabel8.LocationFloat = New DevExpress.Utils.PointFloat(432.0801!, 109.7917!)
        Me.XrLabel8.Name = "XrLabel8"
        Me.XrLabel8.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel8.SizeF = New System.Drawing.SizeF(111.2498!, 22.99998!)
        Me.XrLabel8.StylePriority.UseTextAlignment = False
        Me.XrLabel8.Text = "Payment Run:"
        Me.XrLabel8.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrLabel12
        '
        Me.XrLabel12.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunReport.StartDateTime", "{0:dd/MM/yyyy}")})
        Me.XrLabel12.LocationFloat = New DevExpress.Utils.PointFloat(544.5801!, 84.79166!)
        Me.XrLabel12.Name = "XrLabel12"
        Me.XrLabel12.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel12.SizeF = New System.Drawing.SizeF(163.1249!, 22.99997!)
        Me.XrLabel12.StylePriority.UseTextAlignment = False
        Me.XrLabel12.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'txtNumberType
        '
        Me.txtNumberType.Font = New System.Drawing.Font("Tahoma", 13.0!)
        Me.txtNumberType.LocationFloat = New DevExpress.Utils.PointFloat(432.08!, 41.5!)
        Me.txtNumberType.Name = "txtNumberType"
        Me.txtNumberType.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 5, 0, 0, 100.0!)
        Me.txtNumberType.SizeF = New System.Drawing.SizeF(111.2499!, 20.0!)
        Me.txtNumberType.StylePriority.UseFont = False
        Me.txtNumberType.StylePriority.UsePadding = False
        Me.txtNumberType.StylePriority.UseTextAlignment = False
        Me.txtNumberType.Text = "Packrun:"
        Me.txtNumberType.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'XrLabel27
        '
        Me.XrLabel27.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunReport.PackrunId")})
        Me.XrLabel27.Font = New System.Drawing.Font("Tahoma", 12.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel27.LocationFloat = New DevExpress.Utils.PointFloat(544.5801!, 41.5!)
        Me.XrLabel27.Name = "XrLabel27"
        Me.XrLabel27.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel27.SizeF = New System.Drawing.SizeF(143.7532!, 20.0!)
        Me.XrLabel27.StylePriority.UseFont = False
        Me.XrLabel27.StylePriority.UseTextAlignment = False
        Me.XrLabel27.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrLabel24
        '
        Me.XrLabel24.Font = New System.Drawing.Font("Tahoma", 24.0!)
        Me.XrLabel24.LocationFloat = New DevExpress.Utils.PointFloat(2.080027!, 12.0!)
        Me.XrLabel24.Name = "XrLabel24"
        Me.XrLabel24.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel24.SizeF = New System.Drawing.SizeF(348.2085!, 35.5!)
        Me.XrLabel24.StylePriority.UseFont = False
        Me.XrLabel24.StylePriority.UseTextAlignment = False
        Me.XrLabel24.Text = "Example Growers Limited"
        Me.XrLabel24.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'lblEntityAddress
        '
        Me.lblEntityAddress.LocationFloat = New DevExpress.Utils.PointFloat(9.999847!, 107.7916!)
        Me.lblEntityAddress.Multiline = True
        Me.lblEntityAddress.Name = "lblEntityAddress"
        Me.lblEntityAddress.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblEntityAddress.SizeF = New System.Drawing.SizeF(390.875!, 89.99999!)
        Me.lblEntityAddress.StylePriority.UseTextAlignment = False
        Me.lblEntityAddress.Text = "Address"
        Me.lblEntityAddress.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'XrLine1
        '
        Me.XrLine1.LocationFloat = New DevExpress.Utils.PointFloat(2.080027!, 5.0!)
        Me.XrLine1.Name = "XrLine1"
        Me.XrLine1.SizeF = New System.Drawing.SizeF(734.92!, 5.0!)
        '
        'XrLabel3
        '
        Me.XrLabel3.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.XrLabel3.LocationFloat = New DevExpress.Utils.PointFloat(2.080027!, 47.5!)
        Me.XrLabel3.Name = "XrLabel3"
        Me.XrLabel3.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel3.SizeF = New System.Drawing.SizeF(424.8335!, 15.5!)
        Me.XrLabel3.StylePriority.UseFont = False
        Me.XrLabel3.StylePriority.UseTextAlignment = False
        Me.XrLabel3.Text = "1 Example Road, Sampletown   Ph (00) 000 0000  Fax (00 000 0000)"
        Me.XrLabel3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrLine4
        '
        Me.XrLine4.LocationFloat = New DevExpress.Utils.PointFloat(2.0799!, 68.0!)
        Me.XrLine4.Name = "XrLine4"
        Me.XrLine4.SizeF = New System.Drawing.SizeF(734.92!, 5.0!)
        '
        'XrLine2
        '
        Me.XrLine2.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 68.0!)
        Me.XrLine2.Name = "XrLine2"
        Me.XrLine2.SizeF = New System.Drawing.SizeF(734.92!, 5.0!)
        '
        'cfPackrun
        '
        Me.cfPackrun.Expression = "Substring([Packrun], 0, CharIndex('-', [Packrun]))" & Global.Microsoft.VisualBasic.ChrW(13) & _
            Global.Microsoft.VisualBasic.ChrW(10)
        Me.cfPackrun.Name = "cfPackrun"
        '
        'cfSupplier
        '
        Me.cfSupplier.Expression = "[Supplier] - [Module]"
        Me.cfSupplier.Name = "cfSupplier"
        '
        'GroupFooter1
        '
        Me.GroupFooter1.HeightF = 17.0!
        Me.GroupFooter1.Name = "GroupFooter1"
        Me.GroupFooter1.PageBreak = DevExpress.XtraReports.UI.PageBreak.BeforeBandExceptFirstEntry
        '
        'InterimPackoutReport1
        '
        Me.InterimPackoutReport1.DataSetName = "InterimPackoutReport"
        Me.InterimPackoutReport1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'Vw_PackrunReportTableAdapter
        '
        Me.Vw_PackrunReportTableAdapter.ClearBeforeFill = True
        '
        'GrowerPackoutReport
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.TopMargin, Me.BottomMargin, Me.GroupHeader1, Me.GroupFooter1})
        Me.CalculatedFields.AddRange(New DevExpress.XtraReports.UI.CalculatedField() {Me.cfPackrun, Me.cfSupplier})
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margins = New System.Drawing.Printing.Margins(46, 43, 9, 23)
        Me.PageHeight = 1169
        Me.PageWidth = 827
        Me.PaperKind = System.Drawing.Printing.PaperKind.A4
        Me.ShowPrintMarginsWarning = False
        Me.Version = "15.2"
        CType(Me.lblAddress, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.InterimPackoutReport1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents TopMargin As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMargin As DevExpress.XtraReports.UI.BottomMarginBand
    Friend WithEvents GroupHeader1 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents XrLine3 As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents SupplierName As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblAddress As DevExpress.XtraReports.UI.XRRichText
    Friend WithEvents XrLabel7 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents xrsbInwards As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents XrLabel19 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel13 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel8 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel12 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents txtNumberType As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel27 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel24 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblEntityAddress As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLine1 As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents XrLabel3 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLine4 As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents XrLine2 As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents lblTotalIn As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel1 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel5 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents cfPackrun As DevExpress.XtraReports.UI.CalculatedField
    Friend WithEvents cfSupplier As DevExpress.XtraReports.UI.CalculatedField
    Friend WithEvents xrsbPackedProduct As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents GroupFooter1 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents XrLabel4 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents txtOverpack As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents InterimPackoutReport1 As DorleZa.Reporting.InterimPackoutReport
    Friend WithEvents Vw_PackrunReportTableAdapter As DorleZa.Reporting.InterimPackoutReportTableAdapters.vw_PackrunReportTableAdapter
End Class
