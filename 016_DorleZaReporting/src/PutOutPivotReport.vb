Public Class PutOutPivotReport
    Inherits Torvovia.Reporting.BaseReportPortrait

    Public Sub New(ByVal sysargs As Torvovia.Interfaces.ISystemArguments, ByVal szReportTitle As String)
        ' InitializeComponent adjusts PageHeader and Detail, which come from the base report.
        MyBase.New(sysargs, szReportTitle)
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call.
    End Sub

End Class
