' Holds the state of a transport company index page: the query over TransportCompany items, paging
' values and the filter choices bound to the form. SetData must be called before PaginatedList is
' read, because that property builds its list from the stored query on every read.
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel
Imports Torvovia.Core.Helpers

Public Class TransportCompanyIndexData

    ''' <summary>
    ''' Set only by SetData, so it stays Nothing until that call.
    ''' </summary>
    Private _queryableItems As IQueryable(Of TransportCompany)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _freightEdiExportFormatId As Integer
    Private _customFileFormatId As Integer
    Private _ediDeliveryMethodId As Integer

    Public Sub SetData(ByVal queryableItems As IQueryable(Of TransportCompany))
        _queryableItems = queryableItems
    End Sub
    Public ReadOnly Property PaginatedList As PaginatedList(Of TransportCompany)
        Get
            ' Builds a new list on each read; a missing Page becomes 0, so Page Nothing with
            ' PageSize 20 passes 0 and 20.
            Return New PaginatedList(Of TransportCompany)(_queryableItems, Page.GetValueOrDefault, PageSize)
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
    ''' These attributes give the label and editor-template hint a UI may use for this field.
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
    ''' <summary>
    ''' These Id properties default to 0 and are only stored; this class applies no filtering with
    ''' them.
    ''' </summary>
    <DisplayName("Freight Edi Export Format")>
    Public Property FreightEdiExportFormatId As Integer
        Get
            Return _freightEdiExportFormatId
        End Get
        Set(value As Integer)
            _freightEdiExportFormatId = value
        End Set
    End Property
    <DisplayName("Custom File Format")>
    Public Property CustomFileFormatId As Integer
        Get
            Return _customFileFormatId
        End Get
        Set(value As Integer)
            _customFileFormatId = value
        End Set
    End Property
    <DisplayName("Edi Delivery Method")>
    Public Property EdiDeliveryMethodId As Integer
        Get
            Return _ediDeliveryMethodId
        End Get
        Set(value As Integer)
            _ediDeliveryMethodId = value
        End Set
    End Property
End Class
