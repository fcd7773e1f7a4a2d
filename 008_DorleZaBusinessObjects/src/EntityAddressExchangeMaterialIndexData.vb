' Holds an EntityAddressExchangeMaterial query set through SetData, together with paging and
' filter values, and builds a page from that query each time PaginatedList is read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class EntityAddressExchangeMaterialIndexData

    Private _queryableItems As IQueryable(Of EntityAddressExchangeMaterial)

    Public Sub SetData(queryableItems As IQueryable(Of EntityAddressExchangeMaterial))
        Me._queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As Torvovia.Core.Helpers.PaginatedList(Of EntityAddressExchangeMaterial)
        Get
            ' A new list is built on every read; a Page of Nothing becomes 0 through
            ' GetValueOrDefault, and before SetData is called the query passed is Nothing.
            Return New Torvovia.Core.Helpers.PaginatedList(Of EntityAddressExchangeMaterial)(Me._queryableItems, Me.Page.GetValueOrDefault(), Me.PageSize)
        End Get
    End Property

    Public Property Page As Integer?
    Public Property PageSize As Integer

    <DisplayName("Hide Deleted")> <UIHint("CheckBox")> Public Property HideDeleted As Boolean

    <DisplayName("Entity Address")> Public Property EntityAddressId As Integer
    <DisplayName("Packaging Material")> Public Property PackagingMaterialId As Integer

End Class
