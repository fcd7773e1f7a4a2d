' Holds the paging settings and filter selections for a listing of payment account payment lines,
' together with the query that supplies the rows. A caller passes in an already built query
' through SetData, and reading PaginatedList then wraps that stored query with the current Page
' and PageSize. The id values and HideDeleted are only stored here and are never applied to the
' query by this class, so the rows reflect only what the supplied query already selects. SetData
' must come before the first read of PaginatedList, since until then the stored query is Nothing.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class PaymentAccountPaymentLineIndexData
    ''' <summary>
    ''' Set only through SetData and stays Nothing until then.
    ''' </summary>
    Private _queryableItems As IQueryable(Of PaymentAccountPaymentLine)
    ''' <summary>
    ''' Nullable, so a page that was never supplied stays distinct from one that was; PaginatedList
    ''' reads it through GetValueOrDefault.
    ''' </summary>
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _paymentAccountPaymentId As Integer
    Private _inwardsReceiptId As Integer
    Private _batchId As Integer
    Private _paymentAccountId As Integer
    Private _plantingId As Integer
    Private _supplierId As Integer
    Private _freightChargeTypeId As Integer
    Private _pickTypeId As Integer

    ''' <summary>
    ''' Replaces any earlier query; the new one takes effect from the next read of PaginatedList.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of PaymentAccountPaymentLine))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of PaymentAccountPaymentLine)
        Get
            ' A new PaginatedList is built on every read, and a missing Page is passed as 0; for
            ' example, Page Nothing with PageSize 20 gives the arguments (query, 0, 20).
            Return New PaginatedList(Of PaymentAccountPaymentLine)(_queryableItems, Page.GetValueOrDefault, PageSize)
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
    ''' DisplayName supplies the label text, and UIHint names the CheckBox editor template used when
    ''' this property is rendered.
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
    ''' Like the other id properties, this keeps the Integer default of 0 until it is set.
    ''' </summary>
    <DisplayName("Payment Account Payment")>
    Public Property PaymentAccountPaymentId As Integer
        Get
            Return _paymentAccountPaymentId
        End Get
        Set(value As Integer)
            _paymentAccountPaymentId = value
        End Set
    End Property

    <DisplayName("Inwards Receipt")>
    Public Property InwardsReceiptId As Integer
        Get
            Return _inwardsReceiptId
        End Get
        Set(value As Integer)
            _inwardsReceiptId = value
        End Set
    End Property

    <DisplayName("Batch")>
    Public Property BatchId As Integer
        Get
            Return _batchId
        End Get
        Set(value As Integer)
            _batchId = value
        End Set
    End Property

    <DisplayName("Payment Account")>
    Public Property PaymentAccountId As Integer
        Get
            Return _paymentAccountId
        End Get
        Set(value As Integer)
            _paymentAccountId = value
        End Set
    End Property

    <DisplayName("Planting")>
    Public Property PlantingId As Integer
        Get
            Return _plantingId
        End Get
        Set(value As Integer)
            _plantingId = value
        End Set
    End Property

    <DisplayName("Supplier")>
    Public Property SupplierId As Integer
        Get
            Return _supplierId
        End Get
        Set(value As Integer)
            _supplierId = value
        End Set
    End Property

    <DisplayName("Freight Charge Type")>
    Public Property FreightChargeTypeId As Integer
        Get
            Return _freightChargeTypeId
        End Get
        Set(value As Integer)
            _freightChargeTypeId = value
        End Set
    End Property

    <DisplayName("Pick Type")>
    Public Property PickTypeId As Integer
        Get
            Return _pickTypeId
        End Get
        Set(value As Integer)
            _pickTypeId = value
        End Set
    End Property

End Class
