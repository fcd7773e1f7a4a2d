' Carries an AccountingSystem query with page number, page size and a hide-deleted flag. SetData
' stores the query, and each read of PaginatedList builds a new page from whatever query SetData
' last stored.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class AccountingSystemIndexData
    Private _queryableItems As IQueryable(Of AccountingSystem)

    Public Sub New()
    End Sub

    Public Sub SetData(queryableItems As IQueryable(Of AccountingSystem))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As Torvovia.Core.Helpers.PaginatedList(Of AccountingSystem)
        Get
            ' An unset Page becomes 0 through GetValueOrDefault before it is passed on.
            Return New Torvovia.Core.Helpers.PaginatedList(Of AccountingSystem)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page() As Nullable(Of Integer)

    Public Property PageSize() As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean

End Class
