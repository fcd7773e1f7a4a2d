' Carries filter and paging settings for delivery-day-to-region listings and turns a stored query
' into a paginated list.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class DeliveryDaysToRegionIndexData

    Private _queryableItems As IQueryable(Of DeliveryDaysToRegion)

    ''' <summary>
    ''' PaginatedList reads whatever query was last stored here, so this should be called before
    ''' that property is read.
    ''' </summary>
    Sub SetData(queryableItems As IQueryable(Of DeliveryDaysToRegion))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As Torvovia.Core.Helpers.PaginatedList(Of DeliveryDaysToRegion)
        Get
            ' A missing Page is passed as 0, and each read builds a new list.
            Return New Torvovia.Core.Helpers.PaginatedList(Of DeliveryDaysToRegion)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page As Nullable(Of Integer)

    Public Property PageSize As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

    <DisplayName("Source Facility")>
    Public Property SourceFacilityId As Integer

    <DisplayName("Region")>
    Public Property RegionId As Integer

End Class
