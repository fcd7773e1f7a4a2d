' Keeps a queryable set of Market records with page, page-size and hide-deleted settings, and
' turns them on demand into a PaginatedList for an index view. SetData supplies the query that
' PaginatedList pages.
Imports Torvovia.Core.Helpers
Imports System.Linq
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class MarketIndexData
    Private _queryableItems As IQueryable(Of Market)
    Private _page? As Integer
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    Public Sub SetData(ByVal queryableItems As IQueryable(Of Market))

        Me._queryableItems = queryableItems

    End Sub
    Public ReadOnly Property PaginatedList() As Torvovia.Core.Helpers.PaginatedList(Of Market)
        Get
            ' A new list is built on each read from the current query, page and size, so later
            ' changes to these settings show up on the next read. A null Page is passed as 0.
            Return New Torvovia.Core.Helpers.PaginatedList(Of Market)(Me._queryableItems, Me.Page.GetValueOrDefault, Me.PageSize)
        End Get
    End Property


    Public Property Page() As Integer?
        Get
            Return Me._page
        End Get
        Set(ByVal value As Integer?)
            Me._page = value
        End Set
    End Property

    Public Property PageSize() As Integer
        Get
            Return Me._pageSize
        End Get
        Set(ByVal value As Integer)
            Me._pageSize = value
        End Set
    End Property


    ''' <summary>
    ''' These attributes only set the label and editor for the view. Nothing in this class filters
    ''' the query by HideDeleted.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean
        Get
            Return Me._hideDeleted
        End Get
        Set(ByVal value As Boolean)
            Me._hideDeleted = value
        End Set
    End Property

End Class
