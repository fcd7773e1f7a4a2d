' Holds paging settings and three filter choices for a list of ProductOwner records, together with
' a query passed in through SetData. PaginatedList builds a page from that query using Page and
' PageSize, while the filter values are only stored here and never applied by this class.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class ProductOwnerIndexData

  ''' <summary>
  ''' Assigned only by SetData and Nothing until then.
  ''' </summary>
  Private _queryableItems As IQueryable(Of ProductOwner)
  Private _page As Integer?
  Private _pageSize As Integer
  Private _hideDeleted As Boolean
  Private _entityId As Integer
  Private _paymentMethodId As Integer

  Public Sub SetData(queryableItems As IQueryable(Of ProductOwner))
    _queryableItems = queryableItems
  End Sub

  Public ReadOnly Property PaginatedList As PaginatedList(Of ProductOwner)
    Get
      ' A new PaginatedList is built on every read, and a missing Page becomes 0 through
      ' GetValueOrDefault.
      Return New PaginatedList(Of ProductOwner)(_queryableItems, Page.GetValueOrDefault, PageSize)
    End Get
  End Property

  Public Property Page As Integer?
    Get
      Return _page
    End Get
    Set(value As Integer?)
      _page = value
    End Set
  End Property
  Public Property PageSize As Integer
    Get
      Return _pageSize
    End Get
    Set(value As Integer)
      _pageSize = value
    End Set
  End Property
  ''' <summary>
  ''' UIHint and DisplayName set how form rendering labels and displays the filter.
  ''' </summary>
  <UIHint("CheckBox"), DisplayName("Hide Deleted")> Public Property HideDeleted As Boolean
    Get
      Return _hideDeleted
    End Get
    Set(value As Boolean)
      _hideDeleted = value
    End Set
  End Property
  <DisplayName("Entity")> Public Property EntityId As Integer
    Get
      Return _entityId
    End Get
    Set(value As Integer)
      _entityId = value
    End Set
  End Property
  <DisplayName("Payment Method")> Public Property PaymentMethodId As Integer
    Get
      Return _paymentMethodId
    End Get
    Set(value As Integer)
      _paymentMethodId = value
    End Set
  End Property

End Class
