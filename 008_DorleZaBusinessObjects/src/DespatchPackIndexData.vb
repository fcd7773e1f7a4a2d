' Holds the state of a despatch pack listing: a query over DespatchPack given through SetData, the
' paging values, and filter values that carry display attributes. PaginatedList wraps the stored
' query with the current Page and PageSize, so SetData and the paging values should be set before
' it is read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class DespatchPackIndexData

  ''' <summary>
  ''' Kept as a query rather than a list, so PaginatedList is handed the query itself; each SetData
  ''' call replaces it.
  ''' </summary>
  Private _queryableItems As IQueryable(Of DespatchPack)
  ''' <summary>
  ''' Nullable so an unset page can be told apart from a set one; PaginatedList turns Nothing into
  ''' 0.
  ''' </summary>
  Private _page As Integer?
  Private _pageSize As Integer
  Private _hideDeleted As Boolean
  Private _despatchId As Integer
  Private _packId As Integer
  Private _palletId As Integer
  Private _dispatchedOrderLineId As Integer
  Private _productId As Integer

  Public Sub SetData(ByVal queryableItems As IQueryable(Of DespatchPack))
    _queryableItems = queryableItems
  End Sub

  Public ReadOnly Property PaginatedList As Torvovia.Core.Helpers.PaginatedList(Of DespatchPack)
    Get
      ' A new PaginatedList is built on every read, so it follows the latest query and paging
      ' values; for example, Page Nothing with PageSize 20 passes 0 and 20.
      Return New Torvovia.Core.Helpers.PaginatedList(Of DespatchPack)(_queryableItems, [Page].GetValueOrDefault, PageSize)
    End Get
  End Property

  Public Property Page As Integer?
    Get
      Return _page
    End Get
    Set(ByVal value As Integer?)
      _page = value
    End Set
  End Property
  Public Property PageSize As Integer
    Get
      Return _pageSize
    End Get
    Set(ByVal value As Integer)
      _pageSize = value
    End Set
  End Property

  ''' <summary>
  ''' These attributes only label the filter values and choose their editor; nothing in this class
  ''' reads them.
  ''' </summary>
  <DisplayName("Hide Deleted")>
  <UIHint("CheckBox")>
  Public Property HideDeleted As Boolean
    Get
      Return _hideDeleted
    End Get
    Set(ByVal value As Boolean)
      _hideDeleted = value
    End Set
  End Property
  <DisplayName("Despatch")>
  Public Property DespatchId As Integer
    Get
      Return _despatchId
    End Get
    Set(ByVal value As Integer)
      _despatchId = value
    End Set
  End Property
  <DisplayName("Pack")>
  Public Property PackId As Integer
    Get
      Return _packId
    End Get
    Set(ByVal value As Integer)
      _packId = value
    End Set
  End Property
  <DisplayName("Pallet")>
  Public Property PalletId As Integer
    Get
      Return _palletId
    End Get
    Set(ByVal value As Integer)
      _palletId = value
    End Set
  End Property
  <DisplayName("Dispatched Order Line")>
  Public Property DispatchedOrderLineId As Integer
    Get
      Return _dispatchedOrderLineId
    End Get
    Set(ByVal value As Integer)
      _dispatchedOrderLineId = value
    End Set
  End Property
  <DisplayName("Product")>
  Public Property ProductId As Integer
    Get
      Return _productId
    End Get
    Set(ByVal value As Integer)
      _productId = value
    End Set
  End Property
End Class
