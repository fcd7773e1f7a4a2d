' Holds the paging and filter state for an index listing of PackJobToGraderDrop records, and turns
' a query passed to SetData into a paged list. Call SetData before reading PaginatedList, which
' builds from the stored query on each read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

 
'''<summary>
'''Class for PackJobToGraderDropIndexData
'''</summary>
Public Class PackJobToGraderDropIndexData
  Private _queryableItems As IQueryable(Of PackJobToGraderDrop)
  Private _page As Integer?
  Private _pageSize As Integer
  Private _hideDeleted As Boolean
  Private _packJobId As Int32
  Private _graderDropId As Int32

  ''' <summary>
  ''' Only stores the query; paging happens when PaginatedList is read.
  ''' </summary>
  Public Sub SetData(ByVal queryableItems As IQueryable(Of PackJobToGraderDrop))
    _queryableItems = queryableItems
  End Sub

  Public ReadOnly Property PaginatedList() As PaginatedList(Of PackJobToGraderDrop)
    Get
      ' A null Page becomes 0 through GetValueOrDefault, so an unset page is passed as 0 with the
      ' current PageSize.
      Return New PaginatedList(Of PackJobToGraderDrop)(_queryableItems, Page.GetValueOrDefault(), PageSize)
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
  ''' HideDeleted, PackJobId and GraderDropId are only stored here; this class never applies them to
  ''' the query.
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

  <DisplayName("Pack Job")>
  Public Property PackJobId As Integer
    Get
      Return _packJobId
    End Get
    Set(ByVal value As Integer)
      _packJobId = value
    End Set
  End Property

  <DisplayName("Grader Drop")>
  Public Property GraderDropId As Integer
    Get
      Return _graderDropId
    End Get
    Set(ByVal value As Integer)
      _graderDropId = value
    End Set
  End Property

End Class
