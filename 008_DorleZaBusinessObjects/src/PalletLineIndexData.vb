' Holds the settings for one index listing of pallet lines: a query of lines, paging values, and a
' set of filter values a UI can bind to. A caller hands in the query through SetData, sets Page
' and PageSize, then reads PaginatedList, which combines those three values into one page wrapper.
' The filter properties only store values; nothing in this class applies them to the query.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class PalletLineIndexData
    ''' <summary>
    ''' Stays Nothing until SetData is called, and PaginatedList passes it on as it stands, so
    ''' SetData must run before that property is read.
    ''' </summary>
    Private _queryableItems As IQueryable(Of PalletLine)
    ''' <summary>
    ''' Nullable, so an unset page is told apart from an explicit page number.
    ''' </summary>
    Private _page As Integer?
    Private _pageSize As Integer

    ''' <summary>
    ''' The filter fields start at False or 0 until a caller sets them.
    ''' </summary>
    Private _hideDeleted As Boolean
    Private _palletId As Integer
    Private _productId As Integer
    Private _batchId As Integer
    Private _packJobId As Integer
    Private _packrunQcLotId As Integer
    Private _pickerId As Integer
    Private _pickRateId As Integer
    Private _fieldPackQualityId As Integer

    Public Sub New()
    End Sub

    Public Sub SetData(ByVal queryableItems As IQueryable(Of PalletLine))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of PalletLine)
        Get
            ' A new wrapper is built on each read. An unset Page becomes 0 through
            ' GetValueOrDefault, so Page Nothing with PageSize 20 passes (items, 0, 20).
            Return New PaginatedList(Of PalletLine)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page() As Integer?
        Get
            Return _page
        End Get
        Set(value As Integer?)
            _page = value
        End Set
    End Property
    Public Property PageSize() As Integer
        Get
            Return _pageSize
        End Get
        Set(value As Integer)
            _pageSize = value
        End Set
    End Property

    ''' <summary>
    ''' DisplayName supplies the label a UI shows, and UIHint asks for an editor template named
    ''' CheckBox.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(value As Boolean)
            _hideDeleted = value
        End Set
    End Property

    ''' <summary>
    ''' Each of these Id properties keeps its plain Integer value, which is 0 when never set.
    ''' </summary>
    <DisplayName("Pallet")>
    Public Property PalletId() As Integer
        Get
            Return _palletId
        End Get
        Set(value As Integer)
            _palletId = value
        End Set
    End Property
    <DisplayName("Product")>
    Public Property ProductId() As Integer
        Get
            Return _productId
        End Get
        Set(value As Integer)
            _productId = value
        End Set
    End Property
    <DisplayName("Batch")>
    Public Property BatchId() As Integer
        Get
            Return _batchId
        End Get
        Set(value As Integer)
            _batchId = value
        End Set
    End Property
    <DisplayName("Pack Job")>
    Public Property PackJobId() As Integer
        Get
            Return _packJobId
        End Get
        Set(value As Integer)
            _packJobId = value
        End Set
    End Property
    <DisplayName("Packrun Qc Lot")>
    Public Property PackrunQcLotId() As Integer
        Get
            Return _packrunQcLotId
        End Get
        Set(value As Integer)
            _packrunQcLotId = value
        End Set
    End Property
    <DisplayName("Picker")>
    Public Property PickerId() As Integer
        Get
            Return _pickerId
        End Get
        Set(value As Integer)
            _pickerId = value
        End Set
    End Property
    <DisplayName("Pick Rate")>
    Public Property PickRateId() As Integer
        Get
            Return _pickRateId
        End Get
        Set(value As Integer)
            _pickRateId = value
        End Set
    End Property
    <DisplayName("Field Pack Quality")>
    Public Property FieldPackQualityId() As Integer
        Get
            Return _fieldPackQualityId
        End Get
        Set(value As Integer)
            _fieldPackQualityId = value
        End Set
    End Property

End Class
