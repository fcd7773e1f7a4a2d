' Holds the state of an order-line index page: the query to show, the page number and size, and
' filter values bound from the UI. SetData supplies an IQueryable(Of OrderLine). Each read of
' PaginatedList wraps that query in a new PaginatedList using the current Page and PageSize, so
' SetData and the paging values need to be set before that property is read. The filter properties
' are plain stored values whose attributes give UI labels and, for HideDeleted, a checkbox editor.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Interfaces
Imports Torvovia.Core.Helpers
Imports DorleZa.BusinessObjects.OrderLine.FilterArguments
Imports DorleZa.BusinessObjects.OrderLine.FieldNames
Imports Torvovia.Core
Imports DorleZa.Interfaces
Public Class OrderLineIndexData

    Private _queryableItems As IQueryable(Of OrderLine)
    ''' <summary>
    ''' Nullable, so an unset page can be told apart from a set one. When it is read through
    ''' GetValueOrDefault, Nothing becomes 0.
    ''' </summary>
    Private _page As Integer?
    Private _pageSize As Integer
#Region "Filters"
    Private _hideDeleted As Boolean
#Region "JoinFilters"

    ''' <summary>
    ''' Each of these ids starts at 0 until a caller sets it.
    ''' </summary>
    Private _orderId As Integer
    Private _productId As Integer
    Private _orderUnitTypeId As Integer
    Private _despatchId As Integer
    Private _supplierId As Integer
    Private _facilityId As Integer
#End Region
#End Region

    Public Sub SetData(ByVal queryableItems As IQueryable(Of OrderLine))
        _queryableItems = queryableItems

    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of OrderLine)
        Get
            ' A new list is built on every read. With Page unset and PageSize never assigned, both
            ' arguments are 0. If SetData was never called, Nothing is passed as the source.
            Return New PaginatedList(Of OrderLine)(_queryableItems, Page.GetValueOrDefault, PageSize)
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
        Set(ByVal Value As Integer)
            _pageSize = Value
        End Set
    End Property
#Region "Filter Properties"
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(ByVal value As Boolean)
            _hideDeleted = value
        End Set
    End Property
#Region "JoinFilters"

    <DisplayName("Order")>
    Public Property OrderId As Integer
        Get
            Return _orderId
        End Get
        Set(value As Integer)
            _orderId = value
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

    <DisplayName("Order Unit Type")>
    Public Property OrderUnitTypeId As Integer
        Get
            Return _orderUnitTypeId
        End Get
        Set(value As Integer)
            _orderUnitTypeId = value
        End Set
    End Property

    <DisplayName("Despatch")>
    Public Property DespatchId As Integer
        Get
            Return _despatchId
        End Get
        Set(value As Integer)
            _despatchId = value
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

    <DisplayName("Facility")>
    Public Property FacilityId As Integer
        Get
            Return _facilityId
        End Get
        Set(value As Integer)
            _facilityId = value
        End Set
    End Property
#End Region
#End Region

End Class
