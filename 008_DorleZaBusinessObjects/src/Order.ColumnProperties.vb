' Exposes the columns of an order row as typed properties: each column property reads or writes
' mDataRow by column name and converts the stored object with CDate, CStr, CDec, CBool or CInt,
' and every string setter trims before storing. Attributes from System.ComponentModel and
' DataAnnotations supply display names, formats, editor hints and validation messages, while
' RadPropertyKey ties each property to its table and column. For most foreign keys, a read-only
' companion property lazily builds the related business object with the order's mSysArgs and
' mDbTransaction, caches it in a field, and reloads it whenever the key column no longer matches
' the cached object's ID. Setting a key id therefore needs no other call; the next read of the
' companion property picks up the change.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.ServiceModel

Partial Public Class Order
    Inherits Torvovia.Core.BaseBusinessClass

#Region "Class Variables"
#End Region

    <DisplayName("Deleted Date"), RadPropertyKey("[dbo].[Order]", "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate As Date
        Get
            ' No DBNull check here: the column must hold a date, because CDate on DBNull.Value
            ' throws InvalidCastException.
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(value As Date)
            ' Date.MinValue is what an unset Date (Nothing) holds, so clearing the property is
            ' normalised to the Constants.EmptyDateValue sentinel instead of being stored as a
            ' real date.
            If value = Date.MinValue Then value = Constants.EmptyDateValue
            ' RecordIsDeleted is derived here, before the column write, so the flag and the stored
            ' date stay in step: assigning the sentinel or Nothing clears it, and any other date
            ' sets it. Writing mDataRow("DeletedDate") directly would bypass this.
            RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property

    ''' <summary>
    ''' The dd/MM/yy format shows only day, month and two-digit year, so the time part of this value
    ''' is not displayed.
    ''' </summary>
    <DisplayName("Created Date Time"), RadPropertyKey("[dbo].[Order]", "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime As Date
        Get
            ' Unlike the other date getters this tolerates DBNull, returning CDate(Nothing), which
            ' is Date.MinValue, so a row without a stamp reads as Date.MinValue instead of
            ' throwing. There is no setter.
            Return If(IsDBNull(mDataRow("CreatedDateTime")), CDate(CDate(Nothing)), CDate(mDataRow("CreatedDateTime")))
        End Get
    End Property

    <DisplayName("Concur Time Stamp"), RadPropertyKey("[dbo].[Order]", "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            ' DBNull maps to Nothing, so a row with no stamp yields Nothing instead of an
            ' InvalidCastException from CType. The HiddenInput hint keeps the value in a form
            ' without making it editable.
            Return If(IsDBNull(mDataRow("ConcurTimeStamp")), Nothing, CType(mDataRow("ConcurTimeStamp"), Byte()))
        End Get
        Set(value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

    <DisplayName("Date"), RadPropertyKey("[dbo].[Order]", "OrderDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    <Required(ErrorMessage:="Date is required")>
    Public Property OrderDate As Date
        Get
            Return CDate(mDataRow("OrderDate"))
        End Get
        Set(value As Date)
            mDataRow("OrderDate") = value
        End Set
    End Property

    <DisplayName("Required Date"), RadPropertyKey("[dbo].[Order]", "RequiredDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    <Required(ErrorMessage:="Required Date is required")>
    Public Property RequiredDate As Date
        Get
            Return CDate(mDataRow("RequiredDate"))
        End Get
        Set(value As Date)
            mDataRow("RequiredDate") = value
        End Set
    End Property

    <DisplayName("Comment"), RadPropertyKey("[dbo].[Order]", "Comment")>
    <DataType(DataType.MultilineText)>
    Public Property Comment As String
        Get
            Return CStr(mDataRow("Comment"))
        End Get
        Set(value As String)
            ' VB Trim strips leading and trailing spaces and turns Nothing into an empty string,
            ' so "  pallet note " is stored as "pallet note" and a Nothing value is stored as ""
            ' instead of DBNull.
            mDataRow("Comment") = Trim(value)
        End Set
    End Property

    <DisplayName("Amount"), RadPropertyKey("[dbo].[Order]", "Amount")>
    <StringLength(12)>
    <Required(ErrorMessage:="Amount is required")>
    Public Property Amount As Decimal
        Get
            Return CDec(mDataRow("Amount"))
        End Get
        Set(value As Decimal)
            mDataRow("Amount") = value
        End Set
    End Property

    <DisplayName("Priced"), RadPropertyKey("[dbo].[Order]", "Priced")>
    <UIHint("CheckBox")>
    Public Property Priced As Boolean
        Get
            ' CBool converts the stored bit value; a DBNull here would throw, so the column must
            ' hold a value when the row is read.
            Return CBool(mDataRow("Priced"))
        End Get
        Set(value As Boolean)
            mDataRow("Priced") = value
        End Set
    End Property

    <DisplayName("Despatch Doc Comment"), RadPropertyKey("[dbo].[Order]", "DespatchDocComment")>
    <StringLength(50)>
    <Required(ErrorMessage:="Despatch Doc Comment is required")>
    Public Property DespatchDocComment As String
        Get
            Return CStr(mDataRow("DespatchDocComment"))
        End Get
        Set(value As String)
            mDataRow("DespatchDocComment") = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' The DDLFacilitys hint selects a drop-down editor listing facilities; the id chosen there is
    ''' what the Facility property below resolves.
    ''' </summary>
    <DisplayName("Facility"), RadPropertyKey("[dbo].[Order]", "FacilityId")>
    <Required(ErrorMessage:="Facility is required")>
    <UIHint("DDLFacilitys")>
    <RadListFilter(True, 0)>
    Public Property FacilityId As Integer
        Get
            Return CInt(mDataRow("FacilityId"))
        End Get
        Set(value As Integer)
            mDataRow("FacilityId") = value
        End Set
    End Property

    ''' <summary>
    ''' Resolves FacilityId into a Facility object, reusing the cached instance while its ID still
    ''' matches so repeated reads do not call OpenRecord again. Example: with the cache holding ID 5
    ''' and FacilityId set to 7, the next read calls OpenRecord(7); a second read finds 7 = 7 and
    ''' returns the same object without reopening it.
    ''' </summary>
    Public ReadOnly Property Facility As Facility
        Get
            ' First access builds a blank record with AddNew so the ID comparison below always has
            ' an object to read; it is constructed with this order's mSysArgs and mDbTransaction.
            If _facility Is Nothing Then
                _facility = New Facility(mSysArgs, mDbTransaction)
                _facility.AddNew()
            End If
            With _facility
                ' The key in the row decides: the cached object is reloaded only when its ID
                ' differs, so changing FacilityId is enough to switch the related record. If the
                ' blank record's ID already equals the key, nothing is reloaded.
                If CInt(.ID) <> FacilityId Then
                    ' An id of -1 resets the cached object to a blank new record instead of
                    ' calling OpenRecord with it.
                    If FacilityId = -1 Then
                        .AddNew()
                    Else
                        Dim openResult As IMethodResult = .OpenRecord(FacilityId)
                        ' On any status other than Success the cache is cleared first, so the next
                        ' read starts again from a new object instead of reusing this one.
                        If openResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _facility = Nothing
                            ' Inside the With block .ClassNameAsWords still refers to the object
                            ' captured when the block began, so the message can read from it even
                            ' though the field was just set to Nothing; OpenRecord's ErrorMessage
                            ' is appended to the text.
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            ' Returns the cached field's reference, so successive reads with an unchanged key hand
            ' back the same object.
            Return _facility
        End Get
    End Property

    <DisplayName("Promotion"), RadPropertyKey("[dbo].[Order]", "PromotionId")>
    <Required(ErrorMessage:="Promotion is required")>
    <UIHint("DDLPromotions")>
    <RadListFilter(True, 0)>
    Public Property PromotionId As Integer
        Get
            Return CInt(mDataRow("PromotionId"))
        End Get
        Set(value As Integer)
            mDataRow("PromotionId") = value
        End Set
    End Property

    ''' <summary>
    ''' Same load-and-cache rules as Facility, keyed on PromotionId with its own cache field, so a
    ''' failed open here leaves the other cached lookups untouched.
    ''' </summary>
    Public ReadOnly Property Promotion As Promotion
        Get
            If _promotion Is Nothing Then
                _promotion = New Promotion(mSysArgs, mDbTransaction)
                _promotion.AddNew()
            End If
            With _promotion
                If CInt(.ID) <> PromotionId Then
                    If PromotionId = -1 Then
                        .AddNew()
                    Else
                        Dim openResult As IMethodResult = .OpenRecord(PromotionId)
                        If openResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _promotion = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _promotion
        End Get
    End Property

    <DisplayName("GardeLin Request"), RadPropertyKey("[dbo].[Order]", "GardeLinRequestId")>
    <Required(ErrorMessage:="GardeLin Request is required")>
    Public Property GardeLinRequestId As Integer
        Get
            ' This id has no drop-down hint and no companion object property in this class; it is
            ' read and written as a plain integer.
            Return CInt(mDataRow("GardeLinRequestId"))
        End Get
        Set(value As Integer)
            mDataRow("GardeLinRequestId") = value
        End Set
    End Property

    <DisplayName("Market"), RadPropertyKey("[dbo].[Order]", "MarketId")>
    <Required(ErrorMessage:="Market is required")>
    <UIHint("DDLMarkets")>
    <RadListFilter(True, 0)>
    Public Property MarketId As Integer
        Get
            Return CInt(mDataRow("MarketId"))
        End Get
        Set(value As Integer)
            mDataRow("MarketId") = value
        End Set
    End Property

    ''' <summary>
    ''' Keyed on MarketId: a mismatch with the cached ID triggers OpenRecord(MarketId), and -1
    ''' resets the cache to a blank record.
    ''' </summary>
    Public ReadOnly Property Market As Market
        Get
            If _market Is Nothing Then
                _market = New Market(mSysArgs, mDbTransaction)
                _market.AddNew()
            End If
            With _market
                If CInt(.ID) <> MarketId Then
                    If MarketId = -1 Then
                        .AddNew()
                    Else
                        Dim openResult As IMethodResult = .OpenRecord(MarketId)
                        If openResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _market = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _market
        End Get
    End Property

    <DisplayName("Marketer"), RadPropertyKey("[dbo].[Order]", "MarketerId")>
    <Required(ErrorMessage:="Marketer is required")>
    <UIHint("DDLMarketers")>
    <RadListFilter(True, 0)>
    Public Property MarketerId As Integer
        Get
            Return CInt(mDataRow("MarketerId"))
        End Get
        Set(value As Integer)
            mDataRow("MarketerId") = value
        End Set
    End Property

    ''' <summary>
    ''' Keyed on MarketerId; when OpenRecord does not succeed the cache is cleared and an
    ''' ApplicationException is thrown, so code reading Marketer must be ready for that exception
    ''' when the id cannot be opened.
    ''' </summary>
    Public ReadOnly Property Marketer As Marketer
        Get
            If _marketer Is Nothing Then
                _marketer = New Marketer(mSysArgs, mDbTransaction)
                _marketer.AddNew()
            End If
            With _marketer
                If CInt(.ID) <> MarketerId Then
                    If MarketerId = -1 Then
                        .AddNew()
                    Else
                        Dim openResult As IMethodResult = .OpenRecord(MarketerId)
                        If openResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _marketer = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _marketer
        End Get
    End Property

    <DisplayName("Payment Terms"), RadPropertyKey("[dbo].[Order]", "PaymentTerms")>
    <DataType(DataType.MultilineText)>
    <Required(ErrorMessage:="Payment Terms is required")>
    Public Property PaymentTerms As String
        Get
            Return CStr(mDataRow("PaymentTerms"))
        End Get
        Set(value As String)
            mDataRow("PaymentTerms") = Trim(value)
        End Set
    End Property

    <DisplayName("Delivery Docket Number"), RadPropertyKey("[dbo].[Order]", "DeliveryDocketNumber")>
    <StringLength(50)>
    <Required(ErrorMessage:="Delivery Docket Number is required")>
    Public Property DeliveryDocketNumber As String
        Get
            Return CStr(mDataRow("DeliveryDocketNumber"))
        End Get
        Set(value As String)
            mDataRow("DeliveryDocketNumber") = Trim(value)
        End Set
    End Property

    <DisplayName("Trade"), RadPropertyKey("[dbo].[Order]", "Trade")>
    <UIHint("CheckBox")>
    Public Property Trade As Boolean
        Get
            Return CBool(mDataRow("Trade"))
        End Get
        Set(value As Boolean)
            mDataRow("Trade") = value
        End Set
    End Property

    <DisplayName("Auto Transfer"), RadPropertyKey("[dbo].[Order]", "AutoTransfer")>
    <UIHint("CheckBox")>
    Public Property AutoTransfer As Boolean
        Get
            Return CBool(mDataRow("AutoTransfer"))
        End Get
        Set(value As Boolean)
            mDataRow("AutoTransfer") = value
        End Set
    End Property

    <DisplayName("Export Permit Number"), RadPropertyKey("[dbo].[Order]", "ExportPermitNumber")>
    <StringLength(50)>
    <Required(ErrorMessage:="Export Permit Number is required")>
    Public Property ExportPermitNumber As String
        Get
            Return CStr(mDataRow("ExportPermitNumber"))
        End Get
        Set(value As String)
            mDataRow("ExportPermitNumber") = Trim(value)
        End Set
    End Property

    <DisplayName("Custom Number"), RadPropertyKey("[dbo].[Order]", "CustomOrderNumber")>
    <StringLength(50)>
    <Required(ErrorMessage:="Custom Number is required")>
    Public Property CustomOrderNumber As String
        Get
            Return CStr(mDataRow("CustomOrderNumber"))
        End Get
        Set(value As String)
            mDataRow("CustomOrderNumber") = Trim(value)
        End Set
    End Property

    <DisplayName("Currency"), RadPropertyKey("[dbo].[Order]", "CurrencyId")>
    <Required(ErrorMessage:="Currency is required")>
    <UIHint("DDLCurrencys")>
    <RadListFilter(True, 0)>
    Public Property CurrencyId As Integer
        Get
            Return CInt(mDataRow("CurrencyId"))
        End Get
        Set(value As Integer)
            mDataRow("CurrencyId") = value
        End Set
    End Property

    ''' <summary>
    ''' Currency is resolved from CurrencyId by the same rules; ExchangeRate is a separate Decimal
    ''' column and is not derived from this object here.
    ''' </summary>
    Public ReadOnly Property Currency As Currency
        Get
            If _currency Is Nothing Then
                _currency = New Currency(mSysArgs, mDbTransaction)
                _currency.AddNew()
            End If
            With _currency
                If CInt(.ID) <> CurrencyId Then
                    If CurrencyId = -1 Then
                        .AddNew()
                    Else
                        Dim openResult As IMethodResult = .OpenRecord(CurrencyId)
                        If openResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _currency = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _currency
        End Get
    End Property

    <DisplayName("Exchange Rate"), RadPropertyKey("[dbo].[Order]", "ExchangeRate")>
    <StringLength(12)>
    <Required(ErrorMessage:="Exchange Rate is required")>
    Public Property ExchangeRate As Decimal
        Get
            Return CDec(mDataRow("ExchangeRate"))
        End Get
        Set(value As Decimal)
            mDataRow("ExchangeRate") = value
        End Set
    End Property

    <DisplayName("Web Portal User"), RadPropertyKey("[dbo].[Order]", "WebPortalUserId")>
    <Required(ErrorMessage:="Web Portal User is required")>
    <UIHint("DDLWebPortalUsers")>
    <RadListFilter(True, 0)>
    Public Property WebPortalUserId As Integer
        Get
            Return CInt(mDataRow("WebPortalUserId"))
        End Get
        Set(value As Integer)
            mDataRow("WebPortalUserId") = value
        End Set
    End Property

    ''' <summary>
    ''' Keyed on WebPortalUserId, following the same cache, reset-on-minus-one and throw-on-failure
    ''' rules as the other lookups.
    ''' </summary>
    Public ReadOnly Property WebPortalUser As WebPortalUser
        Get
            If _webPortalUser Is Nothing Then
                _webPortalUser = New WebPortalUser(mSysArgs, mDbTransaction)
                _webPortalUser.AddNew()
            End If
            With _webPortalUser
                If CInt(.ID) <> WebPortalUserId Then
                    If WebPortalUserId = -1 Then
                        .AddNew()
                    Else
                        Dim openResult As IMethodResult = .OpenRecord(WebPortalUserId)
                        If openResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _webPortalUser = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _webPortalUser
        End Get
    End Property

    <DisplayName("Port"), RadPropertyKey("[dbo].[Order]", "PortId")>
    <Required(ErrorMessage:="Port is required")>
    <UIHint("DDLPorts")>
    <RadListFilter(True, 0)>
    Public Property PortId As Integer
        Get
            Return CInt(mDataRow("PortId"))
        End Get
        Set(value As Integer)
            mDataRow("PortId") = value
        End Set
    End Property

    ''' <summary>
    ''' Port and LoadPort both build Port objects but cache them in separate fields, so reading one
    ''' never forces a reload of the other; with PortId 3 and LoadPortId 8 both objects stay loaded
    ''' at once.
    ''' </summary>
    Public ReadOnly Property Port As Port
        Get
            If _port Is Nothing Then
                _port = New Port(mSysArgs, mDbTransaction)
                _port.AddNew()
            End If
            With _port
                If CInt(.ID) <> PortId Then
                    If PortId = -1 Then
                        .AddNew()
                    Else
                        Dim openResult As IMethodResult = .OpenRecord(PortId)
                        If openResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _port = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _port
        End Get
    End Property

    <DisplayName("Shipment Type"), RadPropertyKey("[dbo].[Order]", "ShipmentTypeId")>
    <Required(ErrorMessage:="Shipment Type is required")>
    <UIHint("DDLShipmentTypes")>
    <RadListFilter(True, 0)>
    Public Property ShipmentTypeId As Integer
        Get
            Return CInt(mDataRow("ShipmentTypeId"))
        End Get
        Set(value As Integer)
            mDataRow("ShipmentTypeId") = value
        End Set
    End Property

    ''' <summary>
    ''' Keyed on ShipmentTypeId; the blank record created on first access is kept only while its ID
    ''' equals the key, otherwise AddNew or OpenRecord replaces its contents.
    ''' </summary>
    Public ReadOnly Property ShipmentType As ShipmentType
        Get
            If _shipmentType Is Nothing Then
                _shipmentType = New ShipmentType(mSysArgs, mDbTransaction)
                _shipmentType.AddNew()
            End If
            With _shipmentType
                If CInt(.ID) <> ShipmentTypeId Then
                    If ShipmentTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim openResult As IMethodResult = .OpenRecord(ShipmentTypeId)
                        If openResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _shipmentType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _shipmentType
        End Get
    End Property

    <DisplayName("Imported From File"), RadPropertyKey("[dbo].[Order]", "ImportedFromFile")>
    <UIHint("CheckBox")>
    Public Property ImportedFromFile As Boolean
        Get
            Return CBool(mDataRow("ImportedFromFile"))
        End Get
        Set(value As Boolean)
            mDataRow("ImportedFromFile") = value
        End Set
    End Property

    ''' <summary>
    ''' The column name comes from the DISPLAY_FIELDNAME constant rather than a literal, and the
    ''' attribute, getter and setter all use it, so all three stay on the same column if the
    ''' constant changes.
    ''' </summary>
    <DisplayName("Import File Name"), RadPropertyKey("[dbo].[Order]", DISPLAY_FIELDNAME)>
    <DataType(DataType.MultilineText)>
    <Required(ErrorMessage:="Import File Name is required")>
    Public Property ImportFileName As String
        Get
            Return CStr(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(value As String)
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    <DisplayName("Load Port"), RadPropertyKey("[dbo].[Order]", "LoadPortId")>
    <Required(ErrorMessage:="Load Port is required")>
    <UIHint("DDLPorts")>
    <RadListFilter(True, 0)>
    Public Property LoadPortId As Integer
        Get
            Return CInt(mDataRow("LoadPortId"))
        End Get
        Set(value As Integer)
            mDataRow("LoadPortId") = value
        End Set
    End Property

    ''' <summary>
    ''' Uses the Port type and the same DDLPorts editor hint as PortId, but is keyed on LoadPortId
    ''' and cached in _loadPort.
    ''' </summary>
    Public ReadOnly Property LoadPort As Port
        Get
            If _loadPort Is Nothing Then
                _loadPort = New Port(mSysArgs, mDbTransaction)
                _loadPort.AddNew()
            End If
            With _loadPort
                If CInt(.ID) <> LoadPortId Then
                    If LoadPortId = -1 Then
                        .AddNew()
                    Else
                        Dim openResult As IMethodResult = .OpenRecord(LoadPortId)
                        If openResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _loadPort = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _loadPort
        End Get
    End Property

    <DisplayName("Shipping Company"), RadPropertyKey("[dbo].[Order]", "ShippingCompanyId")>
    <Required(ErrorMessage:="Shipping Company is required")>
    <UIHint("DDLShippingCompanys")>
    <RadListFilter(True, 0)>
    Public Property ShippingCompanyId As Integer
        Get
            Return CInt(mDataRow("ShippingCompanyId"))
        End Get
        Set(value As Integer)
            mDataRow("ShippingCompanyId") = value
        End Set
    End Property

    ''' <summary>
    ''' Keyed on ShippingCompanyId with its own cache field; the -1 and failure handling match the
    ''' other lookup properties.
    ''' </summary>
    Public ReadOnly Property ShippingCompany As ShippingCompany
        Get
            If _shippingCompany Is Nothing Then
                _shippingCompany = New ShippingCompany(mSysArgs, mDbTransaction)
                _shippingCompany.AddNew()
            End If
            With _shippingCompany
                If CInt(.ID) <> ShippingCompanyId Then
                    If ShippingCompanyId = -1 Then
                        .AddNew()
                    Else
                        Dim openResult As IMethodResult = .OpenRecord(ShippingCompanyId)
                        If openResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _shippingCompany = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _shippingCompany
        End Get
    End Property

    <DisplayName("Vessel"), RadPropertyKey("[dbo].[Order]", "VesselId")>
    <Required(ErrorMessage:="Vessel is required")>
    <UIHint("DDLVessels")>
    <RadListFilter(True, 0)>
    Public Property VesselId As Integer
        Get
            Return CInt(mDataRow("VesselId"))
        End Get
        Set(value As Integer)
            mDataRow("VesselId") = value
        End Set
    End Property

    ''' <summary>
    ''' The cached Vessel is compared on every read, so a caller that changes VesselId and then
    ''' reads Vessel gets the new record, or an ApplicationException if it cannot be opened.
    ''' </summary>
    Public ReadOnly Property Vessel As Vessel
        Get
            If _vessel Is Nothing Then
                _vessel = New Vessel(mSysArgs, mDbTransaction)
                _vessel.AddNew()
            End If
            With _vessel
                If CInt(.ID) <> VesselId Then
                    If VesselId = -1 Then
                        .AddNew()
                    Else
                        Dim openResult As IMethodResult = .OpenRecord(VesselId)
                        If openResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _vessel = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _vessel
        End Get
    End Property

    <DisplayName("Voyage"), RadPropertyKey("[dbo].[Order]", "Voyage")>
    <StringLength(50)>
    <Required(ErrorMessage:="Voyage is required")>
    Public Property Voyage As String
        Get
            Return CStr(mDataRow("Voyage"))
        End Get
        Set(value As String)
            ' The setter does not enforce StringLength(50); that limit is applied by
            ' DataAnnotations validation, which reads the already trimmed value back through the
            ' getter.
            mDataRow("Voyage") = Trim(value)
        End Set
    End Property

    <DisplayName("GardeLin Connection"), RadPropertyKey("[dbo].[Order]", "GardeLinConnectionId")>
    <Required(ErrorMessage:="GardeLin Connection is required")>
    Public Property GardeLinConnectionId As Integer
        Get
            Return CInt(mDataRow("GardeLinConnectionId"))
        End Get
        Set(value As Integer)
            mDataRow("GardeLinConnectionId") = value
        End Set
    End Property

    <DisplayName("Booking Ref No"), RadPropertyKey("[dbo].[Order]", "BookingRefNo")>
    <StringLength(50)>
    <Required(ErrorMessage:="Booking Ref No is required")>
    Public Property BookingRefNo As String
        Get
            Return CStr(mDataRow("BookingRefNo"))
        End Get
        Set(value As String)
            mDataRow("BookingRefNo") = Trim(value)
        End Set
    End Property

    <DisplayName("Inspection Date"), RadPropertyKey("[dbo].[Order]", "InspectionDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    <Required(ErrorMessage:="Inspection Date is required")>
    Public Property InspectionDate As Date
        Get
            ' CDate throws on DBNull, so the row must carry a date here even before any
            ' inspection; the Required attribute adds validation but does not guard this getter.
            Return CDate(mDataRow("InspectionDate"))
        End Get
        Set(value As Date)
            mDataRow("InspectionDate") = value
        End Set
    End Property

    <DisplayName("Inspected"), RadPropertyKey("[dbo].[Order]", "OrderInspected")>
    <UIHint("CheckBox")>
    Public Property OrderInspected As Boolean
        Get
            ' OrderInspected and InspectionDate are separate columns: setting one does not change
            ' the other, unlike DeletedDate, whose setter also updates RecordIsDeleted.
            Return CBool(mDataRow("OrderInspected"))
        End Get
        Set(value As Boolean)
            mDataRow("OrderInspected") = value
        End Set
    End Property

    <DisplayName("Container Type"), RadPropertyKey("[dbo].[Order]", "ContainerTypeId")>
    <Required(ErrorMessage:="Container Type is required")>
    <UIHint("DDLContainerTypes")>
    <RadListFilter(True, 0)>
    Public Property ContainerTypeId As Integer
        Get
            ' ContainerTypeId carries a drop-down hint but is exposed only as a raw id; no
            ' companion object is resolved for it in this class.
            Return CInt(mDataRow("ContainerTypeId"))
        End Get
        Set(value As Integer)
            mDataRow("ContainerTypeId") = value
        End Set
    End Property

End Class
