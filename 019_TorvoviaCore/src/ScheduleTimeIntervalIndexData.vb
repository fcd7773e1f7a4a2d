' Stores a time-interval query and the paging and hide-deleted settings for its index page.
' SetData keeps the query unrun, and it is only paged when PaginatedList is read.
Partial Public Class ScheduleTimeIntervalIndexData
  Private _queryableItems As System.Linq.IQueryable(Of ScheduleTimeInterval)
  Private _Page As Integer?
  Private _PageSize As Integer
  Private _HideDeleted As Boolean

  Public Sub SetData(ByVal queryableItems As System.Linq.IQueryable(Of ScheduleTimeInterval))
    Me._queryableItems = queryableItems
  End Sub

  Public ReadOnly Property PaginatedList As Helpers.PaginatedList(Of ScheduleTimeInterval)
    Get
      ' A Page of Nothing is passed as 0; reading before SetData passes a Nothing query.
      Return New Helpers.PaginatedList(Of ScheduleTimeInterval)(Me._queryableItems, Me.Page.GetValueOrDefault(), Me.PageSize)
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

  ''' <summary>
  ''' DisplayName supplies the label and UIHint selects the CheckBox template.
  ''' </summary>
  <System.ComponentModel.DisplayName("Hide Deleted")>
  <System.ComponentModel.DataAnnotations.UIHint("CheckBox")>
  Public Property HideDeleted As Boolean
    Get
      Return _HideDeleted
    End Get
    Set(ByVal value As Boolean)
      _HideDeleted = value
    End Set
  End Property

End Class
