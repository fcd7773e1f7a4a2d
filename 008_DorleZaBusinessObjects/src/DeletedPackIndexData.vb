' Holds the paging and filter state of a deleted-pack index view, along with the query whose rows
' it pages. A caller stores the query through SetData. Each read of PaginatedList then builds a
' page from that query using the current Page and PageSize. The filter properties only carry
' values and are not applied to the query in this class.
Option Strict Off
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class DeletedPackIndexData

    Private _queryableItems As IQueryable(Of DeletedPack)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _packId As Integer
    Private _palletId As Integer
    Private _appUserId As Integer

    Public Sub SetData(queryableItems As IQueryable(Of DeletedPack))

        _queryableItems = queryableItems

    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of DeletedPack)

        Get
            ' A null Page becomes 0 through GetValueOrDefault. The list is rebuilt on every read,
            ' so a change to Page or PageSize shows up on the next access.
            Return New PaginatedList(Of DeletedPack)(_queryableItems, Me.Page.GetValueOrDefault, Me.PageSize)
        End Get

    End Property

    Public Property Page As Nullable(Of Integer)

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
    ''' DisplayName sets the label a view shows for this value, and UIHint names the checkbox editor
    ''' for it.
    ''' </summary>
    <DisplayName("Hide Deleted")> <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

        Get
            Return _hideDeleted
        End Get
        Set(value As Boolean)
            _hideDeleted = value
        End Set

    End Property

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
