' Carries a BankingExportFormat query together with paging settings and a hide-deleted option, and
' turns that query into one page on demand, so SetData must supply the query before PaginatedList
' is read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class BankingExportFormatIndexData

    Private _queryableItems As IQueryable(Of BankingExportFormat)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    Public Sub SetData(queryableItems As IQueryable(Of BankingExportFormat))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of BankingExportFormat)
        Get
            ' A new PaginatedList is built on every read from the query last passed to SetData;
            ' when Page is Nothing, GetValueOrDefault passes 0 as the page.
            Return New PaginatedList(Of BankingExportFormat)(_queryableItems, Page.GetValueOrDefault, PageSize)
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
    ''' These attributes let the view render this flag as a checkbox labelled Hide Deleted.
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
