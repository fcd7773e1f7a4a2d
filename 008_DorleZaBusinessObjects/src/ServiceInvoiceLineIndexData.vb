' Holds a queryable set of service invoice lines with paging and filter values, and builds a
' paginated list from them whenever PaginatedList is read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class ServiceInvoiceLineIndexData

  Private _queryableItems As IQueryable(Of ServiceInvoiceLine)

  Public Sub SetData(ByVal queryableItems As IQueryable(Of ServiceInvoiceLine))
    _queryableItems = queryableItems
  End Sub

  Public ReadOnly Property PaginatedList As PaginatedList(Of ServiceInvoiceLine)
    Get
      ' A new list is built on every read, from the query SetData last stored; a null Page is
      ' passed as 0.
      Return New PaginatedList(Of ServiceInvoiceLine)(_queryableItems, Page.GetValueOrDefault(), PageSize)
    End Get
  End Property

  Public Property Page As Integer?
  Public Property PageSize As Integer

  <DisplayName("Hide Deleted")>
  <UIHint("CheckBox")>
  Public Property HideDeleted As Boolean

  <DisplayName("Service Invoice")>
  Public Property ServiceInvoiceId As Integer

  <DisplayName("Service Invoice Service Type")>
  Public Property ServiceInvoiceServiceTypeId As Integer

End Class
