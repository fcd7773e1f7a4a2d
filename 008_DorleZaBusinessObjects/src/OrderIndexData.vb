' Carries the inputs of an order index page: a query of orders, paging numbers and a set of filter
' values with display labels. SetData stores the query, and each read of PaginatedList wraps that
' query with the current Page and PageSize, so SetData and the paging values should be set before
' PaginatedList is read.
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel
Imports Torvovia.Core.Helpers

Public Class OrderIndexData

    ''' <summary>
    ''' Holds the query given to SetData and stays Nothing until SetData runs.
    ''' </summary>
    Private _queryableItems As IQueryable(Of Order)
    Public Sub SetData(queryableItems As IQueryable(Of Order))
        _queryableItems = queryableItems
    End Sub

    ''' <summary>
    ''' Builds a new PaginatedList on every read rather than caching one, so a read after changing
    ''' Page or PageSize, or after calling SetData again, uses the new values.
    ''' </summary>
    Public ReadOnly Property PaginatedList() As PaginatedList(Of Order)
        Get
            ' GetValueOrDefault turns a Nothing Page into 0; for example, with Page unset and
            ' PageSize 20, the constructor gets 0 and 20.
            Return New PaginatedList(Of Order)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    ''' <summary>
    ''' Nullable, so a missing page number can be told apart from one that was set.
    ''' </summary>
    Public Property Page As Integer?
    Public Property PageSize As Integer
    
    ''' <summary>
    ''' DisplayName supplies the label text, and UIHint names the CheckBox template used to render
    ''' this value.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

    ''' <summary>
    ''' Like every filter id below, this is a non-nullable Integer that holds 0 when never set.
    ''' </summary>
    <DisplayName("Customer")>
    Public Property CustomerId As Integer

    <DisplayName("Type")>
    Public Property OrderTypeId As Integer

    <DisplayName("Status")>
    Public Property OrderStatusId As Integer

    <DisplayName("Facility")>
    Public Property FacilityId As Integer

    <DisplayName("Promotion")>
    Public Property PromotionId As Integer

    <DisplayName("Market")>
    Public Property MarketId As Integer

    <DisplayName("Marketer")>
    Public Property MarketerId As Integer

    <DisplayName("Currency")>
    Public Property CurrencyId As Integer

    <DisplayName("Web Portal User")>
    Public Property WebPortalUserId As Integer

    <DisplayName("Port")>
    Public Property PortId As Integer

    <DisplayName("Shipment Type")>
    Public Property ShipmentTypeId As Integer

    <DisplayName("Load Port")>
    Public Property LoadPortId As Integer

    <DisplayName("Shipping Company")>
    Public Property ShippingCompanyId As Integer

    <DisplayName("Vessel")>
    Public Property VesselId As Integer

    <DisplayName("Container Type")>
    Public Property ContainerTypeId As Integer

    <DisplayName("Payment Method")>
    Public Property PaymentMethodId As Integer

    <DisplayName("Trader")>
    Public Property TraderId As Integer

    <DisplayName("Supplier Module")>
    Public Property SupplierModuleId As Integer

End Class
