' Holds the filter and paging inputs for an index of location-row-to-location-height links, and
' turns a query passed to SetData into a page when asked.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class LocationRowToLocationHeightIndexData
    Private _queryableItems As IQueryable(Of LocationRowToLocationHeight)

    Public Sub SetData(queryableItems As IQueryable(Of LocationRowToLocationHeight))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of LocationRowToLocationHeight)
        Get
            ' A new list is built on each read from whatever query SetData last stored, and a
            ' missing Page becomes 0 through GetValueOrDefault.
            Return New PaginatedList(Of LocationRowToLocationHeight)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Integer?
    Public Property PageSize As Integer

    <DisplayName("Hide Deleted")> <UIHint("CheckBox")> Public Property HideDeleted As Boolean
    <DisplayName("Location Row")> Public Property LocationRowId As Integer
    <DisplayName("Location Height")> Public Property LocationHeightId As Integer
End Class
