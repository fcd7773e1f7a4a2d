' Holds the paging and filter values for a debit pallet index view and turns a query handed in
' through SetData into a paginated list, so SetData has to run before PaginatedList is read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class DebitPalletIndexData

    Private _queryableItems As System.Linq.IQueryable(Of DebitPallet)
    Public Sub SetData(ByVal queryableItems As System.Linq.IQueryable(Of DebitPallet))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of DebitPallet)
        Get
            ' A new list is built from the stored query on every read, and a null Page is passed
            ' as 0 through GetValueOrDefault.
            Return New PaginatedList(Of DebitPallet)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property


    Public Property Page() As Nullable(Of Integer)
    Public Property PageSize() As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

    <DisplayName("Debit Note")>
    Public Property DebitNoteId As Integer

    <DisplayName("Pallet")>
    Public Property PalletId As Integer

End Class
