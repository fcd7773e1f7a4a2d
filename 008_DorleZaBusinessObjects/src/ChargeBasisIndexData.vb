' Holds a ChargeBasis query plus paging and hide-deleted settings for an index view, and builds a
' new PaginatedList from the stored query each time PaginatedList is read.
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel
Imports Torvovia.Core.Helpers

Public Class ChargeBasisIndexData
    Private _queryableItems As IQueryable(Of ChargeBasis)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean


    ''' <summary>
    ''' Call this before reading PaginatedList; until then the stored query is Nothing.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of ChargeBasis))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of ChargeBasis)
        Get
            ' A Page of Nothing is passed as 0, so an unset page and page 0 produce the same list.
            Return New PaginatedList(Of ChargeBasis)(_queryableItems, If(Page, 0), PageSize)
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
