' Holds the state behind a paged listing of InstoreProductPackedSummary rows. The caller passes
' the source query to SetData and sets Page and PageSize. Each read of PaginatedList then builds a
' fresh page from those values. HideDeleted, InstoreProductInwardSummaryId and PalletLineId are
' only stored and exposed here, with display metadata for the UI.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class InstoreProductPackedSummaryIndexData
    ''' <summary>
    ''' Stays Nothing until SetData is called.
    ''' </summary>
    Private _queryableItems As IQueryable(Of InstoreProductPackedSummary)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _instoreProductInwardSummaryId As Integer
    Private _palletLineId As Integer

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Keeps the query reference only; SetData runs no query itself, so call it before reading
    ''' PaginatedList.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of InstoreProductPackedSummary))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of InstoreProductPackedSummary)
        Get
            ' A Nothing Page is passed as 0, and a new list is built on every read rather than
            ' cached.
            Return New PaginatedList(Of InstoreProductPackedSummary)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page() As Integer?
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
        Set(value As Integer)
            _pageSize = value
        End Set
    End Property

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(value As Boolean)
            _hideDeleted = value
        End Set
    End Property

    <DisplayName("Instore Product Inward Summary")>
    Public Property InstoreProductInwardSummaryId() As Integer
        Get
            Return _instoreProductInwardSummaryId
        End Get
        Set(value As Integer)
            _instoreProductInwardSummaryId = value
        End Set
    End Property

    <DisplayName("Pallet Line")>
    Public Property PalletLineId() As Integer
        Get
            Return _palletLineId
        End Get
        Set(value As Integer)
            _palletLineId = value
        End Set
    End Property

End Class
