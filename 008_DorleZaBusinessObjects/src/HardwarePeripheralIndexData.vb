' Holds a hardware peripheral query with paging and filter settings for an index view, and builds
' a paginated list from them when asked. SetData must run before PaginatedList is read, since the
' list is built from the stored query. HideDeleted and the two id properties are only stored;
' nothing here applies them to the query.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class HardwarePeripheralIndexData

#Region " Private Fields "
    ''' <summary>
    ''' Stays Nothing until SetData is called.
    ''' </summary>
    Private _queryableItems As IQueryable(Of HardwarePeripheral)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _hardwareCommsMethodId As Integer
    Private _hardwareDataFormatId As Integer
#End Region

#Region " Public Methods "
    ''' <summary>
    ''' Keeps the query itself, so each later PaginatedList read pages over this same query.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of HardwarePeripheral))
        _queryableItems = queryableItems
    End Sub
#End Region

#Region " Public Properties "
    Public ReadOnly Property PaginatedList As PaginatedList(Of HardwarePeripheral)
        Get

            ' A new list is built on every read; a Page of Nothing becomes 0 through
            ' GetValueOrDefault.
            Return New PaginatedList(Of HardwarePeripheral)(_queryableItems, Page.GetValueOrDefault, Me.PageSize)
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
    <DisplayName("Hide Deleted")> _
    <UIHint("CheckBox")> _
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(ByVal value As Boolean)
            _hideDeleted = value
        End Set
    End Property
    ''' <summary>
    ''' Reads 0 until set, as an Integer field defaults to 0.
    ''' </summary>
    <DisplayName("Hardware Comms Method")> _
    Public Property HardwareCommsMethodId As Integer
        Get
            Return _hardwareCommsMethodId
        End Get
        Set(value As Integer)
            _hardwareCommsMethodId = value
        End Set
    End Property
    <DisplayName("Hardware Data Format")> _
    Public Property HardwareDataFormatId As Integer
        Get
            Return _hardwareDataFormatId
        End Get
        Set(value As Integer)
            _hardwareDataFormatId = value
        End Set
    End Property


#End Region

End Class
