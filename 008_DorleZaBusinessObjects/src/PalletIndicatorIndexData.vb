' Holds paging and filter settings for a list of pallet indicators and builds one page of them on
' request. A caller passes the query to SetData, then reads PaginatedList, which pages it with
' Page and PageSize. HideDeleted and PalletIndicatorTypeId are only stored here and don't change
' the query.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class PalletIndicatorIndexData

    ''' <summary>
    ''' Stays Nothing until SetData is called, and PaginatedList passes it on as it is.
    ''' </summary>
    Private _queryableItems As IQueryable(Of PalletIndicator)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _palletIndicatorTypeId As Integer

    Public Sub SetData(queryableItems As IQueryable(Of PalletIndicator))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of PalletIndicator)
        Get
            ' A null Page is passed as 0 through GetValueOrDefault, and a new PaginatedList is
            ' built on every read.
            Return New PaginatedList(Of PalletIndicator)(_queryableItems, Page.GetValueOrDefault, PageSize)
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

    Public Property PageSize() As Integer
        Get
            Return _pageSize
        End Get
        Set(ByVal value As Integer)
            _pageSize = value
        End Set
    End Property

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(ByVal value As Boolean)
            _hideDeleted = value
        End Set
    End Property

    <DisplayName("Type")>
    Public Property PalletIndicatorTypeId() As Integer
        Get
            Return _palletIndicatorTypeId
        End Get
        Set(ByVal value As Integer)
            _palletIndicatorTypeId = value
        End Set
    End Property
End Class
