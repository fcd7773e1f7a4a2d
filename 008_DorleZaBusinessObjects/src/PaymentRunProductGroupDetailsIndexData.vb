' Holds the paging and filter settings for a list of PaymentRunProductGroupDetails and builds a
' paginated list from a query that the caller supplies. SetData must be called before
' PaginatedList is read, because each read builds a new PaginatedList from the stored query and
' the current Page and PageSize. HideDeleted, PaymentRunId and ProductGroupId are only stored here
' and are not applied to the query in this class.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class PaymentRunProductGroupDetailsIndexData

    Private _queryableItems As IQueryable(Of PaymentRunProductGroupDetails)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _paymentRunId As Integer
    Private _productGroupId As Integer

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Keeps the query reference as given, with no filtering or ordering applied here.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of PaymentRunProductGroupDetails))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As Torvovia.Core.Helpers.PaginatedList(Of PaymentRunProductGroupDetails)
        Get
            ' A Page of Nothing is passed as 0 by GetValueOrDefault.
            Return New Torvovia.Core.Helpers.PaginatedList(Of PaymentRunProductGroupDetails)(_queryableItems, Page.GetValueOrDefault(), PageSize)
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
    ''' The label text and the CheckBox hint are read by UI code that honours data annotations. The
    ''' attributes do not change the value.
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

    <DisplayName("Payment Run")>
    Public Property PaymentRunId() As Integer
        Get
            Return _paymentRunId
        End Get
        Set(ByVal value As Integer)
            _paymentRunId = value
        End Set
    End Property

    <DisplayName("Product Group")>
    Public Property ProductGroupId() As Integer
        Get
            Return _productGroupId
        End Get
        Set(ByVal value As Integer)
            _productGroupId = value
        End Set
    End Property

End Class
