' Holds a packaging material index's filter and paging settings with a query stored by SetData,
' and turns that query into one page from Page and PageSize when asked.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers
Public Class PackagingMaterialIndexData

    Private _queryableItems As IQueryable(Of PackagingMaterial)
    Public Sub SetData(queryableItems As IQueryable(Of PackagingMaterial))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of PackagingMaterial)
        Get
            ' A new list is built on every read from the query SetData last stored, and a missing
            ' Page is passed as 0.
            Return New PaginatedList(Of PackagingMaterial)(_queryableItems, Me.Page.GetValueOrDefault(), Me.PageSize)
        End Get
    End Property

    Public Property Page As Integer?

    Public Property PageSize As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

    <DisplayName("Supplier")>
    Public Property PackagingMaterialSupplierId As Integer

    <DisplayName("Type")>
    Public Property PackagingMaterialTypeId As Integer
End Class
