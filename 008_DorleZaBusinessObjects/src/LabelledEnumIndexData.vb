' Holds a LabelledEnum query plus paging and hide-deleted settings for an index view; SetData
' supplies the query, and PaginatedList pages it using the current Page and PageSize.
Imports Torvovia.Core
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class LabelledEnumIndexData
    Dim _queryableItems As IQueryable(Of LabelledEnum)
    Dim _page As Integer?
    Dim _pageSize As Integer
    Dim _hideDeleted As Boolean

    ''' <summary>
    ''' Call this before reading PaginatedList, which pages whatever query is stored here.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of LabelledEnum))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of LabelledEnum)
        Get
            ' Builds a new list on every read; a null Page becomes 0 through GetValueOrDefault, so
            ' Page Nothing with PageSize 10 passes 0 and 10.
            Return New PaginatedList(Of LabelledEnum)(_queryableItems, Page.GetValueOrDefault, PageSize)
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
    ''' These attributes give the label and checkbox editor used when this flag is rendered.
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
