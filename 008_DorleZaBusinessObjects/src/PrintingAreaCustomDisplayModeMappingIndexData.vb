' Holds the state for a paged index of PrintingAreaCustomDisplayModeMapping records: a query given
' through SetData, the requested page and page size, and filter values bound from the UI.
' PaginatedList builds a page object from those values each time it is read, so SetData, Page and
' PageSize should be set before reading it. HideDeleted and the two Id filters are only stored
' here; no code in this class applies them to the query.
Imports DorleZa.Models
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class PrintingAreaCustomDisplayModeMappingIndexData
    ''' <summary>
    ''' Stays Nothing until SetData is called, and PaginatedList passes it on unchanged.
    ''' </summary>
    Private _queryableItems As IQueryable(Of PrintingAreaCustomDisplayModeMapping)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _printingAreaCustomDisplayModeId As Integer
    Private _printingAreaCustomDisplayModeMappingFieldNameId As Integer

    Public Sub SetData(queryableItems As IQueryable(Of PrintingAreaCustomDisplayModeMapping))
        _queryableItems = queryableItems
    End Sub
    Public ReadOnly Property PaginatedList As PaginatedList(Of PrintingAreaCustomDisplayModeMapping)
        Get
            ' A Page of Nothing becomes 0 through GetValueOrDefault, and each read builds a new
            ' list instead of reusing one.
            Return New PaginatedList(Of PrintingAreaCustomDisplayModeMapping)(_queryableItems, Page.GetValueOrDefault, PageSize)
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
    ''' The DisplayName and UIHint attributes give the label and the checkbox editor used when this
    ''' property is rendered.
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

    <DisplayName("Printing Area Custom Display Mode")>
    Public Property PrintingAreaCustomDisplayModeId As Integer
        Get
            Return _printingAreaCustomDisplayModeId
        End Get
        Set(value As Integer)
            _printingAreaCustomDisplayModeId = value
        End Set
    End Property

    <DisplayName("Field Name")>
    Public Property PrintingAreaCustomDisplayModeMappingFieldNameId As Integer
        Get
            Return _printingAreaCustomDisplayModeMappingFieldNameId
        End Get
        Set(value As Integer)
            _printingAreaCustomDisplayModeMappingFieldNameId = value
        End Set
    End Property

End Class
