' Carries the state for one page of pallet card types: a query stored by SetData, plus a page
' number, a page size and a hide-deleted flag. These are combined into a new PaginatedList
' whenever that property is read, so SetData should run before the list is read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class PalletCardTypeIndexData

    Private _queryableItems As IQueryable(Of PalletCardType)
    Public Sub SetData(queryableItems As IQueryable(Of PalletCardType))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As Torvovia.Core.Helpers.PaginatedList(Of PalletCardType)
        Get
            ' A Page of Nothing becomes 0 through GetValueOrDefault.
            Return New Torvovia.Core.Helpers.PaginatedList(Of PalletCardType)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Private _page As Integer?
    Public Property Page() As Integer?
        Get
            Return _page
        End Get
        Set(ByVal value As Integer?)
            _page = value
        End Set
    End Property

    Private _pageSize As Integer
    Public Property PageSize() As Integer
        Get
            Return _pageSize
        End Get
        Set(ByVal value As Integer)
            _pageSize = value
        End Set
    End Property

    Private _hideDeleted As Boolean
    ''' <summary>
    ''' Nothing in this class reads this flag.
    ''' </summary>
    <DisplayName("Hide Deleted"), UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(ByVal value As Boolean)
            _hideDeleted = value
        End Set
    End Property

End Class
