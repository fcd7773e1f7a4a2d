' Holds the paging settings and filter values for a list of freight legs. A caller first passes in
' a query with SetData, then reads PaginatedList, which wraps that query with the current Page and
' PageSize. The filter properties are plain stored values whose attributes give form labels and,
' for HideDeleted, an editor template.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class FreightLegIndexData
    ''' <summary>
    ''' Set only through SetData and Nothing until then; PaginatedList passes along whatever is
    ''' stored here.
    ''' </summary>
    Private _queryableItems As IQueryable(Of FreightLeg)
    ''' <summary>
    ''' Nullable so a request can leave the page unset; PaginatedList then sends 0.
    ''' </summary>
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    ''' <summary>
    ''' Like the other Integer ids below, this reads 0 until it is set.
    ''' </summary>
    Private _despatchId As Integer
    Private _sourceFacilityId As Integer
    Private _destinationFacilityId As Integer
    Private _customerId As Integer
    Private _transportCompanyId As Integer
    Private _freightLegDate As Date

    ''' <summary>
    ''' Must run before PaginatedList is read, because that property does not check the query.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of FreightLeg))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of FreightLeg)
        Get
            ' Builds a new list on every read from the current query, Page and PageSize; for
            ' example, Page Nothing with PageSize 20 gives (query, 0, 20).
            Return New PaginatedList(Of FreightLeg)(_queryableItems, Page.GetValueOrDefault(), PageSize)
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
    ''' UIHint names the CheckBox editor template, and DisplayName supplies the shown label.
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

    <DisplayName("Source Facility")>
    Public Property SourceFacilityId As Integer
        Get
            Return _sourceFacilityId
        End Get
        Set(value As Integer)
            _sourceFacilityId = value
        End Set
    End Property

    <DisplayName("Destination Facility")>
    Public Property DestinationFacilityId As Integer
        Get
            Return _destinationFacilityId
        End Get
        Set(value As Integer)
            _destinationFacilityId = value
        End Set
    End Property

    <DisplayName("Customer")>
    Public Property CustomerId As Integer
        Get
            Return _customerId
        End Get
        Set(value As Integer)
            _customerId = value
        End Set
    End Property

    <DisplayName("Transport Company")>
    Public Property TransportCompanyId As Integer
        Get
            Return _transportCompanyId
        End Get
        Set(value As Integer)
            _transportCompanyId = value
        End Set
    End Property

    ''' <summary>
    ''' Holds Date.MinValue until it is assigned.
    ''' </summary>
    <DisplayName("Leg Date")>
    Public Property FreightLegDate As Date
        Get
            Return _freightLegDate
        End Get
        Set(value As Date)
            _freightLegDate = value
        End Set
    End Property

End Class
