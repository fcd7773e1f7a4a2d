' Holds a levy query with paging settings and a hide-deleted flag, building a fresh page of levies
' on each PaginatedList read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class LevyIndexData

    Private _queryableItems As IQueryable(Of Levy)

    Public Sub SetData(ByVal queryableItems As IQueryable(Of Levy))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of Levy)
        Get
            ' A null Page is passed as 0, and the query is whatever SetData last stored, or
            ' Nothing before any call.
            Return New PaginatedList(Of Levy)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Integer?

    Public Property PageSize As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

End Class
