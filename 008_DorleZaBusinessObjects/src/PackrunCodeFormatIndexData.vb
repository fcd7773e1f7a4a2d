' Holds a query of PackrunCodeFormat items along with paging and a hide-deleted setting, and
' builds a paginated list from them whenever that list is read, so SetData should be called first.
Imports System
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class PackrunCodeFormatIndexData

    Private _queryableItems As IQueryable(Of PackrunCodeFormat)

    Sub SetData(queryableItems As IQueryable(Of PackrunCodeFormat))
        Me._queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of PackrunCodeFormat)
        Get
            ' A new PaginatedList is built on every read, and a null Page is passed as 0.
            Return New PaginatedList(Of PackrunCodeFormat)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property


    Public Property Page As Integer?
    Public Property PageSize As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

End Class
