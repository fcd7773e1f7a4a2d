' Holds paging and filter values for an index of inwards receipt packaging material summaries. A
' caller stores a query with SetData, sets Page and PageSize, then reads PaginatedList, which
' pages that stored query. HideDeleted, InwardsReceiptId and PackagingMaterialId only carry values
' and display metadata; nothing in this class applies them to the query.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel

Public Class InwardsReceiptPackagaingMaterialSummaryIndexData
    Private _queryableItems As IQueryable(Of InwardsReceiptPackagaingMaterialSummary)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _inwardsReceiptId As Integer
    Private _packagingMaterialId As Integer
    ''' <summary>
    ''' PaginatedList reads whatever query was last stored here, so SetData must run before it is
    ''' read.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of InwardsReceiptPackagaingMaterialSummary))
        _queryableItems = queryableItems
    End Sub
    Public ReadOnly Property PaginatedList() As PaginatedList(Of InwardsReceiptPackagaingMaterialSummary)
        Get
            ' Each read builds a new page object; an unset Page becomes 0, so Page Nothing with
            ' PageSize 20 passes (query, 0, 20).
            Return New PaginatedList(Of InwardsReceiptPackagaingMaterialSummary)(_queryableItems,
                Me.Page.GetValueOrDefault(), Me.PageSize)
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
    ''' <summary>
    ''' Unset ids stay at the Integer default of 0.
    ''' </summary>
    <DisplayName("Inwards Receipt")>
    Public Property InwardsReceiptId() As Integer
        Get
            Return _inwardsReceiptId
        End Get
        Set(ByVal value As Integer)
            _inwardsReceiptId = value
        End Set
    End Property
    <DisplayName("Packaging Material")>
    Public Property PackagingMaterialId() As Integer
        Get
            Return _packagingMaterialId
        End Get
        Set(ByVal value As Integer)
            _packagingMaterialId = value
        End Set
    End Property
End Class
