' Stores a query of labour piece rate types with paging and filter settings, and builds a page of
' results from them each time PaginatedList is read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class LabourPieceRateTypeIndexData
    Private _queryableItems As IQueryable(Of LabourPieceRateType)
    Public Sub SetData(queryableItems As IQueryable(Of LabourPieceRateType))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of LabourPieceRateType)
        Get
            ' A new list is built on every read. A Nothing Page becomes 0 through
            ' GetValueOrDefault. Call SetData first, or the query passed here is Nothing.
            Return New PaginatedList(Of LabourPieceRateType)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Integer?
    Public Property PageSize As Integer
    <DisplayName("Hide Deleted")> <UIHint("CheckBox")> Public Property HideDeleted As Boolean

End Class
