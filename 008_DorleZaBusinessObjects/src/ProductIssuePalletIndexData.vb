' Holds a pallet query with paging and filter inputs, and builds the requested page of results
' from them when read.
Imports Torvovia.Core.Helpers

Public Class ProductIssuePalletIndexData
    Private _queryableItems As IQueryable(Of ProductIssuePallet)

    Public Sub SetData(queryableItems As IQueryable(Of ProductIssuePallet))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of ProductIssuePallet)
        Get
            ' A missing Page becomes 0 via GetValueOrDefault, and each read builds a new list from
            ' the query last passed to SetData.
            Return New PaginatedList(Of ProductIssuePallet)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get

    End Property


    Public Property Page() As Integer?

    Public Property PageSize() As Integer

    <ComponentModel.DisplayName("Hide Deleted")>
    <ComponentModel.DataAnnotations.UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean

    <ComponentModel.DisplayName("Product Issue")>
    Public Property ProductIssueId() As Integer

    <ComponentModel.DisplayName("Pallet")>
    Public Property PalletId() As Integer

End Class
