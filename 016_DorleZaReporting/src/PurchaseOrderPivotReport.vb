' Creates a titled report from system arguments, then sets up its components.
Imports DorleZa.Interfaces
Imports Torvovia.Interfaces

Public Class PurchaseOrderPivotReport

#Region "Constructors"

    Public Sub New(ByVal sysargs As ISystemArguments, ByVal szReportTitle As String)
        ' Visual Basic requires this base constructor call first, so component setup below always
        ' follows it.
        MyBase.New(sysargs, szReportTitle)

        Me.InitializeComponent()

    End Sub

#End Region 'Constructors

End Class
