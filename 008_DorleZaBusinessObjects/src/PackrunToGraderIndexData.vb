' Holds a packrun-to-grader query with paging and filter values, and builds a page of results from
' them when asked; SetData must run before PaginatedList is read.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class PackrunToGraderIndexData

    Private _queryableItems As IQueryable(Of PackrunToGrader)

    Public Sub SetData(queryableItems As IQueryable(Of PackrunToGrader))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of PackrunToGrader)
        Get
            ' Built anew on each read; a null Page is passed as 0 through GetValueOrDefault.
            Return New PaginatedList(Of PackrunToGrader)(_queryableItems, Page.GetValueOrDefault(), PageSize)

        End Get
    End Property
    Public Property Page() As Nullable(Of Integer)
    Public Property PageSize As Integer


    <DisplayName("Hide Deleted")> _
<UIHint("CheckBox")> _
    Public Property HideDeleted() As Boolean

    <DisplayName("Packrun")> _
    Public Property PackrunId As Integer

    <DisplayName("Grader")> _
    Public Property GraderId As Integer

End Class
