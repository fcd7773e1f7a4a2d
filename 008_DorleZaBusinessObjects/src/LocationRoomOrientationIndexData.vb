' Holds a queryable set of room orientations with paging and filter settings, and builds a
' paginated list from them whenever it is read.
Imports DorleZa.Interfaces
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class LocationRoomOrientationIndexData

    Private _queryableItems As IQueryable(Of LocationRoomOrientation)
    Sub SetData(queryableItems As IQueryable(Of LocationRoomOrientation))
        Me._queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of LocationRoomOrientation)
        Get
            ' A new list is built on each read. A null Page is passed as 0. SetData must run
            ' first, or the source is Nothing.
            Return New PaginatedList(Of LocationRoomOrientation)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page() As Integer?

    Public Property PageSize() As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

End Class
