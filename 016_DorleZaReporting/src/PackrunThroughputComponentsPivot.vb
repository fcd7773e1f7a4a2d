Public Class PackrunThroughputComponentsPivot
    Inherits Torvovia.Reporting.BaseReportPortrait
    Public Sub New(ByVal sysargs As Torvovia.Interfaces.ISystemArguments, ByVal szReportTitle As String)
        ' Base builds PageHeader and Detail, which InitializeComponent then adjusts.
        MyBase.New(sysargs, szReportTitle)
        'This call is required by the Component Designer.
        InitializeComponent()
    End Sub

End Class
