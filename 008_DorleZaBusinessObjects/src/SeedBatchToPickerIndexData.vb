' Carries filter and paging settings for seed batch to picker listings, and pages the query given
' to SetData into a PaginatedList when read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class SeedBatchToPickerIndexData
    Private _queryableItems As IQueryable(Of SeedBatchToPicker)

    Public Sub New()
    End Sub

    Public Sub SetData(ByVal queryableItems As IQueryable(Of SeedBatchToPicker))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of SeedBatchToPicker)
        Get
            ' Built anew on each read; a missing Page becomes 0, and before SetData the query
            ' passed is Nothing.
            Return New PaginatedList(Of SeedBatchToPicker)(_queryableItems, If(Page, 0), PageSize)
        End Get
    End Property

    Public Property Page As Integer?

    Public Property PageSize As Integer
    
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
    
    <DisplayName("Seed Batch")>
    Public Property SeedBatchId As Integer
    
    <DisplayName("Picker")>
    Public Property PickerId As Integer
End Class
