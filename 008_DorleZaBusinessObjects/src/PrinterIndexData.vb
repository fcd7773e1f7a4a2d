' Holds the paging and filter inputs for a printer index view, together with the printer query to
' page through. SetData must run before PaginatedList is read, because that property builds a new
' paginated list from the stored query on every read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class PrinterIndexData
    ''' <summary>
    ''' Stays Nothing until SetData supplies the query.
    ''' </summary>
    Private _queryableItems As IQueryable(Of Printer)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _printerTypeId As Integer
    Private _facilityId As Integer

    Sub SetData(ByVal queryableItems As IQueryable(Of Printer))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As Torvovia.Core.Helpers.PaginatedList(Of Printer)
        Get
            ' A Page of Nothing becomes 0 through GetValueOrDefault, and PageSize is 0 unless it
            ' was set, so both values pass to the list's constructor exactly as stored.
            Return New Torvovia.Core.Helpers.PaginatedList(Of Printer)(_queryableItems, Page.GetValueOrDefault, PageSize)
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

    <DisplayName("Type")>
    Public Property PrinterTypeId As Int32
        Get
            Return _printerTypeId
        End Get
        Set(value As Int32)
            _printerTypeId = value
        End Set
    End Property

    <DisplayName("Facility")>
    Public Property FacilityId As Int32
        Get
            Return _facilityId
        End Get
        Set(value As Int32)
            _facilityId = value
        End Set
    End Property
End Class
