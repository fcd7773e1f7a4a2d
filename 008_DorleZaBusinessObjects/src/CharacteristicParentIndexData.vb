' Keeps a CharacteristicParent query, set through SetData, together with paging and display
' settings, and pages that query on demand.
Imports Torvovia.Core.Helpers
Public Class CharacteristicParentIndexData
    Private _queryableItems As IQueryable(Of CharacteristicParent)

    Public Sub New()
    End Sub

    Public Sub SetData(queryableItems As IQueryable(Of CharacteristicParent))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of CharacteristicParent)
        Get
            ' Built anew on each read from the stored query; a null Page becomes 0, and before
            ' SetData runs the query passed is Nothing.
            Return New PaginatedList(Of CharacteristicParent)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page() As Integer?

    Public Property PageSize() As Integer

    <System.ComponentModel.DisplayName("Hide Deleted")>
    <System.ComponentModel.DataAnnotations.UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean
End Class
