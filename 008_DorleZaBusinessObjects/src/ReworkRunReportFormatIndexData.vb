' Holds the query and paging choices for a list of ReworkRunReportFormat items; call SetData
' before reading PaginatedList, which builds a new page object from the stored query, Page and
' PageSize on every read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class ReworkRunReportFormatIndexData

    Private _queryableItems As IQueryable(Of ReworkRunReportFormat)
    Private _page? As Integer
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    Public Sub SetData(ByVal queryableItems As IQueryable(Of ReworkRunReportFormat))
        _queryableItems = queryableItems
    End Sub


    Public ReadOnly Property PaginatedList() As Torvovia.Core.Helpers.PaginatedList(Of ReworkRunReportFormat)
        Get
            ' An unset Page is passed as 0 by GetValueOrDefault, and PageSize is 0 until it is
            ' assigned.
            Return New Torvovia.Core.Helpers.PaginatedList(Of ReworkRunReportFormat)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page() As Integer?
        Get
            Return _page
        End Get
        Set(value As Integer?)
            _page = value
        End Set
    End Property

    Public Property PageSize() As Integer
        Get
            Return _pageSize
        End Get
        Set(value As Integer)
            _pageSize = value
        End Set
    End Property

    ''' <summary>
    ''' HideDeleted is only stored here; nothing in this class filters the query by it.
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
