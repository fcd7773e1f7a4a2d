' Carries the paging and filter values for a listing of master purchase order operational costs,
' along with the query to be paged. Callers set the filters, pass the query through SetData, then
' read PaginatedList, which wraps that query with the current Page and PageSize. The filter values
' are stored here but never applied to the query.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class MasterPurchaseOrderOperationalCostIndexData

    Private _queryableItems As IQueryable(Of MasterPurchaseOrderOperationalCost)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    ''' <summary>
    ''' Unset ids stay 0.
    ''' </summary>
    Private _masterPurchaseOrderId As Integer
    Private _sundryCostTypeId As Integer
    Private _vendorId As Integer

    ''' <summary>
    ''' Stores the query without running it, so SetData must come before any read of PaginatedList.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of MasterPurchaseOrderOperationalCost))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of MasterPurchaseOrderOperationalCost)
        Get
            ' A new list is built on every read; an unset Page becomes 0, so Page Nothing with
            ' PageSize 20 passes 0 and 20.
            Return New PaginatedList(Of MasterPurchaseOrderOperationalCost)(_queryableItems, Page.GetValueOrDefault(), PageSize)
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
    Public Property HideDeleted() As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(value As Boolean)
            _hideDeleted = value
        End Set
    End Property

    <DisplayName("Master Purchase Order")>
    Public Property MasterPurchaseOrderId() As Integer
        Get
            Return _masterPurchaseOrderId
        End Get
        Set(value As Integer)
            _masterPurchaseOrderId = value
        End Set
    End Property

    <DisplayName("Operational Cost Type")>
    Public Property SundryCostTypeId() As Integer
        Get
            Return _sundryCostTypeId
        End Get
        Set(value As Integer)
            _sundryCostTypeId = value
        End Set
    End Property

    <DisplayName("Vendor")>
    Public Property VendorId() As Integer
        Get
            Return _vendorId
        End Get
        Set(value As Integer)
            _vendorId = value
        End Set
    End Property
End Class
