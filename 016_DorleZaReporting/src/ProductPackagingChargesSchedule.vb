Option Explicit On
Option Strict On

Imports Torvovia.Reporting
Imports Torvovia.Interfaces

Public Class ProductPackagingChargesSchedule

    Inherits Torvovia.Reporting.BaseReportPortrait

    Public Sub New(ByVal sysargs As ISystemArguments, ByVal szReportTitle As String)

        ' Runs first because InitializeComponent configures bands and title fields this base
        ' creates.
        MyBase.New(sysargs, szReportTitle)

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

End Class
