' Holds the paging settings and filter values for listing purchase order sundry costs, together
' with the query to be paged. SetData stores the query, and PaginatedList reads it back with Page
' and PageSize each time it is accessed. The filter properties only carry values here; the shown
' code never applies them to the query.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class PurchaseOrderSundryCostIndexData

    Private _queryableItems As IQueryable(Of PurchaseOrderSundryCost)


    Public Sub SetData(queryableItems As IQueryable(Of PurchaseOrderSundryCost))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of PurchaseOrderSundryCost)
        Get
            ' A new list is built on every read; a Page of Nothing is passed as 0, and the query
            ' stored by SetData must already be set.
            Return New PaginatedList(Of PurchaseOrderSundryCost)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property


    Private _page As Integer?
    Public Property Page As Integer?
        Get
            Return _page
        End Get
        Set(value As Integer?)
            _page = value
        End Set
    End Property

    ''' <summary>
    ''' Stays 0 unless set, and is passed unchanged to PaginatedList.
    ''' </summary>
    Private _pageSize As Integer
    Public Property PageSize As Integer
        Get
            Return _pageSize
        End Get
        Set(value As Integer)
            _pageSize = value
        End Set
    End Property

    Private _hideDeleted As Boolean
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
    ''' Like the other IDs below, this defaults to 0 when no value is bound.
    ''' </summary>
    Private _purchaseOrderId As Integer
    <DisplayName("Purchase Order")>
    Public Property PurchaseOrderId As Integer
        Get
            Return _purchaseOrderId
        End Get
        Set(value As Integer)
            _purchaseOrderId = value
        End Set
    End Property

    Private _sundryCostTypeId As Integer
    <DisplayName("Operational Cost Type")>
    Public Property SundryCostTypeId As Integer
        Get
            Return _sundryCostTypeId
        End Get
        Set(value As Integer)
            _sundryCostTypeId = value
        End Set
    End Property

    Private _vendorId As Integer
    <DisplayName("Vendor")>
    Public Property VendorId As Integer
        Get
            Return _vendorId
        End Get
        Set(value As Integer)
            _vendorId = value
        End Set
    End Property



    'additional search elements go below here, before the end class

End Class
