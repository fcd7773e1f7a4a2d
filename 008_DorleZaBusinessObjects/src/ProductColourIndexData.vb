' Gathers the inputs for a paged product colour index. Callers set Page, PageSize, HideDeleted and
' ProduceId, pass the query through SetData, and then read PaginatedList, which wraps that query
' with the paging values.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class ProductColourIndexData

    ''' <summary>
    ''' Stays Nothing until SetData is called, so reading PaginatedList before then hands Nothing to
    ''' the PaginatedList constructor.
    ''' </summary>
    Private _queryableItems As IQueryable(Of ProductColour)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _produceId As Integer

    Public Sub SetData(queryableItems As IQueryable(Of ProductColour))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of ProductColour)
        Get
            ' A new list is built on every read. A null Page becomes 0 through GetValueOrDefault,
            ' so Page Nothing with PageSize 20 builds (query, 0, 20).
            Return New PaginatedList(Of ProductColour)(_queryableItems, Page.GetValueOrDefault(), PageSize)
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

    <DisplayName("Hide Deleted"), UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(value As Boolean)
            _hideDeleted = value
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
