' Holds a query of TransPack items together with paging settings, a set of integer identifiers and
' one Boolean flag, each labelled for display through DisplayName. Callers hand the query in
' through SetData, set Page and PageSize, and then read PaginatedList, which wraps the stored
' query with those two values at the moment of reading. The identifier and flag properties only
' store and return what they are given, and nothing in this class reads them. Every identifier
' starts at zero and FairTrade at False until set.
Imports System.ComponentModel
Imports Torvovia.Core.Helpers

Public Class TransPackIndexData
    ''' <summary>
    ''' Stays Nothing until SetData is called, and PaginatedList passes it on as it is, so SetData
    ''' has to come before the first read of PaginatedList.
    ''' </summary>
    Private _queryableItems As IQueryable(Of TransPack)
    ''' <summary>
    ''' Only keeps the reference. Assigning an IQueryable does not run the query, and calling this
    ''' again replaces the query that later reads of PaginatedList use.
    ''' </summary>
    Public Overloads Sub SetData(ByVal queryableItems As IQueryable(Of TransPack))
        _queryableItems = queryableItems
    End Sub
    ''' <summary>
    ''' Builds a new PaginatedList on every read instead of caching one, so a change to Page or
    ''' PageSize, or a new SetData call, takes effect on the next read. A Nothing Page becomes 0
    ''' through GetValueOrDefault, so Page = Nothing with PageSize = 20 passes 0 and 20 to the
    ''' constructor.
    ''' </summary>
    Public ReadOnly Property PaginatedList() As PaginatedList(Of TransPack)
        Get
            Return New PaginatedList(Of TransPack)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property
    ''' <summary>
    ''' Nullable, so "no page chosen" can be told apart from an explicit page number here, while
    ''' PaginatedList still receives 0 for Nothing.
    ''' </summary>
    Public Property Page As Integer?
    ''' <summary>
    ''' Defaults to 0 when never set, and that 0 is passed straight through to PaginatedList with no
    ''' adjustment.
    ''' </summary>
    Public Property PageSize As Integer
    ''' <summary>
    ''' Backing field for TransHeaderId. The explicit properties below and the auto-properties from
    ''' DespatchPackId onward all store and return the value with no checks, so 0 means both "unset"
    ''' and "set to 0".
    ''' </summary>
    Private _transHeaderId As Integer
    ''' <summary>
    ''' DisplayName comes from System.ComponentModel and supplies the label that components reading
    ''' DisplayNameAttribute show in place of the property name.
    ''' </summary>
    <DisplayName("Trans Header")>
    Public Property TransHeaderId() As Integer
        Get
            Return _transHeaderId
        End Get
        Set(ByVal value As integer)
            _transHeaderId = value
        End Set
    End Property

    Private _packId As Integer
    <DisplayName("Pack")>
    Public Property PackId() As Integer
        Get
            Return _packId
        End Get
        Set(ByVal value As integer)
            _packId = value
        End Set
    End Property

    Private _plantingId As Integer
    <DisplayName("Planting")>
    Public Property PlantingId() As Integer
        Get
            Return _plantingId
        End Get
        Set(ByVal value As integer)
            _plantingId = value
        End Set
    End Property

    Private _packrunId As Integer
    <DisplayName("Packrun")>
    Public Property PackrunId() As Integer
        Get
            Return _packrunId
        End Get
        Set(ByVal value As integer)
            _packrunId = value
        End Set
    End Property

    Private _productId As Integer
    <DisplayName("Product")>
    Public Property ProductId() As Integer
        Get
            Return _productId
        End Get
        Set(ByVal value As integer)
            _productId = value
        End Set
    End Property

    Private _palletId As Integer
    <DisplayName("Pallet")>
    Public Property PalletId() As Integer
        Get
            Return _palletId
        End Get
        Set(ByVal value As integer)
            _palletId = value
        End Set
    End Property

    Private _packStatusId As Integer
    <DisplayName("Pack Status")>
    Public Property PackStatusId() As Integer
        Get
            Return _packStatusId
        End Get
        Set(ByVal value As integer)
            _packStatusId = value
        End Set
    End Property

    Private _packJobId As Integer
    <DisplayName("Pack Job")>
    Public Property PackJobId() As Integer
        Get
            Return _packJobId
        End Get
        Set(ByVal value As integer)
            _packJobId = value
        End Set
    End Property

    Private _orderId As Integer
    <DisplayName("Order")>
    Public Property OrderId() As Integer
        Get
            Return _orderId
        End Get
        Set(ByVal value As integer)
            _orderId = value
        End Set
    End Property

    Private _despatchStatusId As Integer
    <DisplayName("Despatch Status")>
    Public Property DespatchStatusId() As Integer
        Get
            Return _despatchStatusId
        End Get
        Set(ByVal value As integer)
            _despatchStatusId = value
        End Set
    End Property

    Private _entityAddressId As Integer
    <DisplayName("Entity Address")>
    Public Property EntityAddressId() As Integer
        Get
            Return _entityAddressId
        End Get
        Set(ByVal value As integer)
            _entityAddressId = value
        End Set
    End Property

    Private _despatchId As Integer
    <DisplayName("Despatch")>
    Public Property DespatchId() As Integer
        Get
            Return _despatchId
        End Get
        Set(ByVal value As integer)
            _despatchId = value
        End Set
    End Property

    Private _reasonForLossId As Integer
    <DisplayName("Reason For Loss")>
    Public Property ReasonForLossId() As Integer
        Get
            Return _reasonForLossId
        End Get
        Set(ByVal value As integer)
            _reasonForLossId = value
        End Set
    End Property

    Private _supplierId As Integer
    <DisplayName("Supplier")>
    Public Property SupplierId() As Integer
        Get
            Return _supplierId
        End Get
        Set(ByVal value As integer)
            _supplierId = value
        End Set
    End Property

    Private _batchId As Integer
    <DisplayName("Batch")>
    Public Property BatchId() As Integer
        Get
            Return _batchId
        End Get
        Set(ByVal value As integer)
            _batchId = value
        End Set
    End Property

    Private _facilityId As Integer
    <DisplayName("Facility")>
    Public Property FacilityId() As Integer
        Get
            Return _facilityId
        End Get
        Set(ByVal value As integer)
            _facilityId = value
        End Set
    End Property

    Private _inwardsReceiptId As Integer
    <DisplayName("Inwards Receipt")>
    Public Property InwardsReceiptId() As Integer
        Get
            Return _inwardsReceiptId
        End Get
        Set(ByVal value As integer)
            _inwardsReceiptId = value
        End Set
    End Property

    ''' <summary>
    ''' From here on the properties are auto-implemented, with compiler-supplied backing fields, but
    ''' they behave the same as the explicit ones above.
    ''' </summary>
    <DisplayName("Despatch Pack")>
    Public Property DespatchPackId As Integer


    <DisplayName("Credit Note")>
    Public Property CreditNoteId As Integer

    <DisplayName("Rework Run Pack")>
    Public Property ReworkRunPackId As Integer

    <DisplayName("Rework Result")>
    Public Property ReworkResultId As Integer

    <DisplayName("Rework Run")>
    Public Property ReworkRunId As Integer

    <DisplayName("Customer")>
    Public Property CustomerId As Integer

    <DisplayName("Packrun Qc Lot")>
    Public Property PackrunQcLotId As Integer

    <DisplayName("Packrun Charge Type")>
    Public Property PackrunChargeTypeId As Integer

    <DisplayName("Picker")>
    Public Property PickerId As Integer

    <DisplayName("TempPallet")>
    Public Property TempPalletId As Integer

    <DisplayName("DebitNote")>
    Public Property DebitNoteId As Integer

    ''' <summary>
    ''' This is the only Boolean among these properties. It reads False until assigned, so an unset
    ''' flag cannot be told apart from an explicit False.
    ''' </summary>
    <DisplayName("FairTrade")>
    Public Property FairTrade As Boolean

    <DisplayName("PrintingStationArea")>
    Public Property PrintingStationAreaId As Integer

    <DisplayName("FieldPackQuality")>
    Public Property FieldPackQualityId As Integer

    <DisplayName("OldFieldPackQuality")>
    Public Property OldFieldPackQualityId As Integer

    <DisplayName("OldPackRate")>
    Public Property OldPickRateId As Integer

    ''' <summary>
    ''' Like every Integer property in this class, it reads 0 until something assigns it.
    ''' </summary>
    <DisplayName("PickRate")>
    Public Property pickrateId As Integer

End Class
