' Carries paging settings and selection fields for an inwards receipt pack list, plus the query
' being paged; SetData must supply that query before PaginatedList is read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class InwardsReceiptPackIndexData
    Dim _queryableItems As IQueryable(Of InwardsReceiptPack)
    Public Sub SetData(queryableItems As IQueryable(Of InwardsReceiptPack))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of InwardsReceiptPack)
        Get
            ' Page falls back to 0 when null, and a new list is built on each read, so changes to
            ' Page or PageSize apply on the next read.
            Return New PaginatedList(Of InwardsReceiptPack)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Integer?
    Public Property PageSize As Integer
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
    <DisplayName("Pack")>
    Public Property PackId As Integer
    <DisplayName("Pallet")>
    Public Property PalletId As Integer
    <DisplayName("Inwards Receipt")>
    Public Property InwardsReceiptId As Integer
    <DisplayName("Facility")>
    Public Property FacilityId As Integer
    <DisplayName("Product Issue Line")>
    Public Property ProductIssueLineId As Integer
End Class
