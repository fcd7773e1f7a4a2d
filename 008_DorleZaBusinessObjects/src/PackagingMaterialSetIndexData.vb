' Holds the index's paging inputs and a Hide Deleted flag, takes the query results through
' SetData, and builds a new paginated list from them on every read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class PackagingMaterialSetIndexData

    'data passed into index
    Public Property Page As Integer?
    Public Property PageSize As Integer
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

    'data passed out to view
    Private _queryableItems As IQueryable(Of PackagingMaterialSet)

    Public Sub SetData(queryableItems As IQueryable(Of PackagingMaterialSet))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of PackagingMaterialSet)
        Get
            ' Uses the query most recently stored by SetData; a Page of Nothing is passed as 0.
            Return New PaginatedList(Of PackagingMaterialSet)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

End Class
