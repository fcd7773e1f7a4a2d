' Holds paging settings and a hide-deleted flag for an inspection operator index, and builds one
' page of a supplied query on demand. SetData must run before PaginatedList is read, since the
' page is built from the stored query.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class InspectionOperatorIndexData

    Private _queryableItems As IQueryable(Of InspectionOperator)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    Public Sub SetData(queryableItems As IQueryable(Of InspectionOperator))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of InspectionOperator)
        Get
            ' A new PaginatedList is built on every read from the current query, page and size. A
            ' null Page is passed as 0 through GetValueOrDefault.
            Return New PaginatedList(Of InspectionOperator)(_queryableItems, Page.GetValueOrDefault(), PageSize)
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
    ''' These attributes let the view render the flag as a checkbox labelled "Hide Deleted".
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
