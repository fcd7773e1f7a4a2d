' Carries paging and a hide-deleted option for a pack status listing, and pages a query that
' SetData must supply beforehand.
Imports System.ComponentModel
Imports DorleZa.Models
Imports Torvovia.Core.Helpers

Public Class PackStatusIndexData

    Private _queryableItems As IQueryable(Of PackStatus)
    Public Sub SetData(queryableItems As IQueryable(Of PackStatus))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of PackStatus)
        Get
            ' Each read builds a new page object, and a null Page is passed as 0.
            Return New PaginatedList(Of PackStatus)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Integer?

    Public Property PageSize As Integer

    <DisplayName("Hide Deleted")>
    <DataAnnotations.UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

End Class
