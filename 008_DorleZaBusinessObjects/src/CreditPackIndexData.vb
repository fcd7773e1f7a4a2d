' Holds a CreditPack query plus paging and filter inputs for an index view. SetData must supply
' the query before PaginatedList is read.
Imports DorleZa.DapperObjects
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class CreditPackIndexData
    Private _queryableItems As IQueryable(Of CreditPack)
    Private _page As Integer?
    Private _pageSize As Integer

    ''' <summary>
    ''' Stores the query without running it, so replacing it changes what later PaginatedList reads
    ''' return.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of CreditPack))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of CreditPack)
        Get
            ' Each read builds a fresh page from the current query, page and size. A null Page is
            ' passed as 0 through GetValueOrDefault.
            Return New PaginatedList(Of CreditPack)(_queryableItems, Me.Page.GetValueOrDefault(), Me.PageSize)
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

    <DisplayName("Pack")>
    Public Property PackId As Integer

    <DisplayName("Pallet")>
    Public Property PalletId As Integer

    <DisplayName("Credit Note Line")>
    Public Property CreditNoteLineId As Integer

End Class
