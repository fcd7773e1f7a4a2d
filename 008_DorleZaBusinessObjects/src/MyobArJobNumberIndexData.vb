' Holds a queryable set of MyobArJobNumber records with paging settings and a hide-deleted flag,
' and turns them into a PaginatedList on request; SetData supplies the query that each read of
' PaginatedList pages.
Imports DorleZa.Models
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class MyobArJobNumberIndexData

    Private _queryableItems As IQueryable(Of MyobArJobNumber)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    Public Sub New()
    End Sub

    Public Sub SetData(queryableItems As IQueryable(Of MyobArJobNumber))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of MyobArJobNumber)
        Get
            ' Builds a new list on every read from the query last passed to SetData; a Nothing
            ' page becomes 0 through GetValueOrDefault.
            Return New PaginatedList(Of MyobArJobNumber)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Integer?
        Get
            Return _page
        End Get
        Set(ByVal value As Integer?)
            _page = value
        End Set
    End Property

    Public Property PageSize As Integer
        Get
            Return _pageSize
        End Get
        Set(ByVal value As Integer)
            _pageSize = value
        End Set
    End Property

    ''' <summary>
    ''' DisplayName supplies the label shown for this flag, and UIHint asks for the CheckBox editor
    ''' template.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(ByVal value As Boolean)
            _hideDeleted = value
        End Set
    End Property

End Class
