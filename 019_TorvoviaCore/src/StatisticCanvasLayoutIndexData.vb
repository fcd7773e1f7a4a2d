' Keeps a StatisticCanvasLayout query with paging values and an App User id for a paged list.
Imports System.ComponentModel

Partial Public Class StatisticCanvasLayoutIndexData
  Private _queryableItems As System.Linq.IQueryable(Of StatisticCanvasLayout)

    Public Sub SetData(queryableItems As IQueryable(Of StatisticCanvasLayout))
        _queryableItems = queryableItems
    End Sub

    ''' <summary>
    ''' A new PaginatedList is made on each read from the query stored by SetData.
    ''' </summary>
    Public ReadOnly Property PaginatedList As Helpers.PaginatedList(Of StatisticCanvasLayout)
        Get
            Return New Helpers.PaginatedList(Of StatisticCanvasLayout)(_queryableItems, Page, Me.PageSize)
        End Get
    End Property

    Public Property Page As Integer?
    Public Property PageSize As Integer

    <DisplayName("App User")>
    Public Property AppUserId As Integer

End Class
