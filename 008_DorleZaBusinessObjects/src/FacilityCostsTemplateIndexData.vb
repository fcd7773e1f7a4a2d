' Holds the paging settings and filter values for a list of facility cost templates, and builds a
' page of results from a query passed in through SetData. SetData must run before PaginatedList is
' read, because the list is built from the stored query each time.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class FacilityCostsTemplateIndexData
  ''' <summary>
  ''' Stays Nothing until SetData is called.
  ''' </summary>
  Private _queryableItems As IQueryable(Of FacilityCostsTemplate)
  Private _page As Integer?
  Private _pageSize As Integer
  Private _hideDeleted As Boolean
  Private _facilityId As Integer
  Private _operationalCostTemplateId As Integer

  Public Sub SetData(queryableItems As IQueryable(Of FacilityCostsTemplate))
    _queryableItems = queryableItems
  End Sub

  Public ReadOnly Property PaginatedList As PaginatedList(Of FacilityCostsTemplate)
    Get
      ' A null Page is passed as 0 through GetValueOrDefault, and a new list is built on every
      ' read.
      Return New PaginatedList(Of FacilityCostsTemplate)(_queryableItems, Page.GetValueOrDefault(), PageSize)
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
  ''' DisplayName gives the field's label text, and UIHint names the editor template to render it
  ''' with.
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

  <DisplayName("Facility")>
  Public Property FacilityId As Integer
    Get
      Return _facilityId
    End Get
    Set(value As Integer)
      _facilityId = value
    End Set
  End Property

  <DisplayName("Operational Cost Template")>
  Public Property OperationalCostTemplateId As Integer
    Get
      Return _operationalCostTemplateId
    End Get
    Set(value As Integer)
      _operationalCostTemplateId = value
    End Set
  End Property

End Class
