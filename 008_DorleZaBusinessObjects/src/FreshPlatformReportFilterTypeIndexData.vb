' Carries a queryable set of report filter types with paging settings and a hide-deleted flag, for
' an index view. SetData supplies the query, and each read of PaginatedList pages it with the
' current Page and PageSize.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class FreshPlatformReportFilterTypeIndexData

    Private _queryableItems As IQueryable(Of FreshPlatformReportFilterType)

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Must be called before PaginatedList is read, since that property uses the stored query as
    ''' is.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of FreshPlatformReportFilterType))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of FreshPlatformReportFilterType)
        Get
            ' Builds a new list on every read; a null Page becomes 0, so Page Nothing with
            ' PageSize 20 passes (query, 0, 20).
            Return New PaginatedList(Of FreshPlatformReportFilterType)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Private _page As Integer?
    Public Property Page As Integer?
        Get
            Return _page
        End Get
        Set(ByVal value As Integer?)
            _page = value
        End Set
    End Property

    Private _pageSize As Integer
    Public Property PageSize As Integer
        Get
            Return _pageSize
        End Get
        Set(ByVal value As Integer)
            _pageSize = value
        End Set
    End Property

    Private _hideDeleted As Boolean
    ''' <summary>
    ''' Only stored here; nothing in this class applies it to the query.
    ''' </summary>
    <DisplayName("Hide Deleted"), UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(ByVal value As Boolean)
            _hideDeleted = value
        End Set
    End Property

End Class
