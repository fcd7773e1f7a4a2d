' Holds the paging state for a list of rework results: a caller passes the query to SetData, sets
' Page and PageSize, then reads PaginatedList. HideDeleted is held for a form check box labelled
' Hide Deleted.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers


Public Class ReworkResultIndexData
    Private _queryableItems As IQueryable(Of ReworkResult)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Public Sub SetData(queryableItems As IQueryable(Of ReworkResult))
        _queryableItems = queryableItems
    End Sub
    Public ReadOnly Property PaginatedList As PaginatedList(Of ReworkResult)
        Get
            ' A new list is built on every read from the query last given to SetData, which is
            ' Nothing if SetData was never called; a null Page is passed as 0.
            Return New PaginatedList(Of ReworkResult)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property
    Public Property Page As Integer?
        Get
            Return _page
        End Get
        Set(value As Integer?)
            _page = value
        End Set
    End Property
    Public Property PageSize As Integer
        Get
            Return _pageSize
        End Get
        Set(value As Integer)
            _pageSize = value
        End Set
    End Property
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(value As Boolean)
            _hideDeleted = value
        End Set
    End Property
End Class
