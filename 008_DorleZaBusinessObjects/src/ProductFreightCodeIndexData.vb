' Holds a product freight code query and paging settings, and builds a paged list from them on
' demand. SetData must supply the query before PaginatedList is read.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class ProductFreightCodeIndexData

    Private _queryableItems As IQueryable(Of ProductFreightCode)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _HideDeleted As Boolean

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Keeps the query as given, without running it here.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of ProductFreightCode))
        _queryableItems = queryableItems
    End Sub

    ''' <summary>
    ''' Builds a new list on every read. A Nothing page becomes 0 through GetValueOrDefault, so
    ''' Nothing and 0 reach the constructor alike.
    ''' </summary>
    Public ReadOnly Property PaginatedList As PaginatedList(Of ProductFreightCode)
        Get
            Return New PaginatedList(Of ProductFreightCode)(_queryableItems, Page.GetValueOrDefault(), PageSize)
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
    ''' The attributes set the UI label and request the CheckBox editor template.
    ''' </summary>
    <DisplayName("Hide Deleted"), UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
        Get
            Return _HideDeleted
        End Get
        Set(ByVal value As Boolean)
            _HideDeleted = value
        End Set
    End Property

End Class
