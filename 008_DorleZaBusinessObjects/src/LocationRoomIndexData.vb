' Carries the filter and paging inputs for a room list and turns a query set through SetData into
' a page on demand.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class LocationRoomIndexData

    Private _queryableItems As IQueryable(Of LocationRoom)

    Public Sub SetData(queryableItems As IQueryable(Of LocationRoom))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of LocationRoom)
        Get
            ' Builds a new page on every read from the query last passed to SetData; a missing
            ' Page is passed as 0.
            Return New PaginatedList(Of LocationRoom)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page As System.Nullable(Of Integer)
    Public Property PageSize As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

    <DisplayName("Facility")>
    Public Property FacilityId As Integer
End Class
