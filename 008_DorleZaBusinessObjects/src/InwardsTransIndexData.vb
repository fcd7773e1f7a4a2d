' Holds an InwardsTrans query together with paging settings and a set of integer filter ids.
' SetData stores the query, and each read of PaginatedList wraps that stored query with the
' current Page and PageSize. So SetData must run before PaginatedList is read. The filter ids are
' only stored here and are never applied to the query inside this class.
Imports System.ComponentModel
Imports Torvovia.Core.Helpers

Public Class InwardsTransIndexData


    ''' <summary>
    ''' Assigned only by SetData, so it stays Nothing until SetData is called.
    ''' </summary>
    Private _queryableItems As IQueryable(Of InwardsTrans)
    ''' <summary>
    ''' Nullable so that a page that was never set can be told apart from an explicit value.
    ''' </summary>
    Private _page As Integer?
    Private _pageSize As Integer
    ''' <summary>
    ''' These ids default to 0 when never set, and nothing in this class filters on them.
    ''' </summary>
    Private _transHeaderId As Integer
    Private _inwardsBinId As Integer
    Private _inwardsBinLineId As Integer
    Private _productId As Integer
    Private _plantingId As Integer
    Private _productStatusId As Integer
    Private _packrunId As Integer
    Private _supplierId As Integer

    Public Sub SetData(ByVal queryableItems As IQueryable(Of InwardsTrans))
        _queryableItems = queryableItems
    End Sub


    Public ReadOnly Property PaginatedList As PaginatedList(Of InwardsTrans)
        Get
            ' A new PaginatedList is built on every read, so changing Page or PageSize afterwards
            ' affects the next read. GetValueOrDefault turns a Nothing page into 0; for example,
            ' with Page unset and PageSize 20, the call receives (query, 0, 20).
            Return New PaginatedList(Of InwardsTrans)(_queryableItems, Page.GetValueOrDefault, PageSize)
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

    ''' <summary>
    ''' DisplayName supplies the label a UI shows for this property instead of its name.
    ''' </summary>
    <DisplayName("Trans Header")>
    Public Property TransHeaderId As Integer
        Get
            Return _transHeaderId
        End Get
        Set(value As Integer)
            _transHeaderId = value
        End Set
    End Property

    <DisplayName("Inwards Bin")>
    Public Property InwardsBinId As Integer
        Get
            Return _inwardsBinId
        End Get
        Set(value As Integer)
            _inwardsBinId = value
        End Set
    End Property

    <DisplayName("Inwards Bin Line")>
    Public Property InwardsBinLineId As Integer
        Get
            Return _inwardsBinLineId
        End Get
        Set(value As Integer)
            _inwardsBinLineId = value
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

    <DisplayName("Planting")>
    Public Property PlantingId As Integer
        Get
            Return _plantingId
        End Get
        Set(value As Integer)
            _plantingId = value
        End Set
    End Property

    <DisplayName("Product Status")>
    Public Property ProductStatusId As Integer
        Get
            Return _productStatusId
        End Get
        Set(value As Integer)
            _productStatusId = value
        End Set
    End Property

    <DisplayName("Packrun")>
    Public Property PackrunId As Integer
        Get
            Return _packrunId
        End Get
        Set(value As Integer)
            _packrunId = value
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
