Imports DevExpress.Utils
Imports DevExpress.XtraPrinting

''' <summary>Reporting class for application metrics report</summary>
Public Class ApplicationMetrics

    ''' <summary>Default Constructor</summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>Constructor</summary>
    Public Sub New(ByVal sysargs As Interfaces.ISystemArguments, ByVal szReportTitle As String)
        ' The base report creates the page header and detail bands that InitializeComponent then
        ' modifies and adds groups around.
        MyBase.New(sysargs, szReportTitle)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

End Class
