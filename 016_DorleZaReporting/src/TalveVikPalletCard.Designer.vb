<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TalveVikPalletCard
    Inherits DevExpress.XtraReports.UI.XtraReport

    'Component overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim Code128Generator1 As DevExpress.XtraPrinting.BarCode.Code128Generator = New DevExpress.XtraPrinting.BarCode.Code128Generator()
        Dim Code128Generator2 As DevExpress.XtraPrinting.BarCode.Code128Generator = New DevExpress.XtraPrinting.BarCode.Code128Generator()
        Dim Code128Generator3 As DevExpress.XtraPrinting.BarCode.Code128Generator = New DevExpress.XtraPrinting.BarCode.Code128Generator()
        Dim Code128Generator4 As DevExpress.XtraPrinting.BarCode.Code128Generator = New DevExpress.XtraPrinting.BarCode.Code128Generator()
        Dim Code128Generator5 As DevExpress.XtraPrinting.BarCode.Code128Generator = New DevExpress.XtraPrinting.BarCode.Code128Generator()
        Dim Code128Generator6 As DevExpress.XtraPrinting.BarCode.Code128Generator = New DevExpress.XtraPrinting.BarCode.Code128Generator()
        Dim Code128Generator7 As DevExpress.XtraPrinting.BarCode.Code128Generator = New DevExpress.XtraPrinting.BarCode.Code128Generator()
        Dim Code128Generator8 As DevExpress.XtraPrinting.BarCode.Code128Generator = New DevExpress.XtraPrinting.BarCode.Code128Generator()
        Dim Code128Generator9 As DevExpress.XtraPrinting.BarCode.Code128Generator = New DevExpress.XtraPrinting.BarCode.Code128Generator()
        Dim Code128Generator10 As DevExpress.XtraPrinting.BarCode.Code128Generator = New DevExpress.XtraPrinting.BarCode.Code128Generator()
        Dim ShapeRectangle1 As DevExpress.XtraPrinting.Shape.ShapeRectangle = New DevExpress.XtraPrinting.Shape.ShapeRectangle()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        Me.PageHeader = New DevExpress.XtraReports.UI.PageHeaderBand()
        Me.lblPackhouseAddress = New DevExpress.XtraReports.UI.XRLabel()
        Me.txtPackhouseAddress = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel8 = New DevExpress.XtraReports.UI.XRLabel()
        Me.txtLabelPrefix1 = New DevExpress.XtraReports.UI.XRLabel()
        Me.txtPalletNumber = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel10 = New DevExpress.XtraReports.UI.XRLabel()
        Me.txtGrowerLineTotal = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblGrowerLineTotal = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblProductSize4 = New DevExpress.XtraReports.UI.XRLabel()
        Me.txtLabelPrefix10 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel41 = New DevExpress.XtraReports.UI.XRLabel()
        Me.txtLabelPrefix9 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel39 = New DevExpress.XtraReports.UI.XRLabel()
        Me.txtLabelPrefix8 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel37 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel34 = New DevExpress.XtraReports.UI.XRLabel()
        Me.txtLabelPrefix7 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel32 = New DevExpress.XtraReports.UI.XRLabel()
        Me.txtLabelPrefix6 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel30 = New DevExpress.XtraReports.UI.XRLabel()
        Me.txtLabelPrefix5 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblProductSize8 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblProductSize7 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblProductSize3 = New DevExpress.XtraReports.UI.XRLabel()
        Me.subGrowerLines = New DevExpress.XtraReports.UI.XRSubreport()
        Me.txtPrintedTime = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel24 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel23 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel22 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel21 = New DevExpress.XtraReports.UI.XRLabel()
        Me.txtInspectionText = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel19 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel18 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel17 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel16 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrTable1 = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow1 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell1 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell2 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell4 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell3 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow3 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.txtOrigin = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell10 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell11 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell12 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow2 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.lblMarketer = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell6 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell7 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblHandlingUnit = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow4 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.txtMarketer = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell14 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell15 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.txtHandlingUnit = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrLabel15 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel14 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel13 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrBarCode10 = New DevExpress.XtraReports.UI.XRBarCode()
        Me.XrLabel11 = New DevExpress.XtraReports.UI.XRLabel()
        Me.txtLabelPrefix4 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrBarCode9 = New DevExpress.XtraReports.UI.XRBarCode()
        Me.XrBarCode8 = New DevExpress.XtraReports.UI.XRBarCode()
        Me.XrBarCode7 = New DevExpress.XtraReports.UI.XRBarCode()
        Me.XrBarCode6 = New DevExpress.XtraReports.UI.XRBarCode()
        Me.XrBarCode5 = New DevExpress.XtraReports.UI.XRBarCode()
        Me.XrBarCode4 = New DevExpress.XtraReports.UI.XRBarCode()
        Me.XrBarCode3 = New DevExpress.XtraReports.UI.XRBarCode()
        Me.XrBarCode2 = New DevExpress.XtraReports.UI.XRBarCode()
        Me.XrBarCode1 = New DevExpress.XtraReports.UI.XRBarCode()
        Me.XrLabel9 = New DevExpress.XtraReports.UI.XRLabel()
        Me.txtLabelPrefix2 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel7 = New DevExpress.XtraReports.UI.XRLabel()
        Me.txtLabelPrefix3 = New DevExpress.XtraReports.UI.XRLabel()
        Me.pbCompanyLogo = New DevExpress.XtraReports.UI.XRPictureBox()
        Me.lblProductSize2 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblProductSize5 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblProductSize6 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblProductSize1 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrShape1 = New DevExpress.XtraReports.UI.XRShape()
        Me.CustomPalletCardDataSource1 = New DorleZa.Reporting.CustomPalletCardDataSource()
        Me.Vw_CustomPalletCardDataTableAdapter = New DorleZa.Reporting.CustomPalletCardDataSourceTableAdapters.vw_CustomPalletCardDataTableAdapter()
        CType(Me.XrTable1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CustomPalletCardDataSource1, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.TopMargin.HeightF = 2.0!
        Me.TopMargin.Name = "TopMargin"
        Me.TopMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.TopMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'BottomMargin
        '
        Me.BottomMargin.HeightF = 1.0!
        Me.BottomMargin.Name = "BottomMargin"
        Me.BottomMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.BottomMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'PageHeader
        '
        Me.PageHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lblPackhouseAddress, Me.txtPackhouseAddress, Me.XrLabel8, Me.txtLabelPrefix1, Me.txtPalletNumber, Me.XrLabel10, Me.txtGrowerLineTotal, Me.lblGrowerLineTotal, Me.lblProductSize4, Me.txtLabelPrefix10, Me.XrLabel41, Me.txtLabelPrefix9, Me.XrLabel39, Me.txtLabelPrefix8, Me.XrLabel37, Me.XrLabel34, Me.txtLabelPrefix7, Me.XrLabel32, Me.txtLabelPrefix6, Me.XrLabel30, Me.txtLabelPrefix5, Me.lblProductSize8, Me.lblProductSize7, Me.lblProductSize3, Me.subGrowerLines, Me.txtPrintedTime, Me.XrLabel24, Me.XrLabel23, Me.XrLabel22, Me.XrLabel21, Me.txtInspectionText, Me.XrLabel19, Me.XrLabel18, Me.XrLabel17, Me.XrLabel16, Me.XrTable1, Me.XrLabel15, Me.XrLabel14, Me.XrLabel13, Me.XrBarCode10, Me.XrLabel11, Me.txtLabelPrefix4, Me.XrBarCode9, Me.XrBarCode8, Me.XrBarCode7, Me.XrBarCode6, Me.XrBarCode5, Me.XrBarCode4, Me.XrBarCode3, Me.XrBarCode2, Me.XrBarCode1, Me.XrLabel9, Me.txtLabelPrefix2, Me.XrLabel7, Me.txtLabelPrefix3, Me.pbCompanyLogo, Me.lblProductSize2, Me.lblProductSize5, Me.lblProductSize6, Me.lblProductSize1, Me.XrShape1})
        Me.PageHeader.HeightF = 1182.374!
        Me.PageHeader.Name = "PageHeader"
        '
        'lblPackhouseAddress
        '
        Me.lblPackhouseAddress.LocationFloat = New DevExpress.Utils.PointFloat(292.3748!, 697.0417!)
        Me.lblPackhouseAddress.Multiline = True
        Me.lblPackhouseAddress.Name = "lblPackhouseAddress"
        Me.lblPackhouseAddress.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblPackhouseAddress.SizeF = New System.Drawing.SizeF(65.14587!, 39.66663!)
        Me.lblPackhouseAddress.StylePriority.UseTextAlignment = False
        Me.lblPackhouseAddress.Text = "Packhouse" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Address:"
        Me.lblPackhouseAddress.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'txtPackhouseAddress
        '
        Me.txtPackhouseAddress.CanGrow = False
        Me.txtPackhouseAddress.LocationFloat = New DevExpress.Utils.PointFloat(357.5207!, 697.0417!)
        Me.txtPackhouseAddress.Multiline = True
        Me.txtPackhouseAddress.Name = "txtPackhouseAddress"
        Me.txtPackhouseAddress.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 6, 0, 100.0!)
        Me.txtPackhouseAddress.SizeF = New System.Drawing.SizeF(195.4376!, 56.83368!)
        Me.txtPackhouseAddress.StylePriority.UsePadding = False
        Me.txtPackhouseAddress.StylePriority.UseTextAlignment = False
        Me.txtPackhouseAddress.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.txtPackhouseAddress.WordWrap = False
        '
        'XrLabel8
        '
        Me.XrLabel8.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[vw_CustomPalletCardData.PalletNumber]")})
        Me.XrLabel8.Font = New System.Drawing.Font("Tahoma", 52.0!)
        Me.XrLabel8.LocationFloat = New DevExpress.Utils.PointFloat(391.1666!, 13.62505!)
        Me.XrLabel8.Name = "XrLabel8"
        Me.XrLabel8.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.XrLabel8.SizeF = New System.Drawing.SizeF(396.9583!, 87.29161!)
        Me.XrLabel8.StylePriority.UseFont = False
        Me.XrLabel8.StylePriority.UsePadding = False
        Me.XrLabel8.StylePriority.UseTextAlignment = False
        Me.XrLabel8.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrLabel8.WordWrap = False
        '
        'txtLabelPrefix1
        '
        Me.txtLabelPrefix1.Font = New System.Drawing.Font("Tahoma", 52.0!)
        Me.txtLabelPrefix1.LocationFloat = New DevExpress.Utils.PointFloat(280.1248!, 13.62505!)
        Me.txtLabelPrefix1.Name = "txtLabelPrefix1"
        Me.txtLabelPrefix1.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.txtLabelPrefix1.SizeF = New System.Drawing.SizeF(111.0418!, 87.29164!)
        Me.txtLabelPrefix1.StylePriority.UseFont = False
        Me.txtLabelPrefix1.StylePriority.UsePadding = False
        Me.txtLabelPrefix1.StylePriority.UseTextAlignment = False
        Me.txtLabelPrefix1.Text = "JA"
        Me.txtLabelPrefix1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.txtLabelPrefix1.WordWrap = False
        '
        'txtPalletNumber
        '
        Me.txtPalletNumber.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPalletNumber.LocationFloat = New DevExpress.Utils.PointFloat(640.0848!, 529.0418!)
        Me.txtPalletNumber.Name = "txtPalletNumber"
        Me.txtPalletNumber.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.txtPalletNumber.SizeF = New System.Drawing.SizeF(155.04!, 23.0!)
        Me.txtPalletNumber.StylePriority.UseFont = False
        Me.txtPalletNumber.StylePriority.UseTextAlignment = False
        Me.txtPalletNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'XrLabel10
        '
        Me.XrLabel10.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel10.LocationFloat = New DevExpress.Utils.PointFloat(560.1247!, 529.0418!)
        Me.XrLabel10.Name = "XrLabel10"
        Me.XrLabel10.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel10.SizeF = New System.Drawing.SizeF(79.96014!, 23.00012!)
        Me.XrLabel10.StylePriority.UseFont = False
        Me.XrLabel10.StylePriority.UseTextAlignment = False
        Me.XrLabel10.Text = "Pallet:"
        Me.XrLabel10.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'txtGrowerLineTotal
        '
        Me.txtGrowerLineTotal.Borders = DevExpress.XtraPrinting.BorderSide.Top
        Me.txtGrowerLineTotal.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtGrowerLineTotal.LocationFloat = New DevExpress.Utils.PointFloat(640.0848!, 882.0818!)
        Me.txtGrowerLineTotal.Name = "txtGrowerLineTotal"
        Me.txtGrowerLineTotal.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.txtGrowerLineTotal.SizeF = New System.Drawing.SizeF(155.04!, 23.0!)
        Me.txtGrowerLineTotal.StylePriority.UseBorders = False
        Me.txtGrowerLineTotal.StylePriority.UseFont = False
        Me.txtGrowerLineTotal.StylePriority.UseTextAlignment = False
        Me.txtGrowerLineTotal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'lblGrowerLineTotal
        '
        Me.lblGrowerLineTotal.Borders = DevExpress.XtraPrinting.BorderSide.Top
        Me.lblGrowerLineTotal.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGrowerLineTotal.LocationFloat = New DevExpress.Utils.PointFloat(560.1247!, 882.0818!)
        Me.lblGrowerLineTotal.Name = "lblGrowerLineTotal"
        Me.lblGrowerLineTotal.Padding = New DevExpress.XtraPrinting.PaddingInfo(7, 2, 0, 0, 100.0!)
        Me.lblGrowerLineTotal.SizeF = New System.Drawing.SizeF(79.96014!, 23.00006!)
        Me.lblGrowerLineTotal.StylePriority.UseBorders = False
        Me.lblGrowerLineTotal.StylePriority.UseFont = False
        Me.lblGrowerLineTotal.StylePriority.UsePadding = False
        Me.lblGrowerLineTotal.StylePriority.UseTextAlignment = False
        Me.lblGrowerLineTotal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'lblProductSize4
        '
        Me.lblProductSize4.Angle = 270.0!
        Me.lblProductSize4.Font = New System.Drawing.Font("Tahoma", 20.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProductSize4.LocationFloat = New DevExpress.Utils.PointFloat(19.29156!, 676.6667!)
        Me.lblProductSize4.Name = "lblProductSize4"
        Me.lblProductSize4.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 4, 100.0!)
        Me.lblProductSize4.SizeF = New System.Drawing.SizeF(49.24991!, 135.1667!)
        Me.lblProductSize4.StylePriority.UseFont = False
        Me.lblProductSize4.StylePriority.UsePadding = False
        Me.lblProductSize4.StylePriority.UseTextAlignment = False
        Me.lblProductSize4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomLeft
        Me.lblProductSize4.WordWrap = False
        '
        'txtLabelPrefix10
        '
        Me.txtLabelPrefix10.Angle = 270.0!
        Me.txtLabelPrefix10.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLabelPrefix10.LocationFloat = New DevExpress.Utils.PointFloat(727.3749!, 1025.75!)
        Me.txtLabelPrefix10.Name = "txtLabelPrefix10"
        Me.txtLabelPrefix10.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.txtLabelPrefix10.SizeF = New System.Drawing.SizeF(26.04169!, 23.83337!)
        Me.txtLabelPrefix10.StylePriority.UseFont = False
        Me.txtLabelPrefix10.Text = "JA"
        Me.txtLabelPrefix10.WordWrap = False
        '
        'XrLabel41
        '
        Me.XrLabel41.Angle = 270.0!
        Me.XrLabel41.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[vw_CustomPalletCardData.PalletNumber]")})
        Me.XrLabel41.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel41.LocationFloat = New DevExpress.Utils.PointFloat(727.3749!, 1049.583!)
        Me.XrLabel41.Name = "XrLabel41"
        Me.XrLabel41.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 0, 100.0!)
        Me.XrLabel41.SizeF = New System.Drawing.SizeF(26.03998!, 117.7916!)
        Me.XrLabel41.StylePriority.UseFont = False
        Me.XrLabel41.StylePriority.UsePadding = False
        '
        'txtLabelPrefix9
        '
        Me.txtLabelPrefix9.Angle = 270.0!
        Me.txtLabelPrefix9.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLabelPrefix9.LocationFloat = New DevExpress.Utils.PointFloat(634.9583!, 1025.708!)
        Me.txtLabelPrefix9.Name = "txtLabelPrefix9"
        Me.txtLabelPrefix9.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.txtLabelPrefix9.SizeF = New System.Drawing.SizeF(26.04169!, 23.83337!)
        Me.txtLabelPrefix9.StylePriority.UseFont = False
        Me.txtLabelPrefix9.Text = "JA"
        Me.txtLabelPrefix9.WordWrap = False
        '
        'XrLabel39
        '
        Me.XrLabel39.Angle = 270.0!
        Me.XrLabel39.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[vw_CustomPalletCardData.PalletNumber]")})
        Me.XrLabel39.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel39.LocationFloat = New DevExpress.Utils.PointFloat(634.9581!, 1049.541!)
        Me.XrLabel39.Name = "XrLabel39"
        Me.XrLabel39.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 0, 100.0!)
        Me.XrLabel39.SizeF = New System.Drawing.SizeF(26.03998!, 117.8333!)
        Me.XrLabel39.StylePriority.UseFont = False
        Me.XrLabel39.StylePriority.UsePadding = False
        '
        'txtLabelPrefix8
        '
        Me.txtLabelPrefix8.Angle = 270.0!
        Me.txtLabelPrefix8.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLabelPrefix8.LocationFloat = New DevExpress.Utils.PointFloat(543.1249!, 1025.75!)
        Me.txtLabelPrefix8.Name = "txtLabelPrefix8"
        Me.txtLabelPrefix8.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.txtLabelPrefix8.SizeF = New System.Drawing.SizeF(26.04169!, 23.83337!)
        Me.txtLabelPrefix8.StylePriority.UseFont = False
        Me.txtLabelPrefix8.Text = "JA"
        Me.txtLabelPrefix8.WordWrap = False
        '
        'XrLabel37
        '
        Me.XrLabel37.Angle = 270.0!
        Me.XrLabel37.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[vw_CustomPalletCardData.PalletNumber]")})
        Me.XrLabel37.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel37.LocationFloat = New DevExpress.Utils.PointFloat(543.1251!, 1049.583!)
        Me.XrLabel37.Name = "XrLabel37"
        Me.XrLabel37.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 0, 100.0!)
        Me.XrLabel37.SizeF = New System.Drawing.SizeF(26.03998!, 117.7917!)
        Me.XrLabel37.StylePriority.UseFont = False
        Me.XrLabel37.StylePriority.UsePadding = False
        '
        'XrLabel34
        '
        Me.XrLabel34.Angle = 270.0!
        Me.XrLabel34.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[vw_CustomPalletCardData.PalletNumber]")})
        Me.XrLabel34.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel34.LocationFloat = New DevExpress.Utils.PointFloat(451.3332!, 1049.583!)
        Me.XrLabel34.Name = "XrLabel34"
        Me.XrLabel34.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 0, 100.0!)
        Me.XrLabel34.SizeF = New System.Drawing.SizeF(26.04001!, 117.7917!)
        Me.XrLabel34.StylePriority.UseFont = False
        Me.XrLabel34.StylePriority.UsePadding = False
        '
        'txtLabelPrefix7
        '
        Me.txtLabelPrefix7.Angle = 270.0!
        Me.txtLabelPrefix7.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLabelPrefix7.LocationFloat = New DevExpress.Utils.PointFloat(451.3333!, 1025.75!)
        Me.txtLabelPrefix7.Name = "txtLabelPrefix7"
        Me.txtLabelPrefix7.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.txtLabelPrefix7.SizeF = New System.Drawing.SizeF(26.04169!, 23.83337!)
        Me.txtLabelPrefix7.StylePriority.UseFont = False
        Me.txtLabelPrefix7.Text = "JA"
        Me.txtLabelPrefix7.WordWrap = False
        '
        'XrLabel32
        '
        Me.XrLabel32.Angle = 270.0!
        Me.XrLabel32.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[vw_CustomPalletCardData.PalletNumber]")})
        Me.XrLabel32.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel32.LocationFloat = New DevExpress.Utils.PointFloat(363.1248!, 1049.541!)
        Me.XrLabel32.Name = "XrLabel32"
        Me.XrLabel32.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 0, 100.0!)
        Me.XrLabel32.SizeF = New System.Drawing.SizeF(26.04004!, 117.8333!)
        Me.XrLabel32.StylePriority.UseFont = False
        Me.XrLabel32.StylePriority.UsePadding = False
        '
        'txtLabelPrefix6
        '
        Me.txtLabelPrefix6.Angle = 270.0!
        Me.txtLabelPrefix6.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLabelPrefix6.LocationFloat = New DevExpress.Utils.PointFloat(363.1249!, 1025.708!)
        Me.txtLabelPrefix6.Name = "txtLabelPrefix6"
        Me.txtLabelPrefix6.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.txtLabelPrefix6.SizeF = New System.Drawing.SizeF(26.04169!, 23.83337!)
        Me.txtLabelPrefix6.StylePriority.UseFont = False
        Me.txtLabelPrefix6.Text = "JA"
        Me.txtLabelPrefix6.WordWrap = False
        '
        'XrLabel30
        '
        Me.XrLabel30.Angle = 270.0!
        Me.XrLabel30.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[vw_CustomPalletCardData.PalletNumber]")})
        Me.XrLabel30.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel30.LocationFloat = New DevExpress.Utils.PointFloat(269.9581!, 1049.583!)
        Me.XrLabel30.Name = "XrLabel30"
        Me.XrLabel30.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 0, 100.0!)
        Me.XrLabel30.SizeF = New System.Drawing.SizeF(26.04001!, 117.7916!)
        Me.XrLabel30.StylePriority.UseFont = False
        Me.XrLabel30.StylePriority.UsePadding = False
        '
        'txtLabelPrefix5
        '
        Me.txtLabelPrefix5.Angle = 270.0!
        Me.txtLabelPrefix5.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLabelPrefix5.LocationFloat = New DevExpress.Utils.PointFloat(269.9582!, 1025.75!)
        Me.txtLabelPrefix5.Name = "txtLabelPrefix5"
        Me.txtLabelPrefix5.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.txtLabelPrefix5.SizeF = New System.Drawing.SizeF(26.04169!, 23.83337!)
        Me.txtLabelPrefix5.StylePriority.UseFont = False
        Me.txtLabelPrefix5.Text = "JA"
        Me.txtLabelPrefix5.WordWrap = False
        '
        'lblProductSize8
        '
        Me.lblProductSize8.Angle = 270.0!
        Me.lblProductSize8.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProductSize8.LocationFloat = New DevExpress.Utils.PointFloat(9.999593!, 130.2083!)
        Me.lblProductSize8.Name = "lblProductSize8"
        Me.lblProductSize8.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.lblProductSize8.SizeF = New System.Drawing.SizeF(31.54169!, 43.0!)
        Me.lblProductSize8.StylePriority.UseFont = False
        Me.lblProductSize8.StylePriority.UsePadding = False
        Me.lblProductSize8.StylePriority.UseTextAlignment = False
        Me.lblProductSize8.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.lblProductSize8.WordWrap = False
        '
        'lblProductSize7
        '
        Me.lblProductSize7.Angle = 270.0!
        Me.lblProductSize7.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProductSize7.LocationFloat = New DevExpress.Utils.PointFloat(147.4581!, 130.2084!)
        Me.lblProductSize7.Name = "lblProductSize7"
        Me.lblProductSize7.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.lblProductSize7.SizeF = New System.Drawing.SizeF(31.54169!, 43.0!)
        Me.lblProductSize7.StylePriority.UseFont = False
        Me.lblProductSize7.StylePriority.UsePadding = False
        Me.lblProductSize7.StylePriority.UseTextAlignment = False
        Me.lblProductSize7.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.lblProductSize7.WordWrap = False
        '
        'lblProductSize3
        '
        Me.lblProductSize3.Font = New System.Drawing.Font("Tahoma", 26.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProductSize3.LocationFloat = New DevExpress.Utils.PointFloat(592.458!, 407.7917!)
        Me.lblProductSize3.Name = "lblProductSize3"
        Me.lblProductSize3.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblProductSize3.SizeF = New System.Drawing.SizeF(185.5418!, 43.8334!)
        Me.lblProductSize3.StylePriority.UseFont = False
        Me.lblProductSize3.StylePriority.UseTextAlignment = False
        Me.lblProductSize3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomRight
        Me.lblProductSize3.WordWrap = False
        '
        'subGrowerLines
        '
        Me.subGrowerLines.LocationFloat = New DevExpress.Utils.PointFloat(560.1247!, 552.0418!)
        Me.subGrowerLines.Name = "subGrowerLines"
        Me.subGrowerLines.SizeF = New System.Drawing.SizeF(235.0!, 330.04!)
        '
        'txtPrintedTime
        '
        Me.txtPrintedTime.LocationFloat = New DevExpress.Utils.PointFloat(337.1668!, 674.0417!)
        Me.txtPrintedTime.Name = "txtPrintedTime"
        Me.txtPrintedTime.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.txtPrintedTime.SizeF = New System.Drawing.SizeF(135.4167!, 23.0!)
        Me.txtPrintedTime.StylePriority.UseTextAlignment = False
        Me.txtPrintedTime.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomLeft
        '
        'XrLabel24
        '
        Me.XrLabel24.LocationFloat = New DevExpress.Utils.PointFloat(292.3748!, 674.0417!)
        Me.XrLabel24.Name = "XrLabel24"
        Me.XrLabel24.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel24.SizeF = New System.Drawing.SizeF(44.79166!, 23.0!)
        Me.XrLabel24.StylePriority.UseTextAlignment = False
        Me.XrLabel24.Text = "Time:"
        Me.XrLabel24.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomLeft
        '
        'XrLabel23
        '
        Me.XrLabel23.BorderDashStyle = DevExpress.XtraPrinting.BorderDashStyle.Dot
        Me.XrLabel23.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
        Me.XrLabel23.LocationFloat = New DevExpress.Utils.PointFloat(349.3749!, 853.4583!)
        Me.XrLabel23.Name = "XrLabel23"
        Me.XrLabel23.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel23.SizeF = New System.Drawing.SizeF(164.9999!, 23.0!)
        Me.XrLabel23.StylePriority.UseBorderDashStyle = False
        Me.XrLabel23.StylePriority.UseBorders = False
        '
        'XrLabel22
        '
        Me.XrLabel22.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel22.LocationFloat = New DevExpress.Utils.PointFloat(294.3748!, 853.4583!)
        Me.XrLabel22.Name = "XrLabel22"
        Me.XrLabel22.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel22.SizeF = New System.Drawing.SizeF(55.0!, 23.0!)
        Me.XrLabel22.StylePriority.UseFont = False
        Me.XrLabel22.StylePriority.UseTextAlignment = False
        Me.XrLabel22.Text = "Signature:"
        Me.XrLabel22.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomLeft
        '
        'XrLabel21
        '
        Me.XrLabel21.BorderDashStyle = DevExpress.XtraPrinting.BorderDashStyle.Dot
        Me.XrLabel21.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
        Me.XrLabel21.LocationFloat = New DevExpress.Utils.PointFloat(294.3748!, 824.7084!)
        Me.XrLabel21.Name = "XrLabel21"
        Me.XrLabel21.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel21.SizeF = New System.Drawing.SizeF(220.0!, 23.00006!)
        Me.XrLabel21.StylePriority.UseBorderDashStyle = False
        Me.XrLabel21.StylePriority.UseBorders = False
        '
        'txtInspectionText
        '
        Me.txtInspectionText.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtInspectionText.LocationFloat = New DevExpress.Utils.PointFloat(294.3748!, 753.8753!)
        Me.txtInspectionText.Name = "txtInspectionText"
        Me.txtInspectionText.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.txtInspectionText.SizeF = New System.Drawing.SizeF(220.0!, 66.75!)
        Me.txtInspectionText.StylePriority.UseFont = False
        Me.txtInspectionText.StylePriority.UseTextAlignment = False
        Me.txtInspectionText.Text = "This product meets export quality specifications and has been inspected and passe" & _
            "d for export to"
        Me.txtInspectionText.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'XrLabel19
        '
        Me.XrLabel19.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel19.LocationFloat = New DevExpress.Utils.PointFloat(357.5207!, 651.0417!)
        Me.XrLabel19.Name = "XrLabel19"
        Me.XrLabel19.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel19.SizeF = New System.Drawing.SizeF(107.3334!, 23.0!)
        Me.XrLabel19.StylePriority.UseFont = False
        '
        'XrLabel18
        '
        Me.XrLabel18.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel18.LocationFloat = New DevExpress.Utils.PointFloat(357.5207!, 628.0416!)
        Me.XrLabel18.Name = "XrLabel18"
        Me.XrLabel18.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel18.SizeF = New System.Drawing.SizeF(107.3334!, 23.0!)
        Me.XrLabel18.StylePriority.UseFont = False
        '
        'XrLabel17
        '
        Me.XrLabel17.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel17.LocationFloat = New DevExpress.Utils.PointFloat(292.3748!, 651.0417!)
        Me.XrLabel17.Name = "XrLabel17"
        Me.XrLabel17.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel17.SizeF = New System.Drawing.SizeF(65.14586!, 23.0!)
        Me.XrLabel17.StylePriority.UseFont = False
        Me.XrLabel17.Text = "Pack Date:"
        '
        'XrLabel16
        '
        Me.XrLabel16.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel16.LocationFloat = New DevExpress.Utils.PointFloat(292.3748!, 628.0416!)
        Me.XrLabel16.Name = "XrLabel16"
        Me.XrLabel16.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel16.SizeF = New System.Drawing.SizeF(65.14586!, 23.0!)
        Me.XrLabel16.StylePriority.UseFont = False
        Me.XrLabel16.Text = "Pick Date:"
        '
        'XrTable1
        '
        Me.XrTable1.Borders = DevExpress.XtraPrinting.BorderSide.All
        Me.XrTable1.BorderWidth = 1.2!
        Me.XrTable1.LocationFloat = New DevExpress.Utils.PointFloat(292.3748!, 528.0416!)
        Me.XrTable1.Name = "XrTable1"
        Me.XrTable1.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow1, Me.XrTableRow3, Me.XrTableRow2, Me.XrTableRow4})
        Me.XrTable1.SizeF = New System.Drawing.SizeF(260.5835!, 100.0!)
        Me.XrTable1.StylePriority.UseBorders = False
        Me.XrTable1.StylePriority.UseBorderWidth = False
        Me.XrTable1.StylePriority.UseTextAlignment = False
        Me.XrTable1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'XrTableRow1
        '
        Me.XrTableRow1.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell1, Me.XrTableCell2, Me.XrTableCell4, Me.XrTableCell3})
        Me.XrTableRow1.Name = "XrTableRow1"
        Me.XrTableRow1.Weight = 1.0R
        '
        'XrTableCell1
        '
        Me.XrTableCell1.Name = "XrTableCell1"
        Me.XrTableCell1.Text = "ORIGIN"
        Me.XrTableCell1.Weight = 1.0R
        '
        'XrTableCell2
        '
        Me.XrTableCell2.Name = "XrTableCell2"
        Me.XrTableCell2.Text = "VAR"
        Me.XrTableCell2.Weight = 1.0R
        '
        'XrTableCell4
        '
        Me.XrTableCell4.Name = "XrTableCell4"
        Me.XrTableCell4.Text = "BRAND"
        Me.XrTableCell4.Weight = 1.0R
        '
        'XrTableCell3
        '
        Me.XrTableCell3.Name = "XrTableCell3"
        Me.XrTableCell3.Text = "CLASS"
        Me.XrTableCell3.Weight = 1.0R
        '
        'XrTableRow3
        '
        Me.XrTableRow3.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.txtOrigin, Me.XrTableCell10, Me.XrTableCell11, Me.XrTableCell12})
        Me.XrTableRow3.Name = "XrTableRow3"
        Me.XrTableRow3.Weight = 1.0R
        '
        'txtOrigin
        '
        Me.txtOrigin.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOrigin.Name = "txtOrigin"
        Me.txtOrigin.StylePriority.UseFont = False
        Me.txtOrigin.Text = "NZ"
        Me.txtOrigin.Weight = 1.0R
        '
        'XrTableCell10
        '
        Me.XrTableCell10.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[vw_CustomPalletCardData.VarietyDescription]")})
        Me.XrTableCell10.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTableCell10.Name = "XrTableCell10"
        Me.XrTableCell10.StylePriority.UseFont = False
        Me.XrTableCell10.Weight = 1.0R
        '
        'XrTableCell11
        '
        Me.XrTableCell11.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[vw_CustomPalletCardData.BrandCode]")})
        Me.XrTableCell11.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTableCell11.Name = "XrTableCell11"
        Me.XrTableCell11.StylePriority.UseFont = False
        Me.XrTableCell11.Weight = 1.0R
        '
        'XrTableCell12
        '
        Me.XrTableCell12.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[vw_CustomPalletCardData.GradeCode]")})
        Me.XrTableCell12.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTableCell12.Name = "XrTableCell12"
        Me.XrTableCell12.StylePriority.UseFont = False
        Me.XrTableCell12.Weight = 1.0R
        '
        'XrTableRow2
        '
        Me.XrTableRow2.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lblMarketer, Me.XrTableCell6, Me.XrTableCell7, Me.lblHandlingUnit})
        Me.XrTableRow2.Name = "XrTableRow2"
        Me.XrTableRow2.Weight = 1.0R
        '
        'lblMarketer
        '
        Me.lblMarketer.Name = "lblMarketer"
        Me.lblMarketer.Weight = 1.0R
        '
        'XrTableCell6
        '
        Me.XrTableCell6.Name = "XrTableCell6"
        Me.XrTableCell6.Text = "BASE"
        Me.XrTableCell6.Weight = 1.0R
        '
        'XrTableCell7
        '
        Me.XrTableCell7.Name = "XrTableCell7"
        Me.XrTableCell7.Text = "PACK"
        Me.XrTableCell7.Weight = 1.0R
        '
        'lblHandlingUnit
        '
        Me.lblHandlingUnit.Name = "lblHandlingUnit"
        Me.lblHandlingUnit.Weight = 1.0R
        '
        'XrTableRow4
        '
        Me.XrTableRow4.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.txtMarketer, Me.XrTableCell14, Me.XrTableCell15, Me.txtHandlingUnit})
        Me.XrTableRow4.Name = "XrTableRow4"
        Me.XrTableRow4.Weight = 1.0R
        '
        'txtMarketer
        '
        Me.txtMarketer.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMarketer.Name = "txtMarketer"
        Me.txtMarketer.StylePriority.UseFont = False
        Me.txtMarketer.Weight = 1.0R
        '
        'XrTableCell14
        '
        Me.XrTableCell14.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[vw_CustomPalletCardData.PalletTypeCode]")})
        Me.XrTableCell14.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTableCell14.Name = "XrTableCell14"
        Me.XrTableCell14.StylePriority.UseFont = False
        Me.XrTableCell14.Weight = 1.0R
        '
        'XrTableCell15
        '
        Me.XrTableCell15.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[vw_CustomPalletCardData.PackTypeCode]")})
        Me.XrTableCell15.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTableCell15.Name = "XrTableCell15"
        Me.XrTableCell15.StylePriority.UseFont = False
        Me.XrTableCell15.Weight = 1.0R
        '
        'txtHandlingUnit
        '
        Me.txtHandlingUnit.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtHandlingUnit.Name = "txtHandlingUnit"
        Me.txtHandlingUnit.StylePriority.UseFont = False
        Me.txtHandlingUnit.Weight = 1.0R
        '
        'XrLabel15
        '
        Me.XrLabel15.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel15.LocationFloat = New DevExpress.Utils.PointFloat(422.6664!, 486.1252!)
        Me.XrLabel15.Name = "XrLabel15"
        Me.XrLabel15.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel15.SizeF = New System.Drawing.SizeF(16.0!, 36.91653!)
        Me.XrLabel15.StylePriority.UseFont = False
        Me.XrLabel15.StylePriority.UseTextAlignment = False
        Me.XrLabel15.Text = "-"
        Me.XrLabel15.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'XrLabel14
        '
        Me.XrLabel14.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[vw_CustomPalletCardData.VarietyDescription]")})
        Me.XrLabel14.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel14.LocationFloat = New DevExpress.Utils.PointFloat(438.6663!, 486.1252!)
        Me.XrLabel14.Name = "XrLabel14"
        Me.XrLabel14.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.XrLabel14.SizeF = New System.Drawing.SizeF(96.16696!, 36.91656!)
        Me.XrLabel14.StylePriority.UseFont = False
        Me.XrLabel14.StylePriority.UsePadding = False
        Me.XrLabel14.StylePriority.UseTextAlignment = False
        Me.XrLabel14.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.XrLabel14.WordWrap = False
        '
        'XrLabel13
        '
        Me.XrLabel13.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[vw_CustomPalletCardData.ProduceDescription]")})
        Me.XrLabel13.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel13.LocationFloat = New DevExpress.Utils.PointFloat(289.8748!, 486.1252!)
        Me.XrLabel13.Name = "XrLabel13"
        Me.XrLabel13.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.XrLabel13.SizeF = New System.Drawing.SizeF(132.7917!, 36.91653!)
        Me.XrLabel13.StylePriority.UseFont = False
        Me.XrLabel13.StylePriority.UsePadding = False
        Me.XrLabel13.StylePriority.UseTextAlignment = False
        Me.XrLabel13.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrLabel13.WordWrap = False
        '
        'XrBarCode10
        '
        Me.XrBarCode10.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[vw_CustomPalletCardData.PalletNumber]")})
        Me.XrBarCode10.LocationFloat = New DevExpress.Utils.PointFloat(546.4163!, 462.5418!)
        Me.XrBarCode10.Name = "XrBarCode10"
        Me.XrBarCode10.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 0, 0, 100.0!)
        Me.XrBarCode10.ShowText = False
        Me.XrBarCode10.SizeF = New System.Drawing.SizeF(231.5837!, 60.49988!)
        Me.XrBarCode10.StylePriority.UsePadding = False
        Code128Generator1.CharacterSet = DevExpress.XtraPrinting.BarCode.Code128Charset.CharsetAuto
        Me.XrBarCode10.Symbology = Code128Generator1
        '
        'XrLabel11
        '
        Me.XrLabel11.Angle = 270.0!
        Me.XrLabel11.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[vw_CustomPalletCardData.PalletNumber]")})
        Me.XrLabel11.Font = New System.Drawing.Font("Tahoma", 34.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel11.LocationFloat = New DevExpress.Utils.PointFloat(9.999847!, 891.9581!)
        Me.XrLabel11.Name = "XrLabel11"
        Me.XrLabel11.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel11.SizeF = New System.Drawing.SizeF(99.21!, 275.4161!)
        Me.XrLabel11.StylePriority.UseFont = False
        Me.XrLabel11.WordWrap = False
        '
        'txtLabelPrefix4
        '
        Me.txtLabelPrefix4.Angle = 270.0!
        Me.txtLabelPrefix4.Font = New System.Drawing.Font("Tahoma", 34.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLabelPrefix4.LocationFloat = New DevExpress.Utils.PointFloat(9.999847!, 825.2498!)
        Me.txtLabelPrefix4.Name = "txtLabelPrefix4"
        Me.txtLabelPrefix4.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.txtLabelPrefix4.SizeF = New System.Drawing.SizeF(99.21188!, 65.70831!)
        Me.txtLabelPrefix4.StylePriority.UseFont = False
        Me.txtLabelPrefix4.Text = "JA"
        Me.txtLabelPrefix4.WordWrap = False
        '
        'XrBarCode9
        '
        Me.XrBarCode9.BarCodeOrientation = DevExpress.XtraPrinting.BarCode.BarCodeOrientation.RotateLeft
        Me.XrBarCode9.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[vw_CustomPalletCardData.PalletNumber]")})
        Me.XrBarCode9.LocationFloat = New DevExpress.Utils.PointFloat(125.4583!, 868.6245!)
        Me.XrBarCode9.Module = 2.1!
        Me.XrBarCode9.Name = "XrBarCode9"
        Me.XrBarCode9.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 0, 0, 100.0!)
        Me.XrBarCode9.ShowText = False
        Me.XrBarCode9.SizeF = New System.Drawing.SizeF(105.2101!, 265.0416!)
        Me.XrBarCode9.StylePriority.UsePadding = False
        Code128Generator2.CharacterSet = DevExpress.XtraPrinting.BarCode.Code128Charset.CharsetAuto
        Me.XrBarCode9.Symbology = Code128Generator2
        '
        'XrBarCode8
        '
        Me.XrBarCode8.Alignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.XrBarCode8.BarCodeOrientation = DevExpress.XtraPrinting.BarCode.BarCodeOrientation.RotateLeft
        Me.XrBarCode8.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[vw_CustomPalletCardData.PalletNumber]")})
        Me.XrBarCode8.LocationFloat = New DevExpress.Utils.PointFloat(479.375!, 982.4582!)
        Me.XrBarCode8.Module = 1.3!
        Me.XrBarCode8.Name = "XrBarCode8"
        Me.XrBarCode8.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 0, 0, 100.0!)
        Me.XrBarCode8.ShowText = False
        Me.XrBarCode8.SizeF = New System.Drawing.SizeF(43.0!, 153.2082!)
        Me.XrBarCode8.StylePriority.UsePadding = False
        Code128Generator3.CharacterSet = DevExpress.XtraPrinting.BarCode.Code128Charset.CharsetAuto
        Me.XrBarCode8.Symbology = Code128Generator3
        '
        'XrBarCode7
        '
        Me.XrBarCode7.Alignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.XrBarCode7.BarCodeOrientation = DevExpress.XtraPrinting.BarCode.BarCodeOrientation.RotateLeft
        Me.XrBarCode7.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[vw_CustomPalletCardData.PalletNumber]")})
        Me.XrBarCode7.LocationFloat = New DevExpress.Utils.PointFloat(391.1666!, 982.4581!)
        Me.XrBarCode7.Module = 1.3!
        Me.XrBarCode7.Name = "XrBarCode7"
        Me.XrBarCode7.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 0, 0, 100.0!)
        Me.XrBarCode7.ShowText = False
        Me.XrBarCode7.SizeF = New System.Drawing.SizeF(43.0!, 153.2083!)
        Me.XrBarCode7.StylePriority.UsePadding = False
        Code128Generator4.CharacterSet = DevExpress.XtraPrinting.BarCode.Code128Charset.CharsetAuto
        Me.XrBarCode7.Symbology = Code128Generator4
        '
        'XrBarCode6
        '
        Me.XrBarCode6.Alignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.XrBarCode6.BarCodeOrientation = DevExpress.XtraPrinting.BarCode.BarCodeOrientation.RotateLeft
        Me.XrBarCode6.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[vw_CustomPalletCardData.PalletNumber]")})
        Me.XrBarCode6.LocationFloat = New DevExpress.Utils.PointFloat(297.9999!, 982.4581!)
        Me.XrBarCode6.Module = 1.3!
        Me.XrBarCode6.Name = "XrBarCode6"
        Me.XrBarCode6.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 0, 0, 100.0!)
        Me.XrBarCode6.ShowText = False
        Me.XrBarCode6.SizeF = New System.Drawing.SizeF(43.0!, 153.2083!)
        Me.XrBarCode6.StylePriority.UsePadding = False
        Code128Generator5.CharacterSet = DevExpress.XtraPrinting.BarCode.Code128Charset.CharsetAuto
        Me.XrBarCode6.Symbology = Code128Generator5
        '
        'XrBarCode5
        '
        Me.XrBarCode5.Alignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.XrBarCode5.BarCodeOrientation = DevExpress.XtraPrinting.BarCode.BarCodeOrientation.RotateLeft
        Me.XrBarCode5.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[vw_CustomPalletCardData.PalletNumber]")})
        Me.XrBarCode5.LocationFloat = New DevExpress.Utils.PointFloat(571.1666!, 982.4581!)
        Me.XrBarCode5.Module = 1.3!
        Me.XrBarCode5.Name = "XrBarCode5"
        Me.XrBarCode5.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 0, 0, 100.0!)
        Me.XrBarCode5.ShowText = False
        Me.XrBarCode5.SizeF = New System.Drawing.SizeF(43.0!, 153.2083!)
        Me.XrBarCode5.StylePriority.UsePadding = False
        Code128Generator6.CharacterSet = DevExpress.XtraPrinting.BarCode.Code128Charset.CharsetAuto
        Me.XrBarCode5.Symbology = Code128Generator6
        '
        'XrBarCode4
        '
        Me.XrBarCode4.Alignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.XrBarCode4.BarCodeOrientation = DevExpress.XtraPrinting.BarCode.BarCodeOrientation.RotateLeft
        Me.XrBarCode4.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[vw_CustomPalletCardData.PalletNumber]")})
        Me.XrBarCode4.LocationFloat = New DevExpress.Utils.PointFloat(663.0!, 982.4582!)
        Me.XrBarCode4.Module = 1.3!
        Me.XrBarCode4.Name = "XrBarCode4"
        Me.XrBarCode4.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 0, 0, 100.0!)
        Me.XrBarCode4.ShowText = False
        Me.XrBarCode4.SizeF = New System.Drawing.SizeF(43.0!, 153.2082!)
        Me.XrBarCode4.StylePriority.UsePadding = False
        Code128Generator7.CharacterSet = DevExpress.XtraPrinting.BarCode.Code128Charset.CharsetAuto
        Me.XrBarCode4.Symbology = Code128Generator7
        '
        'XrBarCode3
        '
        Me.XrBarCode3.Alignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.XrBarCode3.BarCodeOrientation = DevExpress.XtraPrinting.BarCode.BarCodeOrientation.RotateLeft
        Me.XrBarCode3.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[vw_CustomPalletCardData.PalletNumber]")})
        Me.XrBarCode3.LocationFloat = New DevExpress.Utils.PointFloat(755.4166!, 982.4582!)
        Me.XrBarCode3.Module = 1.3!
        Me.XrBarCode3.Name = "XrBarCode3"
        Me.XrBarCode3.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 0, 0, 100.0!)
        Me.XrBarCode3.ShowText = False
        Me.XrBarCode3.SizeF = New System.Drawing.SizeF(43.0!, 153.2082!)
        Me.XrBarCode3.StylePriority.UsePadding = False
        Code128Generator8.CharacterSet = DevExpress.XtraPrinting.BarCode.Code128Charset.CharsetAuto
        Me.XrBarCode3.Symbology = Code128Generator8
        '
        'XrBarCode2
        '
        Me.XrBarCode2.BarCodeOrientation = DevExpress.XtraPrinting.BarCode.BarCodeOrientation.RotateLeft
        Me.XrBarCode2.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[vw_CustomPalletCardData.PalletNumber]")})
        Me.XrBarCode2.LocationFloat = New DevExpress.Utils.PointFloat(63.62823!, 254.2917!)
        Me.XrBarCode2.Module = 1.8!
        Me.XrBarCode2.Name = "XrBarCode2"
        Me.XrBarCode2.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.XrBarCode2.ShowText = False
        Me.XrBarCode2.SizeF = New System.Drawing.SizeF(55.00005!, 196.0!)
        Me.XrBarCode2.StylePriority.UsePadding = False
        Code128Generator9.CharacterSet = DevExpress.XtraPrinting.BarCode.Code128Charset.CharsetAuto
        Me.XrBarCode2.Symbology = Code128Generator9
        '
        'XrBarCode1
        '
        Me.XrBarCode1.BarCodeOrientation = DevExpress.XtraPrinting.BarCode.BarCodeOrientation.RotateLeft
        Me.XrBarCode1.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[vw_CustomPalletCardData.PalletNumber]")})
        Me.XrBarCode1.LocationFloat = New DevExpress.Utils.PointFloat(200.7933!, 254.2917!)
        Me.XrBarCode1.Module = 1.8!
        Me.XrBarCode1.Name = "XrBarCode1"
        Me.XrBarCode1.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.XrBarCode1.ShowText = False
        Me.XrBarCode1.SizeF = New System.Drawing.SizeF(55.00006!, 194.3333!)
        Me.XrBarCode1.StylePriority.UsePadding = False
        Code128Generator10.CharacterSet = DevExpress.XtraPrinting.BarCode.Code128Charset.CharsetAuto
        Me.XrBarCode1.Symbology = Code128Generator10
        '
        'XrLabel9
        '
        Me.XrLabel9.Angle = 270.0!
        Me.XrLabel9.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[vw_CustomPalletCardData.PalletNumber]")})
        Me.XrLabel9.Font = New System.Drawing.Font("Tahoma", 26.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel9.LocationFloat = New DevExpress.Utils.PointFloat(2.999883!, 254.2917!)
        Me.XrLabel9.Name = "XrLabel9"
        Me.XrLabel9.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.XrLabel9.SizeF = New System.Drawing.SizeF(45.83001!, 202.5417!)
        Me.XrLabel9.StylePriority.UseFont = False
        Me.XrLabel9.StylePriority.UsePadding = False
        Me.XrLabel9.WordWrap = False
        '
        'txtLabelPrefix2
        '
        Me.txtLabelPrefix2.Angle = 270.0!
        Me.txtLabelPrefix2.Font = New System.Drawing.Font("Tahoma", 26.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLabelPrefix2.LocationFloat = New DevExpress.Utils.PointFloat(2.999893!, 203.4583!)
        Me.txtLabelPrefix2.Name = "txtLabelPrefix2"
        Me.txtLabelPrefix2.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.txtLabelPrefix2.SizeF = New System.Drawing.SizeF(45.83334!, 48.0!)
        Me.txtLabelPrefix2.StylePriority.UseFont = False
        Me.txtLabelPrefix2.StylePriority.UsePadding = False
        Me.txtLabelPrefix2.Text = "JA"
        Me.txtLabelPrefix2.WordWrap = False
        '
        'XrLabel7
        '
        Me.XrLabel7.Angle = 270.0!
        Me.XrLabel7.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[vw_CustomPalletCardData.PalletNumber]")})
        Me.XrLabel7.Font = New System.Drawing.Font("Tahoma", 26.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel7.LocationFloat = New DevExpress.Utils.PointFloat(139.4581!, 254.2917!)
        Me.XrLabel7.Name = "XrLabel7"
        Me.XrLabel7.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.XrLabel7.SizeF = New System.Drawing.SizeF(45.8333!, 202.5417!)
        Me.XrLabel7.StylePriority.UseFont = False
        Me.XrLabel7.StylePriority.UsePadding = False
        Me.XrLabel7.WordWrap = False
        '
        'txtLabelPrefix3
        '
        Me.txtLabelPrefix3.Angle = 270.0!
        Me.txtLabelPrefix3.Font = New System.Drawing.Font("Tahoma", 26.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLabelPrefix3.LocationFloat = New DevExpress.Utils.PointFloat(139.458!, 203.4584!)
        Me.txtLabelPrefix3.Name = "txtLabelPrefix3"
        Me.txtLabelPrefix3.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.txtLabelPrefix3.SizeF = New System.Drawing.SizeF(45.83334!, 48.0!)
        Me.txtLabelPrefix3.StylePriority.UseFont = False
        Me.txtLabelPrefix3.StylePriority.UsePadding = False
        Me.txtLabelPrefix3.Text = "JA"
        Me.txtLabelPrefix3.WordWrap = False
        '
        'pbCompanyLogo
        '
        Me.pbCompanyLogo.LocationFloat = New DevExpress.Utils.PointFloat(577.7082!, 105.9167!)
        Me.pbCompanyLogo.Name = "pbCompanyLogo"
        Me.pbCompanyLogo.SizeF = New System.Drawing.SizeF(210.4167!, 94.87499!)
        Me.pbCompanyLogo.Sizing = DevExpress.XtraPrinting.ImageSizeMode.StretchImage
        '
        'lblProductSize2
        '
        Me.lblProductSize2.Angle = 270.0!
        Me.lblProductSize2.Borders = DevExpress.XtraPrinting.BorderSide.All
        Me.lblProductSize2.BorderWidth = 1.5!
        Me.lblProductSize2.Font = New System.Drawing.Font("Tahoma", 95.0!)
        Me.lblProductSize2.LocationFloat = New DevExpress.Utils.PointFloat(8.999893!, 462.1252!)
        Me.lblProductSize2.Name = "lblProductSize2"
        Me.lblProductSize2.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.lblProductSize2.SizeF = New System.Drawing.SizeF(255.7935!, 358.5!)
        Me.lblProductSize2.StylePriority.UseBorders = False
        Me.lblProductSize2.StylePriority.UseBorderWidth = False
        Me.lblProductSize2.StylePriority.UseFont = False
        Me.lblProductSize2.StylePriority.UsePadding = False
        Me.lblProductSize2.StylePriority.UseTextAlignment = False
        Me.lblProductSize2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.lblProductSize2.WordWrap = False
        '
        'lblProductSize5
        '
        Me.lblProductSize5.Angle = 270.0!
        Me.lblProductSize5.Borders = DevExpress.XtraPrinting.BorderSide.All
        Me.lblProductSize5.BorderWidth = 1.2!
        Me.lblProductSize5.Font = New System.Drawing.Font("Tahoma", 48.0!)
        Me.lblProductSize5.LocationFloat = New DevExpress.Utils.PointFloat(141.4581!, 27.45833!)
        Me.lblProductSize5.Name = "lblProductSize5"
        Me.lblProductSize5.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.lblProductSize5.SizeF = New System.Drawing.SizeF(123.335!, 155.25!)
        Me.lblProductSize5.StylePriority.UseBorders = False
        Me.lblProductSize5.StylePriority.UseBorderWidth = False
        Me.lblProductSize5.StylePriority.UseFont = False
        Me.lblProductSize5.StylePriority.UsePadding = False
        Me.lblProductSize5.StylePriority.UseTextAlignment = False
        Me.lblProductSize5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.lblProductSize5.WordWrap = False
        '
        'lblProductSize6
        '
        Me.lblProductSize6.Angle = 270.0!
        Me.lblProductSize6.Borders = DevExpress.XtraPrinting.BorderSide.All
        Me.lblProductSize6.BorderWidth = 1.2!
        Me.lblProductSize6.Font = New System.Drawing.Font("Tahoma", 48.0!)
        Me.lblProductSize6.LocationFloat = New DevExpress.Utils.PointFloat(4.999796!, 27.45833!)
        Me.lblProductSize6.Name = "lblProductSize6"
        Me.lblProductSize6.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.lblProductSize6.SizeF = New System.Drawing.SizeF(123.335!, 155.25!)
        Me.lblProductSize6.StylePriority.UseBorders = False
        Me.lblProductSize6.StylePriority.UseBorderWidth = False
        Me.lblProductSize6.StylePriority.UseFont = False
        Me.lblProductSize6.StylePriority.UsePadding = False
        Me.lblProductSize6.StylePriority.UseTextAlignment = False
        Me.lblProductSize6.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.lblProductSize6.WordWrap = False
        '
        'lblProductSize1
        '
        Me.lblProductSize1.Borders = DevExpress.XtraPrinting.BorderSide.All
        Me.lblProductSize1.BorderWidth = 1.5!
        Me.lblProductSize1.Font = New System.Drawing.Font("Tahoma", 130.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProductSize1.LocationFloat = New DevExpress.Utils.PointFloat(288.1248!, 217.0417!)
        Me.lblProductSize1.Name = "lblProductSize1"
        Me.lblProductSize1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblProductSize1.SizeF = New System.Drawing.SizeF(500.0!, 242.7917!)
        Me.lblProductSize1.StylePriority.UseBorders = False
        Me.lblProductSize1.StylePriority.UseBorderWidth = False
        Me.lblProductSize1.StylePriority.UseFont = False
        Me.lblProductSize1.StylePriority.UseTextAlignment = False
        Me.lblProductSize1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        Me.lblProductSize1.WordWrap = False
        '
        'XrShape1
        '
        Me.XrShape1.LocationFloat = New DevExpress.Utils.PointFloat(557.4164!, 526.0416!)
        Me.XrShape1.Name = "XrShape1"
        ShapeRectangle1.Fillet = 3
        Me.XrShape1.Shape = ShapeRectangle1
        Me.XrShape1.SizeF = New System.Drawing.SizeF(240.9169!, 382.0402!)
        '
        'CustomPalletCardDataSource1
        '
        Me.CustomPalletCardDataSource1.DataSetName = "CustomPalletCardDataSource"
        Me.CustomPalletCardDataSource1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'Vw_CustomPalletCardDataTableAdapter
        '
        Me.Vw_CustomPalletCardDataTableAdapter.ClearBeforeFill = True
        '
        'TalveVikPalletCard
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.TopMargin, Me.BottomMargin, Me.PageHeader})
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margins = New System.Drawing.Printing.Margins(11, 9, 2, 1)
        Me.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 4, 100.0!)
        Me.PageHeight = 1169
        Me.PageWidth = 827
        Me.PaperKind = System.Drawing.Printing.PaperKind.A4
        Me.ScriptLanguage = DevExpress.XtraReports.ScriptLanguage.VisualBasic
        Me.Version = "19.1"
        CType(Me.XrTable1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CustomPalletCardDataSource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents TopMargin As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMargin As DevExpress.XtraReports.UI.BottomMarginBand
    Friend WithEvents PageHeader As DevExpress.XtraReports.UI.PageHeaderBand
    Friend WithEvents lblProductSize5 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblProductSize6 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents pbCompanyLogo As DevExpress.XtraReports.UI.XRPictureBox
    Friend WithEvents XrLabel9 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents txtLabelPrefix2 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel7 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents txtLabelPrefix3 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrBarCode10 As DevExpress.XtraReports.UI.XRBarCode
    Friend WithEvents XrLabel11 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents txtLabelPrefix4 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrBarCode9 As DevExpress.XtraReports.UI.XRBarCode
    Friend WithEvents XrBarCode8 As DevExpress.XtraReports.UI.XRBarCode
    Friend WithEvents XrBarCode7 As DevExpress.XtraReports.UI.XRBarCode
    Friend WithEvents XrBarCode6 As DevExpress.XtraReports.UI.XRBarCode
    Friend WithEvents XrBarCode5 As DevExpress.XtraReports.UI.XRBarCode
    Friend WithEvents XrBarCode4 As DevExpress.XtraReports.UI.XRBarCode
    Friend WithEvents XrBarCode3 As DevExpress.XtraReports.UI.XRBarCode
    Friend WithEvents XrBarCode2 As DevExpress.XtraReports.UI.XRBarCode
    Friend WithEvents XrBarCode1 As DevExpress.XtraReports.UI.XRBarCode
    Friend WithEvents subGrowerLines As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents txtPrintedTime As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel24 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel23 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel22 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel21 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents txtInspectionText As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel19 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel18 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel17 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel16 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrTable1 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow1 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell4 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow3 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents txtOrigin As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell10 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell11 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell12 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow2 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblMarketer As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell6 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell7 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblHandlingUnit As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow4 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents txtMarketer As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell14 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell15 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents txtHandlingUnit As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrLabel15 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel14 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel13 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblProductSize3 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents txtLabelPrefix10 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel41 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents txtLabelPrefix9 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel39 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents txtLabelPrefix8 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel37 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel34 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents txtLabelPrefix7 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel32 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents txtLabelPrefix6 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel30 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents txtLabelPrefix5 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblProductSize8 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblProductSize7 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents CustomPalletCardDataSource1 As CustomPalletCardDataSource
    Friend WithEvents Vw_CustomPalletCardDataTableAdapter As CustomPalletCardDataSourceTableAdapters.vw_CustomPalletCardDataTableAdapter
    Friend WithEvents txtGrowerLineTotal As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblGrowerLineTotal As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblProductSize4 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblProductSize1 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents txtPalletNumber As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel10 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblProductSize2 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrShape1 As DevExpress.XtraReports.UI.XRShape
    Friend WithEvents XrLabel8 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents txtLabelPrefix1 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblPackhouseAddress As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents txtPackhouseAddress As DevExpress.XtraReports.UI.XRLabel
End Class
