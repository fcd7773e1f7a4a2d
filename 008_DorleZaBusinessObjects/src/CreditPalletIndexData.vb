' Carries filter and paging values for a credit pallet list and turns a stored query into one page
' of results on demand.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class CreditPalletIndexData

    Private _queryableItems As IQueryable(Of CreditPallet)

    Public Sub SetData(queryableItems As IQueryable(Of CreditPallet))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of CreditPallet)
        Get
            ' A new page object is built on each read; call SetData first or Nothing is passed,
            ' and a missing Page becomes 0.
            Return New PaginatedList(Of CreditPallet)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    ' Paging 
    Public Property Page As Integer?
    Public Property PageSize As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

    <DisplayName("Credit Note")>
    Public Property CreditNoteId As Integer

    <DisplayName("Pallet")>
    Public Property PalletId As Integer

End Class
