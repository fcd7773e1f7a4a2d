' Holds the filter and paging settings for a product issue line index, and turns a query passed to
' SetData into one page of results.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers
Public Class ProductIssueLineIndexData
    Dim _queryableItems As IQueryable(Of ProductIssueLine)
    ''' <summary>
    ''' Call this before reading PaginatedList, which pages whatever query was stored here.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of ProductIssueLine))
        _queryableItems = queryableItems
    End Sub
    Public ReadOnly Property PaginatedList As PaginatedList(Of ProductIssueLine)
        Get
            ' A missing Page becomes 0, and a new list is built on each read.
            Return New PaginatedList(Of ProductIssueLine)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property
    Property Page As Integer?
    Property PageSize As Integer
    <DisplayName("Hide Deleted"), UIHint("CheckBox")>
    Property HideDeleted As Boolean
    <DisplayName("Product Issue")>
    Property ProductIssueId As Integer
    <DisplayName("Product")>
    Property ProductId As Integer
    <DisplayName("Source Planting")>
    Property SourcePlantingId As Integer
End Class
