' Holds a query of packaging-material-to-tag links along with paging and filter values, and builds
' a paginated list from them when asked.
Imports System.Linq
Imports System.Linq.Expressions
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel.DataAnnotations.Schema

Imports Torvovia.Core.Helpers

Public Class PackagingMaterialToPackagingTagIndexData
    Private _queryableItems As IQueryable(Of PackagingMaterialToPackagingTag)
    ''' <summary>
    ''' Call this before reading PaginatedList, which pages whatever query was last stored here.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of PackagingMaterialToPackagingTag))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As Torvovia.Core.Helpers.PaginatedList(Of PackagingMaterialToPackagingTag)
        Get
            ' A new list is built on every read, and a missing Page is passed as 0.
            Return New Torvovia.Core.Helpers.PaginatedList(Of PackagingMaterialToPackagingTag)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Integer?
    Public Property PageSize As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

    <DisplayName("Packaging Material")>
    Public Property PackagingMaterialId As Integer
    <DisplayName("Identifying Tag")>
    Public Property IdentifyingTagId As Integer

End Class
