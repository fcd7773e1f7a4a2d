Imports System.Windows.Forms
Imports Torvovia.Interfaces

Namespace Dapper.Reports
Public Class AppLog

    Public Sub New(sysargs As ISystemArguments, szReportTitle As String)
        ' PageHeader and Detail, which the designer sets up, come from the base report.
        MyBase.New(sysargs, szReportTitle)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

End Class
End Namespace
