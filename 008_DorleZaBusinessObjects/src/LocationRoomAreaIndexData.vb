' Holds a query of location room areas plus paging and filter settings; each read of PaginatedList
' builds a new paged list from the stored query and the current Page and PageSize.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class LocationRoomAreaIndexData
    Private _queryableItems As IQueryable(Of LocationRoomArea)
    ''' <summary>
    ''' Call SetData before reading PaginatedList, or the query passed on is Nothing.
    ''' </summary>
    Public Overloads Sub SetData(queryableItems As IQueryable(Of LocationRoomArea))
        _queryableItems = queryableItems
    End Sub
    Public ReadOnly Property PaginatedList As Torvovia.Core.Helpers.PaginatedList(Of LocationRoomArea)
        Get
            ' A missing Page is passed as 0 through GetValueOrDefault.
            Return New Torvovia.Core.Helpers.PaginatedList(Of LocationRoomArea)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property
    Public Overloads Property Page As Integer?
    Public Overloads Property PageSize As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Overloads Property HideDeleted As Boolean

    <DisplayName("Location Room")>
    Public Overloads Property LocationRoomId As Integer

    <DisplayName("Location Room Orientation")>
    Public Overloads Property LocationRoomOrientationId As Integer

    <DisplayName("Location Room Door Location")>
    Public Overloads Property LocationRoomDoorLocationId As Integer


End Class
