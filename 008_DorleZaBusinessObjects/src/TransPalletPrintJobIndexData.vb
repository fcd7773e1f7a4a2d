' Holds the paging and filter values for a list view of TransPalletPrintJob records, and turns a
' supplied query into a PaginatedList. A caller hands the query to SetData, sets Page and
' PageSize, and then reads PaginatedList. The class never runs or filters the query itself.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class TransPalletPrintJobIndexData
    Private _queryableItems As IQueryable(Of TransPalletPrintJob)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    Private _palletCardTypeId As Integer
    Private _palletCardFormatId As Integer
    Private _printerId As Integer
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Stores only the reference to the query, so nothing is run here; call this before reading
    ''' PaginatedList.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of TransPalletPrintJob))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of TransPalletPrintJob)
        Get

            ' Each read builds a new PaginatedList from the current fields, and GetValueOrDefault
            ' turns a Nothing Page into 0, so Page Nothing with PageSize 20 passes (query, 0, 20).
            Return New PaginatedList(Of TransPalletPrintJob)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    ''' <summary>
    ''' Nullable, so a request with no page value can leave this as Nothing.
    ''' </summary>
    Public Property Page As Integer?

        Get
            Return _page
        End Get
        Set
            _page = Value
        End Set

    End Property

    Public Property PageSize As Integer

        Get
            Return _pageSize
        End Get
        Set
            _pageSize = Value
        End Set

    End Property

    ''' <summary>
    ''' UIHint asks the view to use its CheckBox editor template.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

        Get
            Return _hideDeleted
        End Get
        Set
            _hideDeleted = Value
        End Set

    End Property
    <DisplayName("Pallet Card Type")>
    Public Property PalletCardTypeId As Integer
        Get
            Return _palletCardTypeId
        End Get
        Set
            _palletCardTypeId = Value
        End Set
    End Property
    <DisplayName("Pallet Card Format")>
    Public Property PalletCardFormatId As Integer
        Get
            Return _palletCardFormatId
        End Get
        Set
            _palletCardFormatId = Value
        End Set
    End Property
    <DisplayName("Printer")>
    Public Property PrinterId As Integer
        Get
            Return _printerId
        End Get
        Set
            _printerId = Value
        End Set
    End Property



End Class
