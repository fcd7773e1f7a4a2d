' Holds a product issue type query, paging values and a hide-deleted flag, and turns the query
' into one page of results on request.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class ProductIssueTypeIndexData

    ''' <summary>
    ''' Stays Nothing until SetData is called, so call SetData before reading PaginatedList.
    ''' </summary>
    Private _queryableItems As IQueryable(Of ProductIssueType)
    Private _page As Integer?
    Private _pageSize As Integer

    'Filter parameters.
    Private _hideDeleted As Boolean

    Public Sub New()

    End Sub

    Public Sub SetData(ByVal queryableItems As IQueryable(Of ProductIssueType))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of ProductIssueType)
        Get
            ' A new list is built on every read. A null Page becomes 0, so Page Nothing with
            ' PageSize 10 passes 0 and 10.
            Return New PaginatedList(Of ProductIssueType)(_queryableItems, Page.GetValueOrDefault, PageSize)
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
    ''' This class only stores the flag and does not apply it to the query.
    ''' </summary>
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
