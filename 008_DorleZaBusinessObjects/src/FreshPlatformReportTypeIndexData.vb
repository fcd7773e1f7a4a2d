' Stores a query of report types, a page number, a page size and a hide-deleted flag, and builds
' one page of that query each time it is requested.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class FreshPlatformReportTypeIndexData

    ''' <summary>
    ''' Stays Nothing until SetData supplies a query, and PaginatedList passes it on as it is.
    ''' </summary>
    Private _queryableItems As IQueryable(Of FreshPlatformReportType)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    Public Sub New()

    End Sub

    Public Sub SetData(queryableItems As IQueryable(Of FreshPlatformReportType))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of FreshPlatformReportType)
        Get
            ' A new list is built on each read from the current Page and PageSize, so later
            ' changes to either take effect; a null Page is passed as 0.
            Return New PaginatedList(Of FreshPlatformReportType)(_queryableItems, Page.GetValueOrDefault(), PageSize)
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
    ''' The flag is only stored here and is not applied to the query in this class.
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
