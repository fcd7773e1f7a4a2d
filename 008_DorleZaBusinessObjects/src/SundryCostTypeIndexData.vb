' Holds the state behind a paged list of sundry cost types: a query passed in through SetData, a
' page number, a page size, and filter values labelled for display. Reading PaginatedList builds a
' page from whatever query, page and size are stored at that moment, so SetData and the paging
' values should be set before it is read.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class SundryCostTypeIndexData
  Private _queryableItems As IQueryable(Of SundryCostType)
  Private _page As Integer?
  Private _pageSize As Integer
  Private _hideDeleted As Boolean
  Private _chargeMethodId As Integer
  Private _produceId As Integer
  Private _gradeId As Integer
  Private _operationalCostGroupId As Integer
  Private _costAnalysisTypeId As Integer

  ''' <summary>
  ''' The query is only stored here and is first passed on when PaginatedList is read.
  ''' </summary>
  Public Sub SetData(queryableItems As IQueryable(Of SundryCostType))
    _queryableItems = queryableItems
  End Sub

  Public ReadOnly Property PaginatedList As PaginatedList(Of SundryCostType)
    Get
      ' A Page of Nothing becomes 0 through GetValueOrDefault, and a new PaginatedList is built on
      ' every read.
      Return New PaginatedList(Of SundryCostType)(_queryableItems, Page.GetValueOrDefault, PageSize)
    End Get
  End Property

  ''' <summary>
  ''' Nullable, so the page can be left unset until PaginatedList reads it.
  ''' </summary>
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
  ''' The attributes give forms a label and a CheckBox editor hint; the value itself is only stored.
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

  ''' <summary>
  ''' Like the other filter ids, this stays 0 until it is set.
  ''' </summary>
  <DisplayName("Charge Method")>
  Public Property ChargeMethodId As Integer
    Get
      Return _chargeMethodId
    End Get
    Set(value As Integer)
      _chargeMethodId = value
    End Set
  End Property

  <DisplayName("Produce")>
  Public Property ProduceId As Integer
    Get
      Return _produceId
    End Get
    Set(value As Integer)
      _produceId = value
    End Set
  End Property

  <DisplayName("Grade")>
  Public Property GradeId As Integer
    Get
      Return _gradeId
    End Get
    Set(value As Integer)
      _gradeId = value
    End Set
  End Property

  <DisplayName("Operational Cost Group")>
  Public Property OperationalCostGroupId As Integer
    Get
      Return _operationalCostGroupId
    End Get
    Set(value As Integer)
      _operationalCostGroupId = value
    End Set
  End Property

  <DisplayName("Cost Analysis Type")>
  Public Property CostAnalysisTypeId As Integer
    Get
      Return _costAnalysisTypeId
    End Get
    Set(value As Integer)
      _costAnalysisTypeId = value
    End Set
  End Property
End Class
