' Holds a query of empty container transaction types, paging settings and a hide-deleted flag, and
' builds one page from the stored query each time PaginatedList is read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class EmptyContainerTransactionTypeIndexData
    Private _queryableItems As IQueryable(Of EmptyContainerTransactionType)

    Public Sub SetData(queryableItems As IQueryable(Of EmptyContainerTransactionType))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As Torvovia.Core.Helpers.PaginatedList(Of EmptyContainerTransactionType)
        Get
            ' A null Page becomes 0 through GetValueOrDefault, and the query used is whatever
            ' SetData last stored, so call SetData first.
            Return New Torvovia.Core.Helpers.PaginatedList(Of EmptyContainerTransactionType)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property
    Public Property Page As Int32?
    Public Property PageSize As Int32
    <UIHint("CheckBox")>
    <DisplayName("Hide Deleted")>
    Public Property HideDeleted As Boolean
End Class
