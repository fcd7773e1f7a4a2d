' Holds a DocType query with paging and hide-deleted options, and turns the query into one page
' when asked.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class DocTypeIndexData

    Private _queryableItems As IQueryable(Of DocType)

    Public Sub SetData(queryableItems As IQueryable(Of DocType))
        _queryableItems = queryableItems
    End Sub


    Public ReadOnly Property PaginatedList As PaginatedList(Of DocType)
        Get
            ' Builds a new page on every read from the query that SetData stored; a null Page is
            ' passed as 0.
            Return New PaginatedList(Of DocType)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property
    Public Property Page As Integer?
    Public Property PageSize As Integer
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
End Class
