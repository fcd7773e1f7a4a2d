' Landscape report whose constructor hands the system arguments and title to its base class, then
' builds its own layout.
Imports System.Drawing.Printing

Imports DorleZa.Interfaces

Imports DevExpress.XtraReports.UI


Public Class InwardsReceiptPackListingReport

    Inherits Torvovia.Reporting.BaseReportLandscape

    Public Sub New(ByVal sysargs As Torvovia.Interfaces.ISystemArguments, _
                   ByVal szReportTitle As String)

        ' Visual Basic requires the base constructor call to be the first statement here.
        MyBase.New(sysargs, szReportTitle)

        InitializeComponent()

    End Sub

End Class
