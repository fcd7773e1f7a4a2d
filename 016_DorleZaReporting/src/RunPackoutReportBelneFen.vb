Imports Torvovia.Interfaces

''' <summary>
''' RunPackoutReportBelneFen: its designer layout is not kept; ReportLayout builds the bands and controls it declares.
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Public Class RunPackoutReportBelneFen
    Inherits DevExpress.XtraReports.UI.XtraReport

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal packrunId As Integer, ByVal flag As Boolean, ByVal rejectAnalysisReport As DataTable)
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        ReportLayout.Create(Me)
    End Sub

End Class
