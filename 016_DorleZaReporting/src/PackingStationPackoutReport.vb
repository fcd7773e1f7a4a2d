Imports Torvovia.Interfaces

''' <summary>
''' PackingStationPackoutReport: its designer layout is not kept; ReportLayout builds the bands and controls it declares.
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Public Class PackingStationPackoutReport
    Inherits DevExpress.XtraReports.UI.XtraReport

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal packrunId As Integer)
        InitializeComponent()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal packrunId As Integer, ByVal rejectAnalysisReport As DataTable)
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        ReportLayout.Create(Me)
    End Sub

End Class
