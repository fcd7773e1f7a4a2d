Imports Torvovia.Reporting
Imports Torvovia.Interfaces

Public Class PackrunSummaryPivotReport

    ''' <summary>
    ''' InitializeComponent configures the inherited bands, so it must follow MyBase.New.
    ''' </summary>
    Public Sub New(ByVal sysargs As ISystemArguments, ByVal szReportTitle As String)
        MyBase.New(sysargs, szReportTitle)

        'This call is required by the designer.
        InitializeComponent()

    End Sub

End Class
