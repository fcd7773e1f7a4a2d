' Holds the paging and filter settings for a truck load listing, and builds one page of results
' from a query that the caller supplies beforehand.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core
Imports Torvovia.Core.Helpers

Public Class TruckLoadIndexData

    Private _queryableItems As IQueryable(Of TruckLoad)
    ''' <summary>
    ''' PaginatedList reads whatever query was last stored here, so SetData must be called before
    ''' that property is read.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of TruckLoad))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of TruckLoad)
        Get
            ' A new page is built on every read, and a Page of Nothing becomes 0 through
            ' GetValueOrDefault.
            Return New PaginatedList(Of TruckLoad)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Integer?
    Public Property PageSize As Integer

    <DisplayName("Hide Deleted")> <UIHint("CheckBox")> Public Property HideDeleted As Boolean
    <DisplayName("Driver")> Public Property DriverId As Integer
    <DisplayName("Facility")> Public Property FacilityId As Integer
    <DisplayName("Transport Company")> Public Property TransportCompanyId As Integer
    <DisplayName("Actual Departure Date")> Public Property ActualDepartureDate As DateTime
End Class
