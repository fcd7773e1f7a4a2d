' Holds a query of accounting branches with paging settings; SetData must run before PaginatedList
' is read, since the list wraps the stored query.
Imports System.Linq.Expressions
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class AccountingBranchIndexData

    Private _queryableItems As IQueryable(Of AccountingBranch)
    Sub SetData(ByVal queryableItems As IQueryable(Of AccountingBranch))
        _queryableItems = queryableItems
    End Sub

    ReadOnly Property PaginatedList As PaginatedList(Of AccountingBranch)
        Get
            ' A null Page becomes 0 through GetValueOrDefault, and each read builds a new
            ' PaginatedList.
            Return New PaginatedList(Of AccountingBranch)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Property Page As Nullable(Of Integer)
    Property PageSize As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Property HideDeleted As Boolean

End Class
