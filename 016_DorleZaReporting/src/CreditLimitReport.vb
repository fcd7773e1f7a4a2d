Imports Torvovia.Reporting
Imports Torvovia.Interfaces
Public Class CreditLimitReport
    Inherits BaseReportPortrait

    Public Sub New(ByVal sysargs As ISystemArguments, ByVal szReportTitle As String)
        ' InitializeComponent changes the inherited PageHeader and Detail bands, so the base must
        ' build them first.
        MyBase.New(sysargs, szReportTitle)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

End Class
