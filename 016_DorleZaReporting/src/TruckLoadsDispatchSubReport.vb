Imports Torvovia.Interfaces

Public Class TruckLoadsDispatchSubReport
    Private _sysArgs As ISystemArguments
    Private Property despatchId As Integer
    Public Sub New(sysArgs As ISystemArguments)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _sysArgs = sysArgs
    End Sub

    ''' <summary>
    ''' The checkbox has no designer binding, so it is set from the current row's IsLoaded before
    ''' each row prints.
    ''' </summary>
    Private Sub XrCheckBox1_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles XrCheckBox1.BeforePrint
        XrCheckBox1.Checked = CType(GetCurrentColumnValue("IsLoaded"), Boolean)
    End Sub
End Class
