' Holds paging settings and some labelled values for an index view of PrinterPalletCardFormatMap
' items, and turns a query supplied through SetData into a PaginatedList. SetData must run before
' PaginatedList is read, because the list is built from the stored query on every read. The other
' properties do not shape that list, so any narrowing must already be in the query passed in.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers
Public Class PrinterPalletCardFormatMapIndexData
Private _queryableItems As IQueryable(Of PrinterPalletCardFormatMap)
Private _page As Integer?
Private _pageSize As Integer
Private _hideDeleted As Boolean
Private _palletCardFormatId As Integer
Private _printerId As Integer
Private _appUserId As Integer

''' <summary>
''' Stores the query without running it, and a later call replaces it.
''' </summary>
Public Sub SetData(queryableItems As IQueryable(of PrinterPalletCardFormatMap))
  _queryableItems = queryableItems
End Sub

Public ReadOnly Property PaginatedList As PaginatedList(of PrinterPalletCardFormatMap)
  Get
    ' A Nothing Page is passed as 0 by GetValueOrDefault, and PageSize is passed as set, which is
    ' 0 until assigned.
    Return New PaginatedList(Of PrinterPalletCardFormatMap)(_queryableItems, Page.GetValueOrDefault, PageSize)
  End Get
End Property

Public Property Page As Integer?
  Get
    Return _Page
  End Get
  Set(value As Integer?)
    _Page = value
  End Set
End Property

Public Property PageSize As Integer
  Get
    Return _PageSize
  End Get
  Set(value As Integer)
    _PageSize = value
  End Set
End Property

''' <summary>
''' These attributes give the view its label and a checkbox editor.
''' </summary>
<DisplayName("Hide Deleted")> <UIHint("CheckBox")>
Public Property HideDeleted As Boolean
  Get
    Return _hideDeleted
  End Get
  Set(value As Boolean)
    _hideDeleted = value
  End Set
End Property
<DisplayName("Pallet Card Format")>
Public Property PalletCardFormatId As Integer
  Get
    Return _palletCardFormatId
  End Get
  Set(value As Integer)
    _palletCardFormatId = value
  End Set
End Property
<DisplayName("Printer")>
Public Property PrinterId As Integer
  Get
    Return _printerId
  End Get
  Set(value As Integer)
    _printerId = value
  End Set
End Property
<DisplayName("App User")>
Public Property AppUserId As Integer
  Get
    Return _appUserId
  End Get
  Set(value As Integer)
    _appUserId = value
  End Set
End Property
End Class
