' Holds a query of country-of-origin records plus paging and hide-deleted settings, and builds a
' paginated list from them on each read; SetData should run before PaginatedList is read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.DapperObjects
Imports Torvovia.Core.Helpers

Public Class CountryOfOriginIndexData 

    Private _queryableItems As IQueryable(Of CountryOfOrigin)

    Public Sub SetData(queryableItems As IQueryable(Of CountryOfOrigin))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of CountryOfOrigin)
        Get
            ' A new list is built on every read, and a null Page is passed as 0.
            Return New PaginatedList(Of CountryOfOrigin)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Integer?
    Public Property PageSize As Integer
    <DisplayName("Hide Deleted")> <UIHint("CheckBox")> Public Property HideDeleted As Boolean

End Class
