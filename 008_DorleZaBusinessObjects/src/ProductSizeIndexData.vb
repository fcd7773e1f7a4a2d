' Holds a ProductSize query with paging and filter settings, and builds a paginated list from them
' each time PaginatedList is read, so SetData must be called first.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class ProductSizeIndexData
    Private _queryableItems As IQueryable(Of ProductSize)

    Public Sub SetData(ByVal queryableItems As IQueryable(Of ProductSize))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of ProductSize)
        Get
            ' A missing Page becomes 0, and a new PaginatedList is built on every read.
            Return New PaginatedList(Of ProductSize)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Integer?

    Public Property PageSize As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

    <DisplayName("Produce")>
    Public Property ProduceId As Integer
End Class
