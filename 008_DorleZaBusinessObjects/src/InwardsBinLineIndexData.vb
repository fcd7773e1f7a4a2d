' Carries an unevaluated InwardsBinLine query together with paging and filter values for an index
' view, and builds a page of results from that query on demand. SetData stores the query, and each
' read of PaginatedList creates a new PaginatedList from it using the current Page and PageSize,
' so SetData must be called before that property is read. The filter properties are only held
' here; nothing in this class applies them to the stored query.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class InwardsBinLineIndexData

    ''' <summary>
    ''' Stays Nothing until SetData is called; PaginatedList reads it afresh on every access.
    ''' </summary>
    Private _queryableItems As IQueryable(Of InwardsBinLine)
    ''' <summary>
    ''' Sets the data on the index data - from the query within the use case
    ''' </summary>
    ''' <param name="queryableItems">A query that has yet to be evaluated (hence IQueryable)</param>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of InwardsBinLine))
        _queryableItems = queryableItems
    End Sub

    ''' <summary>
    ''' Creates a set of paginated data based on the query set on
    ''' this object
    ''' </summary>
    Public ReadOnly Property PaginatedList() As Torvovia.Core.Helpers.PaginatedList(Of InwardsBinLine)
        Get
            ' GetValueOrDefault turns a null Page into 0, and PageSize is 0 unless it is set; a
            ' new list is built on every read rather than cached.
            Return New Torvovia.Core.Helpers.PaginatedList(Of InwardsBinLine)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property
    ''' <summary>
    ''' Nullable, so a missing page number stays distinct from a given one until PaginatedList reads
    ''' it.
    ''' </summary>
    Private _page As Integer?
    Public Property Page() As Integer?
        Get
            Return _page
        End Get
        Set(ByVal value As Integer?)
            _page = value
        End Set
    End Property

    Private _pageSize As Integer
    Public Property PageSize() As Integer
        Get
            Return _pageSize
        End Get
        Set(ByVal value As Integer)
            _pageSize = value
        End Set
    End Property


    Private _hideDeleted As Boolean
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

    ''' <summary>
    ''' The filter ids are plain Integers, so an unset filter reads as 0 rather than Nothing.
    ''' </summary>
    Private _inwardsBinId As Integer
    <DisplayName("Inwards Bin")>
    Public Property InwardsBinId() As Integer
        Get
            Return _inwardsBinId
        End Get
        Set(ByVal value As Integer)
            _inwardsBinId = value
        End Set
    End Property

    Private _productId As Integer
    <DisplayName("Product")>
    Public Property ProductId() As Integer
        Get
            Return _productId
        End Get
        Set(ByVal value As Integer)
            _productId = value
        End Set
    End Property

    Private _plantingId As Integer
    <DisplayName("Planting")>
    Public Property PlantingId() As Integer
        Get
            Return _plantingId
        End Get
        Set(ByVal value As Integer)
            _plantingId = value
        End Set
    End Property

    Private _productStatusId As Integer
    <DisplayName("Product Status")>
    Public Property ProductStatusId() As Integer
        Get
            Return _productStatusId
        End Get
        Set(ByVal value As Integer)
            _productStatusId = value
        End Set
    End Property

    Private _packrunId As Integer
    <DisplayName("Packrun")>
    Public Property PackrunId() As Integer
        Get
            Return _packrunId
        End Get
        Set(ByVal value As Integer)
            _packrunId = value
        End Set
    End Property

End Class
