' Carries paging settings, filter selections and a query of brand-to-customer-group links for a
' listing screen. SetData stores the query, and the PaginatedList property pages it using Page and
' PageSize. The query is passed on exactly as supplied: HideDeleted, CustomerGroupId and BrandId
' are only held here for the caller, never applied to it.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class BrandToCustomerGroupIndexData
    ''' <summary>
    ''' Assigned only by SetData, so it stays Nothing until that call.
    ''' </summary>
    Private _queryableItems As IQueryable(Of BrandToCustomerGroup)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _customerGroupId As Integer
    Private _brandId As Integer

    Public Sub SetData(ByVal queryableItems As IQueryable(Of BrandToCustomerGroup))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of BrandToCustomerGroup)
        Get
            ' Builds a new list on every read. A Nothing Page is passed as 0, so Page Nothing with
            ' PageSize 20 gives (query, 0, 20).
            Return New PaginatedList(Of BrandToCustomerGroup)(_queryableItems, Page.GetValueOrDefault(), PageSize)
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

    ''' <summary>
    ''' These attributes only set the label and the editor used to display the value.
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

    <DisplayName("Customer Group")>
    Public Property CustomerGroupId As Integer
        Get
            Return _customerGroupId
        End Get
        Set(value As Integer)
            _customerGroupId = value
        End Set
    End Property

    <DisplayName("Brand")>
    Public Property BrandId As Integer
        Get
            Return _brandId
        End Get
        Set(value As Integer)
            _brandId = value
        End Set
    End Property
End Class
