' Holds a scale rebate query, page number, page size and a hide-deleted flag, and turns the query
' and paging values into a PaginatedList on each read; SetData supplies the query that
' PaginatedList pages.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.Interfaces
Imports Torvovia.Core.Helpers

Public Class ScaleRebateIndexData

    Dim _queryableItems As IQueryable(Of ScaleRebate)
    Dim _page As Integer?
    Dim _pageSize As Integer
    Dim _hideDeleted As Boolean

    Public Sub New()

    End Sub

    Public Sub SetData(queryableItems As IQueryable(Of ScaleRebate))
        _queryableItems = queryableItems
    End Sub
    Public ReadOnly Property PaginatedList As PaginatedList(Of ScaleRebate)
        Get
            ' A null Page becomes 0 through GetValueOrDefault, and a new list is built on every
            ' read, so results already fetched don't follow later Page or PageSize changes.
            Return New PaginatedList(Of ScaleRebate)(_queryableItems, Page.GetValueOrDefault(), PageSize)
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
    ''' These attributes give the label and the CheckBox editor template used when the flag is shown
    ''' in a form.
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
End Class
