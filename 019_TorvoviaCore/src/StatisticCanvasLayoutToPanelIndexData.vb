' Holds a StatisticCanvasLayoutToPanel query for a paged list, plus page settings and the
' statistic and canvas layout ids shown with display labels.
Imports System.ComponentModel

Partial Public Class StatisticCanvasLayoutToPanelIndexData
  Private _queryableItems As System.Linq.IQueryable(Of StatisticCanvasLayoutToPanel)

    Public Sub SetData(queryableItems As IQueryable(Of StatisticCanvasLayoutToPanel))
        _queryableItems = queryableItems
    End Sub

    ''' <summary>
    ''' Rebuilt on every read from the stored query and the current Page and PageSize; before
    ''' SetData the query is Nothing.
    ''' </summary>
    Public ReadOnly Property PaginatedList As Helpers.PaginatedList(Of StatisticCanvasLayoutToPanel)
        Get
            Return New Helpers.PaginatedList(Of StatisticCanvasLayoutToPanel)(_queryableItems, Page, Me.PageSize)
        End Get
    End Property

    Public Property Page As Integer?
    Public Property PageSize As Integer

    <DisplayName("Statistic")>
    Public Property StatisticId As Integer

    <DisplayName("Statistic Canvas Layout")>
    Public Property StatisticCanvasLayoutId As Integer

End Class
