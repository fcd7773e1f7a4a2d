' Holds the paging and filter state for a list of freight forwarders, along with a query handed in
' through SetData. Reading PaginatedList pages that query with the current Page and PageSize, so
' SetData must be called before that property is read. HideDeleted and EntityId are only stored
' here.
Imports Torvovia.Core.Helpers

Public Class FreightForwarderIndexData

    Private _queryableItems As IQueryable(Of FreightForwarder)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _entityId As Integer

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Keeps the query as given without enumerating it.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of FreightForwarder))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of FreightForwarder)
        Get
            ' A null Page is passed as 0, and each read builds a new PaginatedList from the stored
            ' query.
            Return New PaginatedList(Of FreightForwarder)(_queryableItems, Page.GetValueOrDefault(), Me.PageSize)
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

    <ComponentModel.DisplayName("Hide Deleted")>
    <ComponentModel.DataAnnotations.UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(value As Boolean)
            _hideDeleted = value
        End Set
    End Property

    <ComponentModel.DisplayName("Entity")>
    Public Property EntityId As Integer
        Get
            Return _entityId
        End Get
        Set(value As Integer)
            _entityId = value
        End Set
    End Property

End Class
