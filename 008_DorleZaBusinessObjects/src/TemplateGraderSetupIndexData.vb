' Holds the state for a paged, filterable list of TemplateGraderSetup records. A caller supplies
' the query through SetData and sets the paging and filter values, then reads PaginatedList to get
' a page built from them.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class TemplateGraderSetupIndexData
    Private _queryableItems As IQueryable(Of TemplateGraderSetup)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _varietyId As Integer
    Private _facilityId As Integer
    Private _produceId As Integer

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Call this before reading PaginatedList, because the query field stays Nothing until it is
    ''' set.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of TemplateGraderSetup))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of TemplateGraderSetup)
        Get
            ' A new list is built on every read from the current query, page and size; an unset
            ' Page is passed as 0 through GetValueOrDefault.
            Return New PaginatedList(Of TemplateGraderSetup)(_queryableItems, Page.GetValueOrDefault(), PageSize)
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

    ''' <summary>
    ''' No range check is made here; the value is passed to the list as given.
    ''' </summary>
    Public Property PageSize As Integer
        Get
            Return _pageSize
        End Get
        Set(value As Integer)
            _pageSize = value
        End Set
    End Property

    ''' <summary>
    ''' HideDeleted and the id filters below are only stored here; this class does not apply them to
    ''' the query it pages.
    ''' </summary>
    <DisplayName("Hide Deleted"), UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(value As Boolean)
            _hideDeleted = value
        End Set
    End Property

    <DisplayName("Variety")>
    Public Property VarietyId As Integer
        Get
            Return _varietyId
        End Get
        Set(value As Integer)
            _varietyId = value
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

    <DisplayName("Produce")>
    Public Property ProduceId As Integer
        Get
            Return _produceId
        End Get
        Set(value As Integer)
            _produceId = value
        End Set
    End Property

End Class
