' Holds the state behind a paged, filterable listing of Pack records: a query supplied through
' SetData, paging settings, a hide-deleted flag and a set of integer filter ids. A caller stores
' the query, sets Page and PageSize, and then reads PaginatedList, which wraps the stored query
' with those paging values. The DisplayName and UIHint attributes from the imported ComponentModel
' and DataAnnotations namespaces supply a label and an editor hint for bound properties. The
' filter ids are held as plain values alongside the query.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class PackIndexData

    ''' <summary>
    ''' Stays Nothing until SetData is called, and PaginatedList passes it on as is, so SetData must
    ''' run before that property is read.
    ''' </summary>
    Private _queryableItems As IQueryable(Of Pack)
    ''' <summary>
    ''' Nullable, so an absent page number can be told apart from a given one; PaginatedList turns
    ''' Nothing into 0.
    ''' </summary>
    Private _page As Nullable(Of Integer)
    ''' <summary>
    ''' Starts at 0 and is not range-checked here, so whatever a caller sets reaches PaginatedList
    ''' unchanged.
    ''' </summary>
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    ''' <summary>
    ''' Each id below is a non-nullable Integer, so an id that is never set reads as 0 rather than
    ''' Nothing.
    ''' </summary>
    Private _packStatusId As Integer
    Private _productId As Integer
    Private _packJobId As Integer
    Private _plantingId As Integer
    Private _palletId As Integer
    Private _reasonForLossId As Integer
    Private _facilityId As Integer
    Private _batchId As Integer
    Private _reworkRunId As Integer
    Private _packrunQcLotId As Integer
    Private _pickerId As Integer
    Private _fieldPackQualityId As Integer
    Private _pickRateId As Integer
    Private _printingStationAreaId As Integer
    Private _paymentPoolId As Integer
    Private _paymentAccountId As Integer

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Replaces any earlier query. Nothing is evaluated here; only the reference is kept.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of Pack))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of Pack)
        Get
            ' Builds a fresh PaginatedList on every read from the current query, Page and
            ' PageSize. For example, with Page unset and PageSize 25, the constructor receives the
            ' stored query, 0 and 25; with Page 3 it receives 3 and 25.
            Return New PaginatedList(Of Pack)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page() As Nullable(Of Integer)
        Get
            Return _page
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _page = value
        End Set
    End Property

    Public Property PageSize() As Integer
        Get
            Return _pageSize
        End Get
        Set(ByVal value As Integer)
            _pageSize = value
        End Set
    End Property

    ''' <summary>
    ''' Labelled Hide Deleted and drawn as a check box. The flag is only stored here.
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
    ''' The DisplayName on each filter id gives the label shown for it, which can differ from the
    ''' property name. Renaming a property therefore leaves its label as it is.
    ''' </summary>
    <DisplayName("Status")>
    Public Property PackStatusId() As Integer
        Get
            Return _packStatusId
        End Get
        Set(ByVal value As Integer)
            _packStatusId = value
        End Set
    End Property

    <DisplayName("Product")>
    Public Property ProductId() As Integer
        Get
            Return _productId
        End Get
        Set(ByVal value As Integer)
            _productId = value
        End Set
    End Property

    <DisplayName("Job")>
    Public Property PackJobId() As Integer
        Get
            Return _packJobId
        End Get
        Set(ByVal value As Integer)
            _packJobId = value
        End Set
    End Property

    <DisplayName("Planting")>
    Public Property PlantingId() As Integer
        Get
            Return _plantingId
        End Get
        Set(ByVal value As Integer)
            _plantingId = value
        End Set
    End Property

    <DisplayName("Pallet")>
    Public Property PalletId() As Integer
        Get
            Return _palletId
        End Get
        Set(ByVal value As Integer)
            _palletId = value
        End Set
    End Property

    <DisplayName("Reason For Loss")>
    Public Property ReasonForLossId() As Integer
        Get
            Return _reasonForLossId
        End Get
        Set(ByVal value As Integer)
            _reasonForLossId = value
        End Set
    End Property

    <DisplayName("Facility")>
    Public Property FacilityId() As Integer
        Get
            Return _facilityId
        End Get
        Set(ByVal value As Integer)
            _facilityId = value
        End Set
    End Property

    <DisplayName("Batch")>
    Public Property BatchId() As Integer
        Get
            Return _batchId
        End Get
        Set(ByVal value As Integer)
            _batchId = value
        End Set
    End Property

    <DisplayName("Rework Run")>
    Public Property ReworkRunId() As Integer
        Get
            Return _reworkRunId
        End Get
        Set(ByVal value As Integer)
            _reworkRunId = value
        End Set
    End Property

    <DisplayName("run Qc Lot")>
    Public Property PackrunQcLotId() As Integer
        Get
            Return _packrunQcLotId
        End Get
        Set(ByVal value As Integer)
            _packrunQcLotId = value
        End Set
    End Property

    <DisplayName("Picker")>
    Public Property PickerId() As Integer
        Get
            Return _pickerId
        End Get
        Set(ByVal value As Integer)
            _pickerId = value
        End Set
    End Property

    <DisplayName("Field Quality")>
    Public Property FieldPackQualityId() As Integer
        Get
            Return _fieldPackQualityId
        End Get
        Set(ByVal value As Integer)
            _fieldPackQualityId = value
        End Set
    End Property

    <DisplayName("Pick Rate")>
    Public Property PickRateId() As Integer
        Get
            Return _pickRateId
        End Get
        Set(ByVal value As Integer)
            _pickRateId = value
        End Set
    End Property


    ''' <summary>
    ''' Like the other ids, the printing and payment filters accept any Integer, with no lookup or
    ''' check against existing records.
    ''' </summary>
    <DisplayName("Printing Station Area")>
    Public Property PrintingStationAreaId() As Integer
        Get
            Return _printingStationAreaId
        End Get
        Set(ByVal value As Integer)
            _printingStationAreaId = value
        End Set
    End Property

    <DisplayName("Payment Pool")>
    Public Property PaymentPoolId() As Integer
        Get
            Return _paymentPoolId
        End Get
        Set(ByVal value As Integer)
            _paymentPoolId = value
        End Set
    End Property

    <DisplayName("Payment Account")>
    Public Property PaymentAccountId() As Integer
        Get
            Return _paymentAccountId
        End Get
        Set(ByVal value As Integer)
            _paymentAccountId = value
        End Set
    End Property


End Class
