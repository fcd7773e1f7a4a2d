' Holds the query and paging settings for a list of ScheduleLog records. SetData stores the query,
' and PaginatedList wraps it in a new page on each read. The process and importance ids are plain
' labelled values; only the stored query decides the rows.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Partial Public Class ScheduleLogIndexData
  Private _queryableItems As System.Linq.IQueryable(Of ScheduleLog)

    Public Sub SetData(queryableItems As IQueryable(Of ScheduleLog))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of ScheduleLog)
        Get
            ' When Page is Nothing, 0 is passed as the page.
            Return New PaginatedList(Of ScheduleLog)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page As Integer?

    Public Property PageSize As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

    <DisplayName("Schedule Process")>
    Public Property ScheduleProcessId As Integer

    <DisplayName("Importance")>
    Public Property ScheduleLogImportanceId As Integer

End Class
