' Holds paging settings, a hide-deleted flag and id filters for a list of despatch allocate packs,
' and builds one page from a query given earlier through SetData.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class DespatchAllocatePackIndexData

    Private _queryableItems As IQueryable(Of DespatchAllocatePack)
    ''' <summary>
    ''' Call this before reading PaginatedList, which pages the query stored here.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of DespatchAllocatePack))
        _queryableItems = queryableItems
    End Sub
    Public ReadOnly Property PaginatedList() As PaginatedList(Of DespatchAllocatePack)
        Get
            ' A fresh page is built on each read, and a null Page is passed as 0.
            Return New PaginatedList(Of DespatchAllocatePack)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Int32?
    Public Property PageSize As Int32

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean


    <DisplayName("Despatch")>
    Public Property DespatchId As Int32
    <DisplayName("Pack")>
    Public Property PackId As Int32
    <DisplayName("Pallet")>
    Public Property PalletId As Int32
    <DisplayName("Product")>
    Public Property ProductId As Int32
    <DisplayName("Despatched Order Line")>
    Public Property DespatchedOrderLineId As Int32
End Class
