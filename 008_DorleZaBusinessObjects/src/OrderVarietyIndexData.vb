' Holds the inputs for one page of order varieties: SetData stores a query, Page and PageSize
' choose the page, and each read of PaginatedList builds the page from them. HideDeleted is a
' separate flag shown as a checkbox.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class OrderVarietyIndexData
    Private _queryableItems As IQueryable(Of OrderVariety)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    ''' <summary>
    ''' Keeps the query reference that PaginatedList reads on every access.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of OrderVariety))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of OrderVariety)
        Get
            ' A null Page becomes 0 through GetValueOrDefault before it is passed on.
            Return New PaginatedList(Of OrderVariety)(_queryableItems, Page.GetValueOrDefault(), PageSize)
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
End Class
