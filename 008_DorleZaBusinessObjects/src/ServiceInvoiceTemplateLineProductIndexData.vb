' Carries a query, paging settings and search values for a list of
' ServiceInvoiceTemplateLineProduct items. SetData stores the query, and PaginatedList wraps that
' query with Page and PageSize each time it is read, so SetData must be called first. The search
' properties are only held here, and nothing in this class applies them to the query.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class ServiceInvoiceTemplateLineProductIndexData

    'List Related Properties
    Private _queryableItems As IQueryable(Of ServiceInvoiceTemplateLineProduct)
    Private _page As Integer?
    ''' <summary>
    ''' Stays 0 until it is set.
    ''' </summary>
    Private _pageSize As Integer

    'Search Related Properties
    Private _hideDeleted As Boolean
    Private _productId As Integer
    Private _serviceInvoiceTemplateLineId As Integer

    ''' <summary>
    ''' Need an IQueryable of items
    ''' </summary>
    ''' <param name="queryableItems"></param>
    ''' <remarks></remarks>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of ServiceInvoiceTemplateLineProduct))
        ' Only the query reference is kept, and the query is not run here.
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of ServiceInvoiceTemplateLineProduct)
        Get
            ' A new list is built on every read, and a null Page is passed as 0 through
            ' GetValueOrDefault.
            Return New PaginatedList(Of ServiceInvoiceTemplateLineProduct)(_queryableItems, Me.Page.GetValueOrDefault, PageSize)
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
    ''' The display attributes show this as a checkbox labelled "Hide Deleted".
    ''' </summary>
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

    <DisplayName("Product")>
    Public Property ProductId() As Integer
        Get
            Return _productId
        End Get
        Set(ByVal value As Integer)
            _productId = value
        End Set
    End Property

    <DisplayName("Service Invoice Template Line")>
    Public Property ServiceInvoiceTemplateLineId() As Integer
        Get
            Return _serviceInvoiceTemplateLineId
        End Get
        Set(ByVal value As Integer)
            _serviceInvoiceTemplateLineId = value
        End Set
    End Property

End Class
