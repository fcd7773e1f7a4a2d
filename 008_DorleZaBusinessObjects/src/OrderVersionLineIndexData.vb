' Holds the query and the paging and filter values for listing order version lines. A caller hands
' in the query with SetData, sets the paging and filter properties, then reads PaginatedList. The
' filter values are only stored here; nothing in this class applies them to the query.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class OrderVersionLineIndexData
    ''' <summary>
    ''' Stays Nothing until SetData is called, and PaginatedList passes it on as it stands.
    ''' </summary>
    Private _queryableItems As IQueryable(Of OrderVersionLine)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _orderVersionId As Integer
    Private _productId As Integer
    Private _orderUnitTypeId As Integer
    Private _facilityId As Integer
    Private _orderVersionReasonId As Integer

    ''' <summary>
    ''' Stores the reference only, so Page or PageSize set after this call still affect the next
    ''' PaginatedList read.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of OrderVersionLine))
        _queryableItems = queryableItems
    End Sub
    ''' <summary>
    ''' Builds a new PaginatedList on every read rather than caching one, so each read reflects the
    ''' current query and paging values.
    ''' </summary>
    Public ReadOnly Property PaginatedList As PaginatedList(Of OrderVersionLine)
        Get
            ' A Page of Nothing is passed as 0, so with Page unset and PageSize 20 the call is New
            ' PaginatedList(query, 0, 20); an unset PageSize is passed as 0.
            Return New PaginatedList(Of OrderVersionLine)(_queryableItems,
                                                     If(Page, 0), PageSize)
        End Get
    End Property

    Public Property Page() As Integer?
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
    ''' UIHint asks a templated editor to render this property with its CheckBox template.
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
    ''' Like the other Id filters, this is 0 until set, and DisplayName gives its label text.
    ''' </summary>
    <DisplayName("Order Version")>
    Public Property OrderVersionId As Integer
        Get
            Return _orderVersionId
        End Get
        Set(value As Integer)
            _orderVersionId = value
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

    <DisplayName("Unit Type")>
    Public Property OrderUnitTypeId As Integer
        Get
            Return _orderUnitTypeId
        End Get
        Set(value As Integer)
            _orderUnitTypeId = value
        End Set
    End Property

    <DisplayName("Facility")>
    Public Property FacilityId As Integer
        Get
            Return _facilityId
        End Get
        Set(value As Integer)
            _facilityId = value
        End Set
    End Property

    <DisplayName("Version Reason")>
    Public Property OrderVersionReasonId As Integer
        Get
            Return _orderVersionReasonId
        End Get
        Set(value As Integer)
            _orderVersionReasonId = value
        End Set
    End Property
End Class
