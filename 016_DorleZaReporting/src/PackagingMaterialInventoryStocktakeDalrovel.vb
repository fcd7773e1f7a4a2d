Imports Torvovia.Interfaces
Imports Torvovia.Reporting
Imports DorleZa.BusinessObjects


''' <summary>
''' Groups rows by facility, then location, then material type.
''' </summary>
Public Class PackagingMaterialInventoryStocktakeDalrovel


    ''' <summary>
    ''' The base constructor creates the header controls that InitializeComponent then adjusts.
    ''' </summary>
    Public Sub New(ByVal sysargs As ISystemArguments, ByVal szReportTitle As String)

        ' Call the base class constructor
        MyBase.New(sysargs, szReportTitle)
        ' Add any initialization after the InitializeComponent() call.
        InitializeComponent()
    End Sub


End Class
