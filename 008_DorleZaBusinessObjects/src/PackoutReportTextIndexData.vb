' Holds a queryable set of packout report texts with paging settings and a hide-deleted flag, and
' builds a page of results from them each time it is asked.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class PackoutReportTextIndexData

    Private _queryableItems As IQueryable(Of PackoutReportText)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    ''' <summary>
    ''' Call this before reading PaginatedList, because the list is built from the query stored
    ''' here.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of PackoutReportText))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of PackoutReportText)
        Get
            ' A new PaginatedList is created on every read, and a Page of Nothing is passed as 0.
            Return New PaginatedList(Of PackoutReportText)(_queryableItems, Page.GetValueOrDefault(), PageSize)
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
    ''' These annotations give UI templates the label "Hide Deleted" and a checkbox editor.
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
