Partial Public Class ContainerLoadoutSheetSubReport_old

    Friend WithEvents GroupHeader1 As DevExpress.XtraReports.UI.GroupHeaderBand

    ''' <summary>
    ''' The designer layout is not kept: ReportLayout builds the declared bands and controls.
    ''' </summary>
    Private Sub InitializeComponent()
        ReportLayout.Create(Me)
    End Sub

End Class
