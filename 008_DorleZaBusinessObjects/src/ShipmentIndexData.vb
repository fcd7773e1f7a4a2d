' Holds the state of a shipment index page: the page number, page size and filter choices, plus a
' shipment query that is paged on request. SetData must be called before PaginatedList is read,
' because the property builds a new PaginatedList from the stored query on every read. The filter
' properties are plain stored values whose DataAnnotations attributes supply display names and an
' editor hint for a form.
Imports System.ComponentModel
Imports Torvovia.Core.Helpers
Imports System.ComponentModel.DataAnnotations


Public Class ShipmentIndexData
    ''' <summary>
    ''' Stays Nothing until SetData is called; SetData stores the query as given.
    ''' </summary>
    Private _queryableItems As IQueryable(Of Shipment)
    ''' <summary>
    ''' Sets the data. This may for instance already be filtered by company and depot so only populated once
    ''' </summary>
    ''' <param name="queryableItems">Queryable items.</param>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of Shipment))
        _queryableItems = queryableItems
    End Sub
    Public ReadOnly Property PaginatedList() As PaginatedList(Of Shipment)
        Get
            ' Page.GetValueOrDefault passes 0 when Page is Nothing, so with no page chosen and
            ' PageSize 20 the list is built as (query, 0, 20).
            Return New PaginatedList(Of Shipment)(_queryableItems, Page.GetValueOrDefault, Me.PageSize)
        End Get
    End Property
    Private _page As Integer?
    Public Property Page() As Integer?
        Get
            Return _page
        End Get
        Set(ByVal value As Integer?)
            _page = value
        End Set
    End Property


    ''' <summary>
    ''' Has no default of its own, so it is 0 unless a caller sets it.
    ''' </summary>
    Private _pageSize As Integer
    Public Property PageSize() As Integer
        Get
            Return _pageSize
        End Get
        Set(value As Integer)
            _pageSize = value
        End Set
    End Property

    Private _hideDeleted As Boolean
    <UIHint("CheckBox")>
    <DisplayName("Hide Deleted")>
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(ByVal value As Boolean)
            _hideDeleted = value
        End Set
    End Property


    ''' <summary>
    ''' These ID filters are non-nullable Integers, so an unset filter reads as 0, whereas Page can
    ''' be Nothing.
    ''' </summary>
    Private _shipmentTypeId As Integer
    <DisplayName("Type")>
    Public Property ShipmentTypeId As Integer
        Get
            Return _shipmentTypeId
        End Get
        Set(ByVal value As Integer)
            _shipmentTypeId = value
        End Set
    End Property

    Private _destinationPortId As Integer
    <DisplayName("Destination Port")>
    Public Property DestinationPortId As Integer
        Get
            Return _destinationPortId
        End Get
        Set(ByVal value As Integer)
            _destinationPortId = value
        End Set
    End Property

    Private _loadPortId As Integer
    <DisplayName("Load Port")>
    Public Property LoadPortId As Integer
        Get
            Return _loadPortId
        End Get
        Set(ByVal value As Integer)
            _loadPortId = value
        End Set
    End Property

    Private _shippingCompanyId As Integer
    <DisplayName("Shipping Company")>
    Public Property ShippingCompanyId As Integer
        Get
            Return _shippingCompanyId
        End Get
        Set(ByVal value As Integer)
            _shippingCompanyId = value
        End Set
    End Property

    Private _vesselId As Integer
    <DisplayName("Vessel")>
    Public Property VesselId As Integer
        Get
            Return _vesselId
        End Get
        Set(ByVal value As Integer)
            _vesselId = value
        End Set
    End Property

End Class
