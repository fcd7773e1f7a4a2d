' Holds paging and filter settings for a list of location rows, plus a query supplied from
' outside, and turns them into one page on demand. Callers set the properties, pass the query to
' SetData, then read PaginatedList; this class only stores the filter values.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers
Public Class LocationRowIndexData
    Private _queryableItems As IQueryable(Of LocationRow)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _locationRowTypeId As Integer
    Private _locationRoomAreaId As Integer
    Sub New()
    End Sub
    ''' <summary>
    ''' Call this before reading PaginatedList, because _queryableItems starts as Nothing.
    ''' </summary>
    Sub SetData(queryableItems As IQueryable(Of LocationRow))
        _queryableItems = queryableItems
    End Sub
    ''' <summary>
    ''' Builds a new page object on every read from the current query, Page and PageSize; a Page of
    ''' Nothing is passed as 0.
    ''' </summary>
    Public ReadOnly Property PaginatedList As PaginatedList(Of LocationRow)
        Get
            Return New PaginatedList(Of LocationRow)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property
    ''' <summary>
    ''' Nullable, so an absent page number stays Nothing here.
    ''' </summary>
    Public Property Page As Integer?
        Set(ByVal value As Integer?)
            _page = value
        End Set
        Get
            Return _page
        End Get
    End Property
    Public Property PageSize As Integer
        Set(ByVal value As Integer)
            _pageSize = value
        End Set
        Get
            Return _pageSize
        End Get
    End Property
    ''' <summary>
    ''' Gives UIs a label and a checkbox editor for this field.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
        Set(ByVal value As Boolean)
            _hideDeleted = value
        End Set
        Get
            Return _hideDeleted
        End Get
    End Property
    <DisplayName("Type")>
    Public Property LocationRowTypeId As Integer
        Set(ByVal value As Integer)
            _locationRowTypeId = value
        End Set
        Get
            Return _locationRowTypeId
        End Get
    End Property
    <DisplayName("Location Room Area")>
    Public Property LocationRoomAreaId As Integer
        Set(ByVal value As Integer)
            _locationRoomAreaId = value
        End Set
        Get
            Return _locationRoomAreaId
        End Get
    End Property
End Class
