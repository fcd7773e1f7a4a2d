' Holds the state of a paged listing of contract packing invoice lines: a query supplied through
' SetData, the requested page and page size, and filter values bound from a form. PaginatedList
' reads only the query, page and page size, so SetData must run before it is read, and the caller
' must already have applied the filter values to the query.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class ContractPackingInvoiceLineIndexData
    Private _queryableItems As IQueryable(Of ContractPackingInvoiceLine)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _productId As Integer
    Private _deductionTypeId As Integer
    Private _contractPackingInvoiceId As Integer

    ''' <summary>
    ''' Stores the query as given; nothing here filters or orders it.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of ContractPackingInvoiceLine))
        _queryableItems = queryableItems
    End Sub
    Public ReadOnly Property PaginatedList As PaginatedList(Of ContractPackingInvoiceLine)
        Get
            ' A new list is built on every read, and a null Page is passed as 0.
            Return New PaginatedList(Of ContractPackingInvoiceLine)(_queryableItems, Page.GetValueOrDefault(), PageSize)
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
    ''' The display name and CheckBox hint are read when the form is rendered; the value itself is
    ''' not used within this class.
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

    <DisplayName("Deduction Type")>
    Public Property DeductionTypeId As Integer
        Get
            Return _deductionTypeId
        End Get
        Set(value As Integer)
            _deductionTypeId = value
        End Set
    End Property

    <DisplayName("Contract Packing Invoice")>
    Public Property ContractPackingInvoiceId As Integer
        Get
            Return _contractPackingInvoiceId
        End Get
        Set(value As Integer)
            _contractPackingInvoiceId = value
        End Set
    End Property
End Class
