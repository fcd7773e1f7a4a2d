Imports Torvovia.Interfaces
Imports Torvovia.Reporting
Imports DevExpress.XtraReports.UI
Imports DorleZa.BusinessObjects
Imports System
Imports DorleZa.RegistryWrappers

Public Class PickerExceptionReport


    Public Sub New(ByVal sysargs As ISystemArguments, ByVal szReportTitle As String)
        ' The base class creates the page header fields that InitializeComponent then restyles.
        MyBase.New(sysargs, "Picker Exception Report")

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

End Class
