' Holds the paging and filter values for a listing of customer mobile products and turns a
' supplied query into one page of results. SetData must store the query before PaginatedList is
' read, because that property builds its result from the stored query together with Page and
' PageSize. HideDeleted, CustomerId and ProductId are only stored here and carry display labels;
' nothing in this class applies them to the query.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class CustomerMobileProductIndexData
    Private _queryableItems As IQueryable(Of CustomerMobileProduct)
    ''' <summary>
    ''' Stays Nothing until Page is set; paging then passes it on as 0.
    ''' </summary>
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _customerId As Integer
    Private _productId As Integer

    ''' <summary>
    ''' Keeps the query as given, with no filtering or ordering applied here.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of CustomerMobileProduct))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As Torvovia.Core.Helpers.PaginatedList(Of CustomerMobileProduct)
        Get
            ' Each read constructs a new PaginatedList from the current values, so changing Page
            ' or PageSize affects later reads.
            Return New Torvovia.Core.Helpers.PaginatedList(Of CustomerMobileProduct)(_queryableItems, Page.GetValueOrDefault(), PageSize)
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

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(value As Boolean)
            _hideDeleted = value
        End Set
    End Property

    <DisplayName("Customer")>
    Public Property CustomerId() As Integer
        Get
            Return _customerId
        End Get
        Set(value As Integer)
            _customerId = value
        End Set
    End Property

    <DisplayName("Product")>
    Public Property ProductId() As Integer
        Get
            Return _productId
        End Get
        Set(value As Integer)
            _productId = value
        End Set
    End Property

End Class
