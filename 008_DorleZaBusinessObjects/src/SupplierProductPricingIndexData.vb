' Holds the filter and paging inputs of a supplier product pricing index, together with the query
' to be paged. SetData must be called before PaginatedList is read, because the getter pages
' whatever query is stored at that moment and passes Nothing if none has been stored. The filter
' properties are only stored here, and nothing in this class applies them to the query.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel

Public Class SupplierProductPricingIndexData

    Private _queryableItems As IQueryable(Of SupplierProductPricing)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _supplierId As Integer
    Private _productId As Integer
    Private _pricingPeriodId As Integer

    Public Sub SetData(ByVal queryableItems As IQueryable(Of SupplierProductPricing))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of SupplierProductPricing)
        Get
            ' A new list is built on every read. An unset Page becomes 0 through
            ' GetValueOrDefault, so Page Nothing with PageSize 20 passes 0 and 20.
            Return New PaginatedList(Of SupplierProductPricing)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Integer?
        Get
            Return _page
        End Get
        Set(ByVal value As Integer?)
            _page = value
        End Set
    End Property

    Public Property PageSize As Integer
        Get
            Return _pageSize
        End Get
        Set(ByVal value As Integer)
            _pageSize = value
        End Set
    End Property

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

    <DisplayName("Supplier")>
    Public Property SupplierId As Integer
        Get
            Return _supplierId
        End Get
        Set(ByVal value As Integer)
            _supplierId = value
        End Set
    End Property

    <DisplayName("Product")>
    Public Property ProductId As Integer
        Get
            Return _productId
        End Get
        Set(ByVal value As Integer)
            _productId = value
        End Set
    End Property

    <DisplayName("Pricing Period")>
    Public Property PricingPeriodId As Integer
        Get
            Return _pricingPeriodId
        End Get
        Set(ByVal value As Integer)
            _pricingPeriodId = value
        End Set
    End Property

End Class
