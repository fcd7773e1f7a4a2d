' Keeps a Statistic query with paging values, a type value and a drill-down statistic id for a
' paged list.
Imports System.ComponentModel

Partial Public Class StatisticIndexData
  Private _queryableItems As System.Linq.IQueryable(Of Statistic)

    Public Sub SetData(queryableItems As IQueryable(Of Statistic))
        _queryableItems = queryableItems
    End Sub

    ''' <summary>
    ''' Wraps the query stored by SetData in a new PaginatedList on each read.
    ''' </summary>
    Public ReadOnly Property PaginatedList As Helpers.PaginatedList(Of Statistic)
        Get
            Return New Helpers.PaginatedList(Of Statistic)(_queryableItems, Page, Me.PageSize)
        End Get
    End Property

    Public Property Page As Integer?
    Public Property PageSize As Integer

    <DisplayName("Type")>
    Public Property StatisticType As Integer

    <DisplayName("Drill Down")>
    Public Property DrillDownStatisticId As Integer

End Class
