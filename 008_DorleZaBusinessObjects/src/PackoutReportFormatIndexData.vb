Imports Torvovia.Core.Helpers
Imports System.ComponentModel.DataAnnotations


Public Class PackoutReportFormatIndexData

  Private _queryableItems As IQueryable(Of PackoutReportFormat)
  Private _page As Integer?
  Private _pageSize As Integer
  Private _hideDeleted As Boolean
  Public Sub New()

  End Sub
  ''' <summary>
  ''' The repository presents a queryable list.  This does not execute the Queryable.  The Paginated list Executes. Once the
  ''' ToList has been called the underlying SQL queryable list is executed and resolved to a list.
  ''' </summary>
  ''' <param name="queryableItems"></param>
  ''' <remarks></remarks>
  Public Sub SetData(queryableItems As IQueryable(Of PackoutReportFormat))
    ' Only the query is stored. It is not run until PaginatedList is read.
    _queryableItems = queryableItems
  End Sub

  Public ReadOnly Property PaginatedList() As PaginatedList(Of PackoutReportFormat)
    Get
      ' Each read builds a new list, so by the note above the query runs again every time. A
      ' null Page is passed on as 0.
      Return New PaginatedList(Of PackoutReportFormat)(_queryableItems, Page.GetValueOrDefault(), PageSize)
    End Get
  End Property

  Public Property Page As Nullable(Of Integer)
    Get
      Return _page
    End Get
    Set(ByVal value As Nullable(Of Integer))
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
  ''' Nothing in this class reads this flag, so the query given to SetData has to reflect it
  ''' already.
  ''' </summary>
  <System.ComponentModel.DisplayName("Hide Deleted")>
  <UIHint("CheckBox")>
  Public Property HideDeleted As Boolean
    Get
      Return _hideDeleted
    End Get
    Set(ByVal value As Boolean)
      _hideDeleted = value
    End Set
  End Property

End Class
