' Holds a queryable set of fair trade rates with paging settings and a hide-deleted flag, and
' builds a paginated list from them when it is read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class FairTradeRateIndexData

    Private _queryableItems As IQueryable(Of FairTradeRate)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    ''' <summary>
    ''' Call this before reading PaginatedList, because the list is built from whatever query is
    ''' stored here at the time of that read.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of FairTradeRate))
        _queryableItems = queryableItems

    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of FairTradeRate)
        Get
            ' A new list is built on every read, and a null Page is passed as 0, so Nothing and 0
            ' give the same result.
            Return New PaginatedList(Of FairTradeRate)(_queryableItems, Page.GetValueOrDefault, PageSize)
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

    <DisplayName("Hide Deleted"), UIHint("CheckBox")> _
    Public Property HideDeleted() As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(ByVal value As Boolean)
            _hideDeleted = value
        End Set
    End Property
End Class
