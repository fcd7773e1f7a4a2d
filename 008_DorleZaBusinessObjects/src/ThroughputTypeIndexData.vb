' Holds a throughput type query with paging and hide-deleted settings, and pages that query on
' demand.
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel
Imports DorleZa.DapperModels
Imports Torvovia.Core.Helpers

Public Class ThroughputTypeIndexData


    Private _queryableItems As IQueryable(Of ThroughputType)
    ''' <summary>
    ''' Call this before reading PaginatedList, which reads the stored query.
    ''' </summary>
    Sub SetData(ByVal queryableItems As IQueryable(Of ThroughputType))
        _queryableItems = queryableItems
    End Sub
    ReadOnly Property PaginatedList As PaginatedList(Of ThroughputType)
        Get
            ' A new list is built on each read, and a null Page is passed as 0.
            Return New PaginatedList(Of ThroughputType)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property


    Property Page As Integer?
    Property PageSize As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Property HideDeleted As Boolean

End Class
