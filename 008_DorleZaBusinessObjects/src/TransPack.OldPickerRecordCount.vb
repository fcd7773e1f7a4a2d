' Counts TransPack records whose OldPickerId equals the given value by building an equality filter
' and passing it to RecordCount.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.ComponentModel.DataAnnotations

Partial Public Class TransPack
    Inherits BaseBusinessClass
    Implements DorleZa.Interfaces.IBulkTransactionClass

    Public Function RecordCountByOldPickerId(ByVal value As Integer) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.OldPickerId("=") = value
        Return RecordCount(filterArgs)
    End Function
End Class
