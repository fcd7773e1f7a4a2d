' Holds paging and filter values for a list of debit packs and turns a caller-supplied query into
' one page of results. The query arrives through SetData and is read only when PaginatedList is
' built, so SetData must run first. The filter properties are only stored here; nothing in this
' class applies them to the query.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class DebitPackIndexData

    Private _queryableItems As IQueryable(Of DebitPack)
    Private _page As Integer?
    Private _pageSize As Integer

    Private _hideDeleted As Boolean

    Private _packId As Integer
    Private _palletId As Integer
    Private _debitNoteLineId As Integer

    Public Sub New()
    End Sub
    ''' <summary>
    ''' Keeps the query as given without running it; each read of PaginatedList builds a fresh page
    ''' object from it.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of DebitPack))
        _queryableItems = queryableItems
    End Sub
    Public ReadOnly Property PaginatedList As PaginatedList(Of DebitPack)
        Get
            ' A Page of Nothing becomes 0 through GetValueOrDefault, and PageSize is passed
            ' unchanged, so it stays 0 unless assigned.
            Return New PaginatedList(Of DebitPack)(_queryableItems, Page.GetValueOrDefault(), PageSize)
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
    <DisplayName("Hide Deleted"), UIHint("CheckBox")>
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
    <DisplayName("Debit Note Line")>
    Public Property DebitNoteLineId As Integer
        Get
            Return _debitNoteLineId
        End Get
        Set(value As Integer)
            _debitNoteLineId = value
        End Set
    End Property

End Class
