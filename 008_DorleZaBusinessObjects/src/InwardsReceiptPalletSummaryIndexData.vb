' Holds paging settings and filter values for an index of inwards receipt pallet summaries, and
' pages the query that SetData stores.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class InwardsReceiptPalletSummaryIndexData
    Private _queryableItems As IQueryable(Of InwardsReceiptPalletSummary)

    Public Sub SetData(ByVal queryableItems As IQueryable(Of InwardsReceiptPalletSummary))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of InwardsReceiptPalletSummary)
        Get
            ' A new list is built on each read from the stored query, so SetData must run first. A
            ' null Page is passed as 0.
            Return New PaginatedList(Of InwardsReceiptPalletSummary)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Integer?

    Public Property PageSize As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

    <DisplayName("Inwards Receipt")>
    Public Property InwardsReceiptId As Integer

    <DisplayName("Pallet Type")>
    Public Property PalletTypeId As Integer

End Class
