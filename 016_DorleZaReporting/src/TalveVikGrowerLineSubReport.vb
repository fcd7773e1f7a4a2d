''' <summary>
''' TalveVikGrowerLineSubReport: its designer layout is not kept; ReportLayout builds the bands and controls it declares.
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Public Class TalveVikGrowerLineSubReport
    Inherits DevExpress.XtraReports.UI.XtraReport

    Public Property TotalRowCount As Integer

    Private Sub InitializeComponent()
        ReportLayout.Create(Me)
    End Sub

End Class
