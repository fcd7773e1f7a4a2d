<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ApplicationMetrics
    Inherits Torvovia.Reporting.BaseReportLandscape

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer. 
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim XrSummary1 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Me.DetailXrLabelCaptionDated = New DevExpress.XtraReports.UI.XRLabel()
        Me.DetailXrLabelDated = New DevExpress.XtraReports.UI.XRLabel()
        Me.GroupHeader1 = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.GroupHeader1XrLabelCaptionActivityName = New DevExpress.XtraReports.UI.XRLabel()
        Me.GroupHeader1XrLabelActivityName = New DevExpress.XtraReports.UI.XRLabel()
        Me.GroupHeader2 = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.GroupHeader2XrLabelCaptionObjectName = New DevExpress.XtraReports.UI.XRLabel()
        Me.GroupHeader2XrLabelObjectName = New DevExpress.XtraReports.UI.XRLabel()
        Me.GroupHeader3 = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.GroupHeader3XrLabelCaptionProductName = New DevExpress.XtraReports.UI.XRLabel()
        Me.GroupHeader3XrLabelProductName = New DevExpress.XtraReports.UI.XRLabel()
        Me.GroupFooter1 = New DevExpress.XtraReports.UI.GroupFooterBand()
        Me.GroupFooter1XrLabelCaptionActivityName = New DevExpress.XtraReports.UI.XRLabel()
        Me.GroupFooter1XrLabelActivityName = New DevExpress.XtraReports.UI.XRLabel()
        Me.GroupFooter1XrLine = New DevExpress.XtraReports.UI.XRLine()
        Me.GroupFooter2 = New DevExpress.XtraReports.UI.GroupFooterBand()
        Me.GroupFooter2XrLine = New DevExpress.XtraReports.UI.XRLine()
        Me.GroupFooter3 = New DevExpress.XtraReports.UI.GroupFooterBand()
        Me.GroupFooter3XrLine = New DevExpress.XtraReports.UI.XRLine()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.DetailXrLabelCaptionDated, Me.DetailXrLabelDated})
        Me.Detail.HeightF = 26.33333!
        Me.Detail.Visible = False
        '
        'PageHeader
        '
        Me.PageHeader.HeightF = 93.0!
        Me.PageHeader.StylePriority.UseFont = False
        '
        'txtReportTitle
        '
        Me.txtReportTitle.StylePriority.UseFont = False
        Me.txtReportTitle.StylePriority.UseTextAlignment = False
        '
        'XrPageInfo1
        '
        Me.XrPageInfo1.StylePriority.UseFont = False
        Me.XrPageInfo1.StylePriority.UseTextAlignment = False
        '
        'txtDateandPrinted
        '
        Me.txtDateandPrinted.StylePriority.UseFont = False
        '
        'txtVersion
        '
        Me.txtVersion.StylePriority.UseFont = False
        Me.txtVersion.StylePriority.UseTextAlignment = False
        '
        'txtReportCriteria
        '
        Me.txtReportCriteria.StylePriority.UseFont = False
        '
        'DetailXrLabelCaptionDated
        '
        Me.DetailXrLabelCaptionDated.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DetailXrLabelCaptionDated.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 5.00001!)
        Me.DetailXrLabelCaptionDated.Name = "DetailXrLabelCaptionDated"
        Me.DetailXrLabelCaptionDated.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.DetailXrLabelCaptionDated.SizeF = New System.Drawing.SizeF(53.0!, 18.0!)
        Me.DetailXrLabelCaptionDated.StylePriority.UseTextAlignment = False
        Me.DetailXrLabelCaptionDated.Text = "Dated:"
        Me.DetailXrLabelCaptionDated.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'DetailXrLabelDated
        '
        Me.DetailXrLabelDated.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "Core.Vw_AppMetrics.Dated", "{0:dd/MM/yy}")})
        Me.DetailXrLabelDated.LocationFloat = New DevExpress.Utils.PointFloat(55.0!, 5.00001!)
        Me.DetailXrLabelDated.Name = "DetailXrLabelDated"
        Me.DetailXrLabelDated.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.DetailXrLabelDated.SizeF = New System.Drawing.SizeF(89.0!, 18.0!)
        Me.DetailXrLabelDated.StylePriority.UseTextAlignment = False
        Me.DetailXrLabelDated.Text = "DetailXrLabelDated"
        Me.DetailXrLabelDated.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'GroupHeader1
        '
        Me.GroupHeader1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.GroupHeader1XrLabelCaptionActivityName, Me.GroupHeader1XrLabelActivityName})
        Me.GroupHeader1.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("ActivityName", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.GroupHeader1.HeightF = 27.0!
        Me.GroupHeader1.Name = "GroupHeader1"
        Me.GroupHeader1.Visible = False
        '
        'GroupHeader1XrLabelCaptionActivityName
        '
        Me.GroupHeader1XrLabelCaptionActivityName.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrLabelCaptionActivityName.LocationFloat = New DevExpress.Utils.PointFloat(55.0!, 5.00001!)
        Me.GroupHeader1XrLabelCaptionActivityName.Name = "GroupHeader1XrLabelCaptionActivityName"
        Me.GroupHeader1XrLabelCaptionActivityName.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.GroupHeader1XrLabelCaptionActivityName.SizeF = New System.Drawing.SizeF(108.0!, 18.0!)
        Me.GroupHeader1XrLabelCaptionActivityName.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrLabelCaptionActivityName.Text = "Activity Name:"
        Me.GroupHeader1XrLabelCaptionActivityName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'GroupHeader1XrLabelActivityName
        '
        Me.GroupHeader1XrLabelActivityName.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "Core.Vw_AppMetrics.ActivityName")})
        Me.GroupHeader1XrLabelActivityName.LocationFloat = New DevExpress.Utils.PointFloat(165.0!, 5.00001!)
        Me.GroupHeader1XrLabelActivityName.Name = "GroupHeader1XrLabelActivityName"
        Me.GroupHeader1XrLabelActivityName.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.GroupHeader1XrLabelActivityName.SizeF = New System.Drawing.SizeF(742.0!, 18.0!)
        Me.GroupHeader1XrLabelActivityName.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrLabelActivityName.Text = "GroupHeader1XrLabelActivityName"
        Me.GroupHeader1XrLabelActivityName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'GroupHeader2
        '
        Me.GroupHeader2.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.GroupHeader2XrLabelCaptionObjectName, Me.GroupHeader2XrLabelObjectName})
        Me.GroupHeader2.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("ObjectName", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.GroupHeader2.HeightF = 27.0!
        Me.GroupHeader2.Level = 1
        Me.GroupHeader2.Name = "GroupHeader2"
        '
        'GroupHeader2XrLabelCaptionObjectName
        '
        Me.GroupHeader2XrLabelCaptionObjectName.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader2XrLabelCaptionObjectName.LocationFloat = New DevExpress.Utils.PointFloat(38.24997!, 5.00001!)
        Me.GroupHeader2XrLabelCaptionObjectName.Name = "GroupHeader2XrLabelCaptionObjectName"
        Me.GroupHeader2XrLabelCaptionObjectName.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.GroupHeader2XrLabelCaptionObjectName.SizeF = New System.Drawing.SizeF(103.0!, 18.0!)
        Me.GroupHeader2XrLabelCaptionObjectName.StylePriority.UseTextAlignment = False
        Me.GroupHeader2XrLabelCaptionObjectName.Text = "Object Name:"
        Me.GroupHeader2XrLabelCaptionObjectName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'GroupHeader2XrLabelObjectName
        '
        Me.GroupHeader2XrLabelObjectName.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "Core.Vw_AppMetrics.ObjectName")})
        Me.GroupHeader2XrLabelObjectName.LocationFloat = New DevExpress.Utils.PointFloat(143.25!, 5.00001!)
        Me.GroupHeader2XrLabelObjectName.Name = "GroupHeader2XrLabelObjectName"
        Me.GroupHeader2XrLabelObjectName.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.GroupHeader2XrLabelObjectName.SizeF = New System.Drawing.SizeF(742.0!, 18.0!)
        Me.GroupHeader2XrLabelObjectName.StylePriority.UseTextAlignment = False
        Me.GroupHeader2XrLabelObjectName.Text = "GroupHeader2XrLabelObjectName"
        Me.GroupHeader2XrLabelObjectName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'GroupHeader3
        '
        Me.GroupHeader3.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.GroupHeader3XrLabelCaptionProductName, Me.GroupHeader3XrLabelProductName})
        Me.GroupHeader3.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("ProductName", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.GroupHeader3.HeightF = 27.0!
        Me.GroupHeader3.Level = 2
        Me.GroupHeader3.Name = "GroupHeader3"
        '
        'GroupHeader3XrLabelCaptionProductName
        '
        Me.GroupHeader3XrLabelCaptionProductName.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader3XrLabelCaptionProductName.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 5.00001!)
        Me.GroupHeader3XrLabelCaptionProductName.Name = "GroupHeader3XrLabelCaptionProductName"
        Me.GroupHeader3XrLabelCaptionProductName.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.GroupHeader3XrLabelCaptionProductName.SizeF = New System.Drawing.SizeF(111.0!, 18.0!)
        Me.GroupHeader3XrLabelCaptionProductName.StylePriority.UseTextAlignment = False
        Me.GroupHeader3XrLabelCaptionProductName.Text = "Product Name:"
        Me.GroupHeader3XrLabelCaptionProductName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'GroupHeader3XrLabelProductName
        '
        Me.GroupHeader3XrLabelProductName.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "Core.Vw_AppMetrics.ProductName")})
        Me.GroupHeader3XrLabelProductName.LocationFloat = New DevExpress.Utils.PointFloat(113.0!, 5.00001!)
        Me.GroupHeader3XrLabelProductName.Name = "GroupHeader3XrLabelProductName"
        Me.GroupHeader3XrLabelProductName.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.GroupHeader3XrLabelProductName.SizeF = New System.Drawing.SizeF(742.0!, 18.0!)
        Me.GroupHeader3XrLabelProductName.StylePriority.UseTextAlignment = False
        Me.GroupHeader3XrLabelProductName.Text = "GroupHeader3XrLabelProductName"
        Me.GroupHeader3XrLabelProductName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'GroupFooter1
        '
        Me.GroupFooter1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.GroupFooter1XrLabelCaptionActivityName, Me.GroupFooter1XrLabelActivityName})
        Me.GroupFooter1.HeightF = 19.83337!
        Me.GroupFooter1.Name = "GroupFooter1"
        '
        'GroupFooter1XrLabelCaptionActivityName
        '
        Me.GroupFooter1XrLabelCaptionActivityName.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "Core.Vw_AppMetrics.ActivityName", "Count of {0}:")})
        Me.GroupFooter1XrLabelCaptionActivityName.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.GroupFooter1XrLabelCaptionActivityName.Name = "GroupFooter1XrLabelCaptionActivityName"
        Me.GroupFooter1XrLabelCaptionActivityName.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.GroupFooter1XrLabelCaptionActivityName.SizeF = New System.Drawing.SizeF(742.0!, 18.0!)
        Me.GroupFooter1XrLabelCaptionActivityName.StylePriority.UseTextAlignment = False
        Me.GroupFooter1XrLabelCaptionActivityName.Text = "GroupFooter1XrLabelCaptionActivityName"
        Me.GroupFooter1XrLabelCaptionActivityName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'GroupFooter1XrLabelActivityName
        '
        Me.GroupFooter1XrLabelActivityName.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "Core.Vw_AppMetrics.ActivityName")})
        Me.GroupFooter1XrLabelActivityName.LocationFloat = New DevExpress.Utils.PointFloat(747.0001!, 0.0!)
        Me.GroupFooter1XrLabelActivityName.Name = "GroupFooter1XrLabelActivityName"
        Me.GroupFooter1XrLabelActivityName.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.GroupFooter1XrLabelActivityName.SizeF = New System.Drawing.SizeF(108.0!, 18.0!)
        Me.GroupFooter1XrLabelActivityName.StylePriority.UseTextAlignment = False
        XrSummary1.Func = DevExpress.XtraReports.UI.SummaryFunc.Count
        XrSummary1.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.GroupFooter1XrLabelActivityName.Summary = XrSummary1
        Me.GroupFooter1XrLabelActivityName.Text = "GroupFooter1XrLabelActivityName"
        Me.GroupFooter1XrLabelActivityName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'GroupFooter1XrLine
        '
        Me.GroupFooter1XrLine.LocationFloat = New DevExpress.Utils.PointFloat(8.0!, 1.0!)
        Me.GroupFooter1XrLine.Name = "GroupFooter1XrLine"
        Me.GroupFooter1XrLine.SizeF = New System.Drawing.SizeF(1092.0!, 8.0!)
        '
        'GroupFooter2
        '
        Me.GroupFooter2.HeightF = 5.0!
        Me.GroupFooter2.Level = 1
        Me.GroupFooter2.Name = "GroupFooter2"
        '
        'GroupFooter2XrLine
        '
        Me.GroupFooter2XrLine.LocationFloat = New DevExpress.Utils.PointFloat(8.0!, 1.0!)
        Me.GroupFooter2XrLine.Name = "GroupFooter2XrLine"
        Me.GroupFooter2XrLine.SizeF = New System.Drawing.SizeF(1092.0!, 8.0!)
        '
        'GroupFooter3
        '
        Me.GroupFooter3.HeightF = 5.0!
        Me.GroupFooter3.Level = 2
        Me.GroupFooter3.Name = "GroupFooter3"
        '
        'GroupFooter3XrLine
        '
        Me.GroupFooter3XrLine.LocationFloat = New DevExpress.Utils.PointFloat(8.0!, 1.0!)
        Me.GroupFooter3XrLine.Name = "GroupFooter3XrLine"
        Me.GroupFooter3XrLine.SizeF = New System.Drawing.SizeF(1092.0!, 8.0!)
        '
        'ApplicationMetrics
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.PageHeader, Me.GroupFooter3, Me.GroupFooter2, Me.GroupFooter1, Me.GroupHeader3, Me.GroupHeader2, Me.GroupHeader1, Me.PageFooter, Me.TopMarginBand1, Me.BottomMarginBand1})
        Me.Version = "17.1"
        Me.Controls.SetChildIndex(Me.BottomMarginBand1, 0)
        Me.Controls.SetChildIndex(Me.TopMarginBand1, 0)
        Me.Controls.SetChildIndex(Me.PageFooter, 0)
        Me.Controls.SetChildIndex(Me.GroupHeader1, 0)
        Me.Controls.SetChildIndex(Me.GroupHeader2, 0)
        Me.Controls.SetChildIndex(Me.GroupHeader3, 0)
        Me.Controls.SetChildIndex(Me.GroupFooter1, 0)
        Me.Controls.SetChildIndex(Me.GroupFooter2, 0)
        Me.Controls.SetChildIndex(Me.GroupFooter3, 0)
        Me.Controls.SetChildIndex(Me.PageHeader, 0)
        Me.Controls.SetChildIndex(Me.Detail, 0)
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Friend WithEvents DetailXrLabelCaptionDated As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents DetailXrLabelDated As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents GroupHeader1 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents GroupHeader1XrLabelCaptionActivityName As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents GroupHeader1XrLabelActivityName As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents GroupHeader2 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents GroupHeader2XrLabelCaptionObjectName As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents GroupHeader2XrLabelObjectName As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents GroupHeader3 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents GroupHeader3XrLabelCaptionProductName As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents GroupHeader3XrLabelProductName As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents GroupFooter1 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents GroupFooter1XrLabelCaptionActivityName As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents GroupFooter1XrLabelActivityName As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents GroupFooter1XrLine As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents GroupFooter2 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents GroupFooter2XrLine As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents GroupFooter3 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents GroupFooter3XrLine As DevExpress.XtraReports.UI.XRLine
End Class
