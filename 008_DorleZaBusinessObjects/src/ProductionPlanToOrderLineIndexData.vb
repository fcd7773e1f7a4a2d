' Holds the state for a paged, filterable listing of ProductionPlanToOrderLine records. A caller
' supplies the query with SetData, sets paging and filter values, and then reads PaginatedList to
' get one page. The filter properties are only stored here, and nothing in this class applies them
' to the query.
Imports Torvovia.Core.Helpers

Public Class ProductionPlanToOrderLineIndexData
    Private _queryableItems As IQueryable(Of ProductionPlanToOrderLine)
    ''' <summary>
    ''' Nullable so an unset page can be told apart from an explicit page number.
    ''' </summary>
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _productionPlanId As Integer
    Private _orderLineId As Integer
    Private _productId As Integer

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Call this before reading PaginatedList, because that property builds its list from whatever
    ''' query is stored here.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of ProductionPlanToOrderLine))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of ProductionPlanToOrderLine)
        Get
            ' A new list is built on every read. A Nothing Page becomes 0 through
            ' GetValueOrDefault, so an unset Page with PageSize 20 passes page 0 and size 20.
            Return New PaginatedList(Of ProductionPlanToOrderLine)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get

    End Property

    Public Property Page As Integer?
        Set(value As Integer?)
            _page = value
        End Set
        Get
            Return _page
        End Get
    End Property

    Public Property PageSize As Integer
        Set(value As Integer)
            _pageSize = value
        End Set
        Get
            Return _pageSize
        End Get
    End Property

    ''' <summary>
    ''' These attributes only affect how a UI labels the value and renders it as a checkbox.
    ''' </summary>
    <ComponentModel.DisplayName("Hide Deleted")>
    <ComponentModel.DataAnnotations.UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
        Set(value As Boolean)
            _hideDeleted = value
        End Set
        Get
            Return _hideDeleted
        End Get
    End Property

    <ComponentModel.DisplayName("Production Plan")>
    Public Property ProductionPlanId As Integer
        Set(value As Integer)
            _productionPlanId = value
        End Set
        Get
            Return _productionPlanId
        End Get
    End Property

    <ComponentModel.DisplayName("Order Line")>
    Public Property OrderLineId As Integer
        Set(value As Integer)
            _orderLineId = value
        End Set
        Get
            Return _orderLineId
        End Get
    End Property

    <ComponentModel.DisplayName("Product")>
    Public Property ProductId As Integer
        Set(value As Integer)
            _productId = value
        End Set
        Get
            Return _productId
        End Get
    End Property

End Class
