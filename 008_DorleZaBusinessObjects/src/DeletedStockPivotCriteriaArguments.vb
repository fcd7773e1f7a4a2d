' Filter arguments for a deleted-stock pivot report, created empty or seeded from another
' FilterArguments, with one setter that adds a transaction-type filter.
Option Strict On
Imports Torvovia.Core
Imports Torvovia.Core.Data

Partial Public Class ReportDataFactory
    Partial Public Class DeletedStockPivotCriteriaArguments
        Inherits FilterArguments

        Public Sub New()

        End Sub

        Public Sub New(ByVal args As FilterArguments)
            MyBase.LoadFromBaseArgs(args)
        End Sub

        Public Sub SetTransTypeId(ByVal value As Integer, ByVal description As String, Optional arithOperator As String = "=")
            ' The caption pairs the label with the caller's description rather than the raw Id.
            Me.SetFilter(ViewTableName, "TransTypeId", DbType.Int32, value, arithOperator, "Trans Type" & arithOperator & " " & description, "TransTypeId")
        End Sub

    End Class
End Class
