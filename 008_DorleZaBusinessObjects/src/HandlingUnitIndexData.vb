' Holds the state of a handling-unit list page: a query passed in through SetData, paging values,
' and filter choices labelled for form binding. Reading PaginatedList builds a page object from
' the stored query and paging values, so SetData and PageSize should be set before it is read.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class HandlingUnitIndexData

  ''' <summary>
  ''' Nothing until SetData runs; PaginatedList passes it on as is.
  ''' </summary>
  Private _queryableItems As IQueryable(Of HandlingUnit)
  ''' <summary>
  ''' Nullable so a missing page number can be told apart from a given one.
  ''' </summary>
  Private _page as Integer?
  Private _pageSize As Integer
  Private _hideDeleted As Boolean
  Private _handlingUnitTypeId As Integer
  Private _emptyContainerTypeId As Integer
  Private _packagingMaterialId As Integer

  ''' <summary>
  ''' Only stores the query reference; assigning it does not run the query.
  ''' </summary>
  Sub SetData(ByVal queryableItems As IQueryable(Of HandlingUnit))
    _queryableItems = queryableItems
  End Sub

  Public ReadOnly Property PaginatedList As PaginatedList(Of HandlingUnit)
    Get
      ' A new object is built on each read, so later changes to Page, PageSize or the query take
      ' effect; for example, Page Nothing with PageSize 20 passes 0 and 20.
      Return New PaginatedList(Of HandlingUnit)(_queryableItems, Page.GetValueOrDefault, PageSize)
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
    Set(ByVal value As Integer)
      _pageSize = value
    End Set
  End Property

  ''' <summary>
  ''' UIHint asks the view layer to render this value with a CheckBox template.
  ''' </summary>
  <DisplayName("Hide Deleted"), UIHint("CheckBox")>
  Public Property HideDeleted As Boolean
    Get
      Return _hideDeleted
    End Get
    Set(ByVal value As Boolean)
      _hideDeleted = value
    End Set
  End Property
  
  <DisplayName("Type")>
  Public Property HandlingUnitTypeId As Integer
    Get
      Return _handlingUnitTypeId
    End Get
    Set(ByVal value As Integer)
      _handlingUnitTypeId = value
    End Set
  End Property
  
  <DisplayName("Empty Container Type")>
  Public Property EmptyContainerTypeId As Integer
    Get
      Return _emptyContainerTypeId
    End Get
    Set(ByVal value As Integer)
      _emptyContainerTypeId = value
    End Set
  End Property
  
  <DisplayName("Packaging Material")>
  Public Property PackagingMaterialId As Integer
    Get
      Return _packagingMaterialId
    End Get
    Set(ByVal value As Integer)
      _packagingMaterialId = value
    End Set
  End Property

End Class
