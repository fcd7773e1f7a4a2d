' Carries the filter and paging values for an index listing of inwards receipt handling unit
' summaries, plus the query those summaries come from. Callers set the properties, hand over the
' query through SetData, then read PaginatedList to get one page of results. The three filter
' values are only stored here; nothing in this class applies them to the query.
Imports Torvovia.Core.Helpers

Public Class InwardsReceiptHandlingUnitSummaryIndexData

    ''' <summary>
    ''' Supplied by SetData and read by PaginatedList on every access, so SetData has to be called
    ''' before PaginatedList is read.
    ''' </summary>
    Private _queryableItems As IQueryable(Of InwardsReceiptHandlingUnitSummary)
    Private _page As Integer?

    Private _pageSize As Integer

    Private _hideDeleted As Boolean
    <System.ComponentModel.DisplayName("Hide Deleted")>
    <System.ComponentModel.DataAnnotations.UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(ByVal value As Boolean)
            _hideDeleted = value
        End Set
    End Property

    Private _inwardsReceiptId As Integer
    <System.ComponentModel.DisplayName("Inwards Receipt")>
    Public Property InwardsReceiptId() As Integer
        Get
            Return _inwardsReceiptId
        End Get
        Set(ByVal value As Integer)
            _inwardsReceiptId = value
        End Set
    End Property

    Private _handlingUnitId As Integer
    <System.ComponentModel.DisplayName("Handling Unit")>
    Public Property HandlingUnitId() As Integer
        Get
            Return _handlingUnitId
        End Get
        Set(ByVal value As Integer)
            _handlingUnitId = value
        End Set
    End Property

    Public Sub SetData(queryableItems As IQueryable(Of InwardsReceiptHandlingUnitSummary))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of InwardsReceiptHandlingUnitSummary)
        Get
            ' Builds a new PaginatedList on each read from the current query, page and size. A
            ' null Page is passed as 0 through GetValueOrDefault.
            Return New PaginatedList(Of InwardsReceiptHandlingUnitSummary)(_queryableItems, Page.GetValueOrDefault, PageSize)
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

End Class
