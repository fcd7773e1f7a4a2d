''' <summary>
''' Landscape report whose constructor hands arguments and title to its base, then initializes
''' components.
''' </summary>
Public Class ErrorLogReport
    Inherits BaseReportLandscape

    Public Sub New(ByVal sysargs As Torvovia.Interfaces.ISystemArguments, ByVal szReportTitle As String)
        MyBase.New(sysargs, szReportTitle)

        InitializeComponent()

    End Sub
End Class
