' Holds a query of CustomerGroupProductDefinition rows together with paging and filter values, and
' builds one page of the query on demand. SetData has to be called before PaginatedList is read,
' because that property works from the stored query. Page, PageSize and the three filter values
' are only stored here. The query itself is used exactly as it was passed in.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class CustomerGroupProductDefinitionIndexData
    ''' <summary>
    ''' Kept as a query rather than a list, so its rows are only read when a page is built. It stays
    ''' Nothing until SetData runs.
    ''' </summary>
    Private _queryableItems As IQueryable(Of CustomerGroupProductDefinition)

    Public Sub SetData(ByVal queryableItems As IQueryable(Of CustomerGroupProductDefinition))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of CustomerGroupProductDefinition)
        Get
            ' Each read builds a new PaginatedList. An unset Page becomes 0, so with Page Nothing
            ' and PageSize 20 it asks for page 0 with size 20.
            Return New PaginatedList(Of CustomerGroupProductDefinition)(_queryableItems, Page.GetValueOrDefault(), PageSize)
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
    ''' <summary>
    ''' Nullable, so a page that was never given stays distinct from an explicit 0 until
    ''' PaginatedList reads it.
    ''' </summary>
    Private _page As Integer?

    Public Property PageSize() As Integer
        Get
            Return _pageSize
        End Get
        Set(ByVal value As Integer)
            _pageSize = value
        End Set
    End Property
    Private _pageSize As Integer

    ''' <summary>
    ''' The DataAnnotations attributes supply the label and the editor hint for UI code that reads
    ''' this metadata.
    ''' </summary>
    <DisplayName("Hide Deleted")> <UIHint("CheckBox")> Public Property HideDeleted() As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(ByVal Value As Boolean)
            _hideDeleted = Value
        End Set
    End Property
    Private _hideDeleted As Boolean

    ''' <summary>
    ''' Defaults to 0 when no value is set, and the same holds for CustomerGroupId.
    ''' </summary>
    <DisplayName("Product")> Public Property ProductId() As Integer
        Get
            Return _productId
        End Get
        Set(ByVal Value As Integer)
            _productId = Value
        End Set
    End Property
    Private _productId As Integer

    <DisplayName("Customer Group")> Public Property CustomerGroupId() As Integer
        Get
            Return _customerGroupId
        End Get
        Set(ByVal Value As Integer)
            _customerGroupId = Value
        End Set
    End Property
    Private _customerGroupId As Integer
End Class
