' Carries a PayrollSeason query with paging and filter settings for an index view; PaginatedList
' pages the query stored by SetData using Page and PageSize.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class PayrollSeasonIndexData
    Private _queryableItems As IQueryable(Of PayrollSeason)
    Public Sub SetData(queryableItems As IQueryable(Of PayrollSeason))
        _queryableItems = queryableItems
    End Sub
    Public ReadOnly Property PaginatedList As Torvovia.Core.Helpers.PaginatedList(Of PayrollSeason)
        Get
            ' Built anew on each read; a null Page becomes 0.
            Return New Torvovia.Core.Helpers.PaginatedList(Of PayrollSeason)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page As Nullable(Of Integer)

    Public Property PageSize As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Property HideDeleted As Boolean
End Class
