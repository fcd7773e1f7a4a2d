' Holds the state for a paged list of charge methods: a caller passes a query to SetData and sets
' Page and PageSize, and each read of PaginatedList builds a new page object from them.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Linq
Imports Torvovia.Core.Helpers
Public Class ChargeMethodIndexData

    Private Dim _queryableItems As IQueryable(Of ChargeMethod)
    Private Dim _page As Integer?
    ''' <summary>
    ''' Defaults to 0 until PageSize is set.
    ''' </summary>
    Private Dim _pageSize As Integer
    Private Dim _hideDeleted As Boolean

    Public Sub SetData(ByVal queryableItems As IQueryable(Of ChargeMethod))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of ChargeMethod)
        Get
            ' A null Page becomes 0 through GetValueOrDefault, and the query is passed exactly as
            ' stored, so it stays Nothing unless SetData ran first.
            Return New PaginatedList(Of ChargeMethod)(_queryableItems, Me.Page.GetValueOrDefault(), Me.PageSize)
        End Get
    End Property

    Public Property Page() As Integer?
        Get
            Return _page
        End Get
        Set(ByVal value As Integer?)
            _page = value
        End Set
    End Property

    Public Property PageSize() As Integer
        Get
            Return _pageSize
        End Get
        Set(ByVal value As Integer)
            _pageSize = value
        End Set
    End Property

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(ByVal value As Boolean)
            _hideDeleted = value
        End Set
    End Property

End Class
