' Holds a ProductRelationType query plus paging and filter settings for an index view, and builds
' a paginated list from them on each read, so SetData must run before PaginatedList is read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class ProductRelationTypeIndexData

    Private _queryableItems As IQueryable(Of ProductRelationType)

    Public Sub SetData(queryableItems As IQueryable(Of ProductRelationType))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of ProductRelationType)
        Get
            ' A null Page is passed as 0, and every read constructs a new list from the stored
            ' query.
            Return New PaginatedList(Of ProductRelationType)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page As Integer?
    Public Property PageSize As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

End Class
