''' <summary>
''' RunPackoutTippedReportEvtaLia: its designer layout is not kept; ReportLayout builds the bands and controls it declares.
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Public Class RunPackoutTippedReportEvtaLia
    Inherits DevExpress.XtraReports.UI.XtraReport

    Public Property PackrunId As Integer

    Private Sub InitializeComponent()
        ReportLayout.Create(Me)
    End Sub

End Class
