' Holds a query of external pack scans, the paging settings and a hide-deleted flag, and builds a
' paged list from them on demand.
Option Strict On

Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class ExternalPackScanIndexData

    ''' <summary>
    ''' Set only through SetData, and read each time PaginatedList is evaluated.
    ''' </summary>
    Private _queryableItems As IQueryable(Of ExternalPackScan)
    Private _page As Integer?
    Private _pageSize As Integer

    Private _hideDeleted As Boolean

    Public Sub SetData(queryableItems As IQueryable(Of ExternalPackScan))

        _queryableItems = queryableItems

    End Sub

    Public ReadOnly Property PaginatedList As Torvovia.Core.Helpers.PaginatedList(Of ExternalPackScan)
        Get
            ' A new list is built on every read, and a Page of Nothing is passed as 0.
            Return New Torvovia.Core.Helpers.PaginatedList(Of ExternalPackScan)(_queryableItems, Page.GetValueOrDefault, PageSize)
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
    ''' Only stored here, since this class does not apply it to the query.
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
