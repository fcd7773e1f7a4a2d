' Carries a query of LabelPrinterDefaults, paging settings and filter values, and turns the query
' into a PaginatedList when asked. SetData stores the query. Page and PageSize are read each time
' PaginatedList is read. The hide-deleted, user, printer and station values are only stored here,
' and nothing in this class applies them to the query.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations


Public Class LabelPrinterDefaultsIndexData

    Private _queryableItems As IQueryable(Of LabelPrinterDefaults)

    'Added to support paging
    Private _page As Integer?
    Private _pageSize As Integer

    ''' <summary>
    ''' The query is kept as given, not run, so call this before reading PaginatedList.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of LabelPrinterDefaults))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of LabelPrinterDefaults)
        Get
            ' A page left as Nothing is passed as 0 by GetValueOrDefault, and every read builds a
            ' new list from the current settings.
            Return New PaginatedList(Of LabelPrinterDefaults)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property
    'Added to support paging
    Public Property Page As Integer?
        Get
            Return _page
        End Get
        Set(ByVal value As Integer?)
            _page = value
        End Set
    End Property
    'Added to support paging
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
    ''' The UIHint asks the view to draw this as a check box.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <DataAnnotations.UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(value As Boolean)
            _hideDeleted = value
        End Set
    End Property

    Private _appUserId As Integer
    <DisplayName("App User")>
    Public Property AppUserId As Integer
        Get
            Return _appUserId
        End Get
        Set(value As Integer)
            _appUserId = value
        End Set
    End Property

    Private _printerId As Integer
    <DisplayName("Printer")>
    Public Property PrinterId As Integer
        Get
            Return _printerId
        End Get
        Set(value As Integer)
            _printerId = value
        End Set
    End Property

    Private _printingStationId As Integer
    <DisplayName("Printing Station")>
    Public Property PrintingStationId As Integer
        Get
            Return _printingStationId
        End Get
        Set(value As Integer)
            _printingStationId = value
        End Set
    End Property


End Class
