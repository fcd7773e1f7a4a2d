' Holds the grader, hide-deleted and paging inputs for a grader drop listing, and pages a query
' handed in through SetData when PaginatedList is read.
Imports Torvovia.Core
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel

Public Class GraderDropIndexData

    Private _queryableItems As IQueryable(Of GraderDrop)
    Public Sub SetData(ByVal queryableItems As IQueryable(Of GraderDrop))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As Helpers.PaginatedList(Of GraderDrop)
        Get
            ' Builds a new list on every read from the query stored by SetData, so SetData must
            ' run first; an unset Page is passed as 0.
            Return New Helpers.PaginatedList(Of GraderDrop)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Integer?

    Public Property PageSize As Integer

    <UIHint("CheckBox")> <DisplayName("Hide Deleted")> Public Property HideDeleted As Boolean

    <DisplayName("Grader")> Public Property GraderId As Integer

End Class
