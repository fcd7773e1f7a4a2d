' Keeps the region query together with paging and filter settings, and builds a fresh page of
' regions from them each time PaginatedList is read.
Imports DorleZa.Interfaces
Imports Torvovia.Core.ExtensionMethods
Imports Torvovia.Core.Helpers
Imports Torvovia.Interfaces
Imports DorleZa.Models
Imports System.ComponentModel.DataAnnotations

Public Class RegionIndexData

    Private _queryableItems As IQueryable(Of Region)

    Public Sub SetData(queryableItems As IQueryable(Of Region))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of Region)
        Get
            ' A Page of Nothing becomes 0 here, and SetData must have run first because the stored
            ' query is passed on as it is.
            Return New PaginatedList(Of Region)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page() As Integer?

    Public Property PageSize() As Integer

    <System.ComponentModel.DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean
End Class
