' Holds the paging settings and filter values for a listing of PrintingStationArea items, and
' produces one page of that listing. A caller hands over a query with SetData, sets Page and
' PageSize, then reads PaginatedList, which wraps the stored query with those two values.
' HideDeleted and the Id properties are only stored here and are never applied to the query inside
' this class.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Public Class PrintingStationAreaIndexData
    Private _queryableItems As IQueryable(Of PrintingStationArea)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _pringtingStationId As Integer
    Private _printingAreaDisplayModeId As Integer
    Private _printerId As Integer
    Private _printingAreaCustomDisplayModeId As Integer
    ''' <summary>
    ''' Only keeps the query reference, without running it. PaginatedList reads it later, so SetData
    ''' must be called before that property is read.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of PrintingStationArea))
        _queryableItems = queryableItems
    End Sub
    Public ReadOnly Property PaginatedList As PaginatedList(Of PrintingStationArea)
        Get
            ' A new PaginatedList is built on every read. GetValueOrDefault turns an unset Page
            ' into 0, so Page Nothing with PageSize 20 passes 0 and 20.
            Return New PaginatedList(Of PrintingStationArea)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property
    ''' <summary>
    ''' Nullable, so a request with no page stays Nothing until PaginatedList converts it to 0.
    ''' </summary>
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
    ''' DisplayName gives the label shown in the UI, and UIHint names the editor template to use for
    ''' this value.
    ''' </summary>
    <DisplayName("Hide Deleted"), UIHint("CheckBox")> Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(value As Boolean)
            _hideDeleted = value
        End Set
    End Property
    ''' <summary>
    ''' The property keeps the same spelling as its backing field, so any binding or caller must use
    ''' that exact name.
    ''' </summary>
    <DisplayName("Pringting Station")> Public Property PringtingStationId As Integer
        Get
            Return _pringtingStationId
        End Get
        Set(value As Integer)
            _pringtingStationId = value
        End Set
    End Property
    <DisplayName("Printing Area Display Mode")> Public Property PrintingAreaDisplayModeId As Integer
        Get
            Return _printingAreaDisplayModeId
        End Get
        Set(value As Integer)
            _printingAreaDisplayModeId = value
        End Set
    End Property
    <DisplayName("Printer")> Public Property PrinterId As Integer
        Get
            Return _printerId
        End Get
        Set(value As Integer)
            _printerId = value
        End Set
    End Property
    <DisplayName("Printing Area Custom Display Mode")> Public Property PrintingAreaCustomDisplayModeId As Integer
        Get
            Return _printingAreaCustomDisplayModeId
        End Get
        Set(value As Integer)
            _printingAreaCustomDisplayModeId = value
        End Set
    End Property
End Class
