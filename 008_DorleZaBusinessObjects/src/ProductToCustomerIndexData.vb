' Holds a product-to-customer query together with the paging and filter inputs of an index view,
' and builds a paginated list from them on demand. SetData supplies the query and must run before
' PaginatedList is read; the filter properties are carried for the view but are not applied to the
' query within this class.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Linq
Imports Torvovia.Core.Helpers

Public Class ProductToCustomerIndexData

    ''' <summary>
    ''' Stays Nothing until SetData is called, and is passed unchanged into every PaginatedList.
    ''' </summary>
    Private _queryableItems As IQueryable(Of ProductToCustomer)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _productId As Integer
    Private _customerId As Integer

    Sub SetData(ByVal queryableItems As IQueryable(Of ProductToCustomer))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of ProductToCustomer)
        Get
            ' A new list is built on each read, and an unset Page becomes 0 through
            ' GetValueOrDefault, so Page Nothing and Page 0 give the same list.
            Return New PaginatedList(Of ProductToCustomer)(_queryableItems, Page.GetValueOrDefault(), PageSize)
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
    ''' These attributes give the label and editor template that a view uses for this flag.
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

    <DisplayName("Product")>
    Public Property ProductId As Integer
        Get
            Return _productId
        End Get
        Set(value As Integer)
            _productId = value
        End Set
    End Property

    <DisplayName("Customer")>
    Public Property CustomerId As Integer
        Get
            Return _customerId
        End Get
        Set(value As Integer)
            _customerId = value
        End Set
    End Property


End Class
