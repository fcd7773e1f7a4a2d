' Carries the filter choices and paging state for an index of freight times, and wraps a query
' supplied from outside into a paginated list.
Imports System.Linq
Imports System.Web
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class FreightTimesIndexData
    Dim _queryableItems As IQueryable(Of FreightTimes)
    Dim _page As Integer?

    ''' <summary>
    ''' Must run before PaginatedList is read, since that property wraps whatever query is stored
    ''' here.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of FreightTimes))
        _queryableItems = queryableItems
    End Sub
    Public ReadOnly Property PaginatedList As PaginatedList(Of FreightTimes)
        Get
            ' An unset Page passes 0, and a new list is built on every read.
            Return New PaginatedList(Of FreightTimes)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page As Nullable(Of Integer)
        Get
            Return _page
        End Get
        Set(value As Nullable(Of Integer))
            _page = value
        End Set
    End Property
    Public Property PageSize As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

    <DisplayName("Transport Company")>
    Public Property TransportCompanyId As Integer

    <DisplayName("Facility")>
    Public Property FacilityId As Integer

    <DisplayName("Delivery Region")>
    Public Property DeliveryRegionId As Integer


End Class
