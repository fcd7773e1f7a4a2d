' Defines a portrait report whose constructor passes the system arguments and report title to its
' base report, then calls InitializeComponent.
Imports DorleZa.BusinessObjects
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DevExpress.XtraReports.UI
Imports DorleZa.RegistryWrappers

Public Class PackingDowntime : Inherits Torvovia.Reporting.BaseReportPortrait


    Public Sub New(ByVal sysargs As ISystemArguments, ByVal szReportTitle As String)
        MyBase.New(sysargs, szReportTitle)
        InitializeComponent()
    End Sub

End Class
