<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PalletTagSub
    Inherits DevExpress.XtraReports.UI.XtraReport

    'XtraReport overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the XtraReport designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the XtraReport designer
    'It can be modified using the XtraReport designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.lblQtyProduct = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblOrder = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblBuyerPO = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblCustPalletTag = New DevExpress.XtraReports.UI.XRLabel()
        Me.DeliveryDocketDataSource1 = New DorleZa.Reporting.DeliveryDocketDataSource()
        Me.Vw_DeliveryDocketTableAdapter = New DorleZa.Reporting.DeliveryDocketDataSourceTableAdapters.vw_DeliveryDocketTableAdapter()
        Me.GroupHeader1 = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.GroupFooter1 = New DevExpress.XtraReports.UI.GroupFooterBand()
        Me.lblunits = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblcustomer = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblPallet = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblCustPalletTag2 = New DevExpress.XtraReports.UI.XRLabel()
        CType(Me.DeliveryDocketDataSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'TopMargin
        '
        Me.TopMargin.HeightF = 25.0!
        Me.TopMargin.Name = "TopMargin"
        '
        'BottomMargin
        '
        Me.BottomMargin.HeightF = 25.0!
        Me.BottomMargin.Name = "BottomMargin"
        '
        'Detail
        '
        Me.Detail.HeightF = 0.0!
        Me.Detail.Name = "Detail"
        '
        'lblQtyProduct
        '
        Me.lblQtyProduct.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblQtyProduct.LocationFloat = New DevExpress.Utils.PointFloat(16.00021!, 183.5!)
        Me.lblQtyProduct.Multiline = True
        Me.lblQtyProduct.Name = "lblQtyProduct"
        Me.lblQtyProduct.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblQtyProduct.SizeF = New System.Drawing.SizeF(751.1667!, 30.29169!)
        Me.lblQtyProduct.StylePriority.UseFont = False
        Me.lblQtyProduct.StylePriority.UseTextAlignment = False
        Me.lblQtyProduct.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'lblOrder
        '
        Me.lblOrder.Font = New System.Drawing.Font("Tahoma", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOrder.LocationFloat = New DevExpress.Utils.PointFloat(16.00021!, 104.3334!)
        Me.lblOrder.Multiline = True
        Me.lblOrder.Name = "lblOrder"
        Me.lblOrder.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblOrder.SizeF = New System.Drawing.SizeF(751.1667!, 45.91667!)
        Me.lblOrder.StylePriority.UseFont = False
        Me.lblOrder.StylePriority.UseTextAlignment = False
        Me.lblOrder.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'lblBuyerPO
        '
        Me.lblBuyerPO.Font = New System.Drawing.Font("Tahoma", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBuyerPO.LocationFloat = New DevExpress.Utils.PointFloat(16.00021!, 58.41667!)
        Me.lblBuyerPO.Multiline = True
        Me.lblBuyerPO.Name = "lblBuyerPO"
        Me.lblBuyerPO.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblBuyerPO.SizeF = New System.Drawing.SizeF(751.1667!, 45.91667!)
        Me.lblBuyerPO.StylePriority.UseFont = False
        Me.lblBuyerPO.StylePriority.UseTextAlignment = False
        Me.lblBuyerPO.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'lblCustPalletTag
        '
        Me.lblCustPalletTag.Font = New System.Drawing.Font("Tahoma", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCustPalletTag.LocationFloat = New DevExpress.Utils.PointFloat(16.00021!, 12.5!)
        Me.lblCustPalletTag.Multiline = True
        Me.lblCustPalletTag.Name = "lblCustPalletTag"
        Me.lblCustPalletTag.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblCustPalletTag.SizeF = New System.Drawing.SizeF(751.1667!, 45.91667!)
        Me.lblCustPalletTag.StylePriority.UseFont = False
        Me.lblCustPalletTag.StylePriority.UseTextAlignment = False
        Me.lblCustPalletTag.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'DeliveryDocketDataSource1
        '
        Me.DeliveryDocketDataSource1.DataSetName = "DeliveryDocketDataSource"
        Me.DeliveryDocketDataSource1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'Vw_DeliveryDocketTableAdapter
        '
        Me.Vw_DeliveryDocketTableAdapter.ClearBeforeFill = True
        '
        'GroupHeader1
        '
        Me.GroupHeader1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lblQtyProduct, Me.lblOrder, Me.lblBuyerPO, Me.lblCustPalletTag})
        Me.GroupHeader1.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("PalletNumber", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.GroupHeader1.HeightF = 223.7917!
        Me.GroupHeader1.KeepTogether = True
        Me.GroupHeader1.Name = "GroupHeader1"
        '
        'GroupFooter1
        '
        Me.GroupFooter1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lblunits, Me.lblcustomer, Me.lblPallet, Me.lblCustPalletTag2})
        Me.GroupFooter1.HeightF = 232.7085!
        Me.GroupFooter1.Name = "GroupFooter1"
        Me.GroupFooter1.PageBreak = DevExpress.XtraReports.UI.PageBreak.BeforeBandExceptFirstEntry
        Me.GroupFooter1.PrintAtBottom = True
        '
        'lblunits
        '
        Me.lblunits.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblunits.LocationFloat = New DevExpress.Utils.PointFloat(16.00021!, 0.0!)
        Me.lblunits.Multiline = True
        Me.lblunits.Name = "lblunits"
        Me.lblunits.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblunits.SizeF = New System.Drawing.SizeF(751.1667!, 40.7084!)
        Me.lblunits.StylePriority.UseFont = False
        Me.lblunits.StylePriority.UseTextAlignment = False
        Me.lblunits.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'lblcustomer
        '
        Me.lblcustomer.Font = New System.Drawing.Font("Tahoma", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblcustomer.LocationFloat = New DevExpress.Utils.PointFloat(15.99992!, 79.16666!)
        Me.lblcustomer.Multiline = True
        Me.lblcustomer.Name = "lblcustomer"
        Me.lblcustomer.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblcustomer.SizeF = New System.Drawing.SizeF(751.1667!, 45.91667!)
        Me.lblcustomer.StylePriority.UseFont = False
        Me.lblcustomer.StylePriority.UseTextAlignment = False
        Me.lblcustomer.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'lblPallet
        '
        Me.lblPallet.Font = New System.Drawing.Font("Tahoma", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPallet.LocationFloat = New DevExpress.Utils.PointFloat(15.99992!, 125.0833!)
        Me.lblPallet.Multiline = True
        Me.lblPallet.Name = "lblPallet"
        Me.lblPallet.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblPallet.SizeF = New System.Drawing.SizeF(751.1667!, 45.91667!)
        Me.lblPallet.StylePriority.UseFont = False
        Me.lblPallet.StylePriority.UseTextAlignment = False
        Me.lblPallet.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'lblCustPalletTag2
        '
        Me.lblCustPalletTag2.Font = New System.Drawing.Font("Tahoma", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCustPalletTag2.LocationFloat = New DevExpress.Utils.PointFloat(16.0!, 171.0001!)
        Me.lblCustPalletTag2.Multiline = True
        Me.lblCustPalletTag2.Name = "lblCustPalletTag2"
        Me.lblCustPalletTag2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblCustPalletTag2.SizeF = New System.Drawing.SizeF(751.1667!, 45.91667!)
        Me.lblCustPalletTag2.StylePriority.UseFont = False
        Me.lblCustPalletTag2.StylePriority.UseTextAlignment = False
        Me.lblCustPalletTag2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'PalletTagSub
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.TopMargin, Me.BottomMargin, Me.Detail, Me.GroupHeader1, Me.GroupFooter1})
        Me.ComponentStorage.AddRange(New System.ComponentModel.IComponent() {Me.DeliveryDocketDataSource1})
        Me.DataAdapter = Me.Vw_DeliveryDocketTableAdapter
        Me.DataMember = "vw_DeliveryDocket"
        Me.DataSource = Me.DeliveryDocketDataSource1
        Me.Font = New System.Drawing.Font("Tahoma", 26.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margins = New System.Drawing.Printing.Margins(20, 20, 25, 25)
        Me.PageHeight = 1169
        Me.PageWidth = 827
        Me.PaperKind = System.Drawing.Printing.PaperKind.A4
        Me.Version = "20.2"
        CType(Me.DeliveryDocketDataSource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    Friend WithEvents TopMargin As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMargin As DevExpress.XtraReports.UI.BottomMarginBand
    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents lblCustPalletTag As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents DeliveryDocketDataSource1 As DeliveryDocketDataSource
    Friend WithEvents Vw_DeliveryDocketTableAdapter As DeliveryDocketDataSourceTableAdapters.vw_DeliveryDocketTableAdapter
    Friend WithEvents lblQtyProduct As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblOrder As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblBuyerPO As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents GroupHeader1 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents GroupFooter1 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents lblunits As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblcustomer As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblPallet As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblCustPalletTag2 As DevExpress.XtraReports.UI.XRLabel
End Class
