' Holds the paging settings and the query of CustomFileFormatMappingSortType records for an index
' view. SetData stores the query, and PaginatedList builds a page from it on each read, so SetData
' must be called first.
Imports DorleZa.Interfaces
Imports DorleZa.Models
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class CustomFileFormatMappingSortTypeIndexData

    Private _queryableItems As IQueryable(Of CustomFileFormatMappingSortType)

    Private _page As Integer?
    Private _pageSize As Integer

    Private _hideDeleted As Boolean


    ''' <summary>
    ''' The query is kept as given and not run here; it is only handed on when PaginatedList is
    ''' read.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of CustomFileFormatMappingSortType))

        _queryableItems = queryableItems

    End Sub


    Public ReadOnly Property PaginatedList As PaginatedList(Of CustomFileFormatMappingSortType)
        Get
            ' A null Page becomes 0 through GetValueOrDefault. A new list is built on every read,
            ' so later changes to Page or PageSize apply to the next read.
            Return New PaginatedList(Of CustomFileFormatMappingSortType)(_queryableItems, Page.GetValueOrDefault(), PageSize)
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
    ''' UIHint asks the view's editor template to draw a checkbox, and DisplayName sets its label.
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
