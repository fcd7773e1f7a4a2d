' Holds the filter and paging values for a list of despatch pallet allocations, and pages a query
' passed in through SetData.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers


Public Class DespatchAllocatePalletIndexData
    Private _queryableItems As IQueryable(Of DespatchAllocatePallet)
    ''' <summary>
    ''' PaginatedList reads the query stored here, so SetData must come first.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of DespatchAllocatePallet))
        _queryableItems = queryableItems
    End Sub
    Public ReadOnly Property PaginatedList As PaginatedList(Of DespatchAllocatePallet)
        Get
            ' A null Page is passed as 0, and each read builds a new PaginatedList over the stored
            ' query.
            Return New PaginatedList(Of DespatchAllocatePallet)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page As Integer?
    Public Property PageSize As Integer

    <DisplayName("Hide Deleted"), UIHint("CheckBox")>
    Public Property HideDeleted As Boolean


    <DisplayName("Despatch")>
    Public Property DespatchId As Integer

    <DisplayName("Pallet")>
    Public Property PalletId As Integer

End Class
