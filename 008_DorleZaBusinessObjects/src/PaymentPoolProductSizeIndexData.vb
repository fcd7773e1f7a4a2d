' Holds a query of PaymentPoolProductSize rows with paging and filter values, and builds a page
' list from them on demand once SetData has supplied the query.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class PaymentPoolProductSizeIndexData
  Private _queryableItems As IQueryable(Of PaymentPoolProductSize)

  Public Sub SetData(ByVal queryableItems As IQueryable(Of PaymentPoolProductSize))
    _queryableItems = queryableItems
  End Sub
  Public ReadOnly Property PaginatedList() As PaginatedList(Of PaymentPoolProductSize)
    Get
      ' A new list is built on every read, and a Page of Nothing is passed as 0 through
      ' GetValueOrDefault.
      Return New PaginatedList(Of PaymentPoolProductSize)(_queryableItems, Page.GetValueOrDefault(), PageSize)
    End Get
  End Property
  Public Property Page() As Integer?
  Public Property PageSize() As Integer
  <DisplayName("Hide Deleted"), UIHint("CheckBox")> Public Property HideDeleted As Boolean
  <DisplayName("Payment Pool")> Public Property PaymentPoolId As Integer
  <DisplayName("Product Size")> Public Property ProductSizeId As Integer
End Class
