' Holds an empty-container-account query, paging settings and a hide-deleted flag, and builds a
' page of results from them when asked.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Linq
Imports Torvovia.Core.Helpers

Public Class EmptyContainerAccountIndexData
    Private _queryableItems As IQueryable(Of EmptyContainerAccount)

    Public Sub SetData(ByVal queryableItems As IQueryable(Of EmptyContainerAccount))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of EmptyContainerAccount)
        Get
            ' Each read builds a new list from the stored query, which stays Nothing until SetData
            ' runs. A null Page is passed as 0.
            Return New PaginatedList(Of EmptyContainerAccount)(_queryableItems, Me.Page.GetValueOrDefault(), Me.PageSize)
        End Get
    End Property

    Public Property Page As Integer?

    Public Property PageSize As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

End Class
