' Holds paging and filter settings for a list of payment pool customers, and builds one page of
' results from the query that SetData stores.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class PaymentPoolCustomerIndexData
    Private _queryableItems As IQueryable(Of PaymentPoolCustomer)
    Sub SetData(ByVal queryableItems As IQueryable(Of PaymentPoolCustomer))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of PaymentPoolCustomer)
        Get
            ' A new list is built on every read, and a null Page is passed as 0. SetData must run
            ' first, or the query passed here is Nothing.
            Return New PaginatedList(Of PaymentPoolCustomer)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Property Page As Integer?
    Property PageSize As Integer
    <DisplayName("Hide Deleted"), UIHint("CheckBox")>
    Property HideDeleted As Boolean
    <DisplayName("Payment Pool")>
  Property PaymentPoolId As Integer
  <DisplayName("Customer")>
  Property CustomerId As Integer
End Class
