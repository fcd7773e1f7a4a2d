Public Class PackrunScheduleReport

    ''' <summary>
    ''' Base constructor creates the inherited bands and title fields that InitializeComponent
    ''' configures.
    ''' </summary>
    Public Sub New(sysargs as Torvovia.Interfaces.ISystemArguments, szReportTitle As String)
        MyBase.New(sysargs, szReportTitle)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

End Class
