' Holds a bin filling mode query together with paging settings and a hide-deleted flag for an
' index view. SetData must store the query before PaginatedList is read, because each read builds
' a new PaginatedList from whatever query is stored at that moment.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class BinFillingModeIndexData

    Private _queryableItems As IQueryable(Of BinFillingMode)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    Sub SetData(ByVal queryableItems As IQueryable(Of BinFillingMode))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of BinFillingMode)
        Get
            ' A null Page becomes 0 through GetValueOrDefault, and PageSize is 0 if it was never
            ' set.
            Return New PaginatedList(Of BinFillingMode)(_queryableItems, Page.GetValueOrDefault, PageSize)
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

    ''' <summary>
    ''' These attributes give the label and the editor template hint that UI scaffolding uses for
    ''' this flag.
    ''' </summary>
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
