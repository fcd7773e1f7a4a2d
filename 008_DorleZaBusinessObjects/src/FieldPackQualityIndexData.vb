' Carries a FieldPackQuality query with paging settings and a hide-deleted flag for an index view.
' SetData stores the query that PaginatedList later pages using Page and PageSize.
Imports DorleZa.Models
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class FieldPackQualityIndexData

  Private _queryableItems As IQueryable(Of FieldPackQuality)
  Private _page As Integer?
  Private _pageSize As Integer
  Private _hideDeleted As Boolean

  Public Sub New()

  End Sub

  Public Sub SetData(ByVal queryableItems As IQueryable(Of FieldPackQuality))

    _queryableItems = queryableItems

  End Sub

  Public ReadOnly Property PaginatedList As PaginatedList(Of FieldPackQuality)
    Get
      ' A null Page is passed as 0, and each read builds a new list from the stored query.
      Return New PaginatedList(Of FieldPackQuality)(_queryableItems, Page.GetValueOrDefault, PageSize)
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
  ''' These attributes supply the label and a checkbox editor hint for UI scaffolding.
  ''' </summary>
  <DisplayName("Hide Deleted")> _
  <UIHint("CheckBox")> _
  Public Property HideDeleted As Boolean
    Get
      Return _hideDeleted
    End Get
    Set(value As Boolean)
      _hideDeleted = value
    End Set
  End Property

End Class
