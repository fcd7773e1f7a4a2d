''' <summary>
''' Passes the system arguments and report title to the base constructor, then runs
''' InitializeComponent.
''' </summary>
Public Class PackagingMaterialInventoryStocktake


#Region "Constructor"

    Public Sub New(ByVal sysargs As Torvovia.Interfaces.ISystemArguments, ByVal szReportTitle As String)
        MyBase.New(sysargs, szReportTitle)
        InitializeComponent()
    End Sub

#End Region

End Class
