' Holds a product-generation query together with paging settings and a hide-deleted flag; SetData
' must store the query before PaginatedList is read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class ProductGenerationIndexData

    Private _queryableItems As IQueryable(Of BusinessObjects.ProductGeneration)

    Public Sub SetData(queryableItems As IQueryable(Of BusinessObjects.ProductGeneration))

        _queryableItems = queryableItems

    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of BusinessObjects.ProductGeneration)
        Get

            ' A new list is built on every read, and a null Page becomes 0 through
            ' GetValueOrDefault.
            Return New PaginatedList(Of BusinessObjects.ProductGeneration)(_queryableItems, Page.GetValueOrDefault, PageSize)

        End Get
    End Property

    Public Property Page() As Integer?

    Public Property PageSize() As Integer

    ''' <summary>
    ''' Shown as a "Hide Deleted" checkbox.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean

End Class
