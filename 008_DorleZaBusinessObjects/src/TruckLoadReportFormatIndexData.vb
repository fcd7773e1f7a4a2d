' Holds the state of a paged list of truck load report formats: a caller hands in a query through
' SetData and sets Page and PageSize, and each read of PaginatedList builds a page from those
' values.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class TruckLoadReportFormatIndexData
    Private _queryableItems As IQueryable(Of TruckLoadReportFormat)
    Private _page As Nullable(Of Integer)
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    ''' <summary>
    ''' Must run before PaginatedList is read, or that property passes Nothing as its source.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of TruckLoadReportFormat))
        _queryableItems = queryableItems
    End Sub
    Public ReadOnly Property PaginatedList As PaginatedList(Of TruckLoadReportFormat)
        Get
            ' A null Page is passed as 0 by GetValueOrDefault; no page is cached, so later changes
            ' to Page or PageSize show on the next read.
            Return New PaginatedList(Of TruckLoadReportFormat)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property
    Public Property Page() As Nullable(Of Integer)
        Get
            Return _page
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _page = value
        End Set
    End Property
    Public Property PageSize() As Integer
        Get
            Return _pageSize
        End Get
        Set(ByVal value As Integer)
            _pageSize = value
        End Set
    End Property
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(ByVal value As Boolean)
            _hideDeleted = value
        End Set
    End Property
End Class
