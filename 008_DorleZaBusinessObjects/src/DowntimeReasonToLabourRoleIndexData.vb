' Carries paging and filter values for a downtime reason to labour role index, and builds a page
' from a query given through SetData.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class DowntimeReasonToLabourRoleIndexData

    Private _queryableItems As IQueryable(Of DowntimeReasonToLabourRole)

    Public Sub SetData(ByVal queryableItems As IQueryable(Of DowntimeReasonToLabourRole))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of DowntimeReasonToLabourRole)
        Get
            ' A null Page becomes 0 through GetValueOrDefault; a new list is built on every read,
            ' and before SetData is called the query passed is Nothing.
            Return New PaginatedList(Of DowntimeReasonToLabourRole)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Integer?
    Public Property PageSize As Integer

    <DisplayName("Hide Deleted")> <UIHint("CheckBox")> Public Property HideDeleted As Boolean
    <DisplayName("Downtime Reason")> Public Property DowntimeReasonId As Integer
    <DisplayName("Labour Role")> Public Property LabourRoleId As Integer

End Class
