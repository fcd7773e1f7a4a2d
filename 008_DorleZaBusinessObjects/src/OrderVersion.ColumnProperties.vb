' Exposes each column of an OrderVersion data row as a typed property that reads and writes
' straight through mDataRow, so the row is the only place these values are held. Attributes on
' each property give its display label, the table and column it binds to, and hints for
' formatting, editors and validation. Each foreign-key integer has a read-only companion property.
' That property lazily builds the related business object with the same mSysArgs and
' mDbTransaction, caches it, and reopens it only when the key no longer matches its ID. Setting
' DeletedDate keeps RecordIsDeleted in step with the column, and every string setter trims its
' input before storing it.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic
Imports DorleZa.Models

Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces

Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Microsoft.Practices.EnterpriseLibrary.Data.Sql

Partial Public Class OrderVersion
    Inherits BaseBusinessClass

#Region " Field Declarations "

#End Region

#Region " Public Properties "

    ''' <summary>
    ''' All the date properties here share the dd/MM/yy display format, so a view shows day, month
    ''' and a two-digit year with no time part.
    ''' </summary>
    <DisplayName("Deleted Date"), RadPropertyKey("[dbo].[OrderVersion]", "DeletedDate"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate As Date
        Get
            ' An unset deletion date comes back as EmptyDateValue rather than the default Date,
            ' because the setter below never writes the default Date to the column.
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(ByVal Value As Date)
            ' A Date cannot be null in VB, so comparing with Nothing tests for the default Date
            ' value. That default is swapped for the system's empty-date constant, so an unset
            ' date is stored in one consistent way.
            If Value = Nothing Then
                Value = Torvovia.Interfaces.Constants.EmptyDateValue
            End If
            ' The deleted flag is derived rather than set on its own: any value other than the
            ' empty-date constant marks the record deleted, and writing the constant back clears
            ' the flag. Assigning Nothing leaves the column holding EmptyDateValue and
            ' RecordIsDeleted False. Assigning a real date leaves RecordIsDeleted True.
            Me.RecordIsDeleted = Value <> Torvovia.Interfaces.Constants.EmptyDateValue
            mDataRow("DeletedDate") = Value
        End Set
    End Property

    ''' <summary>
    ''' Despite the name, the display format drops the time and shows only day, month and two-digit
    ''' year.
    ''' </summary>
    <DisplayName("Created Date Time"), RadPropertyKey("[dbo].[OrderVersion]", "CreatedDateTime"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property CreatedDateTime As Date
        Get
            Return CDate(mDataRow("CreatedDateTime"))
        End Get
        Set(ByVal Value As Date)
            ' The value is stored as given. Unlike DeletedDate, this setter and the other date
            ' setters make no empty-date substitution.
            mDataRow("CreatedDateTime") = Value
        End Set
    End Property

    ''' <summary>
    ''' Overrides the base class timestamp. The HiddenInput hint makes MVC editors render it as a
    ''' hidden field, so the value loaded with the record can travel back with a posted form.
    ''' </summary>
    <DisplayName("Concur Time Stamp"), RadPropertyKey("[dbo].[OrderVersion]", "ConcurTimeStamp"), UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            ' A row without a timestamp holds DBNull. Returning Nothing here avoids a failed cast
            ' and gives callers a plain null to test.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                ' DirectCast requires the stored object to already be a Byte array. No conversion
                ' is attempted.
                Return DirectCast(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property

    <DisplayName("Order Date"), RadPropertyKey("[dbo].[OrderVersion]", "OrderDate"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property OrderDate As Date
        Get
            Return CDate(mDataRow("OrderDate"))
        End Get
        Set(ByVal Value As Date)
            mDataRow("OrderDate") = Value
        End Set
    End Property

    <DisplayName("Required Date"), RadPropertyKey("[dbo].[OrderVersion]", "RequiredDate"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property RequiredDate As Date
        Get
            Return CDate(mDataRow("RequiredDate"))
        End Get
        Set(ByVal Value As Date)
            mDataRow("RequiredDate") = Value
        End Set
    End Property

    ''' <summary>
    ''' MultilineText asks editors for a text area. No StringLength is declared, so these attributes
    ''' impose no length check.
    ''' </summary>
    <DisplayName("Comment"), RadPropertyKey("[dbo].[OrderVersion]", "Comment"), DataType(DataType.MultilineText)>
    Public Property Comment As String
        Get
            ' CStr converts the stored value directly. There is no DBNull check like the one on
            ' ConcurTimeStamp.
            Return CStr(mDataRow("Comment"))
        End Get
        Set(ByVal Value As String)
            ' Microsoft.VisualBasic Trim strips leading and trailing spaces and turns Nothing into
            ' an empty string. For example, "  ABC " is stored as "ABC" and assigning Nothing
            ' stores "". Every other string setter in this class follows the same rule.
            mDataRow("Comment") = Trim(Value)
        End Set
    End Property

    <DisplayName("Amount"), RadPropertyKey("[dbo].[OrderVersion]", "Amount"), StringLength(12)>
    Public Property Amount As Decimal
        Get
            ' CDec converts the stored value, and the setter writes the Decimal unchanged with no
            ' rounding or scaling.
            Return CDec(mDataRow("Amount"))
        End Get
        Set(ByVal Value As Decimal)
            mDataRow("Amount") = Value
        End Set
    End Property

    ''' <summary>
    ''' The CheckBox hint renders Boolean columns as check boxes in editors. The getter applies
    ''' CBool to whatever the row holds.
    ''' </summary>
    <DisplayName("Priced"), RadPropertyKey("[dbo].[OrderVersion]", "Priced"), UIHint("CheckBox")>
    Public Property Priced As Boolean
        Get
            Return CBool(mDataRow("Priced"))
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("Priced") = Value
        End Set
    End Property

    ''' <summary>
    ''' StringLength(50) is a validation limit applied by whatever checks the annotations. The
    ''' setter does not truncate, so a longer value still reaches the row, only trimmed.
    ''' </summary>
    <DisplayName("Despatch Doc Comment"), RadPropertyKey("[dbo].[OrderVersion]", "DespatchDocComment"), StringLength(50)>
    Public Property DespatchDocComment As String
        Get
            Return CStr(mDataRow("DespatchDocComment"))
        End Get
        Set(ByVal Value As String)
            mDataRow("DespatchDocComment") = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' The DDL hint names a drop-down editor for the key. RadListFilter(True, 0) carries the same
    ''' arguments as on every other drop-down key here except ContainerTypeId.
    ''' </summary>
    <DisplayName("Facility"), RadPropertyKey("[dbo].[OrderVersion]", "FacilityId"), UIHint("DDLFacilitys"), RadListFilter(True, 0)>
    Public Property FacilityId As Integer
        Get
            ' Holds only the raw key. The Facility property compares against this value on every
            ' read, so changing the key is enough to make the next Facility access load the new
            ' record.
            Return CInt(mDataRow("FacilityId"))
        End Get
        Set(ByVal Value As Integer)
            mDataRow("FacilityId") = Value
        End Set
    End Property

    ''' <summary>
    ''' Lazily loaded Facility for FacilityId, sharing this object's mSysArgs and mDbTransaction so
    ''' its reads run on the same transaction. Each read compares the cached ID with the current key
    ''' and reopens only on a mismatch. With key 7 and cached ID 7, nothing is fetched. After
    ''' FacilityId is set to 9, the next read calls OpenRecord(9).
    ''' </summary>
    Public ReadOnly Property Facility As Facility
        Get
            ' On first access an instance is created and put into a blank new-record state with
            ' AddNew. This gives it an ID to compare before any record has been opened.
            If _facility Is Nothing Then
                _facility = New Facility(mSysArgs, mDbTransaction)
                _facility.AddNew()
            End If
            With _facility
                ' Only a mismatch triggers work, so repeated reads with an unchanged key reuse the
                ' cached object without another open.
                If CInt(.ID) <> FacilityId Then
                    ' A key of -1 means no related record: the cached object is reset to a blank
                    ' new record instead of being opened.
                    If FacilityId = -1 Then
                        .AddNew()
                    Else
                        ' The status in the returned IMethodResult is the only failure signal
                        ' checked here, so a non-success status must be turned into an exception
                        ' explicitly.
                        Dim results As IMethodResult = .OpenRecord(FacilityId)
                        If results.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared before throwing, so the next read starts from a
                            ' fresh instance rather than one left after a failed open. The With
                            ' block still holds the old reference, so .ClassNameAsWords in the
                            ' message still reads from that instance after the field becomes
                            ' Nothing.
                            _facility = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & results.ErrorMessage)
                        End If
                    End If
                End If
            End With
            ' The cached instance itself is returned, so changes a caller makes to it are seen by
            ' later reads until a key change leads to a different record being opened into it.
            Return _facility
        End Get
    End Property

    ''' <summary>
    ''' Same attribute set as FacilityId: drop-down editor hint plus list filter.
    ''' </summary>
    <DisplayName("Promotion"), RadPropertyKey("[dbo].[OrderVersion]", "PromotionId"), UIHint("DDLPromotions"), RadListFilter(True, 0)>
    Public Property PromotionId As Integer
        Get
            Return CInt(mDataRow("PromotionId"))
        End Get
        Set(ByVal Value As Integer)
            mDataRow("PromotionId") = Value
        End Set
    End Property

    ''' <summary>
    ''' Same key-matched lazy loading as Facility, driven by PromotionId. A failed open clears
    ''' _promotion and raises ApplicationException carrying the result's error message.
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
                        ' With PromotionId 12 and a cached ID of 4, this opens record 12 into the
                        ' same cached instance rather than creating a new object.
                        Dim results As IMethodResult = .OpenRecord(PromotionId)
                        If results.Result <> IMethodResult.MethodResultStatus.Success Then
                            _promotion = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & results.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _promotion
        End Get
    End Property

    ''' <summary>
    ''' A plain integer key with no UIHint, no list filter and no companion object property; it is
    ''' only copied to and from the row.
    ''' </summary>
    <DisplayName("GardeLin Request"), RadPropertyKey("[dbo].[OrderVersion]", "GardeLinRequestId")>
    Public Property GardeLinRequestId As Integer
        Get
            Return CInt(mDataRow("GardeLinRequestId"))
        End Get
        Set(ByVal Value As Integer)
            mDataRow("GardeLinRequestId") = Value
        End Set
    End Property

    ''' <summary>
    ''' Drop-down key for the Market property below.
    ''' </summary>
    <DisplayName("Market"), RadPropertyKey("[dbo].[OrderVersion]", "MarketId"), UIHint("DDLMarkets"), RadListFilter(True, 0)>
    Public Property MarketId As Integer
        Get
            Return CInt(mDataRow("MarketId"))
        End Get
        Set(ByVal Value As Integer)
            mDataRow("MarketId") = Value
        End Set
    End Property

    ''' <summary>
    ''' Follows the Facility pattern for MarketId: created blank on first read, reset with AddNew
    ''' when the key is -1, and otherwise reopened whenever its ID differs from the key.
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
                        Dim results As IMethodResult = .OpenRecord(MarketId)
                        If results.Result <> IMethodResult.MethodResultStatus.Success Then
                            _market = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & results.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _market
        End Get
    End Property

    <DisplayName("Marketer"), RadPropertyKey("[dbo].[OrderVersion]", "MarketerId"), UIHint("DDLMarketers"), RadListFilter(True, 0)>
    Public Property MarketerId As Integer
        Get
            Return CInt(mDataRow("MarketerId"))
        End Get
        Set(ByVal Value As Integer)
            mDataRow("MarketerId") = Value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy loading for MarketerId. The instance is cached in _marketer, separate from
    ''' _market, so the two lookups never share an object.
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
                        Dim results As IMethodResult = .OpenRecord(MarketerId)
                        If results.Result <> IMethodResult.MethodResultStatus.Success Then
                            _marketer = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & results.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _marketer
        End Get
    End Property

    ''' <summary>
    ''' Free text edited as multiline and trimmed on write, with no declared length limit.
    ''' </summary>
    <DisplayName("Payment Terms"), RadPropertyKey("[dbo].[OrderVersion]", "PaymentTerms"), DataType(DataType.MultilineText)>
    Public Property PaymentTerms As String
        Get
            Return CStr(mDataRow("PaymentTerms"))
        End Get
        Set(ByVal Value As String)
            mDataRow("PaymentTerms") = Trim(Value)
        End Set
    End Property

    <DisplayName("Delivery Docket Number"), RadPropertyKey("[dbo].[OrderVersion]", "DeliveryDocketNumber"), StringLength(50)>
    Public Property DeliveryDocketNumber As String
        Get
            Return CStr(mDataRow("DeliveryDocketNumber"))
        End Get
        Set(ByVal Value As String)
            mDataRow("DeliveryDocketNumber") = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Trade and AutoTransfer are independent flags. Setting one never changes the other or any
    ''' other column.
    ''' </summary>
    <DisplayName("Trade"), RadPropertyKey("[dbo].[OrderVersion]", "Trade"), UIHint("CheckBox")>
    Public Property Trade As Boolean
        Get
            Return CBool(mDataRow("Trade"))
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("Trade") = Value
        End Set
    End Property

    <DisplayName("Auto Transfer"), RadPropertyKey("[dbo].[OrderVersion]", "AutoTransfer"), UIHint("CheckBox")>
    Public Property AutoTransfer As Boolean
        Get
            Return CBool(mDataRow("AutoTransfer"))
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("AutoTransfer") = Value
        End Set
    End Property

    ''' <summary>
    ''' Limited to 50 characters by annotation and trimmed on write, like the other short
    ''' reference-number strings in this class.
    ''' </summary>
    <DisplayName("Export Permit Number"), RadPropertyKey("[dbo].[OrderVersion]", "ExportPermitNumber"), StringLength(50)>
    Public Property ExportPermitNumber As String
        Get
            Return CStr(mDataRow("ExportPermitNumber"))
        End Get
        Set(ByVal Value As String)
            mDataRow("ExportPermitNumber") = Trim(Value)
        End Set
    End Property

    <DisplayName("Custom Order Number"), RadPropertyKey("[dbo].[OrderVersion]", "CustomOrderNumber"), StringLength(50)>
    Public Property CustomOrderNumber As String
        Get
            Return CStr(mDataRow("CustomOrderNumber"))
        End Get
        Set(ByVal Value As String)
            mDataRow("CustomOrderNumber") = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Drop-down key for the Currency property below.
    ''' </summary>
    <DisplayName("Currency"), RadPropertyKey("[dbo].[OrderVersion]", "CurrencyId"), UIHint("DDLCurrencys"), RadListFilter(True, 0)>
    Public Property CurrencyId As Integer
        Get
            Return CInt(mDataRow("CurrencyId"))
        End Get
        Set(ByVal Value As Integer)
            mDataRow("CurrencyId") = Value
        End Set
    End Property

    ''' <summary>
    ''' Lazy, key-matched Currency lookup built like Facility. Reloading Currency after a key change
    ''' does not touch ExchangeRate, which is a separate column on this row.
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
                        Dim results As IMethodResult = .OpenRecord(CurrencyId)
                        If results.Result <> IMethodResult.MethodResultStatus.Success Then
                            _currency = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & results.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _currency
        End Get
    End Property

    ''' <summary>
    ''' Stored exactly as given. Nothing in these properties recalculates Amount or any other value
    ''' when the rate changes.
    ''' </summary>
    <DisplayName("Exchange Rate"), RadPropertyKey("[dbo].[OrderVersion]", "ExchangeRate"), StringLength(12)>
    Public Property ExchangeRate As Decimal
        Get
            Return CDec(mDataRow("ExchangeRate"))
        End Get
        Set(ByVal Value As Decimal)
            mDataRow("ExchangeRate") = Value
        End Set
    End Property

    <DisplayName("Web Portal User"), RadPropertyKey("[dbo].[OrderVersion]", "WebPortalUserId"), UIHint("DDLWebPortalUsers"), RadListFilter(True, 0)>
    Public Property WebPortalUserId As Integer
        Get
            Return CInt(mDataRow("WebPortalUserId"))
        End Get
        Set(ByVal Value As Integer)
            mDataRow("WebPortalUserId") = Value
        End Set
    End Property

    ''' <summary>
    ''' Lazy WebPortalUser lookup with the same rules. A key of -1 yields a blank new WebPortalUser
    ''' rather than Nothing.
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
                        Dim results As IMethodResult = .OpenRecord(WebPortalUserId)
                        If results.Result <> IMethodResult.MethodResultStatus.Success Then
                            _webPortalUser = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & results.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _webPortalUser
        End Get
    End Property

    ''' <summary>
    ''' The property name and the column differ: DestinationPortId reads and writes the PortId
    ''' column, which is also the column named in RadPropertyKey. Anything mapping by column name
    ''' therefore sees PortId, not DestinationPortId.
    ''' </summary>
    <DisplayName("Destination Port"), RadPropertyKey("[dbo].[OrderVersion]", "PortId"), UIHint("DDLPorts"), RadListFilter(True, 0)>
    Public Property DestinationPortId As Integer
        Get
            Return CInt(mDataRow("PortId"))
        End Get
        Set(ByVal Value As Integer)
            mDataRow("PortId") = Value
        End Set
    End Property

    ''' <summary>
    ''' Loads a Port keyed by the PortId column through DestinationPortId, caching it in
    ''' _destinationPort.
    ''' </summary>
    Public ReadOnly Property DestinationPort As Port
        Get
            If _destinationPort Is Nothing Then
                _destinationPort = New Port(mSysArgs, mDbTransaction)
                _destinationPort.AddNew()
            End If
            With _destinationPort
                If CInt(.ID) <> DestinationPortId Then
                    If DestinationPortId = -1 Then
                        .AddNew()
                    Else
                        Dim results As IMethodResult = .OpenRecord(DestinationPortId)
                        If results.Result <> IMethodResult.MethodResultStatus.Success Then
                            _destinationPort = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & results.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _destinationPort
        End Get
    End Property

    <DisplayName("Shipment Type"), RadPropertyKey("[dbo].[OrderVersion]", "ShipmentTypeId"), UIHint("DDLShipmentTypes"), RadListFilter(True, 0)>
    Public Property ShipmentTypeId As Integer
        Get
            Return CInt(mDataRow("ShipmentTypeId"))
        End Get
        Set(ByVal Value As Integer)
            mDataRow("ShipmentTypeId") = Value
        End Set
    End Property

    ''' <summary>
    ''' Lazy ShipmentType lookup with the same -1 and mismatch rules as the other related-object
    ''' properties.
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
                        Dim results As IMethodResult = .OpenRecord(ShipmentTypeId)
                        If results.Result <> IMethodResult.MethodResultStatus.Success Then
                            _shipmentType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & results.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _shipmentType
        End Get
    End Property

    ''' <summary>
    ''' Stored independently of ImportFileName; setting one does not change the other.
    ''' </summary>
    <DisplayName("Imported From File"), RadPropertyKey("[dbo].[OrderVersion]", "ImportedFromFile"), UIHint("CheckBox")>
    Public Property ImportedFromFile As Boolean
        Get
            Return CBool(mDataRow("ImportedFromFile"))
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("ImportedFromFile") = Value
        End Set
    End Property

    ''' <summary>
    ''' A multiline text field trimmed on write. An assigned Nothing is stored as an empty string.
    ''' </summary>
    <DisplayName("Import File Name"), RadPropertyKey("[dbo].[OrderVersion]", "ImportFileName"), DataType(DataType.MultilineText)>
    Public Property ImportFileName As String
        Get
            Return CStr(mDataRow("ImportFileName"))
        End Get
        Set(ByVal Value As String)
            mDataRow("ImportFileName") = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Shares the DDLPorts editor hint with DestinationPortId but binds to its own LoadPortId
    ''' column.
    ''' </summary>
    <DisplayName("Load Port"), RadPropertyKey("[dbo].[OrderVersion]", "LoadPortId"), UIHint("DDLPorts"), RadListFilter(True, 0)>
    Public Property LoadPortId As Integer
        Get
            Return CInt(mDataRow("LoadPortId"))
        End Get
        Set(ByVal Value As Integer)
            mDataRow("LoadPortId") = Value
        End Set
    End Property

    ''' <summary>
    ''' LoadPort and DestinationPort both load Port objects but keep separate caches. With PortId 3
    ''' and LoadPortId 5 they hold two distinct Port instances, and changing one key never reloads
    ''' the other.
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
                        Dim results As IMethodResult = .OpenRecord(LoadPortId)
                        If results.Result <> IMethodResult.MethodResultStatus.Success Then
                            _loadPort = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & results.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _loadPort
        End Get
    End Property

    <DisplayName("Shipping Company"), RadPropertyKey("[dbo].[OrderVersion]", "ShippingCompanyId"), UIHint("DDLShippingCompanys"), RadListFilter(True, 0)>
    Public Property ShippingCompanyId As Integer
        Get
            Return CInt(mDataRow("ShippingCompanyId"))
        End Get
        Set(ByVal Value As Integer)
            mDataRow("ShippingCompanyId") = Value
        End Set
    End Property

    ''' <summary>
    ''' Lazy ShippingCompany lookup. As elsewhere, the exception on a failed open is thrown only
    ''' after the cached field has been cleared.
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
                        Dim results As IMethodResult = .OpenRecord(ShippingCompanyId)
                        If results.Result <> IMethodResult.MethodResultStatus.Success Then
                            _shippingCompany = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & results.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _shippingCompany
        End Get
    End Property

    <DisplayName("Vessel"), RadPropertyKey("[dbo].[OrderVersion]", "VesselId"), UIHint("DDLVessels"), RadListFilter(True, 0)>
    Public Property VesselId As Integer
        Get
            Return CInt(mDataRow("VesselId"))
        End Get
        Set(ByVal Value As Integer)
            mDataRow("VesselId") = Value
        End Set
    End Property

    ''' <summary>
    ''' Vessel is resolved from VesselId through the cached object, while Voyage below is free text
    ''' stored directly on this row.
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
                        Dim results As IMethodResult = .OpenRecord(VesselId)
                        If results.Result <> IMethodResult.MethodResultStatus.Success Then
                            _vessel = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & results.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _vessel
        End Get
    End Property

    <DisplayName("Voyage"), RadPropertyKey("[dbo].[OrderVersion]", "Voyage"), StringLength(50)>
    Public Property Voyage As String
        Get
            Return CStr(mDataRow("Voyage"))
        End Get
        Set(ByVal Value As String)
            mDataRow("Voyage") = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Another plain integer key with no editor hint and no loaded companion object.
    ''' </summary>
    <DisplayName("GardeLin Connection"), RadPropertyKey("[dbo].[OrderVersion]", "GardeLinConnectionId")>
    Public Property GardeLinConnectionId As Integer
        Get
            Return CInt(mDataRow("GardeLinConnectionId"))
        End Get
        Set(ByVal Value As Integer)
            mDataRow("GardeLinConnectionId") = Value
        End Set
    End Property

    <DisplayName("Booking Ref No"), RadPropertyKey("[dbo].[OrderVersion]", "BookingRefNo"), StringLength(50)>
    Public Property BookingRefNo As String
        Get
            Return CStr(mDataRow("BookingRefNo"))
        End Get
        Set(ByVal Value As String)
            mDataRow("BookingRefNo") = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' InspectionDate and OrderInspected are separate columns. Setting the flag does not fill in
    ''' the date, and setting the date does not set the flag.
    ''' </summary>
    <DisplayName("Inspection Date"), RadPropertyKey("[dbo].[OrderVersion]", "InspectionDate"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property InspectionDate As Date
        Get
            Return CDate(mDataRow("InspectionDate"))
        End Get
        Set(ByVal Value As Date)
            mDataRow("InspectionDate") = Value
        End Set
    End Property

    <DisplayName("Order Inspected"), RadPropertyKey("[dbo].[OrderVersion]", "OrderInspected"), UIHint("CheckBox")>
    Public Property OrderInspected As Boolean
        Get
            Return CBool(mDataRow("OrderInspected"))
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("OrderInspected") = Value
        End Set
    End Property

    ''' <summary>
    ''' Unlike the other drop-down keys here, ContainerTypeId carries no RadListFilter attribute.
    ''' </summary>
    <DisplayName("Container Type"), RadPropertyKey("[dbo].[OrderVersion]", "ContainerTypeId"), UIHint("DDLContainerTypes")>
    Public Property ContainerTypeId As Integer
        Get
            Return CInt(mDataRow("ContainerTypeId"))
        End Get
        Set(ByVal Value As Integer)
            mDataRow("ContainerTypeId") = Value
        End Set
    End Property

    ''' <summary>
    ''' Lazy ContainerType lookup following the same rules: created blank, reset on -1, and reopened
    ''' on a key mismatch.
    ''' </summary>
    Public ReadOnly Property ContainerType As ContainerType
        Get
            If _containerType Is Nothing Then
                _containerType = New ContainerType(mSysArgs, mDbTransaction)
                _containerType.AddNew()
            End If
            With _containerType
                If CInt(.ID) <> ContainerTypeId Then
                    If ContainerTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim results As IMethodResult = .OpenRecord(ContainerTypeId)
                        If results.Result <> IMethodResult.MethodResultStatus.Success Then
                            _containerType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & results.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _containerType
        End Get
    End Property

    <DisplayName("Container Release No"), RadPropertyKey("[dbo].[OrderVersion]", "ContainerReleaseNo"), StringLength(50)>
    Public Property ContainerReleaseNo As String
        Get
            Return CStr(mDataRow("ContainerReleaseNo"))
        End Get
        Set(ByVal Value As String)
            mDataRow("ContainerReleaseNo") = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' CutOff and DocumentCutOff are independent date columns. Nothing here checks their order
    ''' against each other or against OrderDate.
    ''' </summary>
    <DisplayName("Cut Off"), RadPropertyKey("[dbo].[OrderVersion]", "CutOff"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property CutOff As Date
        Get
            Return CDate(mDataRow("CutOff"))
        End Get
        Set(ByVal Value As Date)
            mDataRow("CutOff") = Value
        End Set
    End Property

    ''' <summary>
    ''' Stored as given, with no empty-date substitution, like the other date setters apart from
    ''' DeletedDate.
    ''' </summary>
    <DisplayName("Document Cut Off"), RadPropertyKey("[dbo].[OrderVersion]", "DocumentCutOff"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DocumentCutOff As Date
        Get
            Return CDate(mDataRow("DocumentCutOff"))
        End Get
        Set(ByVal Value As Date)
            mDataRow("DocumentCutOff") = Value
        End Set
    End Property

#End Region

End Class
