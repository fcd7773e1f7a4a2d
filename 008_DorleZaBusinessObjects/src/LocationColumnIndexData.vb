' Carries a LocationColumn query plus paging and filter settings for an index view. A caller
' stores the query with SetData and sets Page and PageSize, and PaginatedList then builds a page
' from them.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.Interfaces

Public Class LocationColumnIndexData
    Private _queryableItems As IQueryable(Of LocationColumn)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    Public Sub New()

    End Sub

    Public Sub SetData(queryableItems As IQueryable(Of LocationColumn))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As Torvovia.Core.Helpers.PaginatedList(Of LocationColumn)
        Get
            ' A new list is built on every read, from whatever query SetData last stored. A null
            ' Page becomes 0 through GetValueOrDefault.
            Return New Torvovia.Core.Helpers.PaginatedList(Of LocationColumn)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page() As Integer?
        Get
            Return _page
        End Get
        Set(ByVal Value As Integer?)
            _page = Value
        End Set
    End Property

    Public Property PageSize() As Integer
        Get
            Return _pageSize
        End Get
        Set(ByVal Value As Integer)
            _pageSize = Value
        End Set
    End Property

    ''' <summary>
    ''' These attributes give data-annotation UIs the label "Hide Deleted" and the CheckBox editor
    ''' template for this flag.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(ByVal Value As Boolean)
            _hideDeleted = Value
        End Set
    End Property
End Class
