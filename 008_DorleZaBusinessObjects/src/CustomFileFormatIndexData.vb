' Holds the state of a paged, filterable list of CustomFileFormat records: a query supplied from
' outside, a page number and size, a hide-deleted flag and several integer filter IDs. Calling
' code hands over the query through SetData and sets the paging and filter properties. It then
' reads PaginatedList, which combines the stored query with the current Page and PageSize.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Imports Torvovia.Core.Helpers

Public Class CustomFileFormatIndexData

    ''' <summary>
    ''' Only SetData assigns this field. Nothing in this class filters it by the ID properties or
    ''' HideDeleted, so any filtering must already be applied to the query that is passed in.
    ''' </summary>
    Private _queryableItems As IQueryable(Of CustomFileFormat)
    Private _page As Nullable(Of Integer)
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _customFileFormatFileTypeId As Integer
    Private _customFileFormatExportSourceId As Integer
    Private _customFileFormatTypeId As Integer
    Private _customFileFormatImportMethodId As Integer
    Private _customFileFormatInvoiceTypeId As Integer
    Private _primaryFileId As Integer
    Private _customFileFormatSecondaryExportSourceId As Integer

    ''' <summary>
    ''' Call this before reading PaginatedList, because that getter passes this field straight to
    ''' the PaginatedList constructor.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of CustomFileFormat))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of CustomFileFormat)
        Get
            ' A new PaginatedList is built on every read and is not cached. A Nothing Page becomes
            ' 0 through GetValueOrDefault, so an unset page is passed as 0, not 1. PageSize is
            ' also 0 if it was never set.
            Return New PaginatedList(Of CustomFileFormat)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    ''' <summary>
    ''' Page is nullable, so an absent page value stays distinguishable here. Only the PaginatedList
    ''' getter collapses it to a number.
    ''' </summary>
    Public Property Page As Nullable(Of Integer)
        Get
            Return _page
        End Get
        Set(ByVal value As Nullable(Of Integer))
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
	''' DisplayName supplies the label for UI generation, and UIHint names the "CheckBox" template
	''' for rendering this flag.
	''' </summary>
	<DisplayName("Hide Deleted")>
	<UIHint("CheckBox")>
	Public Property HideDeleted() As Boolean
		Get
			Return _hideDeleted
		End Get
		Set(ByVal value As Boolean)
			_hideDeleted = value
		End Set
	End Property

    ''' <summary>
    ''' Each filter ID is a plain Integer that stays 0 until it is set. This class gives 0 no
    ''' special meaning.
    ''' </summary>
    <DisplayName("File Type")>
    Public Property CustomFileFormatFileTypeId() As Integer
        Get
            Return _customFileFormatFileTypeId
        End Get
        Set(value As Integer)
            _customFileFormatFileTypeId = value
        End Set
    End Property
    <DisplayName("Export Source")>
    Public Property CustomFileFormatExportSourceId() As Integer
        Get
            Return _customFileFormatExportSourceId
        End Get
        Set(value As Integer)
            _customFileFormatExportSourceId = value
        End Set
    End Property
    <DisplayName("Type")>
    Public Property CustomFileFormatTypeId() As Integer
        Get
            Return _customFileFormatTypeId
        End Get
        Set(value As Integer)
            _customFileFormatTypeId = value
        End Set
    End Property
    <DisplayName("Import Method")>
    Public Property CustomFileFormatImportMethodId() As Integer
        Get
            Return _customFileFormatImportMethodId
        End Get
        Set(value As Integer)
            _customFileFormatImportMethodId = value
        End Set
    End Property
    <DisplayName("Invoice Type")>
    Public Property CustomFileFormatInvoiceTypeId() As Integer
        Get
            Return _customFileFormatInvoiceTypeId
        End Get
        Set(value As Integer)
            _customFileFormatInvoiceTypeId = value
        End Set
    End Property
    <DisplayName("Primary File")>
    Public Property PrimaryFileId() As Integer
        Get
            Return _primaryFileId
        End Get
        Set(value As Integer)
            _primaryFileId = value
        End Set
    End Property
    <DisplayName("Secondary Export Source")>
    Public Property CustomFileFormatSecondaryExportSourceId() As Integer
        Get
            Return _customFileFormatSecondaryExportSourceId
        End Get
        Set(value As Integer)
            _customFileFormatSecondaryExportSourceId = value
        End Set
    End Property

End Class
