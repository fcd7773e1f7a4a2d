' Exposes the columns of a single Despatch data row, held in mDataRow, as typed properties that
' carry table-column keys, display names, validation rules and editor hints. Getters read the
' row's Object value and rely on implicit conversion to the declared type. Setters write straight
' back, trimming string input first. Each foreign-key Id property is paired with a read-only
' property that builds the related business object on demand, using this object's mSysArgs and
' mDbTransaction, caches it in a field and reloads it only when the key changes. The DeletedDate
' setter also keeps RecordIsDeleted in step with the stored date.
Imports Torvovia.Core
Imports Torvovia.Interfaces

Imports DorleZa.Interfaces

Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Xml.Serialization
Imports DorleZa.RegistryWrappers

Imports DorleZa.Models
Imports Z.BulkOperations

Partial Public Class Despatch
	Inherits BaseBusinessClass
	Implements IOperationalCostClass
	Implements ICustomFileExportObject

	<RadPropertyKey("[dbo].[Despatch]", "ConsignmentRequiresUpdate"), DisplayName("Consignment Requires Update"),
	UIHint("CheckBox")>
	Public Property ConsignmentRequiresUpdate As Boolean
		Get
			' Precondition: the column holds a value. As with the other plain getters in this
			' class, the late-bound conversion from Object to Boolean has no DBNull check, unlike
			' CreatedDateTime and ConcurTimeStamp below.
			Return mDataRow("ConsignmentRequiresUpdate")
		End Get
		Set(ByVal value As Boolean)
			mDataRow("ConsignmentRequiresUpdate") = value
		End Set
	End Property

	''' <summary>
	''' Required and StringLength(50) are DataAnnotations rules applied by whatever validates the
	''' object. The setter itself does no length or presence check, so an over-long value reaches
	''' the row with only trimming applied.
	''' </summary>
	<RadPropertyKey("[dbo].[Despatch]", "Truck"), DisplayName("Truck"), StringLength(50), Required(errormessage:="Truck is required")>
	Public Property Truck As String
		Get
			Return mDataRow("Truck")
		End Get
		Set(ByVal value As String)
			' Strings.Trim strips leading and trailing spaces and turns Nothing into an empty
			' string. So " T12 " is stored as "T12", and both a null input and an all-space input
			' store "" rather than DBNull.
			mDataRow("Truck") = Trim(value)
		End Set
	End Property

	<RadPropertyKey("[dbo].[Despatch]", "Driver"), DisplayName("Driver"), StringLength(50), Required(errormessage:="Driver is required")>
	Public Property Driver As String
		Get
			Return mDataRow("Driver")
		End Get
		Set(ByVal value As String)
			' Same trimming as Truck: " D1 " is kept as "D1" and Nothing becomes "".
			mDataRow("Driver") = Trim(value)
		End Set
	End Property

	<RadPropertyKey("[dbo].[Despatch]", "DeletedDate"), DisplayName("Deleted Date"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public Property DeletedDate As Date
		Get
			' Returns whatever is stored, including the EmptyDateValue sentinel, so callers
			' compare against that constant to test for "not deleted".
			Return mDataRow("DeletedDate")
		End Get
		Set(ByVal value As Date)
			' Date.MinValue is the default of an unset Date, so it is normalised to the shared
			' EmptyDateValue sentinel. Without this, the comparison below would treat MinValue as
			' a real date and flag the record as deleted.
			If value = Date.MinValue Then
				value = Torvovia.Interfaces.Constants.EmptyDateValue
			End If
			' RecordIsDeleted is derived here rather than set separately. Assigning EmptyDateValue
			' or MinValue gives False, and any other date gives True, so the flag and the column
			' agree once the setter returns.
			RecordIsDeleted = (value <> Torvovia.Interfaces.Constants.EmptyDateValue)
			mDataRow("DeletedDate") = value
		End Set
	End Property

	''' <summary>
	''' Read-only here: the value only ever comes from the row, and this class offers no way to
	''' assign it.
	''' </summary>
	<RadPropertyKey("[dbo].[Despatch]", "CreatedDateTime"), DisplayName("Created Date Time"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public ReadOnly Property CreatedDateTime As Date
		Get
			' A DBNull column is reported as Date.MinValue instead of failing the cast, so callers
			' test for MinValue. This differs from the EmptyDateValue sentinel that DeletedDate
			' uses.
			If IsDBNull(mDataRow("CreatedDateTime")) Then
				Return Date.MinValue
			Else
				Return mDataRow("CreatedDateTime")
			End If
		End Get
	End Property

	''' <summary>
	''' Overrides the base class member so the base code reads and writes this column of the
	''' Despatch row.
	''' </summary>
	<RadPropertyKey("[dbo].[Despatch]", "ConcurTimeStamp"), DisplayName("Concur Time Stamp"), UIHint("HiddenInput")>
	Public Overrides Property ConcurTimeStamp As Byte()
		Get
			' DBNull is mapped to Nothing, so callers get a null array rather than a cast failure
			' on a row with no stamp yet.
			If IsDBNull(mDataRow("ConcurTimeStamp")) Then
				Return Nothing
			Else
				Return CType(mDataRow("ConcurTimeStamp"), Byte())
			End If
		End Get
		Set(ByVal value As Byte())
			mDataRow("ConcurTimeStamp") = value
		End Set
	End Property

	<RadPropertyKey("[dbo].[Despatch]", "EntityAddressID"), DisplayName("Entity Address")>
	<Required(errormessage:="Entity Address is required")>
	<UIHint("DDLEntityAddresss")>
	<RadListFilter(True, 0)>
	Public Property EntityAddressId As Integer
		Get
			Return mDataRow("EntityAddressID")
		End Get
		Set(ByVal value As Integer)
			' Changing the id leaves the cached EntityAddress object alone. The next read of
			' EntityAddress sees the mismatch and reloads.
			mDataRow("EntityAddressID") = value
		End Set
	End Property

	''' <summary>
	''' Related record for EntityAddressId, built on demand and cached in _entityAddress. The other
	''' related-record properties in this class repeat the same steps.
	''' </summary>
	Public ReadOnly Property EntityAddress() As EntityAddress
		Get
			' First access creates the object on this Despatch's mSysArgs and mDbTransaction, and
			' AddNew gives it a blank record before any id comparison is made.
			If _entityAddress Is Nothing Then
				_entityAddress = New EntityAddress(mSysArgs, mDbTransaction)
				_entityAddress.AddNew()
			End If

			With _entityAddress

				' Reload happens only on a key mismatch. With EntityAddressId 12 and a cached ID
				' of 12, the cached object is returned untouched; after the key changes to 15, the
				' next read opens record 15.
				If CInt(.ID) <> EntityAddressId Then
					' A key of -1 is treated as no related record, so the cached object is reset
					' to a blank new one instead of an id being opened.
					If EntityAddressId = (-1) Then
						.AddNew()
					Else
						Dim result As IMethodResult = .OpenRecord(EntityAddressId)
						' On failure the cache is cleared, so the next read starts over with a
						' fresh object rather than returning a half-opened one. The With target
						' was captured when the block began, so .ClassNameAsWords still reads the
						' object that failed.
						If result.Result <> IMethodResult.MethodResultStatus.Success Then
							_entityAddress = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
						End If
					End If
				End If

			End With

			' Repeated reads return the same instance while the key is unchanged, so edits made to
			' it persist between reads.
			Return _entityAddress
		End Get
	End Property

	<RadPropertyKey("[dbo].[Despatch]", "DeliveryNote"), DisplayName("Delivery Note")>
	<DataType(DataType.MultilineText)>
	<Required(errormessage:="Delivery Note is required")>
	Public Property DeliveryNote As String
		Get
			Return mDataRow("DeliveryNote")
		End Get
		Set(ByVal value As String)
			mDataRow("DeliveryNote") = Trim(value)
		End Set
	End Property

	<RadPropertyKey("[dbo].[Despatch]", "SupplierID"), DisplayName("Supplier")>
	<Required(errormessage:="Supplier is required")>
	<UIHint("DDLSuppliers")>
	<RadListFilter(True, 0)>
	Public Property SupplierId As Integer
		Get
			Return mDataRow("SupplierID")
		End Get
		Set(ByVal value As Integer)
			' As with EntityAddressId, setting this does not reload Supplier; the mismatch is only
			' noticed on the next Supplier read.
			mDataRow("SupplierID") = value
		End Set
	End Property

	''' <summary>
	''' Same build, compare and reload steps as EntityAddress, over _supplier and SupplierId.
	''' </summary>
	Public ReadOnly Property Supplier() As Supplier
		Get
			If _supplier Is Nothing Then
				_supplier = New Supplier(mSysArgs, mDbTransaction)
				_supplier.AddNew()
			End If

			With _supplier

				' For example, changing SupplierId from 4 to -1 leaves the cached ID 4 unequal to
				' the key, so the -1 branch replaces the loaded supplier with a blank one.
				If CInt(.ID) <> SupplierId Then
					If SupplierId = (-1) Then
						.AddNew()
					Else
						Dim result As IMethodResult = .OpenRecord(SupplierId)
						If result.Result <> IMethodResult.MethodResultStatus.Success Then
							' Clearing the field before throwing means a bad SupplierId throws
							' again on every read until the key is corrected.
							_supplier = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
						End If
					End If
				End If

			End With

			Return _supplier
		End Get
	End Property

	<RadPropertyKey("[dbo].[Despatch]", "Exported"), DisplayName("Exported"),
	UIHint("CheckBox")>
	Public Property Exported As Boolean
		Get
			Return mDataRow("Exported")
		End Get
		Set(ByVal value As Boolean)
			mDataRow("Exported") = value
		End Set
	End Property

	<RadPropertyKey("[dbo].[Despatch]", "LocalTransportCompanyID"), DisplayName("Local Transport Company")>
	<Required(errormessage:="Local Transport Company is required")>
	<UIHint("DDLTransportCompanys")>
	Public Property LocalTransportCompanyId As Integer
		Get
			Return mDataRow("LocalTransportCompanyID")
		End Get
		Set(ByVal value As Integer)
			mDataRow("LocalTransportCompanyID") = value
		End Set
	End Property

	''' <summary>
	''' Uses its own cache, _localTransportCompany. This and OutofTownTransportCompany are separate
	''' TransportCompany instances, so equal ids still load two objects.
	''' </summary>
	Public ReadOnly Property LocalTransportCompany() As TransportCompany
		Get
			If _localTransportCompany Is Nothing Then
				_localTransportCompany = New TransportCompany(mSysArgs, mDbTransaction)
				_localTransportCompany.AddNew()
			End If

			With _localTransportCompany

				' The comparison uses LocalTransportCompanyId as it is at this moment; the cached
				' object is not refreshed when the id is unchanged, even if the stored company was
				' edited elsewhere.
				If CInt(.ID) <> LocalTransportCompanyId Then
					If LocalTransportCompanyId = (-1) Then
						.AddNew()
					Else
						Dim result As IMethodResult = .OpenRecord(LocalTransportCompanyId)
						If result.Result <> IMethodResult.MethodResultStatus.Success Then
							_localTransportCompany = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
						End If
					End If
				End If

			End With

			Return _localTransportCompany
		End Get
	End Property

	<RadPropertyKey("[dbo].[Despatch]", "OutofTownTransportCompanyID"), DisplayName("Outof Town Transport Company")>
	<Required(errormessage:="Outof Town Transport Company is required")>
	<UIHint("DDLTransportCompanys")>
	Public Property OutofTownTransportCompanyId As Integer
		Get
			Return mDataRow("OutofTownTransportCompanyID")
		End Get
		Set(ByVal value As Integer)
			mDataRow("OutofTownTransportCompanyID") = value
		End Set
	End Property

	''' <summary>
	''' Same steps as LocalTransportCompany, with its own cache, _outofTownTransportCompany, keyed
	''' by OutofTownTransportCompanyId.
	''' </summary>
	Public ReadOnly Property OutofTownTransportCompany() As TransportCompany
		Get
			If _outofTownTransportCompany Is Nothing Then
				_outofTownTransportCompany = New TransportCompany(mSysArgs, mDbTransaction)
				_outofTownTransportCompany.AddNew()
			End If

			With _outofTownTransportCompany

				' A cached company is kept only while its ID equals this key. Setting the key to
				' the local company's id still opens a separate copy here.
				If CInt(.ID) <> OutofTownTransportCompanyId Then
					If OutofTownTransportCompanyId = (-1) Then
						.AddNew()
					Else
						Dim result As IMethodResult = .OpenRecord(OutofTownTransportCompanyId)
						If result.Result <> IMethodResult.MethodResultStatus.Success Then
							_outofTownTransportCompany = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
						End If
					End If
				End If

			End With

			Return _outofTownTransportCompany
		End Get
	End Property

	<RadPropertyKey("[dbo].[Despatch]", "ChargeableFreight"), DisplayName("Chargeable Freight"),
	UIHint("CheckBox")>
	Public Property ChargeableFreight As Boolean
		Get
			Return mDataRow("ChargeableFreight")
		End Get
		Set(ByVal value As Boolean)
			mDataRow("ChargeableFreight") = value
		End Set
	End Property

	<RadPropertyKey("[dbo].[Despatch]", "InvoiceEmailed"), DisplayName("Invoice Emailed"),
	UIHint("CheckBox")>
	Public Property InvoiceEmailed As Boolean
		Get
			Return mDataRow("InvoiceEmailed")
		End Get
		Set(ByVal value As Boolean)
			mDataRow("InvoiceEmailed") = value
		End Set
	End Property

	<RadPropertyKey("[dbo].[Despatch]", "PalletSpaces"), DisplayName("Pallet Spaces"), StringLength(12)>
	<Required(errormessage:="Pallet Spaces is required")>
	Public Property PalletSpaces As Decimal
		Get
			' The Decimal conversion depends on the column holding a numeric value, with no DBNull
			' handling.
			Return mDataRow("PalletSpaces")
		End Get
		Set(ByVal value As Decimal)
			mDataRow("PalletSpaces") = value
		End Set
	End Property

	<RadPropertyKey("[dbo].[Despatch]", "EstimatedArrivalDate"), DisplayName("Estimated Arrival Date")>
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	<Required(errormessage:="Estimated Arrival Date is required")>
	Public Property EstimatedArrivalDate As Date
		Get
			Return mDataRow("EstimatedArrivalDate")
		End Get
		Set(ByVal value As Date)
			' Unlike DeletedDate, there is no MinValue normalisation here: an unset Date writes
			' Date.MinValue straight into the row.
			mDataRow("EstimatedArrivalDate") = value
		End Set
	End Property

	<RadPropertyKey("[dbo].[Despatch]", "ChepDocketNumber"), DisplayName("Chep Docket Number"), StringLength(20)>
	<Required(errormessage:="Chep Docket Number is required")>
	Public Property ChepDocketNumber As String
		Get
			Return mDataRow("ChepDocketNumber")
		End Get
		Set(ByVal value As String)
			' Trimmed like the other string columns, so surrounding spaces in a docket number are
			' dropped before storage.
			mDataRow("ChepDocketNumber") = Trim(value)
		End Set
	End Property

	<RadPropertyKey("[dbo].[Despatch]", "TransportCost"), DisplayName("Transport Cost"), StringLength(12)>
	<Required(errormessage:="Transport Cost is required")>
	Public Property TransportCost As Decimal
		Get
			Return mDataRow("TransportCost")
		End Get
		Set(ByVal value As Decimal)
			mDataRow("TransportCost") = value
		End Set
	End Property

	<RadPropertyKey("[dbo].[Despatch]", "SourceFacilityId"), DisplayName("Source Facility")>
	<Required(errormessage:="Source Facility is required")>
	<UIHint("DDLFacilitys")>
	Public Property SourceFacilityId As Integer
		Get
			Return mDataRow("SourceFacilityId")
		End Get
		Set(ByVal value As Integer)
			mDataRow("SourceFacilityId") = value
		End Set
	End Property

	''' <summary>
	''' Same build, compare and reload steps as EntityAddress, over _sourceFacility and
	''' SourceFacilityId.
	''' </summary>
	Public ReadOnly Property SourceFacility() As Facility
		Get
			If _sourceFacility Is Nothing Then
				_sourceFacility = New Facility(mSysArgs, mDbTransaction)
				_sourceFacility.AddNew()
			End If

			With _sourceFacility

				' If SourceFacilityId matches the cached ID, no OpenRecord call is made, so
				' repeated reads cost nothing once the facility is loaded.
				If CInt(.ID) <> SourceFacilityId Then
					If SourceFacilityId = (-1) Then
						.AddNew()
					Else
						Dim result As IMethodResult = .OpenRecord(SourceFacilityId)
						If result.Result <> IMethodResult.MethodResultStatus.Success Then
							' Clearing _sourceFacility before throwing means a later read does not
							' return the facility from an earlier key.
							_sourceFacility = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
						End If
					End If
				End If

			End With

			Return _sourceFacility
		End Get
	End Property

	<RadPropertyKey("[dbo].[Despatch]", "SentToAccounts"), DisplayName("Sent To Accounts"),
	UIHint("CheckBox")>
	Public Property SentToAccounts As Boolean
		Get
			Return mDataRow("SentToAccounts")
		End Get
		Set(ByVal value As Boolean)
			mDataRow("SentToAccounts") = value
		End Set
	End Property

	<RadPropertyKey("[dbo].[Despatch]", "LoadingComplete"), DisplayName("Loading Complete"),
	UIHint("CheckBox")>
	Public Property LoadingComplete As Boolean
		Get
			Return mDataRow("LoadingComplete")
		End Get
		Set(ByVal value As Boolean)
			mDataRow("LoadingComplete") = value
		End Set
	End Property

	<RadPropertyKey("[dbo].[Despatch]", "AccountPaid"), DisplayName("Account Paid"),
	UIHint("CheckBox")>
	Public Property AccountPaid As Boolean
		Get
			Return mDataRow("AccountPaid")
		End Get
		Set(ByVal value As Boolean)
			mDataRow("AccountPaid") = value
		End Set
	End Property

	<RadPropertyKey("[dbo].[Despatch]", "GSTApplicable"), DisplayName("GSTApplicable"),
	UIHint("CheckBox")>
	Public Property GstApplicable As Boolean
		Get
			Return mDataRow("GSTApplicable")
		End Get
		Set(ByVal value As Boolean)
			mDataRow("GSTApplicable") = value
		End Set
	End Property

	<RadPropertyKey("[dbo].[Despatch]", "CustomerPackingNumber"), DisplayName("Customer Packing Number"), StringLength(20)>
	<Required(errormessage:="Customer Packing Number is required")>
	Public Property CustomerPackingNumber As String
		Get
			Return mDataRow("CustomerPackingNumber")
		End Get
		Set(ByVal value As String)
			' Trimmed on assignment; Nothing is stored as "" rather than DBNull.
			mDataRow("CustomerPackingNumber") = Trim(value)
		End Set
	End Property

	<RadPropertyKey("[dbo].[Despatch]", "InProgress"), DisplayName("In Progress"),
	UIHint("CheckBox")>
	Public Property InProgress As Boolean
		Get
			Return mDataRow("InProgress")
		End Get
		Set(ByVal value As Boolean)
			mDataRow("InProgress") = value
		End Set
	End Property

	<RadPropertyKey("[dbo].[Despatch]", "PrimaryDespatch"), DisplayName("Primary"),
	UIHint("CheckBox")>
	Public Property PrimaryDespatch As Boolean
		Get
			Return mDataRow("PrimaryDespatch")
		End Get
		Set(ByVal value As Boolean)
			mDataRow("PrimaryDespatch") = value
		End Set
	End Property

	<RadPropertyKey("[dbo].[Despatch]", "LoadInspectionDate"), DisplayName("Load Inspection Date")>
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	<Required(errormessage:="Load Inspection Date is required")>
	Public Property LoadInspectionDate As Date
		Get
			Return mDataRow("LoadInspectionDate")
		End Get
		Set(ByVal value As Date)
			' As with EstimatedArrivalDate, an unset Date is written as Date.MinValue with no
			' sentinel mapping.
			mDataRow("LoadInspectionDate") = value
		End Set
	End Property

	<RadPropertyKey("[dbo].[Despatch]", "ContainerTypeId"), DisplayName("Container Type")>
	<Required(errormessage:="Container Type is required")>
	<UIHint("DDLContainerTypes")>
	<RadListFilter(True, 0)>
	Public Property ContainerTypeId As Integer
		Get
			Return mDataRow("ContainerTypeId")
		End Get
		Set(ByVal value As Integer)
			mDataRow("ContainerTypeId") = value
		End Set
	End Property

	''' <summary>
	''' Same build, compare and reload steps as EntityAddress, over _containerType and
	''' ContainerTypeId.
	''' </summary>
	Public ReadOnly Property ContainerType() As ContainerType
		Get
			If _containerType Is Nothing Then
				_containerType = New ContainerType(mSysArgs, mDbTransaction)
				_containerType.AddNew()
			End If

			With _containerType

				' With ContainerTypeId 3 and a cached ID of 2, OpenRecord(3) runs on the existing
				' instance, which is then returned.
				If CInt(.ID) <> ContainerTypeId Then
					If ContainerTypeId = (-1) Then
						.AddNew()
					Else
						Dim result As IMethodResult = .OpenRecord(ContainerTypeId)
						If result.Result <> IMethodResult.MethodResultStatus.Success Then
							' On a failed open the cache is dropped before the exception is
							' raised, so no partly loaded container type survives.
							_containerType = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
						End If
					End If
				End If

			End With

			Return _containerType
		End Get
	End Property

	<RadPropertyKey("[dbo].[Despatch]", "ContainerNumber"), DisplayName("Container Number"), StringLength(50)>
	<Required(errormessage:="Container Number is required")>
	Public Property ContainerNumber As String
		Get
			Return mDataRow("ContainerNumber")
		End Get
		Set(ByVal value As String)
			' Trimmed on assignment. Container and seal numbers differing only in surrounding
			' spaces end up stored identically.
			mDataRow("ContainerNumber") = Trim(value)
		End Set
	End Property

	<RadPropertyKey("[dbo].[Despatch]", "SealNumber"), DisplayName("Seal Number"), StringLength(50)>
	<Required(errormessage:="Seal Number is required")>
	Public Property SealNumber As String
		Get
			Return mDataRow("SealNumber")
		End Get
		Set(ByVal value As String)
			mDataRow("SealNumber") = Trim(value)
		End Set
	End Property

	<RadPropertyKey("[dbo].[Despatch]", "TempRecorder1"), DisplayName("Temp Recorder 1"), StringLength(50)>
	<Required(errormessage:="Temp Recorder 1 is required")>
	Public Property TempRecorder1 As String
		Get
			Return mDataRow("TempRecorder1")
		End Get
		Set(ByVal value As String)
			mDataRow("TempRecorder1") = Trim(value)
		End Set
	End Property

	<RadPropertyKey("[dbo].[Despatch]", "TempRecorder2"), DisplayName("Temp Recorder 2"), StringLength(50)>
	<Required(errormessage:="Temp Recorder 2 is required")>
	Public Property TempRecorder2 As String
		Get
			Return mDataRow("TempRecorder2")
		End Get
		Set(ByVal value As String)
			' Same trimming as TempRecorder1; Nothing becomes "".
			mDataRow("TempRecorder2") = Trim(value)
		End Set
	End Property

	<RadPropertyKey("[dbo].[Despatch]", "EstDepartureDate"), DisplayName("Est Departure Date")>
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	<Required(errormessage:="Est Departure Date is required")>
	Public Property EstDepartureDate As Date
		Get
			Return mDataRow("EstDepartureDate")
		End Get
		Set(ByVal value As Date)
			' Stored as given: an unset value writes Date.MinValue, and nothing here checks it
			' against EstimatedArrivalDate.
			mDataRow("EstDepartureDate") = value
		End Set
	End Property

	<RadPropertyKey("[dbo].[Despatch]", "GrossWeight"), DisplayName("Gross Weight"), StringLength(12)>
	<Required(errormessage:="Gross Weight is required")>
	Public Property GrossWeight As Decimal
		Get
			Return mDataRow("GrossWeight")
		End Get
		Set(ByVal value As Decimal)
			mDataRow("GrossWeight") = value
		End Set
	End Property

	<RadPropertyKey("[dbo].[Despatch]", "ContainerTareWeight"), DisplayName("Container Tare Weight"), StringLength(12)>
	<Required(errormessage:="Container Tare Weight is required")>
	Public Property ContainerTareWeight As Decimal
		Get
			Return mDataRow("ContainerTareWeight")
		End Get
		Set(ByVal value As Decimal)
			mDataRow("ContainerTareWeight") = value
		End Set
	End Property

	<RadPropertyKey("[dbo].[Despatch]", "VentSetting"), DisplayName("Vent Setting")>
	<Required(errormessage:="Vent Setting is required")>
	Public Property VentSetting As Integer
		Get
			Return mDataRow("VentSetting")
		End Get
		Set(ByVal value As Integer)
			mDataRow("VentSetting") = value
		End Set
	End Property

	<RadPropertyKey("[dbo].[Despatch]", "HumiditySetting"), DisplayName("Humidity Setting"), StringLength(12)>
	<Required(errormessage:="Humidity Setting is required")>
	Public Property HumiditySetting As Decimal
		Get
			Return mDataRow("HumiditySetting")
		End Get
		Set(ByVal value As Decimal)
			mDataRow("HumiditySetting") = value
		End Set
	End Property

	<RadPropertyKey("[dbo].[Despatch]", "TemperatureSetting"), DisplayName("Temperature Setting"), StringLength(12)>
	<Required(errormessage:="Temperature Setting is required")>
	Public Property TemperatureSetting As Decimal
		Get
			Return mDataRow("TemperatureSetting")
		End Get
		Set(ByVal value As Decimal)
			mDataRow("TemperatureSetting") = value
		End Set
	End Property

	<RadPropertyKey("[dbo].[Despatch]", "FreightForwarderId"), DisplayName("Freight Forwarder")>
	<Required(errormessage:="Freight Forwarder is required")>
	<UIHint("DDLFreightForwarders")>
	<RadListFilter(True, 0)>
	Public Property FreightForwarderId As Integer
		Get
			Return mDataRow("FreightForwarderId")
		End Get
		Set(ByVal value As Integer)
			mDataRow("FreightForwarderId") = value
		End Set
	End Property

	''' <summary>
	''' Same build, compare and reload steps as EntityAddress, over _freightForwarder and
	''' FreightForwarderId.
	''' </summary>
	Public ReadOnly Property FreightForwarder() As FreightForwarder
		Get
			If _freightForwarder Is Nothing Then
				_freightForwarder = New FreightForwarder(mSysArgs, mDbTransaction)
				_freightForwarder.AddNew()
			End If

			With _freightForwarder

				If CInt(.ID) <> FreightForwarderId Then
					' A key of -1 gives a blank FreightForwarder from AddNew rather than an error,
					' so callers see an empty object and no exception.
					If FreightForwarderId = (-1) Then
						.AddNew()
					Else
						Dim result As IMethodResult = .OpenRecord(FreightForwarderId)
						If result.Result <> IMethodResult.MethodResultStatus.Success Then
							' The exception message joins the class name in words with the
							' ErrorMessage from OpenRecord, so the caller sees why the forwarder
							' could not be loaded.
							_freightForwarder = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
						End If
					End If
				End If

			End With

			Return _freightForwarder
		End Get
	End Property

	<RadPropertyKey("[dbo].[Despatch]", "MarketStoreExported"), DisplayName("Market Store Exported"),
	UIHint("CheckBox")>
	Public Property MarketStoreExported As Boolean
		Get
			Return mDataRow("MarketStoreExported")
		End Get
		Set(ByVal value As Boolean)
			mDataRow("MarketStoreExported") = value
		End Set
	End Property

	<RadPropertyKey("[dbo].[Despatch]", "EdiVersionNumber"), DisplayName("Edi Version Number")>
	<Required(errormessage:="Edi Version Number is required")>
	Public Property EdiVersionNumber As Integer
		Get
			Return mDataRow("EdiVersionNumber")
		End Get
		Set(ByVal value As Integer)
			' Written straight into the row with no defaulting or range check; the Required rule
			' above only adds a validation message.
			mDataRow("EdiVersionNumber") = value
		End Set
	End Property

End Class
