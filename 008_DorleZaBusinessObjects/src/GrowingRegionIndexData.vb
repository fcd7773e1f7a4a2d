' Holds a queryable set of growing regions with paging and hide-deleted settings, and builds a
' paginated list from them on request; SetData must be called first so PaginatedList has a source.
Imports System.Linq
Imports Torvovia.Core.Helpers
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel

Public Class GrowingRegionIndexData

  Private _queryableItems As IQueryable(Of GrowingRegion)

  Private _page As Integer?
  Private _pageSize As Integer
  Private _hideDeleted As Boolean

  Public Sub SetData(queryableItems As IQueryable(Of GrowingRegion))
    Me._queryableItems = queryableItems
  End Sub

  Public ReadOnly Property PaginatedList() As PaginatedList(Of GrowingRegion)
    Get
      ' A new list is built from the stored query on every read; a null Page is passed as 0.
      Return New PaginatedList(Of GrowingRegion)(_queryableItems, Me.Page.GetValueOrDefault(), Me.PageSize)
    End Get
  End Property

  Public Property Page() As Integer?
    Get
      Return Me._page
    End Get
    Set(value As Integer?)
      Me._page = value
    End Set
  End Property

  Public Property PageSize() As Integer
    Get
      Return Me._pageSize
    End Get
    Set(value As Integer)
      Me._pageSize = value
    End Set
  End Property

  ''' <summary>
  ''' DisplayName gives the UI label and UIHint selects the CheckBox editor template for this flag.
  ''' </summary>
  <DisplayName("Hide Deleted")>
  <UIHint("CheckBox")>
  Public Property HideDeleted As Boolean
    Get
      Return Me._hideDeleted
    End Get
    Set(value As Boolean)
      Me._hideDeleted = value
    End Set
  End Property

End Class
