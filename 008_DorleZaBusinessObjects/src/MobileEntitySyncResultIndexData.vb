' Holds the paging settings and filter values for a list of mobile entity sync results, and turns
' a query handed in through SetData into a page whenever it is asked for one.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class MobileEntitySyncResultIndexData

    Private _queryableItems As IQueryable(Of MobileEntitySyncResult)

    Public Sub SetData(queryableItems As IQueryable(Of MobileEntitySyncResult))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of MobileEntitySyncResult)
        Get
            ' A new page is built from the stored query on every read, so SetData must come first;
            ' a missing Page is passed as 0 by GetValueOrDefault.
            Return New PaginatedList(Of MobileEntitySyncResult)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page() As Integer?
    Public Property PageSize As Integer
    <DisplayName("Hide Deleted"), UIHint("CheckBox")> _
    Public Property HideDeleted As Boolean

    <DisplayName("Mobile Entity Type")> _
    Public Property MobileEntityTypeId As Integer

    <DisplayName("Entity")> _
    Public Property EntityId As Integer

End Class
