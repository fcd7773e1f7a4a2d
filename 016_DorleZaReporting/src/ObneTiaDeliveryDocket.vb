Imports Torvovia.Interfaces

''' <summary>
''' ObneTiaDeliveryDocket: its designer layout is not kept; ReportLayout builds the bands and controls it declares.
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Public Class ObneTiaDeliveryDocket
    Inherits DevExpress.XtraReports.UI.XtraReport

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal despatchId As Integer)
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        ReportLayout.Create(Me)
    End Sub

End Class
