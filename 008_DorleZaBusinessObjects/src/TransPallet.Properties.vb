' Exposes one [dbo].[TransPallet] data row as typed properties and turns each foreign-key column
' into a related business object that is loaded only when first needed. Scalar properties read and
' write mDataRow by column name. Only the optional text and date columns are guarded against
' DBNull. Each related-object property keeps one cached instance built with this object's mSysArgs
' and mDbTransaction, so related lookups run inside the same database transaction. Every read
' checks the cache against the current key column, so after an Id property changes, the next
' access of its object follows the new key with no explicit reload.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Linq.Expressions
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Partial Public Class TransPallet
  Inherits BaseBusinessClass
  Implements Interfaces.IBulkTransactionClass

#Region "Members"

#End Region

#Region "Properties"

  ''' <summary>
  ''' Returns the inwards receipt whose ID matches InwardsReceiptId, reusing one cached instance and
  ''' reloading it only when the key no longer matches.
  ''' </summary>
  Public ReadOnly Property InwardsReceipt() As InwardsReceipt
    Get
      ' The first access builds the object on the shared transaction and puts it in new-record
      ' mode before the key comparison below.
      If _inwardsReceipt Is Nothing Then
        _inwardsReceipt = New InwardsReceipt(mSysArgs, mDbTransaction)
        _inwardsReceipt.AddNew()
      End If
      With _inwardsReceipt
        ' The comparison runs on every read. If InwardsReceiptId moves from 12 to 15, the next
        ' read opens record 15 into the same instance. An unchanged key returns the cached object
        ' without calling OpenRecord.
        If .ID <> InwardsReceiptId Then
          ' A key of -1 is treated as "no linked receipt", so a blank new record is returned
          ' instead of a lookup.
          If InwardsReceiptId = -1 Then
            .AddNew()
          Else
            ' Any status other than OK counts as a failure, whatever the other status values are.
            Dim result As IMethodResult = .OpenRecord(InwardsReceiptId)
            If result.Result <> IMethodResult.MethodResultStatus.OK Then
              ' The cache is cleared before throwing, so the next read builds a fresh object
              ' instead of reusing the instance whose open failed.
              _inwardsReceipt = Nothing
              ' The message joins the related class's readable name with the error text reported
              ' by OpenRecord.
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
            End If
          End If
        End If
      End With
      Return _inwardsReceipt
    End Get
  End Property

  ''' <summary>
  ''' Backed by the FacilityId column. Required and UIHint supply the validation message and the
  ''' editor hint for this key.
  ''' </summary>
  <DisplayName("Facility")>
  <RadPropertyKey("[dbo].[TransPallet]", "FacilityId")>
  <Required(ErrorMessage:="Facility is required")>
  <UIHint("DDLFacilitys")>
  <RadListFilterAttribute(True, 0)>
  Public Property FacilityId() As Integer
    Get
      ' Read straight from the row with no DBNull check, so the column must hold a value. The
      ' stored object is converted to Integer on return.
      Return mDataRow("FacilityId")
    End Get
    Set(ByVal value As Integer)
      ' Writing a new key does not touch the cached Facility. The Facility property notices the
      ' mismatch on its next read.
      mDataRow("FacilityId") = value
    End Set
  End Property

  ''' <summary>
  ''' Follows the same rules as InwardsReceipt, keyed on FacilityId: -1 gives a blank Facility, a
  ''' key that differs from the cached ID is opened, and a failed open clears the cache and throws
  ''' ApplicationException.
  ''' </summary>
  Public ReadOnly Property Facility() As Facility
    Get
      If _facility Is Nothing Then
        _facility = New Facility(mSysArgs, mDbTransaction)
        _facility.AddNew()
      End If
      With _facility
        ' If the cached Facility has ID 4 and FacilityId is still 4, no database call is made.
        If .ID <> FacilityId Then
          If FacilityId = -1 Then
            .AddNew()
          Else
            Dim result As IMethodResult = .OpenRecord(FacilityId)
            If result.Result <> IMethodResult.MethodResultStatus.OK Then
              _facility = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
            End If
          End If
        End If
      End With
      Return _facility
    End Get
  End Property

  ''' <summary>
  ''' Unlike most key properties in this class, this one carries no UIHint or
  ''' RadListFilterAttribute.
  ''' </summary>
  <DisplayName("Tipped Packrun")>
  <RadPropertyKey("[dbo].[TransPallet]", "TippedPackrunId")>
  <Required(ErrorMessage:="Tipped Packrun is required")>
  Public Property TippedPackrunId() As Integer
    Get
      Return mDataRow("TippedPackrunId")
    End Get
    Set(ByVal value As Integer)
      mDataRow("TippedPackrunId") = value
    End Set
  End Property

  ''' <summary>
  ''' Returns a Packrun, not a type named after the property, and it is keyed on TippedPackrunId.
  ''' </summary>
  Public ReadOnly Property TippedPackrun() As Packrun
    Get
      If _tippedPackrun Is Nothing Then
        _tippedPackrun = New Packrun(mSysArgs, mDbTransaction)
        _tippedPackrun.AddNew()
      End If
      With _tippedPackrun
        ' Setting TippedPackrunId to -1 after a packrun was loaded makes the next read reset the
        ' cached instance with AddNew.
        If .ID <> TippedPackrunId Then
          If TippedPackrunId = -1 Then
            .AddNew()
          Else
            Dim result As IMethodResult = .OpenRecord(TippedPackrunId)
            If result.Result <> IMethodResult.MethodResultStatus.OK Then
              _tippedPackrun = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
            End If
          End If
        End If
      End With
      Return _tippedPackrun
    End Get
  End Property

  ''' <summary>
  ''' StringLength(50) is checked by validation, not here. The setter stores longer values without
  ''' cutting them.
  ''' </summary>
  <DisplayName("Full Pallet Number")>
  <RadPropertyKey("[dbo].[TransPallet]", "FullPalletNumber")>
  <StringLength(50)>
  <Required(ErrorMessage:="Full Pallet Number is required")>
  Public Property FullPalletNumber() As String
    Get
      Return mDataRow("FullPalletNumber")
    End Get
    Set(ByVal value As String)
      ' Leading and trailing spaces are removed before storing, so "  P001 " is saved as "P001".
      ' The Visual Basic Trim function turns Nothing into an empty string.
      mDataRow("FullPalletNumber") = Trim(value)
    End Set
  End Property

  ''' <summary>
  ''' Stored on its own. Nothing in this class ties this flag to MixedMaterial.
  ''' </summary>
  <DisplayName("Allow Mixed Material")>
  <RadPropertyKey("[dbo].[TransPallet]", "AllowMixedMaterial")>
  <UIHint("CheckBox")>
  Public Property AllowMixedMaterial() As Boolean
    Get
      Return mDataRow("AllowMixedMaterial")
    End Get
    Set(ByVal value As Boolean)
      mDataRow("AllowMixedMaterial") = value
    End Set
  End Property

  <DisplayName("Mixed Material")>
  <RadPropertyKey("[dbo].[TransPallet]", "MixedMaterial")>
  <UIHint("CheckBox")>
  Public Property MixedMaterial() As Boolean
    Get
      ' Boolean columns are converted directly with no DBNull check, so the row must already hold
      ' True or False.
      Return mDataRow("MixedMaterial")
    End Get
    Set(ByVal value As Boolean)
      mDataRow("MixedMaterial") = value
    End Set
  End Property

  ''' <summary>
  ''' Key for the LocationRoom property below. LocationRowId is a separate column, and nothing here
  ''' checks that the row belongs to the room.
  ''' </summary>
  <DisplayName("Location Room")>
  <RadPropertyKey("[dbo].[TransPallet]", "LocationRoomId")>
  <Required(ErrorMessage:="Location Room is required")>
  <UIHint("DDLLocationRooms")>
  <RadListFilterAttribute(True, 0)>
  Public Property LocationRoomId() As Integer
    Get
      Return mDataRow("LocationRoomId")
    End Get
    Set(ByVal value As Integer)
      mDataRow("LocationRoomId") = value
    End Set
  End Property

  ''' <summary>
  ''' Loaded lazily from LocationRoomId on the shared transaction: -1 gives a blank LocationRoom,
  ''' and a failed open clears the cache and throws.
  ''' </summary>
  Public ReadOnly Property LocationRoom() As LocationRoom
    Get
      If _locationRoom Is Nothing Then
        _locationRoom = New LocationRoom(mSysArgs, mDbTransaction)
        _locationRoom.AddNew()
      End If
      With _locationRoom
        ' LocationRoom and LocationRow each keep their own cache, so changing one key reloads only
        ' that object.
        If .ID <> LocationRoomId Then
          If LocationRoomId = -1 Then
            .AddNew()
          Else
            Dim result As IMethodResult = .OpenRecord(LocationRoomId)
            If result.Result <> IMethodResult.MethodResultStatus.OK Then
              _locationRoom = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
            End If
          End If
        End If
      End With
      Return _locationRoom
    End Get
  End Property

  ''' <summary>
  ''' Key for the LocationRow property below. The value is stored as given, with no range check.
  ''' </summary>
  <DisplayName("Location Row")>
  <RadPropertyKey("[dbo].[TransPallet]", "LocationRowId")>
  <Required(ErrorMessage:="Location Row is required")>
  <UIHint("DDLLocationRows")>
  <RadListFilterAttribute(True, 0)>
  Public Property LocationRowId() As Integer
    Get
      Return mDataRow("LocationRowId")
    End Get
    Set(ByVal value As Integer)
      mDataRow("LocationRowId") = value
    End Set
  End Property

  ''' <summary>
  ''' Loaded lazily from LocationRowId by the same compare, open or reset steps as the other
  ''' related-object properties.
  ''' </summary>
  Public ReadOnly Property LocationRow() As LocationRow
    Get
      If _locationRow Is Nothing Then
        _locationRow = New LocationRow(mSysArgs, mDbTransaction)
        _locationRow.AddNew()
      End If
      With _locationRow
        If .ID <> LocationRowId Then
          If LocationRowId = -1 Then
            .AddNew()
          Else
            Dim result As IMethodResult = .OpenRecord(LocationRowId)
            If result.Result <> IMethodResult.MethodResultStatus.OK Then
              _locationRow = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
            End If
          End If
        End If
      End With
      Return _locationRow
    End Get
  End Property

  ''' <summary>
  ''' Key for the CreditNote property below. It is marked Required like the other key columns.
  ''' </summary>
  <DisplayName("Credit Note")>
  <RadPropertyKey("[dbo].[TransPallet]", "CreditNoteId")>
  <Required(ErrorMessage:="Credit Note is required")>
  <UIHint("DDLCreditNotes")>
  <RadListFilterAttribute(True, 0)>
  Public Property CreditNoteId() As Integer
    Get
      Return mDataRow("CreditNoteId")
    End Get
    Set(ByVal value As Integer)
      mDataRow("CreditNoteId") = value
    End Set
  End Property

  ''' <summary>
  ''' Opens the CreditNote matching CreditNoteId when the cached ID differs, and returns a blank new
  ''' record for -1.
  ''' </summary>
  Public ReadOnly Property CreditNote() As CreditNote
    Get
      If _creditNote Is Nothing Then
        _creditNote = New CreditNote(mSysArgs, mDbTransaction)
        _creditNote.AddNew()
      End If
      With _creditNote
        If .ID <> CreditNoteId Then
          If CreditNoteId = -1 Then
            .AddNew()
          Else
            Dim result As IMethodResult = .OpenRecord(CreditNoteId)
            ' On failure the exception ends the getter, so callers never receive a CreditNote
            ' whose open failed.
            If result.Result <> IMethodResult.MethodResultStatus.OK Then
              _creditNote = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
            End If
          End If
        End If
      End With
      Return _creditNote
    End Get
  End Property

  ''' <summary>
  ''' Key for the TruckLoad property below. TruckLoadPosition is stored separately.
  ''' </summary>
  <DisplayName("Truck Load")>
  <RadPropertyKey("[dbo].[TransPallet]", "TruckLoadId")>
  <Required(ErrorMessage:="Truck Load is required")>
  <UIHint("DDLTruckLoads")>
  <RadListFilterAttribute(True, 0)>
  Public Property TruckLoadId() As Integer
    Get
      Return mDataRow("TruckLoadId")
    End Get
    Set(ByVal value As Integer)
      mDataRow("TruckLoadId") = value
    End Set
  End Property

  ''' <summary>
  ''' Loaded lazily from TruckLoadId. A failed open clears the cache, so the next read retries from
  ''' a new TruckLoad instance.
  ''' </summary>
  Public ReadOnly Property TruckLoad() As TruckLoad
    Get
      If _truckLoad Is Nothing Then
        _truckLoad = New TruckLoad(mSysArgs, mDbTransaction)
        _truckLoad.AddNew()
      End If
      With _truckLoad
        If .ID <> TruckLoadId Then
          If TruckLoadId = -1 Then
            .AddNew()
          Else
            Dim result As IMethodResult = .OpenRecord(TruckLoadId)
            If result.Result <> IMethodResult.MethodResultStatus.OK Then
              _truckLoad = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
            End If
          End If
        End If
      End With
      Return _truckLoad
    End Get
  End Property

  ''' <summary>
  ''' The display format shows day, month and two-digit year separated by slashes. The stored value
  ''' keeps the full date and time.
  ''' </summary>
  <DisplayName("Loaded Date")>
  <RadPropertyKey("[dbo].[TransPallet]", "LoadedDate")>
  <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  <Required(ErrorMessage:="Loaded Date is required")>
  Public Property LoadedDate() As Date
    Get
      ' No DBNull check here, unlike DespatchDate, so this column must hold a date whenever it is
      ' read.
      Return mDataRow("LoadedDate")
    End Get
    Set(ByVal value As Date)
      mDataRow("LoadedDate") = value
    End Set
  End Property

  ''' <summary>
  ''' Plain integer column with no range or uniqueness check in this class.
  ''' </summary>
  <DisplayName("Truck Load Position")>
  <RadPropertyKey("[dbo].[TransPallet]", "TruckLoadPosition")>
  <Required(ErrorMessage:="Truck Load Position is required")>
  Public Property TruckLoadPosition() As Integer
    Get
      Return mDataRow("TruckLoadPosition")
    End Get
    Set(ByVal value As Integer)
      mDataRow("TruckLoadPosition") = value
    End Set
  End Property

  ''' <summary>
  ''' Key for the Customer property below.
  ''' </summary>
  <DisplayName("Customer")>
  <RadPropertyKey("[dbo].[TransPallet]", "CustomerId")>
  <Required(ErrorMessage:="Customer is required")>
  <UIHint("DDLCustomers")>
  <RadListFilterAttribute(True, 0)>
  Public Property CustomerId() As Integer
    Get
      Return mDataRow("CustomerId")
    End Get
    Set(ByVal value As Integer)
      mDataRow("CustomerId") = value
    End Set
  End Property

  ''' <summary>
  ''' Loaded lazily from CustomerId on the shared transaction, with the same -1 and failure handling
  ''' as the other related objects.
  ''' </summary>
  Public ReadOnly Property Customer() As Customer
    Get
      If _customer Is Nothing Then
        _customer = New Customer(mSysArgs, mDbTransaction)
        _customer.AddNew()
      End If
      With _customer
        If .ID <> CustomerId Then
          If CustomerId = -1 Then
            .AddNew()
          Else
            Dim result As IMethodResult = .OpenRecord(CustomerId)
            If result.Result <> IMethodResult.MethodResultStatus.OK Then
              _customer = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
            End If
          End If
        End If
      End With
      Return _customer
    End Get
  End Property

  ''' <summary>
  ''' Key for the Order property below. It is stored independently of CustomerId, and nothing here
  ''' checks that the two agree.
  ''' </summary>
  <DisplayName("Order")>
  <RadPropertyKey("[dbo].[TransPallet]", "OrderId")>
  <Required(ErrorMessage:="Order is required")>
  <UIHint("DDLOrders")>
  <RadListFilterAttribute(True, 0)>
  Public Property OrderId() As Integer
    Get
      Return mDataRow("OrderId")
    End Get
    Set(ByVal value As Integer)
      mDataRow("OrderId") = value
    End Set
  End Property

  ''' <summary>
  ''' Opens the Order matching OrderId when the cached ID differs. A failed open clears the cache
  ''' before the exception is raised.
  ''' </summary>
  Public ReadOnly Property Order() As Order
    Get
      If _order Is Nothing Then
        _order = New Order(mSysArgs, mDbTransaction)
        _order.AddNew()
      End If
      With _order
        If .ID <> OrderId Then
          If OrderId = -1 Then
            .AddNew()
          Else
            Dim result As IMethodResult = .OpenRecord(OrderId)
            If result.Result <> IMethodResult.MethodResultStatus.OK Then
              _order = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
            End If
          End If
        End If
      End With
      Return _order
    End Get
  End Property

  ''' <summary>
  ''' Flag column read and written directly. This class attaches no other behaviour to it.
  ''' </summary>
  <DisplayName("Partial Return")>
  <RadPropertyKey("[dbo].[TransPallet]", "PartialReturn")>
  <UIHint("CheckBox")>
  Public Property PartialReturn() As Boolean
    Get
      Return mDataRow("PartialReturn")
    End Get
    Set(ByVal value As Boolean)
      mDataRow("PartialReturn") = value
    End Set
  End Property

  ''' <summary>
  ''' Key for the Market property below.
  ''' </summary>
  <DisplayName("Market")>
  <RadPropertyKey("[dbo].[TransPallet]", "MarketId")>
  <Required(ErrorMessage:="Market is required")>
  <UIHint("DDLMarkets")>
  <RadListFilterAttribute(True, 0)>
  Public Property MarketId() As Integer
    Get
      Return mDataRow("MarketId")
    End Get
    Set(ByVal value As Integer)
      mDataRow("MarketId") = value
    End Set
  End Property

  ''' <summary>
  ''' Loaded lazily from MarketId. A key of -1 yields a blank Market, not a failed lookup.
  ''' </summary>
  Public ReadOnly Property Market() As Market
    Get
      If _market Is Nothing Then
        _market = New Market(mSysArgs, mDbTransaction)
        _market.AddNew()
      End If
      With _market
        If .ID <> MarketId Then
          If MarketId = -1 Then
            .AddNew()
          Else
            Dim result As IMethodResult = .OpenRecord(MarketId)
            If result.Result <> IMethodResult.MethodResultStatus.OK Then
              _market = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
            End If
          End If
        End If
      End With
      Return _market
    End Get
  End Property

  ''' <summary>
  ''' Stored flag only. Any skipping of validation would be done by code that reads this value, not
  ''' by this property.
  ''' </summary>
  <DisplayName("Skip Receipt Validation")>
  <RadPropertyKey("[dbo].[TransPallet]", "SkipReceiptValidation")>
  <UIHint("CheckBox")>
  Public Property SkipReceiptValidation() As Boolean
    Get
      Return mDataRow("SkipReceiptValidation")
    End Get
    Set(ByVal value As Boolean)
      mDataRow("SkipReceiptValidation") = value
    End Set
  End Property

  ''' <summary>
  ''' Stored as a Decimal in the Weight column and returned by direct conversion, with no DBNull
  ''' check.
  ''' </summary>
  <DisplayName("Weight")>
  <RadPropertyKey("[dbo].[TransPallet]", "Weight")>
  <StringLength(12)>
  <Required(ErrorMessage:="Weight is required")>
  Public Property Weight() As Decimal
    Get
      Return mDataRow("Weight")
    End Get
    Set(ByVal value As Decimal)
      mDataRow("Weight") = value
    End Set
  End Property

  ''' <summary>
  ''' Key for the TemperatureType property below. The free-text reading is kept separately in
  ''' PalletTemperatureValue.
  ''' </summary>
  <DisplayName("Temperature Type")>
  <RadPropertyKey("[dbo].[TransPallet]", "TemperatureTypeId")>
  <Required(ErrorMessage:="Temperature Type is required")>
  <UIHint("DDLTemperatureTypes")>
  <RadListFilterAttribute(True, 0)>
  Public Property TemperatureTypeId() As Integer
    Get
      Return mDataRow("TemperatureTypeId")
    End Get
    Set(ByVal value As Integer)
      mDataRow("TemperatureTypeId") = value
    End Set
  End Property

  ''' <summary>
  ''' Opens the TemperatureType matching TemperatureTypeId when the cached ID differs, and returns a
  ''' blank new record for -1.
  ''' </summary>
  Public ReadOnly Property TemperatureType() As TemperatureType
    Get
      If _temperatureType Is Nothing Then
        _temperatureType = New TemperatureType(mSysArgs, mDbTransaction)
        _temperatureType.AddNew()
      End If
      With _temperatureType
        If .ID <> TemperatureTypeId Then
          If TemperatureTypeId = -1 Then
            .AddNew()
          Else
            Dim result As IMethodResult = .OpenRecord(TemperatureTypeId)
            If result.Result <> IMethodResult.MethodResultStatus.OK Then
              _temperatureType = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
            End If
          End If
        End If
      End With
      Return _temperatureType
    End Get
  End Property

  ''' <summary>
  ''' This optional text column has no Required attribute, so its getter must handle DBNull.
  ''' </summary>
  <DisplayName("Pallet Temperature Value")>
  <RadPropertyKey("[dbo].[TransPallet]", "PalletTemperatureValue")>
  <StringLength(50)>
  Public Property PalletTemperatureValue() As String
    Get
      ' A DBNull column is returned as an empty string, so callers never see DBNull and need no
      ' null check.
      If IsDBNull(mDataRow("PalletTemperatureValue")) Then
        Return String.Empty
      Else
        Return mDataRow("PalletTemperatureValue")
      End If
    End Get
    Set(ByVal value As String)
      ' The value is trimmed before storing, so a blank reading saved as "  " reads back as an
      ' empty string.
      mDataRow("PalletTemperatureValue") = Trim(value)
    End Set
  End Property

  ''' <summary>
  ''' Key for the PalletIndicator property below.
  ''' </summary>
  <DisplayName("Pallet Indicator")>
  <RadPropertyKey("[dbo].[TransPallet]", "PalletIndicatorId")>
  <Required(ErrorMessage:="Pallet Indicator is required")>
  <UIHint("DDLPalletIndicators")>
  <RadListFilterAttribute(True, 0)>
  Public Property PalletIndicatorId() As Integer
    Get
      Return mDataRow("PalletIndicatorId")
    End Get
    Set(ByVal value As Integer)
      mDataRow("PalletIndicatorId") = value
    End Set
  End Property

  ''' <summary>
  ''' Loaded lazily from PalletIndicatorId. A failed open throws an ApplicationException carrying
  ''' the OpenRecord error text.
  ''' </summary>
  Public ReadOnly Property PalletIndicator() As PalletIndicator
    Get
      If _palletIndicator Is Nothing Then
        _palletIndicator = New PalletIndicator(mSysArgs, mDbTransaction)
        _palletIndicator.AddNew()
      End If
      With _palletIndicator
        If .ID <> PalletIndicatorId Then
          If PalletIndicatorId = -1 Then
            .AddNew()
          Else
            Dim result As IMethodResult = .OpenRecord(PalletIndicatorId)
            If result.Result <> IMethodResult.MethodResultStatus.OK Then
              _palletIndicator = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
            End If
          End If
        End If
      End With
      Return _palletIndicator
    End Get
  End Property

  ''' <summary>
  ''' Key for the PalletTreatment property below.
  ''' </summary>
  <DisplayName("Pallet Treatment")>
  <RadPropertyKey("[dbo].[TransPallet]", "PalletTreatmentId")>
  <Required(ErrorMessage:="Pallet Treatment is required")>
  <UIHint("DDLPalletTreatments")>
  <RadListFilterAttribute(True, 0)>
  Public Property PalletTreatmentId() As Integer
    Get
      Return mDataRow("PalletTreatmentId")
    End Get
    Set(ByVal value As Integer)
      mDataRow("PalletTreatmentId") = value
    End Set
  End Property

  ''' <summary>
  ''' Loaded lazily from PalletTreatmentId, reusing the cached instance while the ID still matches.
  ''' </summary>
  Public ReadOnly Property PalletTreatment() As PalletTreatment
    Get
      If _palletTreatment Is Nothing Then
        _palletTreatment = New PalletTreatment(mSysArgs, mDbTransaction)
        _palletTreatment.AddNew()
      End If
      With _palletTreatment
        If .ID <> PalletTreatmentId Then
          If PalletTreatmentId = -1 Then
            .AddNew()
          Else
            Dim result As IMethodResult = .OpenRecord(PalletTreatmentId)
            If result.Result <> IMethodResult.MethodResultStatus.OK Then
              _palletTreatment = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
            End If
          End If
        End If
      End With
      Return _palletTreatment
    End Get
  End Property

  ''' <summary>
  ''' Key for the HarvestEvent property below.
  ''' </summary>
  <DisplayName("Harvest Event")>
  <RadPropertyKey("[dbo].[TransPallet]", "HarvestEventId")>
  <Required(ErrorMessage:="Harvest Event is required")>
  <UIHint("DDLHarvestEvents")>
  <RadListFilterAttribute(True, 0)>
  Public Property HarvestEventId() As Integer
    Get
      Return mDataRow("HarvestEventId")
    End Get
    Set(ByVal value As Integer)
      mDataRow("HarvestEventId") = value
    End Set
  End Property

  ''' <summary>
  ''' Loaded lazily from HarvestEventId. Changing the key makes the next read reopen or reset the
  ''' same cached object.
  ''' </summary>
  Public ReadOnly Property HarvestEvent() As HarvestEvent
    Get
      If _harvestEvent Is Nothing Then
        _harvestEvent = New HarvestEvent(mSysArgs, mDbTransaction)
        _harvestEvent.AddNew()
      End If
      With _harvestEvent
        If .ID <> HarvestEventId Then
          If HarvestEventId = -1 Then
            .AddNew()
          Else
            Dim result As IMethodResult = .OpenRecord(HarvestEventId)
            If result.Result <> IMethodResult.MethodResultStatus.OK Then
              _harvestEvent = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
            End If
          End If
        End If
      End With
      Return _harvestEvent
    End Get
  End Property

  ''' <summary>
  ''' Key for the StorageType property below.
  ''' </summary>
  <DisplayName("Storage Type")>
  <RadPropertyKey("[dbo].[TransPallet]", "StorageTypeId")>
  <Required(ErrorMessage:="Storage Type is required")>
  <UIHint("DDLStorageTypes")>
  <RadListFilterAttribute(True, 0)>
  Public Property StorageTypeId() As Integer
    Get
      Return mDataRow("StorageTypeId")
    End Get
    Set(ByVal value As Integer)
      mDataRow("StorageTypeId") = value
    End Set
  End Property

  ''' <summary>
  ''' Loaded lazily from StorageTypeId with the shared mSysArgs and mDbTransaction.
  ''' </summary>
  Public ReadOnly Property StorageType() As StorageType
    Get
      If _storageType Is Nothing Then
        _storageType = New StorageType(mSysArgs, mDbTransaction)
        _storageType.AddNew()
      End If
      With _storageType
        If .ID <> StorageTypeId Then
          If StorageTypeId = -1 Then
            .AddNew()
          Else
            Dim result As IMethodResult = .OpenRecord(StorageTypeId)
            If result.Result <> IMethodResult.MethodResultStatus.OK Then
              _storageType = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
            End If
          End If
        End If
      End With
      Return _storageType
    End Get
  End Property

  ''' <summary>
  ''' Key for the PickType property below. It is the last related-object key in this class.
  ''' </summary>
  <DisplayName("Pick Type")>
  <RadPropertyKey("[dbo].[TransPallet]", "PickTypeId")>
  <Required(ErrorMessage:="Pick Type is required")>
  <UIHint("DDLPickTypes")>
  <RadListFilterAttribute(True, 0)>
  Public Property PickTypeId() As Integer
    Get
      Return mDataRow("PickTypeId")
    End Get
    Set(ByVal value As Integer)
      mDataRow("PickTypeId") = value
    End Set
  End Property

  ''' <summary>
  ''' Loaded lazily from PickTypeId. -1 gives a blank PickType, and a failed open clears the cache
  ''' and throws.
  ''' </summary>
  Public ReadOnly Property PickType() As PickType
    Get
      If _pickType Is Nothing Then
        _pickType = New PickType(mSysArgs, mDbTransaction)
        _pickType.AddNew()
      End If
      With _pickType
        If .ID <> PickTypeId Then
          If PickTypeId = -1 Then
            .AddNew()
          Else
            Dim result As IMethodResult = .OpenRecord(PickTypeId)
            If result.Result <> IMethodResult.MethodResultStatus.OK Then
              _pickType = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
            End If
          End If
        End If
      End With
      Return _pickType
    End Get
  End Property

  ''' <summary>
  ''' Optional date exposed as Nullable(Of Date), so an unset despatch can be told apart from a real
  ''' date.
  ''' </summary>
  <DisplayName("Despatch Date")>
  <RadPropertyKey("[dbo].[TransPallet]", "DespatchDate")>
  Public Property DespatchDate() As Nullable(Of Date)
    Get
      ' Only a DBNull column reads back as Nothing. Any stored date, including
      ' Constants.EmptyDateValue, is returned as that date.
      If IsDBNull(mDataRow("DespatchDate")) Then
        Return Nothing
      Else
        Return mDataRow("DespatchDate")
      End If
    End Get
    Set(ByVal value As Nullable(Of Date))
      ' Nothing and Date.MinValue are both treated as "no date". For example, assigning New
      ' Date(1, 1, 1) stores Constants.EmptyDateValue instead of that value.
      If value Is Nothing OrElse IsDBNull(value) OrElse value.Value = Date.MinValue Then
        mDataRow("DespatchDate") = Constants.EmptyDateValue
      Else
        ' Any other date is stored unchanged, time of day included.
        mDataRow("DespatchDate") = value
      End If
    End Set
  End Property

  ''' <summary>
  ''' Optional second pallet number. StringLength(20) is checked by validation, not by the setter.
  ''' </summary>
  <DisplayName("Alternate Pallet Number")>
  <RadPropertyKey("[dbo].[TransPallet]", "AlternatePalletNumber")>
  <StringLength(20)>
  Public Property AlternatePalletNumber() As String
    Get
      ' A DBNull column is returned as an empty string, the same rule PalletTemperatureValue uses.
      If IsDBNull(mDataRow("AlternatePalletNumber")) Then
        Return String.Empty
      Else
        Return mDataRow("AlternatePalletNumber")
      End If
    End Get
    Set(ByVal value As String)
      ' The value is trimmed before storing, and Nothing becomes an empty string, so this column
      ' is never written as DBNull through the setter.
      mDataRow("AlternatePalletNumber") = Trim(value)
    End Set
  End Property

#End Region

End Class
