Partial Public Class RunPackoutReportEVRETOCombined

    Friend WithEvents PageHeader As DevExpress.XtraReports.UI.PageHeaderBand
    Friend WithEvents GroupFooter1 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents GroupFooter3 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents GroupFooter2 As DevExpress.XtraReports.UI.GroupFooterBand

    ''' <summary>
    ''' The designer layout is not kept: ReportLayout builds the declared bands and controls.
    ''' </summary>
    Private Sub InitializeComponent()
        ReportLayout.Create(Me)
    End Sub

End Class
