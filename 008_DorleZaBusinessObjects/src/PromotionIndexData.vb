' Holds a promotion query, set through SetData, with the paging state and a hide-deleted flag.
' PaginatedList builds a new page object from the query each time it is read.
Imports System.ComponentModel
Imports Torvovia.Core.Helpers

Public Class PromotionIndexData
    Private _queryableItems As IQueryable(Of Promotion)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Must be called before PaginatedList is read, or the query passed on is Nothing.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of Promotion))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of Promotion)
        Get
            ' A Page of Nothing is passed as 0 through GetValueOrDefault, while PageSize is passed
            ' unchanged.
            Return New PaginatedList(Of Promotion)(_queryableItems, Page.GetValueOrDefault, PageSize)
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

    <DisplayName("Hide Deleted"), DataAnnotations.UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(value As Boolean)
            _hideDeleted = value
        End Set
    End Property

End Class
