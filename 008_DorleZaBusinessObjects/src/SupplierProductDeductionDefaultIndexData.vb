' Holds the query, paging settings and filter choices for a paged list of
' SupplierProductDeductionDefault items. Callers set Page and PageSize, pass the query through
' SetData, then read PaginatedList, which combines the three.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class SupplierProductDeductionDefaultIndexData

    ''' <summary>
    ''' Stays Nothing until SetData is called, and PaginatedList passes it on as it is.
    ''' </summary>
    Private _queryableItems As IQueryable(Of SupplierProductDeductionDefault)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _supplierId As Integer
    Private _productId As Integer
    Private _deductionTypeId As Integer

    Public Sub SetData(queryableItems As IQueryable(Of SupplierProductDeductionDefault))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of SupplierProductDeductionDefault)
        Get
            ' Builds a new list on every read from the current values; a null Page becomes 0, so
            ' Page Nothing with PageSize 20 passes 0 and 20.
            Return New PaginatedList(Of SupplierProductDeductionDefault)(_queryableItems, Page.GetValueOrDefault(), PageSize)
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
    ''' DisplayName supplies the label, and UIHint asks for a CheckBox editor template.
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

    ''' <summary>
    ''' These three IDs are only stored and returned here; nothing in this class applies them or
    ''' HideDeleted to the query.
    ''' </summary>
    <DisplayName("Supplier")>
    Public Property SupplierId As Integer
        Get
            Return _supplierId
        End Get
        Set(value As Integer)
            _supplierId = value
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

End Class
