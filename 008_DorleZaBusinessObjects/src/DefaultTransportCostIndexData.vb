' Holds the state behind a paged listing of DefaultTransportCost records: a query supplied through
' SetData, the page number and page size, and filter values for hidden deleted rows, transport
' company, source and destination facility, and customer. PaginatedList reads the stored query
' together with Page and PageSize, so SetData has to be called before PaginatedList is read. The
' filter properties are only stored here, and nothing in this class applies them to the query.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class DefaultTransportCostIndexData
    Private _queryableItems As System.Linq.IQueryable(Of DefaultTransportCost)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    ''' <summary>
    ''' Keeps the query reference as given without running it; the query is only handed on when
    ''' PaginatedList is read.
    ''' </summary>
    Public Sub SetData(queryableItems As System.Linq.IQueryable(Of DefaultTransportCost))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of DefaultTransportCost)
        Get
            ' A new list is built on every read, and a null Page becomes 0 through
            ' GetValueOrDefault, so Page = Nothing with PageSize = 20 passes 0 and 20.
            Return New PaginatedList(Of DefaultTransportCost)(_queryableItems, Page.GetValueOrDefault(), PageSize)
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
    ''' Starts at 0 until a value is assigned, and that 0 is passed on unchanged to PaginatedList.
    ''' </summary>
    Public Property PageSize() As Integer
        Get
            Return _pageSize
        End Get
        Set(value As Integer)
            _pageSize = value
        End Set
    End Property

    ''' <summary>
    ''' These attributes supply the label and the checkbox editor hint that a UI reads when it
    ''' renders this property.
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
    ''' Like the other id filters below, this starts at 0 until a value is assigned.
    ''' </summary>
    Private _transportCompanyId As Integer

    <DisplayName("Transport Company")>
    Public Property TransportCompanyId() As Integer
        Get
            Return _transportCompanyId
        End Get
        Set(value As Integer)
            _transportCompanyId = value
        End Set
    End Property

    Private _sourceFacilityId As Integer

    <DisplayName("Source Facility")>
    Public Property SourceFacilityId() As Integer
        Get
            Return _sourceFacilityId
        End Get
        Set(value As Integer)
            _sourceFacilityId = value
        End Set
    End Property
    Private _destinationFacilityId As Integer

    <DisplayName("Destination Facility")>
    Public Property DestinationFacilityId() As Integer
        Get
            Return _destinationFacilityId
        End Get
        Set(value As Integer)
            _destinationFacilityId = value
        End Set
    End Property

    Private _customerId As Integer

    <DisplayName("Customer")>
    Public Property CustomerId() As Integer
        Get
            Return _customerId
        End Get
        Set(value As Integer)
            _customerId = value
        End Set
    End Property
End Class
