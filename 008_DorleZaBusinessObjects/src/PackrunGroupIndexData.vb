' Holds a queryable set of PackrunGroup records together with paging settings and a Hide Deleted
' flag, and turns them into a PaginatedList on demand. The caller supplies the query through
' SetData and sets Page and PageSize before reading PaginatedList.
Imports System.Linq.Dynamic
Imports System.Linq.Expressions
Imports Torvovia.Core.ExpressionManipulater
Imports Torvovia.Core.Helpers
Imports Torvovia.Core.QueryStringBuilder
Imports Torvovia.Core.ExtensionMethods
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class PackrunGroupIndexData
    Private _queryableItems As IQueryable(Of PackrunGroup)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Sub New()
    End Sub

    ''' <summary>
    ''' Keeps the query itself rather than its results, so nothing runs until PaginatedList is read.
    ''' </summary>
    Sub SetData(queryableItems As IQueryable(Of PackrunGroup))
        _queryableItems = queryableItems
    End Sub

    ReadOnly Property PaginatedList As PaginatedList(Of PackrunGroup)
        Get
            ' Builds a new list on every read. A null Page is passed as 0 through
            ' GetValueOrDefault.
            Return New PaginatedList(Of PackrunGroup)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Property Page As Integer?
        Get
            Return _page
        End Get
        Set(value As Integer?)
            _page = value
        End Set
    End Property

    Property PageSize As Integer
        Get
            Return _pageSize
        End Get
        Set(value As Integer)
            _pageSize = value
        End Set
    End Property

    <DisplayName("Hide Deleted")> <UIHint("CheckBox")>
    Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(value As Boolean)
            _hideDeleted = value
        End Set
    End Property

End Class
