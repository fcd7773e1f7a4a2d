' Holds the state for an index listing of TransPallet records: a query passed in through SetData,
' the paging settings, and a set of integer identifiers labelled for display. PaginatedList
' combines the stored query with Page and PageSize each time it is read, so SetData and the paging
' properties need to be assigned before it is read. The identifier properties are plain get/set
' pairs, and nothing in this class applies them to the query.
Imports System.ComponentModel

Public Class TransPalletIndexData

    ''' <summary>
    ''' Storing the IQueryable reference does not run the query. It is only read when PaginatedList
    ''' is built, and it stays Nothing until SetData is called.
    ''' </summary>
    Private _queryableItems As IQueryable(Of TransPallet)
    ''' <summary>
    ''' Replaces any query stored earlier. If PaginatedList is read before this is called, Nothing
    ''' is passed to the PaginatedList constructor.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of TransPallet))
        _queryableItems = queryableItems
    End Sub

    ''' <summary>
    ''' A new PaginatedList is built on every read, from whatever query and paging values are
    ''' current at that moment. Two reads with a change to Page in between therefore give lists for
    ''' different pages.
    ''' </summary>
    Public ReadOnly Property PaginatedList As Torvovia.Core.Helpers.PaginatedList(Of TransPallet)
        Get
            ' GetValueOrDefault turns an unset Page into 0. For example, Page = Nothing with
            ' PageSize = 20 passes (query, 0, 20), while Page = 3 passes (query, 3, 20). How a
            ' page number of 0 is handled is decided by PaginatedList.
            Return New Torvovia.Core.Helpers.PaginatedList(Of TransPallet)(_queryableItems, Me.Page.GetValueOrDefault, Me.PageSize)
        End Get
    End Property

    ''' <summary>
    ''' Nullable, so a page that was never supplied can be told apart from an explicit number until
    ''' PaginatedList reduces it to 0.
    ''' </summary>
    Private _page As Nullable(Of Integer)
    Public Property Page() As Nullable(Of Integer)
        Get
            Return _page
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _page = value
        End Set
    End Property

    ''' <summary>
    ''' A plain Integer with no starting value, so it is 0 until set. That 0, or any negative value
    ''' assigned, is passed straight to PaginatedList because no range check is made here.
    ''' </summary>
    Private _pageSize As Integer
    Public Property PageSize() As Integer
        Get
            Return _pageSize
        End Get
        Set(ByVal value As Integer)
            _pageSize = value
        End Set
    End Property

    ''' <summary>
    ''' Each identifier from here down is a non-nullable Integer, so code reading them cannot tell
    ''' an unset value from an explicit 0.
    ''' </summary>
    Private _transHeaderId As Integer
    ''' <summary>
    ''' DisplayName supplies the label that data-binding and UI frameworks show for the property
    ''' instead of its code name. Changing the string changes only that label, not the property name
    ''' used in code or binding.
    ''' </summary>
    <System.ComponentModel.DisplayName("Trans Header")>
    Public Property TransHeaderId() As Integer
        Get
            Return _transHeaderId
        End Get
        Set(ByVal value As Integer)
            _transHeaderId = value
        End Set
    End Property

    Private _palletId As Integer
    <System.ComponentModel.DisplayName("Pallet")>
    Public Property PalletId() As Integer
        Get
            Return _palletId
        End Get
        Set(ByVal value As Integer)
            _palletId = value
        End Set
    End Property


    ''' <summary>
    ''' Like the other identifiers, the setter stores the value as given, with no validation or
    ''' lookup.
    ''' </summary>
    Private _palletStatusId As Integer
    <System.ComponentModel.DisplayName("Pallet Status")>
    Public Property PalletStatusId() As Integer
        Get
            Return _palletStatusId
        End Get
        Set(ByVal value As Integer)
            _palletStatusId = value
        End Set
    End Property

    Private _palletTypeId As Integer
    <System.ComponentModel.DisplayName("Pallet Type")>
    Public Property PalletTypeId() As Integer
        Get
            Return _palletTypeId
        End Get
        Set(ByVal value As Integer)
            _palletTypeId = value
        End Set
    End Property

    Private _despatchId As Integer
    <System.ComponentModel.DisplayName("Despatch")>
    Public Property DespatchId() As Integer
        Get
            Return _despatchId
        End Get
        Set(ByVal value As Integer)
            _despatchId = value
        End Set
    End Property


    Private _inwardsReceiptId As Integer
    <System.ComponentModel.DisplayName("Inwards Receipt")>
    Public Property InwardsReceiptId() As Integer
        Get
            Return _inwardsReceiptId
        End Get
        Set(ByVal value As Integer)
            _inwardsReceiptId = value
        End Set
    End Property
    Private _facilityId As Integer
    <System.ComponentModel.DisplayName("Facility")>
    Public Property FacilityId() As Integer
        Get
            Return _facilityId
        End Get
        Set(ByVal value As Integer)
            _facilityId = value
        End Set
    End Property
    ''' <summary>
    ''' The location values (room, row, and further down column, height and room area) are
    ''' independent fields. Nothing here links them to one another or checks them against
    ''' FacilityId.
    ''' </summary>
    Private _locationRoomId As Integer
    <System.ComponentModel.DisplayName("Location Room")>
    Public Property LocationRoomId() As Integer
        Get
            Return _locationRoomId
        End Get
        Set(ByVal value As Integer)
            _locationRoomId = value
        End Set
    End Property
    Private _locationRowId As Integer
    <System.ComponentModel.DisplayName("Location Row")>
    Public Property LocationRowId() As Integer
        Get
            Return _locationRowId
        End Get
        Set(ByVal value As Integer)
            _locationRowId = value
        End Set
    End Property

    Private _creditNoteId As Integer
    <System.ComponentModel.DisplayName("Credit Note")>
    Public Property CreditNoteId() As Integer
        Get
            Return _creditNoteId
        End Get
        Set(ByVal value As Integer)
            _creditNoteId = value
        End Set
    End Property

    Private _truckLoadId As Integer
    <System.ComponentModel.DisplayName("Truck Load")>
    Public Property TruckLoadId() As Integer
        Get
            Return _truckLoadId
        End Get
        Set(ByVal value As Integer)
            _truckLoadId = value
        End Set
    End Property

    Private _customerId As Integer
    <System.ComponentModel.DisplayName("Customer")>
    Public Property CustomerId() As Integer
        Get
            Return _customerId
        End Get
        Set(ByVal value As Integer)
            _customerId = value
        End Set
    End Property

    Private _orderId As Integer
    <System.ComponentModel.DisplayName("Order")>
    Public Property OrderId() As Integer
        Get
            Return _orderId
        End Get
        Set(ByVal value As Integer)
            _orderId = value
        End Set
    End Property

    Private _marketId As Integer
    <System.ComponentModel.DisplayName("Market")>
    Public Property MarketId() As Integer
        Get
            Return _marketId
        End Get
        Set(ByVal value As Integer)
            _marketId = value
        End Set
    End Property

    Private _temperatureTypeId As Integer
    <System.ComponentModel.DisplayName("Temperature Type")>
    Public Property TemperatureTypeId() As Integer
        Get
            Return _temperatureTypeId
        End Get
        Set(ByVal value As Integer)
            _temperatureTypeId = value
        End Set
    End Property


    Private _palletIndicatorId As Integer
    <System.ComponentModel.DisplayName("Pallet Indicator")>
    Public Property PalletIndicatorId() As Integer
        Get
            Return _palletIndicatorId
        End Get
        Set(ByVal value As Integer)
            _palletIndicatorId = value
        End Set
    End Property

    Private _palletTreatmentId As Integer
    <System.ComponentModel.DisplayName("Pallet Treatment")>
    Public Property PalletTreatmentId() As Integer
        Get
            Return _palletTreatmentId
        End Get
        Set(ByVal value As Integer)
            _palletTreatmentId = value
        End Set
    End Property

    ''' <summary>
    ''' Column is declared apart from the room and row values above, but it follows the same
    ''' backing-field pattern and also defaults to 0.
    ''' </summary>
    Private _locationColumnId As Integer
    <System.ComponentModel.DisplayName("Location Column")>
    Public Property LocationColumnId() As Integer
        Get
            Return _locationColumnId
        End Get
        Set(ByVal value As Integer)
            _locationColumnId = value
        End Set
    End Property
    Private _locationHeightId As Integer
    <System.ComponentModel.DisplayName("Location Height")>
    Public Property LocationHeightId() As Integer
        Get
            Return _locationHeightId
        End Get
        Set(ByVal value As Integer)
            _locationHeightId = value
        End Set
    End Property

    ''' <summary>
    ''' Room area is kept separately from LocationRoomId. Setting one does not change or clear the
    ''' other.
    ''' </summary>
    Private _locationRoomAreaId As Integer
    <System.ComponentModel.DisplayName("Location Room Area")>
    Public Property LocationRoomAreaId() As Integer
        Get
            Return _locationRoomAreaId
        End Get
        Set(ByVal value As Integer)
            _locationRoomAreaId = value
        End Set
    End Property

    Private _harvestEventId As Integer
    <System.ComponentModel.DisplayName("Harvest Event")>
    Public Property HarvestEventId() As Integer
        Get
            Return _harvestEventId
        End Get
        Set(ByVal value As Integer)
            _harvestEventId = value
        End Set
    End Property

    Private _storageTypeId As Integer
    <System.ComponentModel.DisplayName("Storage Type")>
    Public Property StorageTypeId() As Integer
        Get
            Return _storageTypeId
        End Get
        Set(ByVal value As Integer)
            _storageTypeId = value
        End Set
    End Property

    Private _pickTypeId As Integer
    <System.ComponentModel.DisplayName("Pick Type")>
    Public Property PickTypeId() As Integer
        Get
            Return _pickTypeId
        End Get
        Set(ByVal value As Integer)
            _pickTypeId = value
        End Set
    End Property

    ''' <summary>
    ''' This is the last identifier property. A new one added to the class would follow the same
    ''' backing field, DisplayName and get/set pattern. It would not affect PaginatedList unless the
    ''' query passed to SetData already uses it.
    ''' </summary>
    Private _debitNoteId As Integer
    <System.ComponentModel.DisplayName("Debit Note")>
    Public Property DebitNoteId() As Integer
        Get
            Return _debitNoteId
        End Get
        Set(ByVal value As Integer)
            _debitNoteId = value
        End Set
    End Property

End Class
