' Holds a packrun scale record query with paging and filter settings; call SetData first, because
' each read of PaginatedList wraps whatever query is stored then.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers
Imports Torvovia.Interfaces


Public Class PackrunScaleRecordIndexData
    Private _queryableItems As IQueryable(Of PackrunScaleRecord)
    Public Sub SetData(queryableItems As IQueryable(Of PackrunScaleRecord))
        Me._queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of PackrunScaleRecord)
        Get
            ' A Nothing Page is passed as 0, so Page Nothing with PageSize 20 gives the arguments
            ' (query, 0, 20).
            Return New PaginatedList(Of PackrunScaleRecord)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page As Integer?
    Public Property PageSize As Integer
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
    <DisplayName("Packrun")>
    Public Property PackrunId As Integer
End Class
