' Carries paging settings and labelled filter values for an order template listing, plus a query
' that SetData stores and PaginatedList pages on each read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class OrderTemplateIndexData
    Dim _queryableItems As IQueryable(Of OrderTemplate)
    ''' <summary>
    ''' Call this before reading PaginatedList; the query is kept as given and not run here.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of OrderTemplate))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of OrderTemplate)
        Get
            ' A Nothing Page becomes 0 through GetValueOrDefault, and a new list is built on every
            ' read.
            Return New PaginatedList(Of OrderTemplate)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Integer?
    Public Property PageSize As Integer
    ''' <summary>
    ''' These attributes set the field label, and HideDeleted is drawn as a checkbox.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
    <DisplayName("Order Type")>
    Public Property OrderTypeId As Integer
    <DisplayName("Customer")>
    Public Property CustomerId As Integer
    <DisplayName("Transport Company")>
    Public Property TransportCompanyId As Integer
    <DisplayName("Destination Facility")>
    Public Property DestinationFacilityId As Integer
    <DisplayName("Source Facility")>
    Public Property SourceFacilityId As Integer
    <DisplayName("Entity Address")>
    Public Property EntityAddressId As Integer
    <DisplayName("Market")>
    Public Property MarketId As Integer
End Class
