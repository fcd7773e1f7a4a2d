' Holds the state of an index page for harvest event pick dates: a query set through SetData, plus
' paging and filter values; PaginatedList builds a page from these.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class HarvestEventPickDateIndexData

    Private _queryableItems As IQueryable(Of HarvestEventPickDate)
    Public Sub SetData(ByVal queryableItems As IQueryable(Of HarvestEventPickDate))
        _queryableItems = queryableItems
    End Sub
    Public ReadOnly Property PaginatedList As PaginatedList(Of HarvestEventPickDate)
        Get
            ' A new list is built on each read; a missing Page becomes 0, and before SetData the
            ' query passed in is Nothing.
            Return New PaginatedList(Of HarvestEventPickDate)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property
    Public Property Page As Integer?
    Public Property PageSize As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

    <DisplayName("Harvest Event")>
    Public Property HarvestEventId As Integer
End Class
