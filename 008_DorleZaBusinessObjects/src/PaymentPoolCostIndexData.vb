' Holds a query of payment pool costs together with the paging and filter values for an index
' screen. SetData stores the query, and PaginatedList wraps it with the current page and page size
' each time it is read. The filter properties are plain stored values with display labels; nothing
' in this class applies them to the query.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class PaymentPoolCostIndexData

    ''' <summary>
    ''' Stays Nothing until SetData is called, so SetData must run before PaginatedList is read.
    ''' </summary>
    Private _queryableItems As IQueryable(Of PaymentPoolCost)
    ''' <summary>
    ''' Nothing when no page was chosen.
    ''' </summary>
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _paymentPoolId As Integer
    Private _costTypeId As Integer
    Private _supplierId As Integer
    Private _productId As Integer
    Private _paymentPoolCostModeId As Integer

    ''' <summary>
    ''' Keeps the query as given without running it; a later call replaces the earlier one.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of PaymentPoolCost))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of PaymentPoolCost)
        Get
            ' A new list is built on every read from the current field values; with Page Nothing
            ' and PageSize 20, the constructor receives 0 and 20.
            Return New PaginatedList(Of PaymentPoolCost)(_queryableItems, Page.GetValueOrDefault, PageSize)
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
        Get
            Return _hideDeleted
        End Get
        Set(value As Boolean)
            _hideDeleted = value
        End Set
    End Property

    ''' <summary>
    ''' Each id defaults to 0 until set, and this class does not filter the query by it.
    ''' </summary>
    <DisplayName("Payment Pool")>
    Public Property PaymentPoolId As Integer
        Get
            Return _paymentPoolId
        End Get
        Set(value As Integer)
            _paymentPoolId = value
        End Set
    End Property

    <DisplayName("Cost Type")>
    Public Property CostTypeId As Integer
        Get
            Return _costTypeId
        End Get
        Set(value As Integer)
            _costTypeId = value
        End Set
    End Property

    <DisplayName("Supplier")>
    Public Property SupplierId As Integer
        Get
            Return _supplierId
        End Get
        Set(value As Integer)
            _supplierId = value
        End Set
    End Property

    <DisplayName("Product")>
    Public Property ProductId As Integer
        Get
            Return _productId
        End Get
        Set(value As Integer)
            _productId = value
        End Set
    End Property

    <DisplayName("Mode")>
    Public Property PaymentPoolCostModeId As Integer
        Get
            Return _paymentPoolCostModeId
        End Get
        Set(value As Integer)
            _paymentPoolCostModeId = value
        End Set
    End Property
End Class
