' Holds the query and paging and filter values for a list of purchase order import files, and
' builds a page of results from them when asked. Callers supply the query through SetData and set
' Page and PageSize, after which PaginatedList combines all three.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class PurchaseOrderImportFileIndexData
  Private _queryableItems As IQueryable(Of PurchaseOrderImportFile)
  Private _page As Integer?
  Private _pageSize As Integer
  Private _hideDeleted As Boolean
  Private _customerId As Integer

  ''' <summary>
  ''' SetData must run before PaginatedList is read, or Nothing is passed on as the query.
  ''' </summary>
  Sub SetData(ByVal queryableItems As IQueryable(Of PurchaseOrderImportFile))
    _queryableItems = queryableItems
  End Sub

  Public ReadOnly Property PaginatedList() As Torvovia.Core.Helpers.PaginatedList(Of PurchaseOrderImportFile)
    Get
      ' A Page of Nothing becomes 0 through GetValueOrDefault, and a new list object is built on
      ' every read.
      Return New Torvovia.Core.Helpers.PaginatedList(Of PurchaseOrderImportFile)(_queryableItems, Page.GetValueOrDefault, PageSize)
    End Get
  End Property

  Public Property Page() As Integer?
    Get
      Return _page
    End Get
    Set(ByVal value As Integer?)
      _page = value
    End Set
  End Property

  Public Property PageSize() As Integer
    Get
      Return _pageSize
    End Get
    Set(ByVal value As Integer)
      _pageSize = value
    End Set
  End Property

  ''' <summary>
  ''' These attributes give the form label and pick a checkbox editor when the flag is rendered.
  ''' </summary>
  <DisplayName("Hide Deleted"), UIHint("CheckBox")>
  Public Property HideDeleted() As Boolean
    Get
      Return _hideDeleted
    End Get
    Set(ByVal value As Boolean)
      _hideDeleted = value
    End Set
  End Property

  <DisplayName("Customer")>
  Public Property CustomerId() As Integer
    Get
      Return _customerId
    End Get
    Set(ByVal value As Integer)
      _customerId = value
    End Set
  End Property


End Class
