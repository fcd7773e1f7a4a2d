' Stores a purchase order line query with paging and filter values, and wraps the query in a
' paginated list on demand.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class PurchaseOrderLineIndexData

  Private _queryableItems As IQueryable(Of PurchaseOrderLine)

  ''' <summary>
  ''' Call this before reading PaginatedList, since until then the stored query is Nothing.
  ''' </summary>
  Public Sub SetData(queryableItems As IQueryable(Of PurchaseOrderLine))
    _queryableItems = queryableItems
  End Sub

  ReadOnly Property PaginatedList As PaginatedList(Of PurchaseOrderLine)
    Get
      ' A new list is built on each read, and a missing Page is passed as 0.
      Return New PaginatedList(Of PurchaseOrderLine)(_queryableItems, Page.GetValueOrDefault(), PageSize)
    End Get
  End Property

#Region "Paging"

  Property Page As Integer?
  Property PageSize As Integer

#End Region

#Region "Filters"

  ''' <summary>
  ''' This class only holds the filter values and never applies them to the query.
  ''' </summary>
  <DisplayName("Hide Deleted")>
  <UIHint("CheckBox")>
  Property HideDeleted As Boolean

  <DisplayName("Purchase Order")>
  Property PurchaseOrderId As Integer

  <DisplayName("Product")>
  Property ProductId As Integer

  <DisplayName("Unit Of Measure")>
  Property UnitOfMeasureId As Integer

#End Region

End Class
