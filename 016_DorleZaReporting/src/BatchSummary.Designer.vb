<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BatchSummary
    Inherits Torvovia.Reporting.BaseReportPortrait

    'Required by the Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Designer
    'It can be modified using the Designer.
    'Do not modify it using the code editor.
    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Designer
    'It can be modified using the Designer.
    'Do not modify it using the code editor.
    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.BatchSummaryDatasource1 = New DorleZa.Reporting.BatchSummaryDataSource()
        Me.vw_BatchSummaryTableAdapter = New DorleZa.Reporting.BatchSummaryDataSourceTableAdapters.vw_BatchSummaryTableAdapter()
        Me.GroupHeader1 = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.subReportRework = New DevExpress.XtraReports.UI.XRSubreport()
        Me.GroupFooter1XrLine = New DevExpress.XtraReports.UI.XRLine()
        Me.GroupHeader2 = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.subReportPackout = New DevExpress.XtraReports.UI.XRSubreport()
        Me.GroupHeader3 = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.subReportReceived = New DevExpress.XtraReports.UI.XRSubreport()
        Me.ReportFooter = New DevExpress.XtraReports.UI.ReportFooterBand()
        CType(Me.BatchSummaryDatasource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.KeepTogether = True
        '
        'PageHeader
        '
        Me.PageHeader.HeightF = 84.45833!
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
        'BatchSummaryDatasource1
        '
        Me.BatchSummaryDatasource1.DataSetName = "BatchSummaryDatasource"
        Me.BatchSummaryDatasource1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'vw_BatchSummaryTableAdapter
        '
        Me.vw_BatchSummaryTableAdapter.ClearBeforeFill = True
        '
        'GroupHeader1
        '
        Me.GroupHeader1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.subReportRework})
        Me.GroupHeader1.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.GroupHeader1.HeightF = 23.0!
        Me.GroupHeader1.KeepTogether = True
        Me.GroupHeader1.Name = "GroupHeader1"
        '
        'subReportRework
        '
        Me.subReportRework.LocationFloat = New DevExpress.Utils.PointFloat(10.00001!, 0.0!)
        Me.subReportRework.Name = "subReportRework"
        Me.subReportRework.ReportSource = New DorleZa.Reporting.BatchSummaryReportRework()
        Me.subReportRework.SizeF = New System.Drawing.SizeF(767.0001!, 23.0!)
        '
        'GroupFooter1XrLine
        '
        Me.GroupFooter1XrLine.LocationFloat = New DevExpress.Utils.PointFloat(8.0!, 20.0!)
        Me.GroupFooter1XrLine.Name = "GroupFooter1XrLine"
        Me.GroupFooter1XrLine.SizeF = New System.Drawing.SizeF(575.0!, 8.0!)
        '
        'GroupHeader2
        '
        Me.GroupHeader2.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.subReportPackout})
        Me.GroupHeader2.HeightF = 23.0!
        Me.GroupHeader2.KeepTogether = True
        Me.GroupHeader2.Level = 1
        Me.GroupHeader2.Name = "GroupHeader2"
        '
        'subReportPackout
        '
        Me.subReportPackout.LocationFloat = New DevExpress.Utils.PointFloat(10.00001!, 0.0!)
        Me.subReportPackout.Name = "subReportPackout"
        Me.subReportPackout.SizeF = New System.Drawing.SizeF(767.0001!, 23.0!)
        '
        'GroupHeader3
        '
        Me.GroupHeader3.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.subReportReceived})
        Me.GroupHeader3.HeightF = 23.0!
        Me.GroupHeader3.KeepTogether = True
        Me.GroupHeader3.Level = 2
        Me.GroupHeader3.Name = "GroupHeader3"
        '
        'subReportReceived
        '
        Me.subReportReceived.LocationFloat = New DevExpress.Utils.PointFloat(10.00001!, 0.0!)
        Me.subReportReceived.Name = "subReportReceived"
        Me.subReportReceived.ReportSource = New DorleZa.Reporting.BatchSummaryReportReceived()
        Me.subReportReceived.SizeF = New System.Drawing.SizeF(767.0001!, 23.0!)
        '
        'ReportFooter
        '
        Me.ReportFooter.HeightF = 42.70833!
        Me.ReportFooter.Name = "ReportFooter"
        '
        'BatchSummary
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.PageHeader, Me.GroupHeader1, Me.PageFooter, Me.TopMarginBand1, Me.BottomMarginBand1, Me.GroupHeader2, Me.GroupHeader3, Me.ReportFooter})
        Me.ShowPrintMarginsWarning = False
        Me.Version = "15.1"
        Me.Controls.SetChildIndex(Me.ReportFooter, 0)
        Me.Controls.SetChildIndex(Me.GroupHeader3, 0)
        Me.Controls.SetChildIndex(Me.GroupHeader2, 0)
        Me.Controls.SetChildIndex(Me.BottomMarginBand1, 0)
        Me.Controls.SetChildIndex(Me.TopMarginBand1, 0)
        Me.Controls.SetChildIndex(Me.PageFooter, 0)
        Me.Controls.SetChildIndex(Me.GroupHeader1, 0)
        Me.Controls.SetChildIndex(Me.PageHeader, 0)
        Me.Controls.SetChildIndex(Me.Detail, 0)
        CType(Me.BatchSummaryDatasource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Friend WithEvents BatchSummaryDatasource1 As DorleZa.Reporting.BatchSummaryDataSource
    Friend WithEvents vw_BatchSummaryTableAdapter As DorleZa.Reporting.BatchSummaryDataSourceTableAdapters.vw_BatchSummaryTableAdapter
    Friend WithEvents GroupHeader1 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents GroupFooter1XrLine As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents GroupHeader2 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents GroupHeader3 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents subReportReceived As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents subReportPackout As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents subReportRework As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents ReportFooter As DevExpress.XtraReports.UI.ReportFooterBand
End Class
