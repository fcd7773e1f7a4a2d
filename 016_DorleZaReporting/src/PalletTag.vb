Public Class PalletTag

    Private _sysArgs As Torvovia.Interfaces.ISystemArguments
    Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments)

        ' This call is required by the Report Designer.
        InitializeComponent()

        _sysArgs = sysArgs

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub GroupHeader1_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles GroupHeader1.BeforePrint

        ' DataSource must be a DataTable by print time; the DataSet set in the designer would make
        ' this cast throw.
        Dim dt As DataTable = CType(Me.DataSource, DataTable)

        Dim rpt As PalletTagSub = New PalletTagSub(_sysArgs)
        rpt.DataSource = dt
        rpt.DataAdapter = Nothing
        rpt.DataMember = String.Empty

        ' Both slots get the same report, so the tag prints twice.
        XrSubreport1.ReportSource = rpt
        XrSubreport2.ReportSource = rpt

    End Sub

End Class
