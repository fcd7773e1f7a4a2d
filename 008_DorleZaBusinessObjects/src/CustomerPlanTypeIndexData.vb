' Holds the paging settings and a hide-deleted flag for a customer plan type listing, and builds a
' paginated view from a query passed in through SetData.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class CustomerPlanTypeIndexData
  Private _queryableItems As IQueryable(Of CustomerPlanType)
  Private _page As Integer?
  Private _pageSize As Integer
  Private _hideDeleted As Boolean

  Public Sub New()
  End Sub

  ''' <summary>
  ''' Call this before reading PaginatedList, because the list is built from this stored query.
  ''' </summary>
  Public Sub SetData(queryableItems As IQueryable(Of CustomerPlanType))
    _queryableItems = queryableItems
  End Sub

  Public ReadOnly Property PaginatedList As PaginatedList(Of CustomerPlanType)
    Get
      ' A new list is built on every read, and a Page of Nothing becomes 0.
      Return New PaginatedList(Of CustomerPlanType)(_queryableItems, Page.GetValueOrDefault, PageSize)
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
  ''' These attributes give the editor the label "Hide Deleted" and a CheckBox template.
  ''' </summary>
  <DisplayName("Hide Deleted")>
  <UIHint("CheckBox")>
  Public Property HideDeleted As Boolean
    Get
      Return _hideDeleted
    End Get
    Set(value As Boolean)
      _hideDeleted = value
    End Set
  End Property

End Class
