' Holds paging and filter settings for order sizes; SetData must supply the query before
' PaginatedList is read.
Imports System.ComponentModel
Imports Torvovia.Core.Helpers
Imports System.ComponentModel.DataAnnotations
Public Class OrderSizeIndexData
    Dim _queryableItems As IQueryable(Of OrderSize)
    Sub SetData(queryableItems As IQueryable(Of OrderSize))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of OrderSize)
        Get
            ' A null Page is passed as 0, and each read builds a new list from the stored query.
            Return New PaginatedList(Of OrderSize)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Integer?

    Public Property PageSize As Integer

    <UIHint("CheckBox")>
    <DisplayName("Hide Deleted")>
    Public Property HideDeleted As Boolean

End Class
