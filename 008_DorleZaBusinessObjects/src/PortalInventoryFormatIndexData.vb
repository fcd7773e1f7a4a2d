' Stores a query given through SetData along with paging and filter inputs, and turns that query
' into a page of results each time PaginatedList is read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class PortalInventoryFormatIndexData
    Private _queryableItems As IQueryable(Of PortalInventoryFormat)

    Public Sub SetData(queryableItems As IQueryable(Of PortalInventoryFormat))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of PortalInventoryFormat)
        Get
            ' A new list is built from the stored query on every read, so SetData must run first;
            ' a missing Page is passed as 0.
            Return New PaginatedList(Of PortalInventoryFormat)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As System.Nullable(Of Integer)
    Public Property PageSize As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
End Class
