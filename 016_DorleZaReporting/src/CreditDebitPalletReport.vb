' Passes system arguments and title to the base constructor, then initializes components.
Imports Torvovia.Interfaces
Imports Torvovia.Reporting

Public Class CreditDebitPalletReport

    Public Sub New(sysargs As ISystemArguments, szReportTitle As String)
        MyBase.New(sysargs, szReportTitle)
        InitializeComponent()
    End Sub
End Class
