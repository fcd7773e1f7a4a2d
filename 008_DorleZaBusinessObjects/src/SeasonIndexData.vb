' Holds a season query with paging and hide-deleted settings, and builds a page of seasons from
' them on demand.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class SeasonIndexData

    Private _queryableItems As IQueryable(Of Season)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    ''' <summary>
    ''' Call this before reading PaginatedList, which passes the stored query on unchanged.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of Season))
        Me._queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of Season)
        Get
            ' A new list is built on each read, so the current Page and PageSize apply; a Nothing
            ' page becomes 0.
            Return New PaginatedList(Of Season)(Me._queryableItems, Me.Page.GetValueOrDefault(), Me.PageSize)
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

    ''' <summary>
    ''' Shown as a checkbox labelled "Hide Deleted".
    ''' </summary>
    <UIHint("CheckBox")>
    <DisplayName("Hide Deleted")>
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(value As Boolean)
            _hideDeleted = value
        End Set
    End Property

End Class
