' Holds a query of credit pallet summaries together with paging and filter values; SetData must
' supply the query before PaginatedList is read, as that property builds a new PaginatedList from
' it on every access.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class CreditPalletSummaryIndexData

    Private _queryableItems As IQueryable(Of CreditPalletSummary)

    Public Sub SetData(queryableItems As IQueryable(Of CreditPalletSummary))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of CreditPalletSummary)
        Get
            ' An unset Page is passed as 0.
            Return New PaginatedList(Of CreditPalletSummary)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property


    Public Property Page As Integer?

    Public Property PageSize As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

    <DisplayName("Credit Note")>
    Public Property CreditNoteId As Integer

    <DisplayName("Pallet Type")>
    Public Property PalletTypeId As Integer

End Class
