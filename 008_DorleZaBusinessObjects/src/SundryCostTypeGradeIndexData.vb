' Holds list filters and paging settings for sundry cost type grades, and pages a query supplied
' from outside. Call SetData before reading PaginatedList.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class SundryCostTypeGradeIndexData
    Private _queryableItems As IQueryable(Of SundryCostTypeGrade)
    Public Sub SetData(queryableItems As IQueryable(Of SundryCostTypeGrade))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of SundryCostTypeGrade)
        Get
            ' Builds a new list on every read; a null Page is passed as 0.
            Return New PaginatedList(Of SundryCostTypeGrade)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Integer?
    Public Property PageSize As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

    <DisplayName("Sundry Cost Type")>
    Public Property SundryCostTypeId As Integer

    <DisplayName("Grade")>
    Public Property GradeId As Integer


End Class
