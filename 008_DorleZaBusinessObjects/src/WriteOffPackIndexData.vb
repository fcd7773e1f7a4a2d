' Holds the paging settings and filter values for a list of write-off packs, and wraps a query
' handed in through SetData into a paginated list when asked. The query field stays Nothing until
' SetData runs, and PaginatedList passes whatever is stored at that moment.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class WriteOffPackIndexData

    Private _queryableItems As IQueryable(Of WriteOffPack)
    ''' <summary>
    ''' Nullable, so an unset page can be told apart from a given one until PaginatedList turns it
    ''' into a number.
    ''' </summary>
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _packId As Integer
    Private _palletId As Integer
    Private _appUserId As Integer

    Sub New()

    End Sub

    Public Sub SetData(queryableItems As IQueryable(Of WriteOffPack))

        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of WriteOffPack)
        Get
            ' A new list is built on every read; an unset Page becomes 0 through
            ' GetValueOrDefault, so Page Nothing with PageSize 20 passes 0 and 20.
            Return New PaginatedList(Of WriteOffPack)(_queryableItems, Page.GetValueOrDefault(), PageSize)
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
    ''' These attributes give the label and a CheckBox editor hint to metadata-driven UI.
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

    ''' <summary>
    ''' Integer ids are 0 when never assigned.
    ''' </summary>
    <DisplayName("Pack")>
    Public Property PackId As Integer
        Get
            Return _packId
        End Get
        Set(value As Integer)
            _packId = value
        End Set
    End Property

    <DisplayName("Pallet")>
    Public Property PalletId As Integer
        Get
            Return _palletId
        End Get
        Set(value As Integer)
            _palletId = value
        End Set
    End Property

    <DisplayName("App User")>
    Public Property AppUserId As Integer
        Get
            Return _appUserId
        End Get
        Set(value As Integer)
            _appUserId = value
        End Set
    End Property
End Class
