Partial Public Class DeliveryDocketLanmeria

    Friend WithEvents ReportHeader As DevExpress.XtraReports.UI.ReportHeaderBand

    ''' <summary>
    ''' The designer layout is not kept: ReportLayout builds the declared bands and controls.
    ''' </summary>
    Private Sub InitializeComponent()
        ReportLayout.Create(Me)
    End Sub

End Class
