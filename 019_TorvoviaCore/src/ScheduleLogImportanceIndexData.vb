' Holds the query and paging settings for a list of ScheduleLogImportance records. SetData stores
' the query, and PaginatedList wraps it in a new page on each read, using Page (0 when Nothing)
' and PageSize.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Partial Public Class ScheduleLogImportanceIndexData
  Private _queryableItems As System.Linq.IQueryable(Of ScheduleLogImportance)

    Public Sub SetData(queryableItems As IQueryable(Of ScheduleLogImportance))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of ScheduleLogImportance)
        Get
            Return New PaginatedList(Of ScheduleLogImportance)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page As Integer?

    Public Property PageSize As Integer

    ''' <summary>
    ''' The UIHint asks the view for a checkbox labelled "Hide Deleted".
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

End Class
