' Holds a queryable set of despatch product summary types, together with paging and filter
' settings for an index view. SetData must supply the query before PaginatedList is read, because
' that property wraps the stored query.
Imports Torvovia.Core.Helpers

Public Class DespatchProductSummaryTypeIndexData

    Private _queryableItems As System.Linq.IQueryable(Of DespatchProductSummaryType)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    Public Sub New()

    End Sub

    Public Sub SetData(ByVal queryableItems As System.Linq.IQueryable(Of DespatchProductSummaryType))
        _queryableItems = queryableItems

    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of DespatchProductSummaryType)
        Get
            ' A new list is built from the stored query on every read, and a null Page is passed
            ' as 0.
            Return New PaginatedList(Of DespatchProductSummaryType)(_queryableItems, Page.GetValueOrDefault, PageSize)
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
    ''' The display name and checkbox hint decide how this flag is labelled and which editor
    ''' template shows it.
    ''' </summary>
    <System.ComponentModel.DisplayName("Hide Deleted")>
    <System.ComponentModel.DataAnnotations.UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(ByVal value As Boolean)
            _hideDeleted = value
        End Set
    End Property

End Class
