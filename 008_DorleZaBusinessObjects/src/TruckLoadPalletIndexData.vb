' Holds filter and paging settings for a truck load pallet listing, plus the query to page, and
' builds one page of results from them when asked.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class TruckLoadPalletIndexData

    Private _queryableItems As IQueryable(Of TruckLoadPallet)
    Public Sub SetData(ByVal queryableItems As IQueryable(Of TruckLoadPallet))
        _queryableItems = queryableItems
    End Sub
    Public ReadOnly Property PaginatedList As PaginatedList(Of TruckLoadPallet)
        Get
            ' A new page is built on each read from the query SetData last stored, and a missing
            ' Page is passed as 0.
            Return New PaginatedList(Of TruckLoadPallet)(_queryableItems, Me.Page.GetValueOrDefault(), Me.PageSize)
        End Get
    End Property
    Public Property Page As Integer?
    Public Property PageSize As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")> Public Property HideDeleted As Boolean
    <DisplayName("Truck Load")> Public Property TruckLoadId As Integer
    <DisplayName("Pallet")> Public Property PalletId As Integer
    <DisplayName("Despatch")> Public Property DespatchId As Integer
End Class
