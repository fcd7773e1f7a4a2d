' Holds the paging and filter settings for an index of PaymentRunInternalSales, together with the
' query to page. SetData must supply the query before PaginatedList is read, because each read
' builds a new PaginatedList from the stored query, Page and PageSize.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class PaymentRunInternalSalesIndexData

    Private _queryableItems As IQueryable(Of PaymentRunInternalSales)

    Public Sub SetData(queryableItems As IQueryable(Of PaymentRunInternalSales))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of PaymentRunInternalSales)
        Get
            ' An unset Page is passed as 0.
            Return New PaginatedList(Of PaymentRunInternalSales)(_queryableItems, [Page].GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page() As Integer?
    Public Property PageSize() As Integer
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
    <DisplayName("Payment Run")>
    Public Property PaymentRunId As Integer
    <DisplayName("Product")>
    Public Property ProductId As Integer

End Class
