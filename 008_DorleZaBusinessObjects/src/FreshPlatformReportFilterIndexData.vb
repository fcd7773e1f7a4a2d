' Holds the paging and filter settings for a list of report filters, plus the query to page over.
' SetData must be called first, because PaginatedList reads the stored query each time.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class FreshPlatformReportFilterIndexData
    Private _queryableItems As IQueryable(Of FreshPlatformReportFilter)
    Public Sub SetData(queryableItems As IQueryable(Of FreshPlatformReportFilter))
        _queryableItems = queryableItems
    End Sub

    ''' <summary>
    ''' Builds a new PaginatedList on every read from the stored query, PageSize and Page, and
    ''' passes 0 when Page is Nothing.
    ''' </summary>
    Public ReadOnly Property PaginatedList() As PaginatedList(Of FreshPlatformReportFilter)
        Get
            Return New PaginatedList(Of FreshPlatformReportFilter)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Integer?

    Public Property PageSize As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

    <DisplayName("Fresh Platform Report Configuration")>
    Public Property FreshPlatformReportConfigurationId As Integer

    <DisplayName("Type")>
    Public Property FreshPlatformReportFilterTypeId As Integer

End Class
