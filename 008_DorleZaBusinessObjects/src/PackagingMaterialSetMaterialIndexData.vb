' Holds a query of packaging material set materials together with paging and filter values, and
' turns that query into a paginated list when asked; SetData must run before PaginatedList is
' read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class PackagingMaterialSetMaterialIndexData
    Private _queryableItems As IQueryable(Of PackagingMaterialSetMaterial)

    ''' <summary>
    ''' Only stores the query as given, without running it.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of PackagingMaterialSetMaterial))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As Torvovia.Core.Helpers.PaginatedList(Of PackagingMaterialSetMaterial)
        Get
            ' A new list is built on each read, and a null Page is passed as 0.
            Return New Torvovia.Core.Helpers.PaginatedList(Of PackagingMaterialSetMaterial)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property
    Public Property Page As Integer?
    Public Property PageSize As Integer
    <DisplayName("Hide Deleted"), UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
    <DisplayName("Packaging Material Set")>
    Public Property PackagingMaterialSetId As Integer
    <DisplayName("Packaging Material")>
    Public Property PackagingMaterialId As Integer
End Class
