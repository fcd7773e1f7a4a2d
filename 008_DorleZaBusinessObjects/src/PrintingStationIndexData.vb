' Holds paging settings, two filter values and a printing-station query for an index listing, and
' builds a paginated list from them on request; SetData must run before PaginatedList is read.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class PrintingStationIndexData

    ''' <summary>
    ''' This is Nothing until SetData runs, and is passed unchanged into each PaginatedList that is
    ''' built.
    ''' </summary>
    Private _queryableItems As IQueryable(Of PrintingStation)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _graderId As Integer

    Public Sub SetData(ByVal queryableItems As IQueryable(Of PrintingStation))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of PrintingStation)
        Get
            ' A new list is built on each read, so later changes to Page, PageSize or the query
            ' show up in it; a Page of Nothing is passed as 0.
            Return New PaginatedList(Of PrintingStation)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page() As Integer?
        Get
            Return _page
        End Get
        Set(value As Integer?)
            _page = value
        End Set
    End Property

    Public Property PageSize() As Integer
        Get
            Return _pageSize
        End Get
        Set(value As Integer)
            _pageSize = value
        End Set
    End Property

    ''' <summary>
    ''' These attributes give the label and editor template used when this property is rendered.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(value As Boolean)
            _hideDeleted = value
        End Set
    End Property

    <DisplayName("Grader")>
    Public Property GraderId() As Integer
        Get
            Return _graderId
        End Get
        Set(value As Integer)
            _graderId = value
        End Set
    End Property

End Class
