' Holds the state of a payment invoice listing: a queryable source of PaymentInvoice records,
' paging settings, a hide-deleted flag and several integer filter ids. The caller hands over the
' query with SetData and sets Page and PageSize, and PaginatedList then wraps that query with the
' current page and size. DisplayName and UIHint attributes supply labels and editor hints when the
' properties are bound to a UI.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers
Imports System.Collections.Generic
Public Class PaymentInvoiceIndexData

    ''' <summary>
    ''' Kept exactly as passed to SetData; nothing in this class filters it, and PaginatedList reads
    ''' it again on each access.
    ''' </summary>
    Private _queryableItems As linq.IQueryable(Of BusinessObjects.PaymentInvoice)

    ''' <summary>
    ''' Nullable so an absent page can be told apart from a set one; PaginatedList turns Nothing
    ''' into 0 through GetValueOrDefault.
    ''' </summary>
    Private _page As Integer?
    Private _pageSize As Integer

    Private _hideDeleted As Boolean

    ''' <summary>
    ''' These ids stay 0 until set, and this class only carries them; none is applied to
    ''' _queryableItems here.
    ''' </summary>
    Private _paymentPoolId As Integer
    Private _supplierId As Integer
    Private _supplierModuleId As Integer
    Private _packrunId As Integer
    Private _paymentAccountPaymentId As Integer
    Private _paymentAccountId As Integer

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Call this before reading PaginatedList, or the list is built from Nothing.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As linq.IQueryable(Of BusinessObjects.PaymentInvoice))
        _queryableItems = queryableItems

    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of BusinessObjects.PaymentInvoice)
        Get
            ' A new PaginatedList is built on every read, so with Page Nothing and PageSize 20 it
            ' gets page 0 and size 20.
            Return New PaginatedList(Of BusinessObjects.PaymentInvoice)(_queryableItems, Page.GetValueOrDefault, PageSize)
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
        Set(ByVal value As Integer)
            _pageSize = value
        End Set
    End Property

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(ByVal value As Boolean)
            _hideDeleted = value
        End Set
    End Property

    <DisplayName("Payment Pool")>
    Public Property PaymentPoolId() As Integer
        Get
            Return _paymentPoolId
        End Get
        Set(ByVal value As Integer)
            _paymentPoolId = value
        End Set
    End Property

    <DisplayName("Supplier")>
    Public Property SupplierId() As Integer
        Get
            Return _supplierId
        End Get
        Set(ByVal value As Integer)
            _supplierId = value
        End Set
    End Property

    <DisplayName("Supplier Module")>
    Public Property SupplierModuleId() As Integer
        Get
            Return _supplierModuleId
        End Get
        Set(ByVal value As Integer)
            _supplierModuleId = value
        End Set
    End Property

    <DisplayName("Packrun")>
    Public Property PackrunId() As Integer
        Get
            Return _packrunId
        End Get
        Set(ByVal value As Integer)
            _packrunId = value
        End Set
    End Property

    <DisplayName("Payment Account Payment")>
    Public Property PaymentAccountPaymentId() As Integer
        Get
            Return _paymentAccountPaymentId
        End Get
        Set(ByVal value As Integer)
            _paymentAccountPaymentId = value
        End Set
    End Property

    <DisplayName("Payment Account")>
    Public Property PaymentAccountId() As Integer
        Get
            Return _paymentAccountId
        End Get
        Set(ByVal value As Integer)
            _paymentAccountId = value
        End Set
    End Property

End Class
