' Holds the query, paging values and filter choices for an index view of template pack job to
' printing station area records. A caller stores a query with SetData, sets Page and PageSize,
' then reads PaginatedList, which wraps the stored query in a new PaginatedList on every read. The
' filter properties carry display names and hints for the view.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers
Imports System.Web

Public Class TemplatePackJobToPrintingStationAreaIndexData
    Private _queryableItems As IQueryable(Of TemplatePackJobToPrintingStationArea)

    ''' <summary>
    ''' Call this before reading PaginatedList; until then the stored query is Nothing and is passed
    ''' on as Nothing.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As System.Linq.IQueryable(Of TemplatePackJobToPrintingStationArea))
        _queryableItems = queryableItems
    End Sub
    Public ReadOnly Property PaginatedList() As PaginatedList(Of TemplatePackJobToPrintingStationArea)
        Get
            ' An unset Page becomes 0, so Page Nothing with PageSize 10 builds
            ' PaginatedList(query, 0, 10).
            Return New PaginatedList(Of TemplatePackJobToPrintingStationArea)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Private _page As Integer?
    Public Property Page() As Integer?
        Get
            Return _page
        End Get
        Set(ByVal value As Integer?)
            _page = value
        End Set
    End Property
    ''' <summary>
    ''' Stays 0 unless a caller sets it.
    ''' </summary>
    Private _pageSize As Integer
    Public Property PageSize() As Integer
        Get
            Return _pageSize
        End Get
        Set(ByVal value As Integer)
            _pageSize = value
        End Set
    End Property
    Private _hideDeleted As Boolean
    ''' <summary>
    ''' The UIHint asks the view to render this flag as a checkbox.
    ''' </summary>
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

    Private _templatePackJobId As Integer
    <DisplayName("Template Pack Job")>
    Public Property TemplatePackJobId() As Integer
        Get
            Return _templatePackJobId
        End Get
        Set(ByVal value As Integer)
            _templatePackJobId = value
        End Set
    End Property

    Private _printingStationAreaId As Integer
    <DisplayName("Printing Station Area")>
    Public Property PrintingStationAreaId() As Integer
        Get
            Return _printingStationAreaId
        End Get
        Set(ByVal value As Integer)
            _printingStationAreaId = value
        End Set
    End Property


End Class
