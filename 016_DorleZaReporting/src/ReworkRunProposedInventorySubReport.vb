Imports Torvovia.Interfaces

''' <summary>
''' ReworkRunProposedInventorySubReport: its designer layout is not kept; ReportLayout builds the bands and controls it declares.
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Public Class ReworkRunProposedInventorySubReport
    Inherits DevExpress.XtraReports.UI.XtraReport

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        ReportLayout.Create(Me)
    End Sub

End Class
