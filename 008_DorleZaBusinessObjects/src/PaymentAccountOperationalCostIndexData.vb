' Holds the filter and paging settings for a list of payment account operational costs, and pages
' a query it is given. Call SetData before reading PaginatedList, which builds a new page from the
' stored query on every read.
Imports DorleZa.Models
Imports Torvovia.Core.Helpers
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel

Public Class PaymentAccountOperationalCostIndexData
    Private _queryableItems As IQueryable(Of PaymentAccountOperationalCost)
    Public Sub SetData(ByVal queryableItems As IQueryable(Of PaymentAccountOperationalCost))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of PaymentAccountOperationalCost)
        Get
            ' A missing Page is passed as 0 through GetValueOrDefault. PageSize is passed as it
            ' stands.
            Return New PaginatedList(Of PaymentAccountOperationalCost)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As System.Nullable(Of Integer)
    Public Property PageSize As Integer

    <UIHint("CheckBox")>
    <DisplayName("Hide Deleted")>
    Public Property HideDeleted As Boolean

    <DisplayName("Payment Account")>
    Public Property PaymentAccountId As Integer

    <DisplayName("Operational Cost Type")>
    Public Property SundryCostTypeId As Integer

End Class
