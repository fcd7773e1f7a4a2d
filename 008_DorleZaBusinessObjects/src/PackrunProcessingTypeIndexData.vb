' Holds a queryable set of packrun processing types, paging settings and a Hide Deleted flag, and
' builds a paginated list from them on demand. SetData should be called before PaginatedList is
' read.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Linq
Imports Torvovia.Core.Helpers

Public Class PackrunProcessingTypeIndexData

    Private _queryableItems As IQueryable(Of PackrunProcessingType)

    Public Sub SetData(queryableItems As IQueryable(Of PackrunProcessingType))

        _queryableItems = queryableItems

    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of PackrunProcessingType)
        Get
            ' A new list is built on every read from the current query, Page and PageSize. A null
            ' Page is passed as 0 through GetValueOrDefault.
            Return New PaginatedList(Of PackrunProcessingType)(_queryableItems, (Page.GetValueOrDefault), PageSize)
        End Get
    End Property

    Public Overloads Property Page() As Nullable(Of Integer)

    Public Overloads Property PageSize() As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Overloads Property HideDeleted() As Boolean

End Class
