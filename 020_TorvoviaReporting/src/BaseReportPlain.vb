' Minimal report base that only keeps the system arguments. When arguments were given, each print
' first hands the report to the application's ObjectWalker; the parameterless constructor leaves
' printing unaffected.
Imports Torvovia.Interfaces
Imports DevExpress.XtraPrinting

Public Class BaseReportPlain
    Inherits DevExpress.XtraReports.UI.XtraReport

    Protected mSysArgs As ISystemArguments

    Public Sub New(sysArgs As ISystemArguments, szReportTitle As String)
        MyBase.New()
        InitializeComponent()
        mSysArgs = sysArgs
    End Sub
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub BaseReportPlain_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles Me.BeforePrint
        If Not Me.mSysArgs Is Nothing Then
            Me.mSysArgs.CoreApp.ObjectWalker.Walk(Me, String.Empty)
        End If
    End Sub
End Class
