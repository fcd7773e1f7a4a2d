' Holds the paging and filter inputs for a list of batch-market records, together with the query
' that supplies them. The caller stores a query through SetData, and each read of PaginatedList
' pages that query using Page and PageSize.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Public Class BatchMarketIndexData
    Private _queryableItems As IQueryable(Of BatchMarket)
    Private _page As Nullable(Of Integer)
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _batchId As Integer
    Private _marketId As Integer
    ''' <summary>
    ''' Only keeps the query reference, so SetData must run before PaginatedList is read; until then
    ''' the stored query is Nothing.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of BatchMarket))
        _queryableItems = queryableItems
    End Sub
    Public ReadOnly Property PaginatedList As PaginatedList(Of BatchMarket)
        Get
            ' A new list is built on every read. A Nothing Page becomes 0, so Page Nothing with
            ' PageSize 20 passes 0 and 20.
            Return New PaginatedList(Of BatchMarket)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property
    Public Property Page As Nullable(Of Integer)
        Get
            Return _page
        End Get
        Set(value As Nullable(Of Integer))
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
    ''' Nothing in this class applies HideDeleted, BatchId or MarketId to the stored query.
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
    <DisplayName("Batch")>
    Public Property BatchId As Integer
        Get
            Return _batchId
        End Get
        Set(value As Integer)
            _batchId = value
        End Set
    End Property
    <DisplayName("Market")>
    Public Property MarketId As Integer
        Get
            Return _marketId
        End Get
        Set(value As Integer)
            _marketId = value
        End Set
    End Property
End Class
