' Holds an EntityType query with paging values and a hide-deleted flag, and each read of
' PaginatedList pages whatever query SetData last stored.
Imports System.Linq
Imports Torvovia.Core.Helpers
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel

Public Class EntityTypeIndexData

    Private _queryableItems As IQueryable(Of EntityType)
    Public Sub SetData(ByVal queryableItems As IQueryable(Of EntityType))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of EntityType)
        Get
            ' A missing Page is passed as 0, and a new list is built on every read.
            Return New PaginatedList(Of EntityType)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page As Integer?
    Public Property PageSize As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

End Class
