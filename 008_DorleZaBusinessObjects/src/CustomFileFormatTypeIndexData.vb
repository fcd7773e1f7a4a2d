' Holds the state of a paged listing of CustomFileFormatType items: the query set by SetData plus
' the page settings, combined on demand into a PaginatedList.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class CustomFileFormatTypeIndexData
    Private _queryableItems As IQueryable(Of CustomFileFormatType)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    ''' <summary>
    ''' Must be called before PaginatedList is read, since its getter passes the stored query
    ''' through as is.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of CustomFileFormatType))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of CustomFileFormatType)
        Get
            ' Builds a new list on every read; a null Page becomes 0 through GetValueOrDefault.
            Return New PaginatedList(Of CustomFileFormatType)(_queryableItems, Page.GetValueOrDefault, PageSize)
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
    ''' These attributes give the flag a display label and ask for a checkbox editor.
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
