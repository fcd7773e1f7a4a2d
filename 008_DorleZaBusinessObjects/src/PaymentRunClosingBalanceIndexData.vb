' Holds paging settings and filter values for a list of payment run closing balances, and builds a
' paginated list from whatever query SetData last stored.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class PaymentRunClosingBalanceIndexData

    Private _queryableItems As IQueryable(Of PaymentRunClosingBalance)

    Public Sub SetData(queryableItems As IQueryable(Of PaymentRunClosingBalance))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of PaymentRunClosingBalance)
        Get
            ' Builds a new page on every read, so SetData must run first; a missing Page becomes 0
            ' through GetValueOrDefault.
            Return New PaginatedList(Of PaymentRunClosingBalance)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page As Integer?
    Public Property PageSize As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

    <DisplayName("Payment Run")>
    Public Property PaymentRunId As Integer
    <DisplayName("Product")>
    Public Property ProductId As Integer

End Class
