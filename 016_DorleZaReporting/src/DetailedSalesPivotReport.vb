' Portrait report type that passes system arguments and a title to its base report, then builds
' its own layout.
Imports DevExpress.XtraCharts
Imports DevExpress.XtraReports.UI
Imports DorleZa.ApplicationLogic
Imports DorleZa.BusinessObjects
Imports DorleZa.Interfaces
Imports Torvovia.Interfaces

Public Class DetailedSalesPivotReport
    Inherits Torvovia.Reporting.BaseReportPortrait

#Region " Overrides "

    Public Sub New(ByVal sysargs As ISystemArguments, ByVal szReportTitle As String)
        ' VB requires the base constructor call to come first, so base setup finishes before
        ' InitializeComponent runs.
        MyBase.New(sysargs, szReportTitle)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub


#End Region

End Class
