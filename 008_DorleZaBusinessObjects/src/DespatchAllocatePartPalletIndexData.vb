' Holds a query of DespatchAllocatePartPallet rows with paging settings and search filter values.
' Each read of PaginatedList wraps the query stored by SetData with the current Page and PageSize,
' so SetData is called before the list is read. The filter properties are only stored; nothing
' here applies them to the query.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class DespatchAllocatePartPalletIndexData

    'header and paging attributes
    Private _queryableItems As IQueryable(Of DespatchAllocatePartPallet)
    Private _page As Integer?
    Private _pageSize As Integer
    'search parameters
    Private _hideDeleted As Boolean
    Private _despatchId As Integer
    Private _palletId As Integer
    Private _productId As Integer
    Private _supplierId As Integer

    ''' <summary>
    ''' Stores the query as given, so any filtering or ordering must already be applied to it.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of DespatchAllocatePartPallet))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As Global.Torvovia.Core.Helpers.PaginatedList(Of DespatchAllocatePartPallet)
        Get
            ' A new list is built on each read; a null Page becomes 0, so Page Nothing with
            ' PageSize 20 passes 0 and 20.
            Return New Global.Torvovia.Core.Helpers.PaginatedList(Of DespatchAllocatePartPallet)(_queryableItems, Page. _
                GetValueOrDefault(), PageSize)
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

    ''' <summary>
    ''' Passed unchanged to PaginatedList; no range check is made here, so zero or negative values
    ''' reach its constructor.
    ''' </summary>
    Public Property PageSize As Integer
        Get
            Return _pageSize
        End Get
        Set(value As Integer)
            _pageSize = value
        End Set
    End Property

    ''' <summary>
    ''' These attributes only supply label and editor hint metadata for the property.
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

    <DisplayName("Despatch")>
    Public Property DespatchId As Integer
        Get
            Return _despatchId
        End Get
        Set(value As Integer)
            _despatchId = value
        End Set
    End Property

    <DisplayName("Pallet")>
    Public Property PalletId As Integer
        Get
            Return _palletId
        End Get
        Set(value As Integer)
            _palletId = value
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

    <DisplayName("Supplier")>
    Public Property SupplierId As Integer
        Get
            Return _supplierId
        End Get
        Set(value As Integer)
            _supplierId = value
        End Set
    End Property

End Class
