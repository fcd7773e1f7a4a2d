' Holds the state for a paged index of EdiReportingUnit records: callers supply the query through
' SetData and set Page and PageSize, then read PaginatedList, which builds a fresh page on each
' read.
Imports System.ComponentModel
Imports Torvovia.Core.Helpers
Imports System.ComponentModel.DataAnnotations

Public Class EdiReportingUnitIndexData

    Private _queryableItems As IQueryable(Of EdiReportingUnit)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    Public Sub SetData(queryableItems As IQueryable(Of EdiReportingUnit))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of EdiReportingUnit)
        Get
            ' A null Page becomes 0 through GetValueOrDefault, and SetData must run first or the
            ' list receives Nothing as its source.
            Return New PaginatedList(Of EdiReportingUnit)(_queryableItems, Page.GetValueOrDefault, PageSize)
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
    ''' These attributes give the view a "Hide Deleted" label and a checkbox editor.
    ''' </summary>
    <DisplayName("Hide Deleted"), UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(value As Boolean)
            _hideDeleted = value
        End Set
    End Property

End Class
