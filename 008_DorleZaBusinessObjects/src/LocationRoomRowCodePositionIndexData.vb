' Holds paging and filter values for a list of location room row code positions, and pages a query
' that SetData must store beforehand.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class LocationRoomRowCodePositionIndexData
    Private _queryableItems As IQueryable(Of LocationRoomRowCodePosition)

    Public Sub SetData(ByVal queryableItems As IQueryable(Of LocationRoomRowCodePosition))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of LocationRoomRowCodePosition)
        Get
            ' Each read builds a new list from the stored query, and a null Page is passed as 0.
            Return New PaginatedList(Of LocationRoomRowCodePosition)(_queryableItems, Page.GetValueOrDefault , PageSize)
        End Get
    End Property

    Public Property Page() As Integer?

    Public Property PageSize As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

    <DisplayName("Location Room Orientation")>
    Public Property LocationRoomOrientationId As Integer

End Class
