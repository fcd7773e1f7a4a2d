' Keeps a stored registry query with paging settings and an app user id filter, and turns them
' into a paged list on demand. SetData supplies the query, which stays unrun until PaginatedList
' is read.
Partial Public Class AppUserRegistryIndexData
  Private _queryableItems As System.Linq.IQueryable(Of AppUserRegistry)
  Private _Page As Integer?
  Private _PageSize As Integer
  Private _AppUserId As Integer


  Public Sub SetData(ByVal queryableItems As System.Linq.IQueryable(Of AppUserRegistry))
    Me._queryableItems = queryableItems
  End Sub

  Public ReadOnly Property PaginatedList As Helpers.PaginatedList(Of AppUserRegistry)
    Get
      ' Every read builds a fresh list from the current Page and PageSize; an unset Page is passed
      ' as 0.
      Return New Helpers.PaginatedList(Of AppUserRegistry)(Me._queryableItems, Me.Page.GetValueOrDefault(), Me.PageSize)
    End Get
  End Property

  Public Property Page As Integer?
    Get
      Return _Page
    End Get
    Set(ByVal value As Integer?)
      _Page = value
    End Set
  End Property

  Public Property PageSize As Integer
    Get
      Return _PageSize
    End Get
    Set(ByVal value As Integer)
      _PageSize = value
    End Set
  End Property

  <System.ComponentModel.DisplayName("App User")>
  Public Property AppUserId As Integer
    Get
      Return _AppUserId
    End Get
    Set(ByVal value As Integer)
      _AppUserId = value
    End Set
  End Property

End Class
