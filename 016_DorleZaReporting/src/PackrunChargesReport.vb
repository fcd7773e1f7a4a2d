Public Class PackrunChargesReport
    Inherits Torvovia.Reporting.BaseReportLandscape

    Public Sub New(ByVal sysargs As Torvovia.Interfaces.ISystemArguments, ByVal szReportTitle As String)

        ' Runs first; InitializeComponent below adjusts the inherited PageHeader and Detail bands.
        MyBase.New(sysargs, szReportTitle)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

End Class
