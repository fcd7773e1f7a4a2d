Imports Torvovia.Interfaces

''' <summary>
''' SamplesNumberBrasaZaquashSub: its designer layout is not kept; ReportLayout builds the bands and controls it declares.
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Public Class SamplesNumberBrasaZaquashSub
    Inherits DevExpress.XtraReports.UI.XtraReport

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal packrunId As Integer, ByVal runSupplier As Object, ByVal runPlanting As Object, ByVal runPlantingVariety As Object)
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        ReportLayout.Create(Me)
    End Sub

End Class
