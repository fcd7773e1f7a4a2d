' Holds paging and filter values for an index of facility-user mappings, and pages a query
' supplied through SetData into a list on demand.
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel
Imports Torvovia.Core.Helpers
Imports System.Linq
Public Class FacilityUserMappingIndexData
    Dim _queryableItems As IQueryable(Of FacilityUserMapping)

    Public Sub SetData(ByVal queryableItems As IQueryable(Of FacilityUserMapping))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of FacilityUserMapping)
        Get
            ' SetData must run before this is read, because only SetData assigns the query. A
            ' missing Page is passed as 0, and a new list is built on every read.
            Return New PaginatedList(Of FacilityUserMapping)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page() As Integer?
    Public Property PageSize() As Integer
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
    <DisplayName("Facility")>
    Public Property FacilityId As Integer
    <DisplayName("App User")>
    Public Property AppUserId As Integer
End Class
