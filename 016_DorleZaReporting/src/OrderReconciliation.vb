Imports Torvovia.Interfaces

Public Class OrderReconciliation
    Inherits Torvovia.Reporting.BaseReportPortrait

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' InitializeComponent changes the inherited PageHeader and Detail bands, so it must run after
    ''' MyBase.New.
    ''' </summary>
    Public Sub New(ByVal sysargs As ISystemArguments, ByVal szReportTitle As String)
        MyBase.New(sysargs, szReportTitle)

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

End Class
