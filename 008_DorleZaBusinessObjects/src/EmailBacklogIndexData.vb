' Holds the email backlog query plus paging and filter inputs for an index view, and builds one
' page of results on demand. Callers hand over the query through SetData, set Page and PageSize,
' then read PaginatedList. The filter properties are only stored here and are never applied to the
' query by this class.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers
Imports Torvovia.Core

Public Class EmailBacklogIndexData
    Private _queryableItems As IQueryable(Of EmailBacklog)
    ''' <summary>
    ''' Nullable so that a request without a page number leaves it Nothing rather than forcing a
    ''' value.
    ''' </summary>
    Private _page As Integer?
    ''' <summary>
    ''' Stays 0 unless a caller sets it.
    ''' </summary>
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    ''' <summary>
    ''' Both date filters default to Date.MinValue when never set.
    ''' </summary>
    Private _dateSend As Date
    Private _dateEmailed As Date
    Private _reportTypeId As Integer
    Private _emailBacklogStatus As Integer


    Public Sub New()
    End Sub

    ''' <summary>
    ''' Only keeps the reference; the query is not run here.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of EmailBacklog))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of EmailBacklog)
        Get
            ' Builds a new list on every read, and a Nothing Page is passed as 0. If SetData was
            ' never called, Nothing is passed as the query.
            Return New PaginatedList(Of EmailBacklog)(_queryableItems, Page.GetValueOrDefault, PageSize)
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
    ''' The attributes give the label and a checkbox editor hint for the view.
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

    <DisplayName("Date Send")>
    Public Property DateSend As Date
        Get
            Return _dateSend
        End Get
        Set(value As Date)
            _dateSend = value
        End Set
    End Property

    <DisplayName("Date Emailed")>
    Public Property DateEmailed As Date
        Get
            Return _dateEmailed
        End Get
        Set(value As Date)
            _dateEmailed = value
        End Set
    End Property


    <DisplayName("Report Type")>
    Public Property ReportTypeId As Integer
        Get
            Return _reportTypeId
        End Get
        Set(value As Integer)
            _reportTypeId = value
        End Set
    End Property

    <DisplayName("Status")>
    Public Property EmailBacklogStatus As Integer
        Get
            Return _emailBacklogStatus
        End Get
        Set(value As Integer)
            _emailBacklogStatus = value
        End Set
    End Property

End Class
