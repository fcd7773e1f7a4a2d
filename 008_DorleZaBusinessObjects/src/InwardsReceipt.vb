' Business object for one inwards receipt, holding its values in the data row mDataRow and reading
' or writing one named column per property. Lookup properties such as Supplier and SourceFacility
' build a related business object on first use, passing it this object's mSysArgs and
' mDbTransaction. Each later read reopens that object only when the stored id no longer matches
' its Id. GetPropertysFieldName turns property names into column names for filter expressions. The
' overridden key, display and table properties tell the base class which columns and table belong
' to this class.
#Region "Imports"

Imports DorleZa.Interfaces
Imports DorleZa.Models
Imports Torvovia.Interfaces

Imports System.Text
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Reflection
Imports System.Runtime.Serialization
Imports Torvovia.Core

#End Region


<DataContract()> Partial Public Class InwardsReceipt
	Inherits BaseBusinessClass
	Implements ICustomFileExportObject

       ''' <summary>
       ''' This one constant names the receipt number column for the InwardsReceiptNumber property,
       ''' GetPropertysFieldName, FindMember and DisplayMember, so changing it moves all four
       ''' together.
       ''' </summary>
       Public Const DISPLAY_FIELDNAME As String = "InwardsReceiptNumber"
#Region " Common Nested Class constants "
	Public Const ClassNameToText As String = "Inwards Receipt"
	'' Common constants used for userinterface.
       Public Const TABLE_NAME As String = "[dbo].[InwardsReceipt]"


#End Region

#Region " Constructor logic and Setup"

       ''' <summary>
       ''' Builds a new FilterArguments on every call, so two callers never share one filter object.
       ''' </summary>
       Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
           Return New FilterArguments
       End Function

       ''' <summary>
       ''' Maps a member's name to the column used for it in filter expressions. Most names map to
       ''' themselves; the exceptions are ID to "InwardsReceiptId", Eta to "ETA" and
       ''' MasterPurchaseOrderId to "MasterPurchaseOrderID". For example, a member named Eta yields
       ''' "ETA", while a member named Supplier reaches Case Else and throws.
       ''' </summary>
       Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
           Dim result As String

           Select Case m.Name
               ' Only this case assigns result instead of returning, so it is the only path that
               ' reaches the Return at the end of the function.
               Case "ID" : result = "InwardsReceiptId"
               ' Properties mapped to base table columns
               Case "SupplierId" : Return "SupplierId"
               Case "SourceFacilityId" : Return "SourceFacilityId"
               ' Uses the shared constant, so this mapping stays in step with DisplayMember and
               ' FindMember.
               Case "InwardsReceiptNumber" : Return DISPLAY_FIELDNAME
               Case "DestinationFacilityId" : Return "DestinationFacilityId"
               Case "Truck" : Return "Truck"
               Case "InwardsReceiptTypeId" : Return "InwardsReceiptTypeId"
               Case "Driver" : Return "Driver"
               Case "ReceiptedDate" : Return "ReceiptedDate"
               Case "DeletedDate" : Return "DeletedDate"
               Case "CreatedDateTime" : Return "CreatedDateTime"
               Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
               Case "ExternalLoadNumber" : Return "ExternalLoadNumber"
               Case "ExternalLoadRef" : Return "ExternalLoadRef"
               Case "ImportedFromFile" : Return "ImportedFromFile"
               Case "ImportFileName" : Return "ImportFileName"
               Case "ChargeableFreight" : Return "ChargeableFreight"
               Case "EdiExported" : Return "EdiExported"
               Case "DestinationPort" : Return "DestinationPort"
               ' The property is named Eta but the column is upper-case ETA, which matches the
               ' RadPropertyKey on the Eta property.
               Case "Eta" : Return "ETA"
               Case "TransportCompanyId" : Return "TransportCompanyId"
               Case "PickGangId" : Return "PickGangId"
               Case "TransportCost" : Return "TransportCost"
               Case "Comment" : Return "Comment"
               Case "InwardsReceiptStatusId" : Return "InwardsReceiptStatusId"
               Case "ShipmentId" : Return "ShipmentId"
               Case "HarvestDate" : Return "HarvestDate"
               Case "LotNumber" : Return "LotNumber"
               ' The column spells the suffix as upper-case "ID", unlike the property name, so
               ' this entry is not a plain copy of the property name.
               Case "MasterPurchaseOrderId" : Return "MasterPurchaseOrderID"
               Case "Liquidated" : Return "Liquidated"
               Case "LiquidatedDate" : Return "LiquidatedDate"
               Case "IntendedRunTypeId" : Return "IntendedRunTypeId"
               Case "PickTypeId" : Return "PickTypeId"
               ' Any property left out of this list cannot be used in a filter; a new column must
               ' get a Case here before it can be filtered.
               Case Else
                   Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
           End Select
           Return result
       End Function


#End Region

#Region " Override Properties "

       ''' <summary>
       ''' Reports False for every instance, whatever the state of the row.
       ''' </summary>
       Public Overrides ReadOnly Property GenericUIEnabled As Boolean
           Get
               Return False
           End Get
       End Property

       ''' <summary>
       ''' Delegates to UniqueDescription, so lists and string conversions show the receipt number.
       ''' </summary>
       Public Overrides Function ToString() As String
		Return UniqueDescription
	End Function

	''' <summary>
	''' Summary of this class shown in the application.
	''' </summary>
       Public Overrides ReadOnly Property UniqueDescription() As String
		Get
			' The builder is new at this point, so its length is 0 and nothing comes before the
			' receipt number. For example, a number of "IR100" gives the description "IR100".
			Dim sb As New StringBuilder
			If sb.Length > 0 Then
				sb.Append(", ")
			End If
               ' This reads through the InwardsReceiptNumber getter, whose CType cast throws if
               ' the column holds DBNull, so a fresh row needs a number before it is described.
               sb.Append(InwardsReceiptNumber)
			Return sb.ToString()
		End Get
	End Property


       ''' <summary>
       ''' Points at the same receipt number column as DisplayMember.
       ''' </summary>
       Public Overrides ReadOnly Property FindMember As String
           Get
               Return DISPLAY_FIELDNAME
           End Get
       End Property

       ''' <summary>
       ''' This literal must match the name used by ID and the "ID" case of GetPropertysFieldName,
       ''' because all three refer to the same key column.
       ''' </summary>
       Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
		Get
			Return "InwardsReceiptId"
		End Get
	End Property

	''' <summary>
	''' The key column doubles as the value member, so list controls bound to this class carry the
	''' receipt id as their value.
	''' </summary>
	Public Overrides ReadOnly Property ValueMember() As String
		Get
			Return "InwardsReceiptId"
		End Get
	End Property

	Public Overrides ReadOnly Property DisplayMember() As String
		Get
               Return DISPLAY_FIELDNAME
		End Get
	End Property

       Public Overrides ReadOnly Property TableName() As String
           Get
               Return TABLE_NAME
           End Get
       End Property

	''' <summary>
	''' Adds nothing to the base result and simply returns MyBase.ObjectHasBeenUpdated.
	''' </summary>
	Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
		Get
			Return MyBase.ObjectHasBeenUpdated
		End Get
	End Property

	Public Overrides Property ID() As Object
		Get
               ' A row whose key is still DBNull reads as 0, so callers can compare the id as a
               ' number instead of testing for DBNull.
               If IsDBNull(mDataRow("InwardsReceiptId")) Then
				Return 0
			End If
               Return mDataRow("InwardsReceiptId")
		End Get
		Set(ByVal Value As Object)
			' Both Nothing and DBNull are stored as DBNull.Value; any other value is written to
			' the row as given.
			If Value Is Nothing OrElse IsDBNull(Value) Then
                   mDataRow("InwardsReceiptId") = DBNull.Value
			Else
                   mDataRow("InwardsReceiptId") = Value
			End If
		End Set
	End Property
#End Region

#Region " Database Interaction "

	Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

	''' <summary>
	''' Returns the id plus the number, renamed to the display heading "Inwards Receipt Number".
	''' </summary>
	Private Const LIST_SQL As String = "SELECT InwardsReceiptId, InwardsReceiptNumber As [Inwards Receipt Number] FROM [dbo].[InwardsReceipt]"
	''' <summary>
	''' The ORDER BY is kept apart from LIST_SQL; joining LIST_SQL &amp; LIST_SQL_ORDER_BY lists
	''' receipts sorted by number.
	''' </summary>
	Private Const LIST_SQL_ORDER_BY As String = " ORDER BY InwardsReceiptNumber"


#End Region


#Region " Class Properties "

       ''' <summary>
       ''' Per-instance fields that hold related business objects alongside the lookup caches
       ''' declared in the regions below.
       ''' </summary>
       Private _inwardsReceiptStatus As InwardsReceiptStatus
       Private _shipment As Shipment
       Private _masterPurchaseOrder As MasterPurchaseOrder
       Private _intendedRunType As IntendedRunType
       Private _pickType As PickType
       Public SkipDbUniquesness As Boolean

#Region " SupplierId "
       ''' <summary>
       ''' Holds the Supplier object between reads so that repeated reads of the same SupplierId do
       ''' not reopen the record.
       ''' </summary>
       Private _supplier As Supplier
       ''' <remarks>This property is mapped to the "SupplierId" column in the "[dbo].[InwardsReceipt]" database table.</remarks>
       <DisplayName("Supplier")>
       <RadPropertyKey("[dbo].[InwardsReceipt]", "SupplierId")>
       <Required(ErrorMessage:="Supplier is required")>
       <UIHint("DDLSuppliers")>
       <RadListFilter(True, 0)>
       Public Property SupplierId() As Integer
           Get
               ' CType to Integer throws if the column holds DBNull, so SupplierId must be set
               ' before it is read.
               Return CType(mDataRow("SupplierId"), Integer)
           End Get
           Set(ByVal Value As Integer)
               mDataRow("SupplierId") = Value
           End Set
       End Property

       ''' <summary>
       ''' On the first read this creates a Supplier that shares this object's mSysArgs and
       ''' transaction and starts it as a new blank record. After that, the cached object is reused
       ''' while its Id equals SupplierId. A SupplierId of -1 resets it to a new blank record, and
       ''' any other mismatch opens that id from the database. For example, with SupplierId 7 and a
       ''' cached supplier 7, no database call is made; after SupplierId is set to 9, the next read
       ''' opens supplier 9.
       ''' </summary>
       Public ReadOnly Property Supplier() As Supplier
           Get
               If _supplier Is Nothing Then
                   _supplier = New Supplier(mSysArgs, mDbTransaction)
                   _supplier.AddNew()
               End If
               With _supplier
                   If CType(.Id, Integer) <> SupplierId Then
                       If SupplierId = -1 Then
                           .AddNew()
                       Else
                           Dim result As IMethodResult = .OpenRecord(SupplierId)
                           If result.Result <> IMethodResult.MethodResultStatus.OK Then
                               ' Clearing the cache on failure means the next read starts again
                               ' with a fresh object and does not reuse a half-opened one. The
                               ' With block keeps its own reference, so ClassNameAsWords on the
                               ' next line still reads the object.
                               _supplier = Nothing
                               Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                           End If
                       End If
                   End If
               End With
               Return _supplier
           End Get
       End Property

#End Region


#Region " SourceFacilityId "
       ''' <summary>
       ''' Cache for the SourceFacility lookup; it is separate from _destinationFacility even though
       ''' both hold a Facility.
       ''' </summary>
       Private _sourceFacility As Facility
       ''' <remarks>This property is mapped to the "SourceFacilityId" column in the "[dbo].[InwardsReceipt]" database table.</remarks>
       <DisplayName("Source Facility")>
       <RadPropertyKey("[dbo].[InwardsReceipt]", "SourceFacilityId")>
       <Required(ErrorMessage:="Source Facility is required")>
       <UIHint("DDLFacilitys")>
       <RadListFilter(True, 0)>
       Public Property SourceFacilityId() As Integer
           Get
               ' Throws on DBNull, as the other Integer getters do.
               Return CType(mDataRow("SourceFacilityId"), Integer)
           End Get
           Set(ByVal Value As Integer)
               mDataRow("SourceFacilityId") = Value
           End Set
       End Property

       ''' <summary>
       ''' Follows the Supplier lookup pattern: the first read creates a blank Facility, -1 resets
       ''' it to blank, any other changed id reopens it, and a failed open clears the cache and
       ''' throws.
       ''' </summary>
       Public ReadOnly Property SourceFacility() As Facility
           Get
               If _sourceFacility Is Nothing Then
                   _sourceFacility = New Facility(mSysArgs, mDbTransaction)
                   _sourceFacility.AddNew()
               End If
               With _sourceFacility
                   If CType(.Id, Integer) <> SourceFacilityId Then
                       If SourceFacilityId = -1 Then
                           .AddNew()
                       Else
                           Dim result As IMethodResult = .OpenRecord(SourceFacilityId)
                           If result.Result <> IMethodResult.MethodResultStatus.OK Then
                               _sourceFacility = Nothing
                               Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                           End If
                       End If
                   End If
               End With
               Return _sourceFacility
           End Get
       End Property

#End Region

	
#Region " InwardsReceiptNumber "
	''' <remarks>This property is mapped to the "InwardsReceiptNumber" column in the "[dbo].[InwardsReceipt]" database table.</remarks>
	<DisplayName("Number")>
	<RadPropertyKey("[dbo].[InwardsReceipt]", "InwardsReceiptNumber")>
	<StringLength(15)> <Required(ErrorMessage:="Number is required")>
	Public Property InwardsReceiptNumber() As String
		Get
               ' CType to String throws when the column holds DBNull, so every String getter here
               ' needs a value in the row.
               Return CType(mDataRow(DISPLAY_FIELDNAME), String)
		End Get
		Set(ByVal Value As String)
               ' Trim removes leading and trailing spaces, and VB's Trim turns Nothing into "", so
               ' setting Nothing stores an empty string rather than DBNull. The setter does not
               ' enforce the 15-character StringLength limit.
               mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
		End Set
	End Property
#End Region

#Region " DestinationFacilityId "
       ''' <summary>
       ''' Cache for the DestinationFacility lookup; it holds a Facility object that is separate
       ''' from the source facility cache.
       ''' </summary>
       Private _destinationFacility As Facility
       ''' <remarks>This property is mapped to the "DestinationFacilityId" column in the "[dbo].[InwardsReceipt]" database table.</remarks>
       <DisplayName("Destination Facility")>
       <RadPropertyKey("[dbo].[InwardsReceipt]", "DestinationFacilityId")>
       <Required(ErrorMessage:="Destination Facility is required")>
       <UIHint("DDLFacilitys")>
       <RadListFilter(True, 0)>
       Public Property DestinationFacilityId() As Integer
           Get
               Return CType(mDataRow("DestinationFacilityId"), Integer)
           End Get
           Set(ByVal Value As Integer)
               mDataRow("DestinationFacilityId") = Value
           End Set
       End Property

       ''' <summary>
       ''' Follows the Supplier pattern, keyed on DestinationFacilityId: the first read creates a
       ''' blank Facility, -1 resets it, any other changed id reopens it, and a failed open clears
       ''' the cache and throws.
       ''' </summary>
       Public ReadOnly Property DestinationFacility() As Facility
           Get
               If _destinationFacility Is Nothing Then
                   _destinationFacility = New Facility(mSysArgs, mDbTransaction)
                   _destinationFacility.AddNew()
               End If
               With _destinationFacility
                   If CType(.Id, Integer) <> DestinationFacilityId Then
                       If DestinationFacilityId = -1 Then
                           .AddNew()
                       Else
                           Dim result As IMethodResult = .OpenRecord(DestinationFacilityId)
                           If result.Result <> IMethodResult.MethodResultStatus.OK Then
                               _destinationFacility = Nothing
                               Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                           End If
                       End If
                   End If
               End With
               Return _destinationFacility
           End Get
       End Property

#End Region
   
#Region " Truck "
	''' <remarks>This property is mapped to the "Truck" column in the "[dbo].[InwardsReceipt]" database table.</remarks>
	<DisplayName("Truck")>
	<RadPropertyKey("[dbo].[InwardsReceipt]", "Truck")>
	<StringLength(50)>
	Public Property Truck() As String
		Get
			Return CType(mDataRow("Truck"), String)
		End Get
		Set(ByVal Value As String)
			' Trimmed the same way as the receipt number, so Nothing is stored as "".
			mDataRow("Truck") = Trim(Value)
		End Set
	End Property
#End Region

#Region " InwardsReceiptTypeId "
       ''' <summary>
       ''' Cache for the InwardsReceiptType lookup, kept so that an unchanged type id does not
       ''' reopen the record.
       ''' </summary>
       Private _inwardsReceiptType As InwardsReceiptType
       ''' <remarks>This property is mapped to the "InwardsReceiptTypeId" column in the "[dbo].[InwardsReceipt]" database table.</remarks>
       <DisplayName("Type")>
       <RadPropertyKey("[dbo].[InwardsReceipt]", "InwardsReceiptTypeId")>
       <Required(ErrorMessage:="Type is required")>
       <UIHint("DDLInwardsReceiptTypes")>
       <RadListFilter(True, 0)>
       Public Property InwardsReceiptTypeId() As Integer
           Get
               Return CType(mDataRow("InwardsReceiptTypeId"), Integer)
           End Get
           Set(ByVal Value As Integer)
               mDataRow("InwardsReceiptTypeId") = Value
           End Set
       End Property

       ''' <summary>
       ''' Follows the same lazy open-or-reuse pattern as Supplier, keyed on InwardsReceiptTypeId,
       ''' with -1 meaning a blank new record.
       ''' </summary>
       Public ReadOnly Property InwardsReceiptType() As InwardsReceiptType
           Get
               If _inwardsReceiptType Is Nothing Then
                   _inwardsReceiptType = New InwardsReceiptType(mSysArgs, mDbTransaction)
                   _inwardsReceiptType.AddNew()
               End If
               With _inwardsReceiptType
                   If CType(.Id, Integer) <> InwardsReceiptTypeId Then
                       If InwardsReceiptTypeId = -1 Then
                           .AddNew()
                       Else
                           Dim result As IMethodResult = .OpenRecord(InwardsReceiptTypeId)
                           If result.Result <> IMethodResult.MethodResultStatus.OK Then
                               _inwardsReceiptType = Nothing
                               Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                           End If
                       End If
                   End If
               End With
               Return _inwardsReceiptType
           End Get
       End Property

#End Region

	
#Region " Driver "
	''' <remarks>This property is mapped to the "Driver" column in the "[dbo].[InwardsReceipt]" database table.</remarks>
	<DisplayName("Driver")>
	<RadPropertyKey("[dbo].[InwardsReceipt]", "Driver")>
	<StringLength(50)>
	Public Property Driver() As String
		Get
			Return CType(mDataRow("Driver"), String)
		End Get
		Set(ByVal Value As String)
			' Trimmed like the other string columns, so Nothing and space-only input are both
			' stored as "".
			mDataRow("Driver") = Trim(Value)
		End Set
	End Property
#End Region
	
#Region " ReceiptedDate "
	''' <remarks>This property is mapped to the "ReceiptedDate" column in the "[dbo].[InwardsReceipt]" database table.</remarks>
	<DisplayName("Receipted Date")>
	<RadPropertyKey("[dbo].[InwardsReceipt]", "ReceiptedDate")>
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	<Required(ErrorMessage:="Receipted Date is required")>
	<RadListFilter(True, 0)>
	Public Property ReceiptedDate() As Date
		Get
			' CType to Date throws if the column holds DBNull.
			Return CType(mDataRow("ReceiptedDate"), Date)
		End Get
		Set(ByVal Value As Date)
			mDataRow("ReceiptedDate") = Value
		End Set
	End Property
#End Region
	
#Region " DeletedDate "
       ''' <remarks>This property is mapped to the "DeletedDate" column in the "[dbo].[InwardsReceipt]" database table.</remarks>
       <DisplayName("Deleted Date")>
       <RadPropertyKey("[dbo].[InwardsReceipt]", "DeletedDate")>
       <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
       Public Property DeletedDate() As Date
           Get
               Return CType(mDataRow("DeletedDate"), Date)
           End Get
           Set(ByVal Value As Date)
               ' Nothing for a Date is its default value (1 January of year 1), which is replaced
               ' by EmptyDateValue so that "not deleted" is stored in one form only.
               If Value = Nothing Then
                   Value = Torvovia.Interfaces.Constants.EmptyDateValue
               End If
               ' The flag is worked out after that replacement, so RecordIsDeleted is True only
               ' for a real date. For example, assigning Nothing stores EmptyDateValue and sets
               ' RecordIsDeleted to False, while assigning any other date sets it to True.
               Me.RecordIsDeleted = (Value <> Torvovia.Interfaces.Constants.EmptyDateValue)
               mDataRow("DeletedDate") = Value
           End Set
       End Property
#End Region

       ''' <remarks>This property is mapped to the "CreatedDateTime" column in the "[dbo].[InwardsReceipt]" database table.</remarks>
       <DisplayName("Created Date Time")>
       <RadPropertyKey("[dbo].[InwardsReceipt]", "CreatedDateTime")>
       <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
       Public ReadOnly Property CreatedDateTime() As Date
           Get
               ' A DBNull column reads as Nothing, which for Date is its default value rather than
               ' an exception. There is no setter, so this class never writes the column.
               If IsDBNull(mDataRow("CreatedDateTime")) Then
                   Return Nothing
               End If
               Return CType(mDataRow("CreatedDateTime"), Date)
           End Get
       End Property
#Region " ConcurTimeStamp "
       ''' <remarks>This property is mapped to the "ConcurTimeStamp" column in the "[dbo].[InwardsReceipt]" database table.</remarks>
       <DisplayName("Concur Time Stamp")>
       <RadPropertyKey("[dbo].[InwardsReceipt]", "ConcurTimeStamp")>
       <UIHint("HiddenInput")>
       Public Overrides Property ConcurTimeStamp() As Byte()
           Get
               ' DBNull reads as Nothing, so callers must test for Nothing before using the bytes.
               If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                   Return Nothing
               End If
               Return CType(mDataRow("ConcurTimeStamp"), Byte())
           End Get
           Set(ByVal Value As Byte())
               ' The byte array is written to the row as passed, with no check or copying in this
               ' setter.
               mDataRow("ConcurTimeStamp") = Value
           End Set
       End Property
#End Region

#Region " ExternalLoadNumber "
       ''' <remarks>This property is mapped to the "ExternalLoadNumber" column in the "[dbo].[InwardsReceipt]" database table.</remarks>
       <DisplayName("External Load Number")>
       <RadPropertyKey("[dbo].[InwardsReceipt]", "ExternalLoadNumber")>
       <StringLength(50)>
       Public Property ExternalLoadNumber() As String
           Get
               Return CType(mDataRow("ExternalLoadNumber"), String)
           End Get
           Set(ByVal Value As String)
               ' Trimmed before storing, so Nothing becomes "".
               mDataRow("ExternalLoadNumber") = Trim(Value)
           End Set
       End Property
#End Region

#Region " ExternalLoadRef "
       ''' <remarks>This property is mapped to the "ExternalLoadRef" column in the "[dbo].[InwardsReceipt]" database table.</remarks>
       <DisplayName("External Load Ref")>
       <RadPropertyKey("[dbo].[InwardsReceipt]", "ExternalLoadRef")>
       <StringLength(50)>
       Public Property ExternalLoadRef() As String
           Get
               Return CType(mDataRow("ExternalLoadRef"), String)
           End Get
           Set(ByVal Value As String)
               ' Trimmed before storing, so Nothing becomes "".
               mDataRow("ExternalLoadRef") = Trim(Value)
           End Set
       End Property
#End Region

#Region " ImportedFromFile "
       ''' <remarks>This property is mapped to the "ImportedFromFile" column in the "[dbo].[InwardsReceipt]" database table.</remarks>
       <DisplayName("Imported From File")>
       <RadPropertyKey("[dbo].[InwardsReceipt]", "ImportedFromFile")>
       <UIHint("CheckBox")>
       Public Property ImportedFromFile() As Boolean
           Get
               ' CType to Boolean throws if the column holds DBNull.
               Return CType(mDataRow("ImportedFromFile"), Boolean)
           End Get
           Set(ByVal Value As Boolean)
               mDataRow("ImportedFromFile") = Value
           End Set
       End Property
#End Region

#Region " ImportFileName "
       ''' <remarks>This property is mapped to the "ImportFileName" column in the "[dbo].[InwardsReceipt]" database table.</remarks>
       <DisplayName("Import File Name")>
       <RadPropertyKey("[dbo].[InwardsReceipt]", "ImportFileName")>
       <StringLength(100)>
       Public Property ImportFileName() As String
           Get
               Return CType(mDataRow("ImportFileName"), String)
           End Get
           Set(ByVal Value As String)
               ' Trimmed before storing; the 100-character StringLength limit is not checked here.
               mDataRow("ImportFileName") = Trim(Value)
           End Set
       End Property
#End Region

#Region " ChargeableFreight "
       ''' <remarks>This property is mapped to the "ChargeableFreight" column in the "[dbo].[InwardsReceipt]" database table.</remarks>
       <DisplayName("Chargeable Freight")>
       <RadPropertyKey("[dbo].[InwardsReceipt]", "ChargeableFreight")>
       <UIHint("CheckBox")>
       Public Property ChargeableFreight() As Boolean
           Get
               ' CType to Boolean throws if the column holds DBNull.
               Return CType(mDataRow("ChargeableFreight"), Boolean)
           End Get
           Set(ByVal Value As Boolean)
               mDataRow("ChargeableFreight") = Value
           End Set
       End Property
#End Region

#Region " EdiExported "
       ''' <remarks>This property is mapped to the "EdiExported" column in the "[dbo].[InwardsReceipt]" database table.</remarks>
       <DisplayName("Edi Exported")>
       <RadPropertyKey("[dbo].[InwardsReceipt]", "EdiExported")>
       <UIHint("CheckBox")>
       Public Property EdiExported() As Boolean
           Get
               ' CType to Boolean throws if the column holds DBNull.
               Return CType(mDataRow("EdiExported"), Boolean)
           End Get
           Set(ByVal Value As Boolean)
               mDataRow("EdiExported") = Value
           End Set
       End Property
#End Region

#Region " DestinationPort "
       ''' <remarks>This property is mapped to the "DestinationPort" column in the "[dbo].[InwardsReceipt]" database table.</remarks>
       <DisplayName("Destination Port")>
       <RadPropertyKey("[dbo].[InwardsReceipt]", "DestinationPort")>
       <StringLength(20)> <Required(ErrorMessage:="Destination Port is required")>
       Public Property DestinationPort() As String
           Get
               Return CType(mDataRow("DestinationPort"), String)
           End Get
           Set(ByVal Value As String)
               ' Trimmed before storing; the setter does not enforce the 20-character limit.
               mDataRow("DestinationPort") = Trim(Value)
           End Set
       End Property
#End Region

#Region " Eta "
       ''' <remarks>This property is mapped to the "ETA" column in the "[dbo].[InwardsReceipt]" database table.</remarks>
       <DisplayName("ETA")>
       <RadPropertyKey("[dbo].[InwardsReceipt]", "ETA")>
       <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
       <Required(ErrorMessage:="ETA is required")>
       Public Property Eta() As Date
           Get
               ' Reads the upper-case ETA column, which is the same column GetPropertysFieldName
               ' returns for the Eta property.
               Return CType(mDataRow("ETA"), Date)
           End Get
           Set(ByVal Value As Date)
               mDataRow("ETA") = Value
           End Set
       End Property
#End Region

#Region " TransportCompanyId "
       ''' <summary>
       ''' Cache for the TransportCompany lookup, kept so that an unchanged TransportCompanyId does
       ''' not reopen the record.
       ''' </summary>
       Private _transportCompany As TransportCompany
       ''' <remarks>This property is mapped to the "TransportCompanyId" column in the "[dbo].[InwardsReceipt]" database table.</remarks>
       <DisplayName("Transport Company")>
       <RadPropertyKey("[dbo].[InwardsReceipt]", "TransportCompanyId")>
       <UIHint("DDLTransportCompanys")>
       <RadListFilter(True, 0)>
       Public Property TransportCompanyId() As Integer
           Get
               ' Although TransportCompanyId carries no Required attribute, this getter still
               ' throws on DBNull because of the Integer cast.
               Return CType(mDataRow("TransportCompanyId"), Integer)
           End Get
           Set(ByVal Value As Integer)
               mDataRow("TransportCompanyId") = Value
           End Set
       End Property

       ''' <summary>
       ''' Uses the same lazy open-or-reuse pattern as Supplier, keyed on TransportCompanyId: -1
       ''' gives a blank new record, and a failed open clears the cache before throwing.
       ''' </summary>
       Public ReadOnly Property TransportCompany() As TransportCompany
           Get
               If _transportCompany Is Nothing Then
                   _transportCompany = New TransportCompany(mSysArgs, mDbTransaction)
                   _transportCompany.AddNew()
               End If
               With _transportCompany
                   If CType(.Id, Integer) <> TransportCompanyId Then
                       If TransportCompanyId = -1 Then
                           .AddNew()
                       Else
                           Dim result As IMethodResult = .OpenRecord(TransportCompanyId)
                           If result.Result <> IMethodResult.MethodResultStatus.OK Then
                               _transportCompany = Nothing
                               Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                           End If
                       End If
                   End If
               End With
               Return _transportCompany
           End Get
       End Property

#End Region

#Region " PickGangId "
       ''' <summary>
       ''' Field declared to hold a PickGang object beside PickGangId.
       ''' </summary>
       Private _pickGang As PickGang
       ''' <remarks>This property is mapped to the "PickGangId" column in the "[dbo].[InwardsReceipt]" database table.</remarks>
       <DisplayName("Pick Gang")>
       <RadPropertyKey("[dbo].[InwardsReceipt]", "PickGangId")>
       <Required(ErrorMessage:="Pick Gang is required")>
       <UIHint("DDLPickGangs")>
       Public Property PickGangId() As Integer
           Get
               ' Throws on DBNull like the other Integer getters, so PickGangId must be set before
               ' it is read.
               Return CType(mDataRow("PickGangId"), Integer)
           End Get
           Set(ByVal Value As Integer)
               mDataRow("PickGangId") = Value
           End Set
       End Property
#End Region
	
#End Region
	
End Class
