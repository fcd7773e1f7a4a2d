Partial Public Class SELRETORPickTicket

    Friend WithEvents ReportHeader As DevExpress.XtraReports.UI.ReportHeaderBand
    Friend WithEvents XrTableCell55 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents ghDetail As DevExpress.XtraReports.UI.GroupHeaderBand

    ''' <summary>
    ''' The designer layout is not kept: ReportLayout builds the declared bands and controls.
    ''' </summary>
    Private Sub InitializeComponent()
        ReportLayout.Create(Me)
    End Sub

End Class
