' Holds the paging and filter values for an index view of despatch packaging material summaries,
' along with a query supplied by the caller. Call SetData before reading PaginatedList, which
' builds a new page object from the stored query, page and page size on every read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class DespatchPackagingMaterialSummaryIndexData

  Private _queryableItems As IQueryable(Of DespatchPackagingMaterialSummary)
  Private _page As Integer?
  Private _pageSize As Integer
  Private _hideDeleted As Boolean
  Private _packagingMaterialId As Integer
  Private _despatchId As Integer


  ''' <summary>
  ''' Stores the query as given; nothing runs against it until PaginatedList is read.
  ''' </summary>
  Public Sub SetData(queryableItems As IQueryable(Of DespatchPackagingMaterialSummary))
    _queryableItems = queryableItems
  End Sub

  Public ReadOnly Property PaginatedList As PaginatedList(Of DespatchPackagingMaterialSummary)
    Get
      ' A null Page is passed as 0 through GetValueOrDefault.
      Return New PaginatedList(Of DespatchPackagingMaterialSummary)(_queryableItems, (Page.GetValueOrDefault), PageSize)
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
  ''' These attributes give the label and the editor template name for this field.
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

  <DisplayName("Packaging Material")>
  Public Property PackagingMaterialId As Integer
    Get
      Return _packagingMaterialId
    End Get
    Set(value As Integer)
      _packagingMaterialId = value
    End Set
  End Property

  <DisplayName("Despatch")>
  Public Property DespatchId As Integer
    Get
      Return _despatchId
    End Get
    Set(value As Integer)
      _despatchId = value
    End Set
  End Property
End Class
