''' <summary>
''' Portrait report whose constructor passes system arguments and title to its base, then calls
''' InitializeComponent.
''' </summary>
Public Class ProfitAndLossReport
    Inherits Torvovia.Reporting.BaseReportPortrait


    Public Sub New(ByVal sysargs As Torvovia.Interfaces.ISystemArguments, ByVal szReportTitle As String)
        MyBase.New(sysargs, szReportTitle)


        InitializeComponent()
    End Sub


End Class
