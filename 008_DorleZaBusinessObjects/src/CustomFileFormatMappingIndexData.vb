' Holds the query, paging settings, hide-deleted flag and five integer ids used for a list of
' custom file format mappings. A caller hands in the query through SetData and sets the other
' values. Each read of PaginatedList then wraps that query with the current page and page size.
' The class only stores the flag and ids; none of them is applied to the query here.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class CustomFileFormatMappingIndexData

    ''' <summary>
    ''' Set only through SetData, so it stays Nothing until that call.
    ''' </summary>
    Private _queryableItems As IQueryable(Of CustomFileFormatMapping)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _customFileFormatId As Integer
    Private _customFileFormatMappingExportFieldId As Integer
    Private _customFileFormatMappingGroupTypeId As Integer
    Private _customFileFormatMappingSortTypeId As Integer
    Private _customFileFormatMappingFormatTypeId As Integer

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Call this before reading PaginatedList, because that property reads this query; a later call
    ''' replaces the earlier query.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of CustomFileFormatMapping))
        _queryableItems = queryableItems
    End Sub

    ''' <summary>
    ''' Builds a new PaginatedList on every read from the current query, page and page size, so
    ''' changes to Page or PageSize show up on the next read.
    ''' </summary>
    Public ReadOnly Property PaginatedList As PaginatedList(Of CustomFileFormatMapping)
        Get
           ' A Page left as Nothing is passed as 0 through GetValueOrDefault.
           Return New PaginatedList(Of CustomFileFormatMapping)(_queryableItems, _page.GetValueOrDefault(), _pageSize)
        End Get
    End Property

    Public Property Page As Integer?
        Get
            Return _page
        End Get
        Set(ByVal value As Integer?)
            _page = value
        End Set
    End Property

    Public Property PageSize As Integer
        Get
            Return _pageSize
        End Get
        Set(ByVal value As Integer)
            _pageSize = value
        End Set
    End Property

    ''' <summary>
    ''' DisplayName supplies the label and UIHint names the CheckBox editor template used when a
    ''' view renders this property.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(ByVal value As Boolean)
            _hideDeleted = value
        End Set
    End Property

    ''' <summary>
    ''' An id that is never set keeps the Integer default of 0.
    ''' </summary>
    <DisplayName("Custom File Format")>
    Public Property CustomFileFormatId() As Integer
        Get
            Return _customFileFormatId
        End Get
        Set(ByVal value As Integer)
            _customFileFormatId = value
        End Set
    End Property

    <DisplayName("Export Field")>
    Public Property CustomFileFormatMappingExportFieldId() As Integer
        Get
            Return _customFileFormatMappingExportFieldId
        End Get
        Set(ByVal value As Integer)
            _customFileFormatMappingExportFieldId = value
        End Set
    End Property

    <DisplayName("Grouping")>
    Public Property CustomFileFormatMappingGroupTypeId() As Integer
        Get
            Return _customFileFormatMappingGroupTypeId
        End Get
        Set(ByVal value As Integer)
            _customFileFormatMappingGroupTypeId = value
        End Set
    End Property

    <DisplayName("Sort Type")>
    Public Property CustomFileFormatMappingSortTypeId() As Integer
        Get
            Return _customFileFormatMappingSortTypeId
        End Get
        Set(ByVal value As Integer)
            _customFileFormatMappingSortTypeId = value
        End Set
    End Property

    <DisplayName("Format Type")>
    Public Property CustomFileFormatMappingFormatTypeId() As Integer
        Get
            Return _customFileFormatMappingFormatTypeId
        End Get
        Set(ByVal value As Integer)
            _customFileFormatMappingFormatTypeId = value
        End Set
    End Property

End Class
