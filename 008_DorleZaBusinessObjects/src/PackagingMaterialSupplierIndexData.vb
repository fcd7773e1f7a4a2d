' Holds a supplier query and the paging settings for an index view. SetData must be called before
' PaginatedList is read, and each read builds a new page from the stored query, Page and PageSize.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class PackagingMaterialSupplierIndexData

    Private _queryableItems As IQueryable(Of PackagingMaterialSupplier)

    Public Sub SetData(queryableItems As IQueryable(Of PackagingMaterialSupplier))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of PackagingMaterialSupplier)
        Get
            ' A null Page reaches the list constructor as 0, because GetValueOrDefault returns 0
            ' when no value is set.
            Return New PaginatedList(Of PackagingMaterialSupplier)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page As Integer?
    Public Property PageSize As Integer
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")> Public Property HideDeleted As Boolean

End Class
