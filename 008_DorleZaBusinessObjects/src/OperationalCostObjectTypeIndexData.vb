' Holds the cost object type query for an index view, together with paging settings and a
' hide-deleted flag; SetData supplies the query that PaginatedList pages.
Imports System.ComponentModel.DataAnnotations

Public Class OperationalCostObjectTypeIndexData

    Private _queryableItems As IQueryable(Of OperationalCostObjectType)

    Public Sub SetData(ByVal queryableItems As IQueryable(Of OperationalCostObjectType))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As Torvovia.Core.Helpers.PaginatedList(Of OperationalCostObjectType)
        Get
            ' Every read builds a new list from the current query, Page and PageSize, and a null
            ' Page is passed as 0.
            Return New Torvovia.Core.Helpers.PaginatedList(Of OperationalCostObjectType)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Integer?
    Public Property PageSize As Integer


    ' FILTER SECTION
    <ComponentModel.DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

End Class
