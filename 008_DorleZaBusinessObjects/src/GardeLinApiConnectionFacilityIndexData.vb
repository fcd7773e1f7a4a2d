' Carries the paging and filter values for a list of facility records and, once SetData has stored
' a query, builds a page of that query from them.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers
Public Class GardeLinApiConnectionFacilityIndexData

    Private _queryableItems As IQueryable(Of GardeLinApiConnectionFacility)

    Public Sub SetData(queryableItems As IQueryable(Of GardeLinApiConnectionFacility))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of GardeLinApiConnectionFacility)
        Get
            ' A new list is built on each read from the stored query, so SetData must run first; a
            ' missing Page becomes 0.
            Return New PaginatedList(Of GardeLinApiConnectionFacility)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    ''' <summary>
    ''' Nullable so a request can leave the page unset.
    ''' </summary>
    Public Property Page As Int32?

    Public Property PageSize As Int32

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

    <DisplayName("GardeLin Api Connection")>
    Public Property GardeLinApiConnectionId As Integer
    <DisplayName("Facility")>
    Public Property FacilityId As Integer


End Class
