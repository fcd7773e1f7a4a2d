''' <summary>
''' Holds the state of a paged, filterable listing of OfflineReceiptSyncStaging rows. A caller hands
''' in a query through SetData, and PaginatedList later wraps that query with the current Page and
''' PageSize. The HideDeleted, status and receipt filter values are only stored here; PaginatedList
''' does not apply them, so any filtering must already be in the supplied query.
''' </summary>
Public Class OfflineReceiptSyncStagingIndexData
  Private _queryableItems As IQueryable(Of OfflineReceiptSyncStaging)
  Private _page As Integer?
  Private _pageSize As Integer
  Private _hideDeleted As Boolean
  Private _offlineReceiptSyncStatusId As Integer
  Private _inwardsReceiptId As Integer

  ''' <summary>
  ''' Stores the query without running it, so SetData must be called before PaginatedList is read.
  ''' </summary>
  Public Sub SetData(ByVal queryableItems As IQueryable(Of OfflineReceiptSyncStaging))
    _queryableItems = queryableItems
  End Sub

  Public ReadOnly Property PaginatedList() As Torvovia.Core.Helpers.PaginatedList(Of OfflineReceiptSyncStaging)
    Get
      ' Builds a new list on every read; an unset Page is passed as 0.
      Return New Torvovia.Core.Helpers.PaginatedList(Of OfflineReceiptSyncStaging)(_queryableItems, Page.GetValueOrDefault, PageSize)
    End Get
  End Property

  Public Property Page() As Integer?
    Get
      Return _page
    End Get
    Set(ByVal Value As Integer?)
      _page = Value
    End Set
  End Property

  Public Property PageSize() As Integer
    Get
      Return _pageSize
    End Get
    Set(ByVal Value As Integer)
      _pageSize = Value
    End Set
  End Property

  <System.ComponentModel.DisplayName("Hide Deleted"), System.ComponentModel.DataAnnotations.UIHint("CheckBox")> Property HideDeleted() As Boolean
    Get
      Return _hideDeleted
    End Get
    Set(ByVal Value As Boolean)
      _hideDeleted = Value
    End Set
  End Property
  <System.ComponentModel.DisplayName("Offline Receipt Sync Status")>
  Public Property OfflineReceiptSyncStatusId() As Integer
    Get
      Return _offlineReceiptSyncStatusId
    End Get
    Set(ByVal value As Integer)
      _offlineReceiptSyncStatusId = value
    End Set
  End Property
  ''' <summary>
  ''' Like the status filter, this stays 0 until set.
  ''' </summary>
  <System.ComponentModel.DisplayName("Inwards Receipt")>
  Public Property InwardsReceiptId() As Integer
    Get
      Return _inwardsReceiptId
    End Get
    Set(ByVal value As Integer)
      _inwardsReceiptId = value
    End Set
  End Property
End Class
