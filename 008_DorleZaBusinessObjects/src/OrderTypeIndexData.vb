' Holds the inputs for a paged list of OrderType items. A caller hands over the query through
' SetData and sets Page and PageSize, and PaginatedList builds a new page object from them on each
' read. HideDeleted is a flag shown as a checkbox labelled "Hide Deleted".
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class OrderTypeIndexData
    Private _queryableItems As IQueryable(Of OrderType)
    ''' <summary>
    ''' Nullable so that a missing page number can be told apart from a set one.
    ''' </summary>
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Sub New()

    End Sub
    Public Sub SetData(ByVal queryableItems As IQueryable(Of OrderType))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As Torvovia.Core.Helpers.PaginatedList(Of OrderType)
        Get
            ' A null Page is passed as 0. SetData must run before this is read, because the query
            ' is only assigned there.
            Return New Torvovia.Core.Helpers.PaginatedList(Of OrderType)(_queryableItems, Page.GetValueOrDefault, PageSize)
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
