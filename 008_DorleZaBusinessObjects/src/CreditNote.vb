' Maps one row of [dbo].[CreditNote] onto a business object whose typed properties read and write
' a single DataRow, mDataRow, built by mDataTableInit. Loading goes through the base class's open
' methods and RecordData. Saving runs ValidateRecord, then ValidateRecordUsingDatabase, then an
' INSERT or a timestamp-guarded UPDATE built by SaveRecordDbCommandCreate, and afterwards queues
' pallet-line cost processing. Deleting runs DeleteRecordOK, DeleteChildren and the row delete in
' that order. When ClientType is DataService or FormClient, most operations hand the object to
' mSysArgs.DalvaVanProvider instead of running SQL here. The remaining functions build lookup
' lists, counts and report or cost data tables.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports System.Text

Imports Torvovia.Core
Imports Torvovia.Interfaces

<DataContract()>
Partial Public Class CreditNote
	Inherits BaseBusinessClass
	Implements DorleZa.Interfaces.IOperationalCostClass

	''' <summary>
	''' CreditRef is both the property name and the column name, so this one constant serves as
	''' column, SQL parameter name, FindMember and DisplayMember. GetPropertysFieldName's case for
	''' it also depends on the two names staying equal.
	''' </summary>
	Public Const DISPLAY_FIELDNAME As String = "CreditRef"
	Public Const ClassNameToText As String = "Credit Note"
	''' <summary>
	''' The RadPropertyKey attributes on the properties take this constant, so a table rename must
	''' change it here.
	''' </summary>
	Public Const TABLE_NAME As String = "[dbo].[CreditNote]"

	Public SkipDbUniquesness As Boolean
	''' <summary>
	''' ValidateRecordUsingDatabase adds this text under ConcurTimeStamp when the stored timestamp
	''' no longer matches the one loaded.
	''' </summary>
	Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
	''' <summary>
	''' ListAsDataTable uses this query and LIST_SQL_ORDER_BY only when
	''' filterArgs.OptionalStringArgument is empty; any other argument throws there.
	''' </summary>
	Private Const LIST_SQL As String = "SELECT CreditNoteID, CreditRef As [Credit Ref] FROM [dbo].[CreditNote]"
	Private Const LIST_SQL_ORDER_BY As String = " ORDER BY CreditRef"
	''' <summary>
	''' When True, ValidateRecord skips the entity address and facility checks that a stock-return
	''' credit otherwise needs.
	''' </summary>
	Public ForMultiOrder As Boolean = False

	Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
		Return New CreditNote.FilterArguments
	End Function

	''' <summary>
	''' Turns a property member into its column name for filter expressions. ID maps to
	''' CreditNoteID, and AppUserId and CreditTypeId map to the upper-case ID columns. Every other
	''' listed property maps to a column of the same spelling.
	''' </summary>
	Public Shared Shadows Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
		Dim funcreturn As String
		Select Case m.Name
			Case "ID"
				funcreturn = "CreditNoteID"
			Case DISPLAY_FIELDNAME
				funcreturn = DISPLAY_FIELDNAME
			Case "CreditDate"
				funcreturn = "CreditDate"
			Case "AppUserId"
				funcreturn = "AppUserID"
			Case "Exported"
				funcreturn = "Exported"
			Case "DeletedDate"
				funcreturn = "DeletedDate"
			Case "CreatedDateTime"
				funcreturn = "CreatedDateTime"
			Case "ConcurTimeStamp"
				funcreturn = "ConcurTimeStamp"
			Case "Total"
				funcreturn = "Total"
			Case "CreditTypeId"
				funcreturn = "CreditTypeID"
			Case "PalletSpaces"
				funcreturn = "PalletSpaces"
			Case "EntityAddressId"
				funcreturn = "EntityAddressId"
			Case "FacilityId"
				funcreturn = "FacilityId"
			Case "TransportCompanyId"
				funcreturn = "TransportCompanyId"
			Case "OrderId"
				funcreturn = "OrderId"
			Case "TransportCost"
				funcreturn = "TransportCost"
			Case "Emailed"
				funcreturn = "Emailed"
			Case "Comment"
				funcreturn = "Comment"
			Case "Truck"
				funcreturn = "Truck"
			Case "Driver"
				funcreturn = "Driver"
			Case "CreditCurrencyId"
				funcreturn = "CreditCurrencyId"
			Case "CreditExchangeRate"
				funcreturn = "CreditExchangeRate"
			Case "ExportedFileName"
				funcreturn = "ExportedFileName"
			Case "ExportedDateTime"
				funcreturn = "ExportedDateTime"

			' Any other member throws, including navigation properties such as AppUser and the
			' child lists, so those cannot appear in filter expressions.
			Case Else
				Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
		End Select
		Return funcreturn
	End Function

	Public Overrides ReadOnly Property GenericUIEnabled As Boolean
		Get
			Return False
		End Get
	End Property
	''' <summary>
	''' Lists and debug views therefore show the same text as UniqueDescription.
	''' </summary>
	Public Overrides Function ToString() As String
		Return UniqueDescription
	End Function
	''' <summary>
	''' The builder is still empty when its length is tested, so the result is only DeletedDate in
	''' short date form, with no separator added.
	''' </summary>
	Public Overrides ReadOnly Property UniqueDescription As String
		Get
			Dim funcresult As New StringBuilder
			If funcresult.Length > 0 Then funcresult.Append(", ")
			funcresult.Append(DeletedDate.ToShortDateString)
			Return funcresult.ToString
		End Get
	End Property
	Public Overrides ReadOnly Property FindMember As String
		Get
			Return DISPLAY_FIELDNAME
		End Get
	End Property
	''' <summary>
	''' PrimaryKeyFieldName and ValueMember both name the identity column, which bound lists use as
	''' the value behind each CreditRef.
	''' </summary>
	Public Overrides ReadOnly Property PrimaryKeyFieldName As String
		Get
			Return "CreditNoteID"
		End Get
	End Property
	Public Overrides ReadOnly Property ValueMember As String
		Get
			Return "CreditNoteID"
		End Get
	End Property
	Public Overrides ReadOnly Property DisplayMember As String
		Get
			Return DISPLAY_FIELDNAME
		End Get
	End Property
	Public Overrides ReadOnly Property TableName() As String
		Get
			Return TABLE_NAME
		End Get
	End Property
	Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
		Get
			Dim funcresult As Boolean = MyBase.ObjectHasBeenUpdated
			Return funcresult
		End Get
	End Property
	''' <summary>
	''' When the key column holds DBNull, the getter returns 0 by assigning to the property name.
	''' The setter stores DBNull for both Nothing and DBNull, so the row never holds a VB Nothing in
	''' this column.
	''' </summary>
	Public Overrides Property ID() As Object
		Get
			If IsDBNull(mDataRow("CreditNoteID")) Then ID = 0 Else Return mDataRow("CreditNoteID")
		End Get
		Set(value As Object)
			If value Is Nothing OrElse IsDBNull(value) Then mDataRow("CreditNoteID") = DBNull.Value Else mDataRow("CreditNoteID") = value
		End Set
	End Property
	<DisplayName("Credit Ref")>
	<Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)>
	<StringLength(50)>
	<Required(ErrorMessage:="Credit Ref is required")>
	Public Property CreditRef() As String
		Get
			' The getter returns the raw column value. The setter trims surrounding spaces, and
			' Trim of Nothing gives an empty string, so saved text never keeps outer whitespace.
			Return mDataRow(DISPLAY_FIELDNAME)
		End Get
		Set(value As String)
			mDataRow(DISPLAY_FIELDNAME) = Trim(value)
		End Set
	End Property
	<DisplayName("Credit Date")>
	<Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "CreditDate")>
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	<Required(ErrorMessage:="Credit Date is required")>
	Public Property CreditDate() As Date
		Get
			Return mDataRow("CreditDate")
		End Get
		Set(value As Date)
			mDataRow("CreditDate") = value
		End Set
	End Property
	<DisplayName("App User")>
	<Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "AppUserID")>
	<Required(ErrorMessage:="App User is required")>
	<UIHint("DDLAppUsers")>
	Public Property AppUserId() As Integer
		Get
			Return mDataRow("AppUserID")
		End Get
		Set(value As Integer)
			mDataRow("AppUserID") = value
		End Set
	End Property
	''' <summary>
	''' Caches the AppUser object for the AppUser property so repeated reads do not reopen the
	''' record.
	''' </summary>
	Dim _appUser As AppUser
	''' <summary>
	''' Lazily loads the related user. On first read a blank AppUser is made with AddNew. On each
	''' read the cached ID is compared with AppUserId. A value of -1, the column default, gives a
	''' blank record; any other value is opened. If AppUserId moves from 5 to 7, the cached ID 5
	''' differs, so record 7 is opened. A failed open clears the cache and throws
	''' ApplicationException.
	''' </summary>
	Public ReadOnly Property AppUser As AppUser
		Get
			If _appUser Is Nothing Then
				_appUser = New AppUser(mSysArgs, mDbTransaction)
				_appUser.AddNew()
			End If
			With _appUser
				If CInt(.ID) <> AppUserId Then
					If AppUserId = -1 Then
						.AddNew()
					Else
						Dim result As IMethodResult = .OpenRecord(AppUserId)
						If result.Result <> IMethodResult.MethodResultStatus.Successful Then
							_appUser = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
						End If
					End If
				End If
			End With
			Return _appUser
		End Get
	End Property
	<DisplayName("Exported")>
	<Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "Exported")>
	<UIHint("CheckBox")>
	Public Property Exported() As Boolean
		Get
			Return mDataRow("Exported")
		End Get
		Set(value As Boolean)
			mDataRow("Exported") = value
		End Set
	End Property
	<DisplayName("Deleted Date")>
	<Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "DeletedDate")>
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public Property DeletedDate() As Date
		Get
			Return mDataRow("DeletedDate")
		End Get
		Set(value As Date)
			' Date Nothing is stored as EmptyDateValue, and RecordIsDeleted follows the value.
			' Setting any real date marks the record deleted; setting Nothing or EmptyDateValue
			' marks it live again.
			If value = Nothing Then value = Torvovia.Interfaces.Constants.EmptyDateValue
			RecordIsDeleted = (value <> Torvovia.Interfaces.Constants.EmptyDateValue)
			mDataRow("DeletedDate") = value
		End Set
	End Property
	<DisplayName("Created Date Time")>
	<Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public ReadOnly Property CreatedDateTime() As Date
		Get
			' The column has no default, so it stays DBNull until AddNew fills it; DBNull reads
			' back as Date Nothing. No insert or update parameter in this class writes this
			' column.
			If IsDBNull(mDataRow("CreatedDateTime")) Then
				Return Nothing
			Else
				Return mDataRow("CreatedDateTime")
			End If
		End Get
	End Property
	<DisplayName("Concur Time Stamp")>
	<Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
	<UIHint("HiddenInput")>
	Public Overrides Property ConcurTimeStamp() As Byte()
		Get
			' DBNull reads as Nothing. The value loaded here is what the UPDATE compares in its
			' WHERE clause, and SaveRecord replaces it with the new value read back after each
			' save.
			If IsDBNull(mDataRow("ConcurTimeStamp")) Then
				Return Nothing
			Else
				Return mDataRow("ConcurTimeStamp")
			End If
		End Get
		Set(value As Byte())
			mDataRow("ConcurTimeStamp") = value
		End Set
	End Property
	<DisplayName("Total")>
	<Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "Total")>
	<StringLength(12)>
	<Required(ErrorMessage:="Total is required")>
	Public Property Total() As Decimal
		Get
			Return mDataRow("Total")
		End Get
		Set(value As Decimal)
			mDataRow("Total") = value
		End Set
	End Property
	<DisplayName("Credit Type")>
	<Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "CreditTypeID")>
	<Required(ErrorMessage:="Credit Type is required")>
	<UIHint("DDLCreditTypes")>
	Public Property CreditTypeId() As Integer
		Get
			Return mDataRow("CreditTypeID")
		End Get
		Set(value As Integer)
			mDataRow("CreditTypeID") = value
		End Set
	End Property
	''' <summary>
	''' Caches the CreditType object behind the CreditType property.
	''' </summary>
	Dim _creditType As CreditType
	''' <summary>
	''' Follows the same lazy pattern as AppUser. CreditTypeID defaults to 0 in mDataTableInit, not
	''' -1, so the -1 branch runs only if -1 has been set on purpose; 0 is passed to OpenRecord like
	''' any other ID.
	''' </summary>
	Public ReadOnly Property CreditType As CreditType
		Get
			If _creditType Is Nothing Then
				_creditType = New CreditType(mSysArgs, mDbTransaction)
				_creditType.AddNew()
			End If
			With _creditType
				If CInt(.ID) <> CreditTypeId Then
					If CreditTypeId = -1 Then
						.AddNew()
					Else
						Dim result As IMethodResult = .OpenRecord(CreditTypeId)
						If result.Result <> IMethodResult.MethodResultStatus.Successful Then
							_creditType = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
						End If
					End If
				End If
			End With
			Return _creditType
		End Get
	End Property
	<DisplayName("Pallet Spaces")>
	<Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "PalletSpaces")>
	<Required(ErrorMessage:="Pallet Spaces is required")>
	Public Property PalletSpaces() As Integer
		Get
			Return mDataRow("PalletSpaces")
		End Get
		Set(value As Integer)
			mDataRow("PalletSpaces") = value
		End Set
	End Property
	<DisplayName("Entity Address")>
	<Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "EntityAddressId")>
	<Required(ErrorMessage:="Entity Address is required")>
	<UIHint("DDLEntityAddresss")>
	<RadListFilterAttribute(True)>
	Public Property EntityAddressId() As Integer
		Get
			Return mDataRow("EntityAddressId")
		End Get
		Set(value As Integer)
			mDataRow("EntityAddressId") = value
		End Set
	End Property
	''' <summary>
	''' Caches the EntityAddress object behind the EntityAddress property.
	''' </summary>
	Dim _entityAddress As EntityAddress
	''' <summary>
	''' Follows the AppUser pattern: -1, the column default, yields a blank record. Any other ID
	''' that differs from the cached one is opened, and a failed open clears the cache and throws.
	''' </summary>
	Public ReadOnly Property EntityAddress As EntityAddress
		Get
			If _entityAddress Is Nothing Then
				_entityAddress = New EntityAddress(mSysArgs, mDbTransaction)
				_entityAddress.AddNew()
			End If
			With _entityAddress
				If CInt(.ID) <> EntityAddressId Then
					If EntityAddressId = -1 Then
						.AddNew()
					Else
						Dim result As IMethodResult = .OpenRecord(EntityAddressId)
						If result.Result <> IMethodResult.MethodResultStatus.Successful Then
							_entityAddress = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
						End If
					End If
				End If
			End With
			Return _entityAddress
		End Get
	End Property
	<DisplayName("Facility")>
	<Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "FacilityId")>
	<Required(ErrorMessage:="Facility is required")>
	<UIHint("DDLFacilitys")>
	<RadListFilterAttribute(True)>
	Public Property FacilityId() As Integer
		Get
			Return mDataRow("FacilityId")
		End Get
		Set(value As Integer)
			mDataRow("FacilityId") = value
		End Set
	End Property
	Dim _facility As Facility
	''' <summary>
	''' Follows the same lazy load and reopen pattern. A new row's FacilityId of -1 returns a blank
	''' Facility rather than querying.
	''' </summary>
	Public ReadOnly Property Facility As Facility
		Get
			If _facility Is Nothing Then
				_facility = New Facility(mSysArgs, mDbTransaction)
				_facility.AddNew()
			End If
			With _facility
				If CInt(.ID) <> FacilityId Then
					If FacilityId = -1 Then
						.AddNew()
					Else
						Dim result As IMethodResult = .OpenRecord(FacilityId)
						If result.Result <> IMethodResult.MethodResultStatus.Successful Then
							_facility = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
						End If
					End If
				End If
			End With
			Return _facility
		End Get
	End Property
	<DisplayName("Transport Company")>
	<Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "TransportCompanyId")>
	<Required(ErrorMessage:="Transport Company is required")>
	<UIHint("DDLTransportCompanys")>
	<RadListFilterAttribute(True)>
	Public Property TransportCompanyId() As Integer
		Get
			Return mDataRow("TransportCompanyId")
		End Get
		Set(value As Integer)
			mDataRow("TransportCompanyId") = value
		End Set
	End Property
	Dim _transportCompany As TransportCompany
	''' <summary>
	''' Follows the same lazy load and reopen pattern, keyed on TransportCompanyId, with -1 giving a
	''' blank record.
	''' </summary>
	Public ReadOnly Property TransportCompany As TransportCompany
		Get
			If _transportCompany Is Nothing Then
				_transportCompany = New TransportCompany(mSysArgs, mDbTransaction)
				_transportCompany.AddNew()
			End If
			With _transportCompany
				If CInt(.ID) <> TransportCompanyId Then
					If TransportCompanyId = -1 Then
						.AddNew()
					Else
						Dim result As IMethodResult = .OpenRecord(TransportCompanyId)
						If result.Result <> IMethodResult.MethodResultStatus.Successful Then
							_transportCompany = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
						End If
					End If
				End If
			End With
			Return _transportCompany
		End Get
	End Property
	<DisplayName("Order")>
	<Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "OrderId")>
	<Required(ErrorMessage:="Order is required")>
	<UIHint("DDLOrders")>
	<RadListFilterAttribute(True)>
	Public Property OrderId() As Integer
		Get
			Return mDataRow("OrderId")
		End Get
		Set(value As Integer)
			mDataRow("OrderId") = value
		End Set
	End Property
	Dim _order As [Order]
	''' <summary>
	''' The name is bracketed because Order is a reserved word in VB. Loading follows the same lazy
	''' pattern keyed on OrderId.
	''' </summary>
	Public ReadOnly Property [Order] As [Order]
		Get
			If _order Is Nothing Then
				_order = New [Order](mSysArgs, mDbTransaction)
				_order.AddNew()
			End If
			With _order
				If CInt(.ID) <> OrderId Then
					If OrderId = -1 Then
						.AddNew()
					Else
						Dim result As IMethodResult = .OpenRecord(OrderId)
						If result.Result <> IMethodResult.MethodResultStatus.Successful Then
							_order = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
						End If
					End If
				End If
			End With
			Return _order
		End Get
	End Property
	<DisplayName("Transport Cost")>
	<Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "TransportCost")>
	<StringLength(12)>
	<Required(ErrorMessage:="Transport Cost is required")>
	Public Property TransportCost() As Decimal
		Get
			Return mDataRow("TransportCost")
		End Get
		Set(value As Decimal)
			mDataRow("TransportCost") = value
		End Set
	End Property
	<DisplayName("Emailed")>
	<Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "Emailed")>
	<UIHint("CheckBox")>
	Public Property Emailed() As Boolean
		Get
			Return mDataRow("Emailed")
		End Get
		Set(value As Boolean)
			mDataRow("Emailed") = value
		End Set
	End Property
	<DisplayName("Comment")>
	<Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "Comment")>
	<DataType(DataType.MultilineText)>
	<Required(ErrorMessage:="Comment is required")>
	Public Property Comment() As String
		Get
			Return mDataRow("Comment")
		End Get
		Set(value As String)
			mDataRow("Comment") = Trim(value)
		End Set
	End Property
	<DisplayName("Truck")>
	<Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "Truck")>
	<StringLength(50)>
	<Required(ErrorMessage:="Truck is required")>
	Public Property Truck() As String
		Get
			Return mDataRow("Truck")
		End Get
		Set(value As String)
			mDataRow("Truck") = Trim(value)
		End Set
	End Property
	<DisplayName("Driver")>
	<Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "Driver")>
	<StringLength(50)>
	<Required(ErrorMessage:="Driver is required")>
	Public Property Driver() As String
		Get
			Return mDataRow("Driver")
		End Get
		Set(value As String)
			mDataRow("Driver") = Trim(value)
		End Set
	End Property
	<DisplayName("Credit Currency")>
	<Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "CreditCurrencyId")>
	<Required(ErrorMessage:="Credit Currency is required")>
	<UIHint("DDLCurrencys")>
	<RadListFilterAttribute(True)>
	Public Property CreditCurrencyId() As Integer
		Get
			Return mDataRow("CreditCurrencyId")
		End Get
		Set(value As Integer)
			mDataRow("CreditCurrencyId") = value
		End Set
	End Property
	Dim _creditCurrency As Currency
	''' <summary>
	''' Follows the same lazy pattern for the currency named by CreditCurrencyId; -1 yields a blank
	''' Currency.
	''' </summary>
	Public ReadOnly Property CreditCurrency As Currency
		Get
			If _creditCurrency Is Nothing Then
				_creditCurrency = New Currency(mSysArgs, mDbTransaction)
				_creditCurrency.AddNew()
			End If
			With _creditCurrency
				If CInt(.ID) <> CreditCurrencyId Then
					If CreditCurrencyId = -1 Then
						.AddNew()
					Else
						Dim result As IMethodResult = .OpenRecord(CreditCurrencyId)
						If result.Result <> IMethodResult.MethodResultStatus.Successful Then
							_creditCurrency = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
						End If
					End If
				End If
			End With
			Return _creditCurrency
		End Get
	End Property
	<DisplayName("Credit Exchange Rate")>
	<Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "CreditExchangeRate")>
	<StringLength(12)>
	<Required(ErrorMessage:="Credit Exchange Rate is required")>
	Public Property CreditExchangeRate() As Decimal
		Get
			Return mDataRow("CreditExchangeRate")
		End Get
		Set(value As Decimal)
			mDataRow("CreditExchangeRate") = value
		End Set
	End Property

	''' <summary>
	''' Nothing is cached: each read builds a CreditNoteLine helper and queries again, passing this
	''' note's ID and CreatedDateTime as the date argument.
	''' </summary>
	Public ReadOnly Property CreditNoteLines() As List(Of CreditNoteLine)
		Get
			Dim obj As New CreditNoteLine(mSysArgs, mDbTransaction)
			Return obj.ListAsCreditNoteLinesByCreditNoteId(ID, CreatedDateTime)
		End Get
	End Property

	''' <summary>
	''' Like CreditNoteLines, each read queries again, using ID and CreatedDateTime.
	''' </summary>
	Public ReadOnly Property CreditPallets() As List(Of CreditPallet)
		Get
			Dim obj As New CreditPallet(mSysArgs, mDbTransaction)
			Return obj.ListAsCreditPalletsByCreditNoteId(ID, CreatedDateTime)
		End Get
	End Property

	<DisplayName("ExportedFileName")>
	<Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "ExportedFileName")>
	<StringLength(50)>
	Public Property ExportedFileName() As String
		Get
			Return mDataRow("ExportedFileName")
		End Get
		Set(value As String)
			mDataRow("ExportedFileName") = Trim(value)
		End Set
	End Property

	<DisplayName("ExportedDateTime")>
	<Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "ExportedDateTime")>
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public Property ExportedDateTime() As Date
		Get
			' The column has no default, so DBNull, as on a row never exported, reads as
			' EmptyDateValue rather than Date Nothing.
			If Not IsDBNull(mDataRow("ExportedDateTime")) Then
				Return mDataRow("ExportedDateTime")
			Else
				Return Torvovia.Interfaces.Constants.EmptyDateValue
			End If
		End Get
		Set(value As Date)
			' Date Nothing is stored as EmptyDateValue, so the column never receives Date.MinValue
			' from this setter.
			If value = Nothing Then value = Torvovia.Interfaces.Constants.EmptyDateValue
			mDataRow("ExportedDateTime") = value
		End Set
	End Property

	''' <summary>
	''' Starts a fresh record. mbIsNew makes the next SaveRecord insert, OldId 0 clears the update
	''' key, and the new row gets the column defaults. CreatedDateTime is set to the local time, and
	''' DeletedDate to EmptyDateValue so the record counts as live.
	''' </summary>
	Public Overrides Sub AddNew()
		mbIsNew = True
		OldId = 0
		RecordIsDeleted = False
		mDataRow = CreateDataRow()
		mDataRow("CreatedDateTime") = Date.Now
		mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue
	End Sub
	''' <summary>
	''' Keeps every loaded value in mDataRow but zeroes the key and marks the object new, so the
	''' next save inserts a copy. The old timestamp is not sent, because the insert's
	''' ConcurTimeStamp parameter is output-only.
	''' </summary>
	Public Overrides Sub Clone()
		mbIsNew = True
		OldId = 0
		mDataRow("CreditNoteID") = 0
	End Sub
	Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
		Return MyBase.RecordExists(filterArgs)
	End Function
	''' <summary>
	''' DBNull answers False without a query; any other value is checked with a single Id equality
	''' filter.
	''' </summary>
	Public Overrides Function RecordExists(value As Object) As Boolean
		If IsDBNull(value) Then RecordExists = False : Exit Function
		Dim filterArgs As New FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.Id("=") = value
			Return RecordExists(filterArgs)
		End With
	End Function
	''' <summary>
	''' Builds the template row from a throwaway CreditNote's table, so the target row takes this
	''' class's columns and defaults for the names in FieldNames.ToArray.
	''' </summary>
	Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
		InitDataRow(dataRow, New CreditNote(mSysArgs, mDbTransaction).mDataTable.NewRow, FieldNames.ToArray)
	End Sub

	Public Function GetIdByCode(value As String) As Integer
		Return MyBase.GetIdByCode(Of Integer)(value)
	End Function

	Public Overrides Function GetFieldNames() As String()
		Return FieldNames.ToArray
	End Function
	''' <summary>
	''' An ID that converts to 0, including Nothing, fails without a query. A value CInt cannot
	''' convert throws instead of returning a failed result.
	''' </summary>
	Public Overrides Function OpenRecord(value As Object) As IMethodResult Implements IDataObject.OpenRecord
		If CInt(value) = 0 Then
			Dim result As IMethodResult = New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
			Return result
		End If
		Dim filterArgs = New FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.Id("=") = value
			Return OpenRecordByFilterArguments(filterArgs)
		End With
	End Function
	Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult Implements IDataObject.OpenRecordByFilterArguments
		Return MyBase.OpenRecordByFilterArguments(filterArgs)
	End Function
	''' <summary>
	''' Matches DeletedDate exactly, so the time part must equal the stored value.
	''' </summary>
	Public Function OpenRecordByDeletedDate(deletedDate As Date) As IMethodResult
		Dim filterArgs = New FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.DeletedDate("=") = deletedDate
			Return OpenRecordByFilterArguments(filterArgs)
		End With
	End Function
	Public Function RecordExistsForDeletedDate(deletedDate As Date) As Boolean
		Dim filterArgs = New FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.DeletedDate("=") = deletedDate
			Return RecordExists(filterArgs)
		End With
	End Function

	Public Overrides Function SaveRecord() As IMethodResult Implements IDataObject.SaveRecord
		Return MyBase.SaveRecord()
	End Function
	''' <summary>
	''' Saves with a result object instead of exceptions. An Add or Change action is chosen from
	''' mbIsNew before saving, because mbIsNew is cleared on success and the same action feeds both
	''' the audit and the broadcast.
	''' </summary>
	Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult Implements IDataObject.SaveRecord
		Dim result As IMethodResult = New MethodResult
		Dim soft_action As IObjectEvents.zalbeRexAction
		If mbIsNew Then
			soft_action = IObjectEvents.zalbeRexAction.Add
		Else
			soft_action = IObjectEvents.zalbeRexAction.Change
		End If
		' Remote client types hand the whole object to the provider and only map its True or False
		' onto Successful or DataAccessException; none of the local steps below run for them.
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.DataService, ISystemArguments.ClientTypeIndex.FormClient

				Dim nReturnValue As New MethodResult
				If mSysArgs.DalvaVanProvider.SaveRecordData(Me, nReturnValue.ErrorMessage) Then
					If broadCastEvents Then BroadCast(soft_action, ID)
					nReturnValue.Result = IMethodResult.MethodResultStatus.Successful
				Else
					nReturnValue.Result = IMethodResult.MethodResultStatus.DataAccessException
				End If
				Return nReturnValue

			Case Else

				' Cleared on every local save; it is set again only when the update matches no
				' row.
				ReOpenRequired = False

				'users client side also if required with 
				' for the information of the user
				' but server side they must be checked again
				' these are all the rules that can be checked without access to the database
				Dim errors As List(Of IValidateRecordResult) = ValidateRecord()

				'call the class for anything that requires database access e.g. foreign keys
				'here we can check may also check if updating will cause unambiguous data
				ValidateRecordUsingDatabase(errors)

				' Errors from either validation pass stop the save before any SQL runs, and the
				' caller gets the full list.
				If errors.Count > 0 Then
					'at least one error so fail!
					result = New MethodResult(errors)
					Return result
				End If

				' An unchanged record reports success without SQL, audit, broadcast or cost
				' queueing.
				If Not HasChanges Then
					'no change so nothing to save so just exit
					result = New MethodResult(IMethodResult.MethodResultStatus.Successful)
					Return result
				End If

				Try

					Dim dbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
					Dim rowsAffected = Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
					' The UPDATE's WHERE clause includes the loaded timestamp, so a row changed by
					' someone else since loading matches nothing. For example, a row loaded with
					' stamp A and since saved elsewhere as stamp B updates 0 rows. ReOpenRequired
					' then tells the caller to reload before trying again.
					If rowsAffected = 0 Then
						ReOpenRequired = True
						Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
					End If

					' The identity produced by the insert comes back through the ReturnId output
					' parameter and becomes the row's key.
					If mbIsNew Then mDataRow("CreditNoteID") = CInt(mDb.GetParameterValue(dbCommand, "ReturnId"))
					If Len("ConcurTimeStamp") > 0 Then
						' Stores the timestamp read back by the command's trailing SELECT, so the
						' next UPDATE's WHERE compares against the database's current value.
						mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(dbCommand, "ConcurTimeStamp")
					End If

					' The audit runs before AcceptChanges, while the row still carries its pending
					' changes.
					SaveRecordAudit(soft_action)

					mDataRow.AcceptChanges()

					If broadCastEvents Then BroadCast(soft_action, ID)

					' Queues pallet-line cost processing for this note after every successful
					' local save.
					Dim costsQueue = New BusinessObjectHelpers.StoredCostsProcessQueue(mSysArgs, mDbTransaction)
					costsQueue.QueueCreditNotePalletLines({CInt(ID)})

					' CreateUpdateDbCommand and IsTimeStampCurrent key on OldId, so it must hold
					' the saved ID before the next save. Clearing mbIsNew makes that next save an
					' update.
					OldId = ID
					mbIsNew = False

					result.Result = IMethodResult.MethodResultStatus.Successful

				Catch ex As Exception
					' Any exception, including one from the cost queue after the row was written,
					' becomes a failed result rather than propagating.
					result = New MethodResult("Error Saving Credit Note", ex)
				End Try

				Return result

		End Select
	End Function
	''' <summary>
	''' Applies a checked-list edit. Remote client types delegate to the provider. Locally, checked
	''' values are processed first, then unchecked values, and the first failed save or delete is
	''' returned.
	''' </summary>
	Public Overrides Function SaveCheckedListData(datObject As IDataObject,
												  parentObjectTypeName As String,
												  parentId As Object,
												  checkedValues As Object(),
												  unCheckedValues As Object(),
												  optionalArgument As Object) As IMethodResult Implements IDataObject.SaveCheckedListData
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.DataService, ISystemArguments.ClientTypeIndex.FormClient

				Dim nReturnValue As New MethodResult
				If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, nReturnValue.ErrorMessage) Then
					nReturnValue.Result = IMethodResult.MethodResultStatus.Successful
				Else
					nReturnValue.Result = IMethodResult.MethodResultStatus.DataAccessException
				End If
				Return nReturnValue

			Case Else

				Dim intParentId As Integer = CInt(parentId)
				Dim filterArgs As New FilterArguments
				With filterArgs
					'insert the new ones
					For index = 0 To checkedValues.Length - 1
						Dim value As Integer = CInt(checkedValues(index))
						' The filter is cleared and no parameter is set before RecordExists, so
						' this test does not depend on the checked value. When it reports no
						' match, a blank record is added and saved without broadcasting.
						.ClearFilterParameters()
						If RecordExists(filterArgs) Then
							'skip
						Else
							AddNew()
							Dim saveResult As IMethodResult = SaveRecord(False)
							If saveResult.Result <> IMethodResult.MethodResultStatus.Successful Then
								Return saveResult
							End If
						End If
					Next

					'delete the checked out
					For index = 0 To unCheckedValues.Length - 1
						' Each unchecked value that exists as a CreditNoteID is deleted with
						' EnforceDelete on, without broadcasting and with warnings ignored.
						Dim value As Integer = CInt(unCheckedValues(index))
						.ClearFilterParameters()
						.Id("=") = value
						If RecordExists(filterArgs) Then
							EnforceDelete = True
							Dim deleteResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
							If deleteResult.Result <> IMethodResult.MethodResultStatus.Successful Then
								Return deleteResult
							End If
						End If
					Next

				End With

				'we got this far so must be all right
				Dim result = New MethodResult(IMethodResult.MethodResultStatus.Successful)
				Return result
		End Select
	End Function
	Public Overrides ReadOnly Property HasChanges As Boolean
		Get
			Return MyBase.HasChanges
		End Get
	End Property
	''' <summary>
	''' The insert or update choice follows mbIsNew, while bIsInsert only steers the timestamp
	''' parameter's direction. SaveRecord passes mbIsNew for both, so the two agree.
	''' </summary>
	Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, bIsInsert As Boolean) As System.Data.Common.DbCommand
		Dim myDbCommand As System.Data.Common.DbCommand
		If mbIsNew Then
			myDbCommand = CreateInsertDbCommand(myDb)
		Else
			myDbCommand = CreateUpdateDbCommand(myDb)
		End If
		SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
		Return myDbCommand
	End Function
	Protected Overrides Function CreateInsertDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
		Dim sql As New StringBuilder
		sql.Append("INSERT INTO [dbo].[CreditNote](")
		sql.Append(DISPLAY_FIELDNAME)
		sql.Append(", CreditDate")
		sql.Append(", AppUserID")
		sql.Append(", Exported")
		sql.Append(", DeletedDate")
		sql.Append(", Total")
		sql.Append(", CreditTypeID")
		sql.Append(", PalletSpaces")
		sql.Append(", EntityAddressId")
		sql.Append(", FacilityId")
		sql.Append(", TransportCompanyId")
		sql.Append(", OrderId")
		sql.Append(", TransportCost")
		sql.Append(", Emailed")
		sql.Append(", Comment")
		sql.Append(", Truck")
		sql.Append(", Driver")
		sql.Append(", CreditCurrencyId")
		sql.Append(", CreditExchangeRate")
		sql.Append(", ExportedFileName")
		sql.Append(", ExportedDateTime")
		sql.Append(") VALUES(")
		sql.Append(" @CreditRef")
		sql.Append(", @CreditDate")
		sql.Append(", @AppUserID")
		sql.Append(", @Exported")
		sql.Append(", @DeletedDate")
		sql.Append(", @Total")
		sql.Append(", @CreditTypeID")
		sql.Append(", @PalletSpaces")
		sql.Append(", @EntityAddressId")
		sql.Append(", @FacilityId")
		sql.Append(", @TransportCompanyId")
		sql.Append(", @OrderId")
		sql.Append(", @TransportCost")
		sql.Append(", @Emailed")
		sql.Append(", @Comment")
		sql.Append(", @Truck")
		sql.Append(", @Driver")
		sql.Append(", @CreditCurrencyId")
		sql.Append(", @CreditExchangeRate")
		sql.Append(", @ExportedFileName")
		sql.Append(", @ExportedDateTime")
		' SCOPE_IDENTITY returns the identity created in this scope. The follow-up SELECT uses it
		' to return both the new key and the row's new ConcurTimeStamp through output parameters.
		sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[CreditNote] WHERE CreditNoteID= SCOPE_IDENTITY()")

		Return myDb.GetSqlStringCommand(sql.ToString)
	End Function
	''' <summary>
	''' The SET list comes from the base class's SaveRecordUpdateSQLGet. The WHERE clause requires
	''' both the original key and the loaded timestamp, and the trailing SELECT returns the new
	''' timestamp under the same parameter.
	''' </summary>
	Protected Overrides Function CreateUpdateDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
		Dim sql As New StringBuilder
		sql.Append("UPDATE [dbo].[CreditNote] SET ")
		sql.Append(SaveRecordUpdateSQLGet())
		sql.Append(" WHERE CreditNoteID = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
		sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[CreditNote] WHERE CreditNoteID=@WhereId")
		Dim sqlCommand As Common.DbCommand = myDb.GetSqlStringCommand(sql.ToString())
		' @WhereId takes OldId, the key the row was loaded or last saved under, not the current ID
		' column.
		myDb.AddInParameter(sqlCommand, "WhereId", DbType.Int32, OldId)
		Return sqlCommand
	End Function
	''' <summary>
	''' Parameter names must match the @ placeholders in both commands. Every column parameter is
	''' added for inserts and updates alike, so the update's SET list can refer to any of them.
	''' </summary>
	Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, myDbCommand As Common.DbCommand, bIsInsert As Boolean)
		myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, CreditRef)
		myDb.AddInParameter(myDbCommand, "CreditDate", DbType.DateTime, CreditDate)
		myDb.AddInParameter(myDbCommand, "AppUserID", DbType.Int32, AppUserId)
		myDb.AddInParameter(myDbCommand, "Exported", DbType.Boolean, Exported)
		myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
		myDb.AddInParameter(myDbCommand, "Total", DbType.Decimal, Total)
		myDb.AddInParameter(myDbCommand, "CreditTypeID", DbType.Int32, CreditTypeId)
		myDb.AddInParameter(myDbCommand, "PalletSpaces", DbType.Int32, PalletSpaces)
		myDb.AddInParameter(myDbCommand, "EntityAddressId", DbType.Int32, EntityAddressId)
		myDb.AddInParameter(myDbCommand, "FacilityId", DbType.Int32, FacilityId)
		myDb.AddInParameter(myDbCommand, "TransportCompanyId", DbType.Int32, TransportCompanyId)
		myDb.AddInParameter(myDbCommand, "OrderId", DbType.Int32, OrderId)
		myDb.AddInParameter(myDbCommand, "TransportCost", DbType.Decimal, TransportCost)
		myDb.AddInParameter(myDbCommand, "Emailed", DbType.Boolean, Emailed)
		myDb.AddInParameter(myDbCommand, "Comment", DbType.String, Comment)
		myDb.AddInParameter(myDbCommand, "Truck", DbType.String, Truck)
		myDb.AddInParameter(myDbCommand, "Driver", DbType.String, Driver)
		myDb.AddInParameter(myDbCommand, "CreditCurrencyId", DbType.Int32, CreditCurrencyId)
		myDb.AddInParameter(myDbCommand, "CreditExchangeRate", DbType.Decimal, CreditExchangeRate)
		myDb.AddInParameter(myDbCommand, "ExportedFileName", DbType.String, ExportedFileName)
		myDb.AddInParameter(myDbCommand, "ExportedDateTime", DbType.DateTime, ExportedDateTime)
		' The command is cast to SqlCommand so the timestamp can be declared as SqlDbType.Binary
		' with size 14. A provider other than SQL Server would fail this cast.
		Dim param As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
		' On insert the timestamp is output-only. On update it carries the loaded value into the
		' WHERE clause and receives the new value from the trailing SELECT.
		If bIsInsert Then
			param.Direction = ParameterDirection.Output
		Else
			param.Direction = ParameterDirection.InputOutput
			param.Value = ConcurTimeStamp
		End If
		' Filled by both commands: with SCOPE_IDENTITY on insert and with @WhereId on update.
		myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
	End Sub
	Public Overrides Function IsTimeStampCurrent() As Boolean
		If Len("ConcurTimeStamp") = 0 Then
			Return True
		End If
		' Asks the base check whether a row with key OldId still holds the loaded ConcurTimeStamp.
		Dim filterArgs As New FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.Id("=") = OldId
			.ConcurTimeStamp("=") = ConcurTimeStamp
			Return IsTimeStampCurrent(filterArgs)
		End With
	End Function
	''' <summary>
	''' Equals(0) is True only for a boxed Integer 0, so a Long 0 or the string "0" passes this
	''' guard. The message text is built from ClassNameAsWords.
	''' </summary>
	Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult Implements IDataObject.DeleteRecord
		If value.Equals(0) Then
			Dim result = New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where CreditNoteID has Not been specified.")
			Return result
		End If

		Dim nReturnValue As IMethodResult

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.DataService, ISystemArguments.ClientTypeIndex.FormClient

				nReturnValue = New MethodResult
				' Remote client types pass EnforceDelete and ignoreWarnings to the provider, and
				' broadcast only when it succeeds.
				If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, nReturnValue.ErrorMessage) Then
					If broadCastEvents Then BroadCast(IObjectEvents.zalbeRexAction.Delete, value)
					nReturnValue.Result = IMethodResult.MethodResultStatus.Successful
				Else
					nReturnValue.Result = IMethodResult.MethodResultStatus.DataAccessException
				End If
				Return nReturnValue

			Case Else

				Try

					' Opening loads value's record into this same object, so the DeletedDate test
					' below and the ID used for cost queueing refer to it.
					nReturnValue = OpenRecord(value)
					' A record whose DeletedDate is already before the server's date counts as
					' deleted and returns success without further work, unless EnforceDelete is
					' set.
					If nReturnValue.Result = IMethodResult.MethodResultStatus.Successful AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
						Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
					End If
					If Not nReturnValue.Result = IMethodResult.MethodResultStatus.Successful Then Return nReturnValue

					' The child-count check always runs with ignoreWarnings True, so only its
					' errors can stop the delete.
					nReturnValue = DeleteRecordOK(value, True)
					If Not nReturnValue.Result = IMethodResult.MethodResultStatus.Successful Then Return nReturnValue

					' Children go first, so the parent row is deleted only after lines,
					' operational costs and approvals have been removed.
					nReturnValue = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
					If Not nReturnValue.Result = IMethodResult.MethodResultStatus.Successful Then Return nReturnValue

					Dim filterArgs As New FilterArguments
					With filterArgs
						.ClearFilterParameters()
						.Id("=") = value
						Using dbCommand = CreateDeleteDbCommand(filterArgs)
							Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
						End Using
					End With

					' RecordIsDeleted is set after the delete command has run, and before the
					' audit and broadcast.
					RecordIsDeleted = True

					DeleteRecordAudit()

					If broadCastEvents Then BroadCast(IObjectEvents.zalbeRexAction.Delete, value)

					' Cost processing is queued for the deleted note's ID, the same as after a
					' save.
					Dim costsQueue = New BusinessObjectHelpers.StoredCostsProcessQueue(mSysArgs, mDbTransaction)
					costsQueue.QueueCreditNotePalletLines({CInt(ID)})

					Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

				Catch ex As Exception

					' SQL Server error 547 is a constraint conflict. It is reported through the
					' shared foreign-key message rather than the raw exception text.
					If TypeOf (ex) Is SqlClient.SqlException Then
						If CType(ex, SqlClient.SqlException).Number = 547 Then
							Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
						End If
					End If

					Return New MethodResult("Error Deleting 'Credit Note' Record: " & ex.Message, ex)
				End Try

		End Select
	End Function
	''' <summary>
	''' Remote types ask the provider. Locally, live CreditNoteLine and CreditPallet children are
	''' counted, with Date.Now as the date argument. Each non-zero count adds one line to
	''' ErrorMessage; for example, 3 lines and 0 pallets gives a single line naming 3 records. Any
	''' error text fails the check.
	''' </summary>
	Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
		Dim result = New MethodResult(IMethodResult.MethodResultStatus.Failed)
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.DataService, ISystemArguments.ClientTypeIndex.FormClient

				If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
					result.Result = IMethodResult.MethodResultStatus.Successful
				Else
					result.Result = IMethodResult.MethodResultStatus.Failed
				End If
				Return result

			Case Else

				Dim c As String = ClassNameAsWords

				Dim obj As New CreditNoteLine(mSysArgs, mDbTransaction)
				Dim intConstraintCount As Integer = obj.RecordCountByCreditNoteId(value, Date.Now)
				If intConstraintCount > 0 Then CType(result, MethodResult).ErrorMessage &= c & " is currently assigned to " & intConstraintCount & " " & obj.ClassNameAsWords & " record(s), cannot delete" & vbNewLine

				Dim objCreditPallet As New CreditPallet(mSysArgs, mDbTransaction)
				Dim intConstraintCountCreditPallet As Integer = objCreditPallet.RecordCountByCreditNoteId(value, Date.Now)
				If intConstraintCountCreditPallet > 0 Then CType(result, MethodResult).ErrorMessage &= c & " is currently assigned to " & intConstraintCountCreditPallet & " " & objCreditPallet.ClassNameAsWords & " record(s), cannot delete" & vbNewLine

				' Errors win over ignoreWarnings. With no errors, ignoreWarnings returns success
				' at once, before WarningMessage is looked at.
				If Len(result.ErrorMessage) > 0 Then Return result
				If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
				If Len(result.WarningMessage) > 0 Then Return result

				result.Result = IMethodResult.MethodResultStatus.Successful
				Return result

		End Select
	End Function

	Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult Implements IDataObject.DeleteRecordsByIds
		' The helper object is built from mSysArgs alone, without this object's mDbTransaction.
		Return DeleteRecordsByIds(New CreditNote(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
	End Function
	''' <summary>
	''' An empty filter is passed, so the delete is not narrowed by any field; it runs without
	''' broadcasting and without ignoring warnings.
	''' </summary>
	Public Overrides Function DeleteAllRecords() As IMethodResult Implements IDataObject.DeleteAllRecords
		Dim filterArgs As New FilterArguments
		Return DeleteRecordsByFilterArguments(filterArgs, False, False)
	End Function
	''' <summary>
	''' Deletes in order: CreditNoteLine rows, then CreditNoteOperationalCost rows, then
	''' InvoiceApproval rows. EnforceDelete is copied to each helper. The first unsuccessful result
	''' is returned, so later children stay untouched, and exceptions become a failed result.
	''' </summary>
	Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
		Try
			Dim obj As New CreditNoteLine(mSysArgs, mDbTransaction) With {
				.EnforceDelete = EnforceDelete
			}
			Dim result As IMethodResult = obj.DeleteRecordsByCreditNoteId(value, broadCastEvents, ignoreWarnings)
			If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result

			Dim nReturnValue As IMethodResult
			Dim ObjCreditNoteOperationalCost As New CreditNoteOperationalCost(mSysArgs, mDbTransaction)
			ObjCreditNoteOperationalCost.EnforceDelete = EnforceDelete
			nReturnValue = ObjCreditNoteOperationalCost.DeleteRecordsByCreditNoteId(value, broadCastEvents, ignoreWarnings)
			If nReturnValue.Result <> IMethodResult.MethodResultStatus.Successful Then Return nReturnValue

			Dim ObjInvoiceApproval As New InvoiceApproval(mSysArgs, mDbTransaction)
			ObjInvoiceApproval.EnforceDelete = EnforceDelete
			Dim filterargs As New InvoiceApproval.FilterArguments
			With filterargs
				' Approvals are matched on the credit note invoice type and this note's ID. ID is read from
				' the loaded record, not from the value argument, so the note must be opened
				' first, as DeleteRecord does.
				.InvoiceTypeId("=") = InvoiceType.InvoiceTypeIndex.CreditNote
				.InvoiceId("=") = ID
				result = ObjInvoiceApproval.BulkDeleteRecordsByFilterArguments(filterargs, EnforceDelete)
				If Not result.Result = IMethodResult.MethodResultStatus.Successful Then Return result
			End With

			Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
		Catch ex As Exception
			Return New MethodResult("Error deleting child records for Credit Note", ex)
		End Try
	End Function

	''' <summary>
	''' Starts each DeleteRecordsBy filter and clears its parameters only when EnforceDelete is set.
	''' The caller then adds its single key condition.
	''' </summary>
	Private Function GetDeleteFilterArguments() As FilterArguments
		Dim filterArgs = New FilterArguments
		If EnforceDelete Then filterArgs.ClearFilterParameters()
		Return filterArgs
	End Function
	''' <summary>
	''' This method and the six that follow delete every credit note whose given foreign key equals
	''' value, passing the broadcast and warning flags through.
	''' </summary>
	Public Function DeleteRecordsByAppUserId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
		filterArgs.AppUserId("=") = value
		Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
	End Function
	Public Function DeleteRecordsByCreditTypeId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
		filterArgs.CreditTypeId("=") = value
		Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
	End Function
	Public Function DeleteRecordsByEntityAddressId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
		filterArgs.EntityAddressId("=") = value
		Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
	End Function
	Public Function DeleteRecordsByFacilityId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
		filterArgs.FacilityId("=") = value
		Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
	End Function
	Public Function DeleteRecordsByTransportCompanyId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
		filterArgs.TransportCompanyId("=") = value
		Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
	End Function
	Public Function DeleteRecordsByOrderId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
		filterArgs.OrderId("=") = value
		Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
	End Function
	Public Function DeleteRecordsByCreditCurrencyId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
		filterArgs.CreditCurrencyId("=") = value
		Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
	End Function
	Public Overrides Sub ReActivateRecord(value As Object)
		If Len("DeletedDate") = 0 Then Exit Sub
		' A separate CreditNote instance is opened and saved, so this object's own row and state
		' are untouched. Any failure throws ApplicationException with the result's message.
		Dim obj = New CreditNote(mSysArgs, mDbTransaction)
		Dim result = obj.OpenRecord(value)
		If Not result.Result = IMethodResult.MethodResultStatus.Successful Then Throw New ApplicationException(result.ErrorMessage)
		' The deleted date, less one minute, is kept before it is cleared. It widens the date
		' passed to the child lists, so the search is not limited to exactly the parent's recorded
		' instant.
		Dim dtOriginalDeletedDate = obj.DeletedDate.AddMinutes(-1)
		obj.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
		result = obj.SaveRecord()
		If Not result.Result = IMethodResult.MethodResultStatus.Successful Then Throw New ApplicationException(result.ErrorMessage)
		' Children are reactivated only after the parent has saved successfully.
		ReActivateChildRecords(value, dtOriginalDeletedDate)
	End Sub
	''' <summary>
	''' Lists this note's lines and pallets for the given date and reactivates each child through
	''' its own ReActivateRecord.
	''' </summary>
	Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
		Dim obj1 = New CreditNoteLine(mSysArgs, mDbTransaction)
		Dim creditNoteLines = obj1.ListAsCreditNoteLinesByCreditNoteId(value, originalDeletedDate)
		For Each childDat In creditNoteLines
			childDat.ReActivateRecord(childDat.ID)
		Next
		Dim obj2 = New CreditPallet(mSysArgs, mDbTransaction)
		Dim CreditPallets = obj2.ListAsCreditPalletsByCreditNoteId(value, originalDeletedDate)
		For Each childDat In CreditPallets
			childDat.ReActivateRecord(childDat.ID)
		Next
	End Sub


	''' <summary>
	''' Runs with an empty filter, so deleted notes are returned too.
	''' </summary>
	Public Function CreditNotes() As IQueryable(Of CreditNote)
		Return CreditNotes(New FilterArguments)
	End Function
	''' <summary>
	''' Reads every matching row into its own CreditNote through OpenRecordByDataRow. The list is
	''' then wrapped with AsQueryable, so later LINQ operators run in memory, not in SQL.
	''' </summary>
	Private Function CreditNotes(filterArgs As IFilterArguments) As IQueryable(Of CreditNote)
		Dim datObjects As New List(Of CreditNote)
		Dim sqlSELECT = "SELECT  CreditNoteID, CreditRef, CreditDate, AppUserID, Exported, DeletedDate, CreatedDateTime, ConcurTimeStamp, Total, CreditTypeID, PalletSpaces, EntityAddressId, FacilityId, TransportCompanyId, OrderId, TransportCost, Emailed, Comment, Truck, Driver, CreditCurrencyId, CreditExchangeRate, ExportedFileName, ExportedDateTime FROM [dbo].[CreditNote]"
		Dim filterSortBy As String = String.Empty
		Dim datTable As DataTable
		Using dbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSELECT, filterSortBy)
			datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
		End Using
		Dim dat As CreditNote
		For Each row As DataRow In datTable.Rows
			dat = New CreditNote(mSysArgs, mDbTransaction)
			dat.OpenRecordByDataRow(row)
			datObjects.Add(dat)
		Next
		Return datObjects.ToArray.AsQueryable
	End Function
	Public Overrides Function ListAsDataTable() As DataTable Implements IDataObject.ListAsDataTable
		Return ListAsDataTable(New FilterArguments)
	End Function
	''' <summary>
	''' Remote types delegate. Locally, only an empty OptionalStringArgument is accepted, and it
	''' returns CreditNoteID and [Credit Ref] sorted by CreditRef; the filter parameters become the
	''' WHERE clause.
	''' </summary>
	Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable Implements IDataObject.ListAsDataTable

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.DataService, ISystemArguments.ClientTypeIndex.FormClient
				Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
		End Select

		Dim fixedSQLSELECT As String
		Dim fixedSortBy As String
		Dim fixedWhere As String
		Select Case filterArgs.OptionalStringArgument
			Case ""
				fixedSQLSELECT = LIST_SQL
				fixedSortBy = LIST_SQL_ORDER_BY
				fixedWhere = ""
			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select
		Dim filterWhere = Data.CreateWhereFromArrayList(filterArgs)

		Dim datTable As DataTable
		Using dbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs,
											 fixedSQLSELECT, filterWhere, fixedSortBy, fixedWhere)
			datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
		End Using
		Return datTable
	End Function
	Public Overrides Function FetchListForComboControl() As DataTable Implements IDataObject.FetchListForComboControl
		Return FetchListForComboControl(New FilterArguments)
	End Function
	''' <summary>
	''' Builds the combo source as ID and [Credit Ref] sorted ascending. fixedSortBy is first
	''' cleared and then given its ORDER BY, and any other OptionalStringArgument throws.
	''' </summary>
	Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable Implements IDataObject.FetchListForComboControl

		Dim fixedSQLSELECT As String
		Dim fixedSortBy As String
		Dim fixedWhere As String
		Select Case filterArgs.OptionalStringArgument

			Case ""

				fixedWhere = ""
				fixedSortBy = ""

				fixedSQLSELECT = "SELECT  [dbo].[CreditNote].CreditNoteID As [ID], [dbo].[CreditNote].CreditRef AS [Credit Ref] FROM [dbo].[CreditNote]"
				fixedSortBy = " ORDER BY [dbo].[CreditNote].CreditRef ASC"

			Case Else

				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

		End Select

		Dim filterWhere = Data.CreateWhereFromArrayList(filterArgs)

		Return FetchListForComboControl(filterArgs, fixedSQLSELECT, filterWhere, fixedSortBy, fixedWhere)

	End Function
	''' <summary>
	''' Tests uniqueness within a table on DeletedDate alone, after mapping the column name through
	''' GetMappedFieldNames.
	''' </summary>
	Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
		Dim columnNames As String() = {"DeletedDate"}
		columnNames = GetMappedFieldNames(columnNames)
		Return Data.IsRecordUniqueInDataTable(datTable, row, columnNames)
	End Function
	Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
		Dim filterOrderBy As String = String.Empty
		Return FetchList(filterArgs, filterOrderBy)
	End Function
	Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
		' A missing filter is replaced by an empty one, so Nothing lists everything.
		If filterArgs Is Nothing Then filterArgs = New FilterArguments
		Dim fixedSQLSELECT As String
		Dim fixedWhere As String
		Select Case filterArgs.OptionalStringArgument
			Case ""
				' Inner joins to seven lookup tables mean a note whose AppUser, CreditType,
				' EntityAddress, Facility, TransportCompany, Order or Currency key has no match is
				' left out. Comment and CreatedDateTime are not selected.
				fixedSQLSELECT = "SELECT [dbo].[CreditNote].CreditNoteID AS [ID], [dbo].[CreditNote].CreditRef AS [Credit Ref], [dbo].[CreditNote].CreditDate AS [Credit Date], [Core].[AppUser].AppUserId, [Core].[AppUser].AppUserName AS [App User], [dbo].[CreditNote].Exported AS [Exported], [dbo].[CreditNote].DeletedDate AS [Deleted Date], [dbo].[CreditNote].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[CreditNote].Total AS [Total], [dbo].[CreditType].CreditTypeID, [dbo].[CreditType].CreditTypeDescription AS [Credit Type], [dbo].[CreditNote].PalletSpaces AS [Pallet Spaces], [dbo].[EntityAddress].EntityAddressId, [dbo].[EntityAddress].FreightAddressCode AS [Entity Address], [dbo].[Facility].FacilityId, [dbo].[Facility].FacilityDescription AS [Facility], [dbo].[TransportCompany].TransportCompanyId, [dbo].[TransportCompany].TransportCompanyDescription AS [Transport Company], [dbo].[Order].OrderID, [dbo].[Order].OrderNumber AS [Order], [dbo].[CreditNote].TransportCost AS [Transport Cost], [dbo].[CreditNote].Emailed AS [Emailed], [dbo].[CreditNote].Truck AS [Truck], [dbo].[CreditNote].Driver AS [Driver], [dbo].[Currency].CurrencyId, [dbo].[Currency].CurrencyDescription AS [Credit Currency], [dbo].[CreditNote].CreditExchangeRate AS [Credit Exchange Rate], [dbo].[CreditNote].ExportedFileName AS [Exported File Name], [dbo].[CreditNote].ExportedDateTime AS [Exported Date Time] FROM [dbo].[CreditNote]  INNER JOIN Core.[AppUser] ON [dbo].[CreditNote].[AppUserID] = Core.[AppUser].[AppUserId] INNER JOIN dbo.[CreditType] ON [dbo].[CreditNote].[CreditTypeID] = dbo.[CreditType].[CreditTypeID] INNER JOIN dbo.[EntityAddress] ON [dbo].[CreditNote].[EntityAddressId] = dbo.[EntityAddress].[EntityAddressId] INNER JOIN dbo.[Facility] ON [dbo].[CreditNote].[FacilityId] = dbo.[Facility].[FacilityId] INNER JOIN dbo.[TransportCompany] ON [dbo].[CreditNote].[TransportCompanyId] = dbo.[TransportCompany].[TransportCompanyId] INNER JOIN dbo.[Order] ON [dbo].[CreditNote].[OrderId] = dbo.[Order].[OrderID] INNER JOIN dbo.[Currency] ON [dbo].[CreditNote].[CreditCurrencyId] = dbo.[Currency].[CurrencyId]"
				fixedWhere = ""
			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select
		Dim filterWhere As String = Data.CreateWhereFromArrayList(filterArgs)
		Return FetchList(filterArgs, fixedSQLSELECT, filterWhere, orderBySql, fixedWhere)
	End Function
	''' <summary>
	''' Remote types delegate. Locally no fetch name is supported, so every call throws with the
	''' name in the message.
	''' </summary>
	Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.DataService, ISystemArguments.ClientTypeIndex.FormClient
				Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
			Case Else
				Select Case fetchName
					Case Else
						Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
				End Select
		End Select

	End Function
	''' <summary>
	''' Locally every method name is unsupported: errmsg names it and the result is False.
	''' </summary>
	Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.DataService, ISystemArguments.ClientTypeIndex.FormClient
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
			Case Else
				Select Case methodName
					Case Else
						errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
				End Select
		End Select
		Return False
	End Function
	''' <summary>
	''' The DataSet overload follows the same rule, with only the remote types able to succeed.
	''' </summary>
	Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.DataService, ISystemArguments.ClientTypeIndex.FormClient
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
			Case Else
				Select Case fetchName
					Case Else
						errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
				End Select
		End Select
		Return False
	End Function
	''' <summary>
	''' Returns a List rather than an IQueryable, and passes Nothing as the filter.
	''' </summary>
	Public Function ListAsCreditNotes() As List(Of CreditNote)
		Return ListAsCreditNotes(Nothing)
	End Function
	''' <summary>
	''' Builds one CreditNote per row, the same way CreditNotes does.
	''' </summary>
	Private Function ListAsCreditNotes(filterArgs As IFilterArguments) As List(Of CreditNote)
		Dim datObjects As New List(Of CreditNote)
		Dim sqlSELECT = "SELECT  CreditNoteID, CreditRef, CreditDate, AppUserID, Exported, DeletedDate, CreatedDateTime, ConcurTimeStamp, Total, CreditTypeID, PalletSpaces, EntityAddressId, FacilityId, TransportCompanyId, OrderId, TransportCost, Emailed, Comment, Truck, Driver, CreditCurrencyId, CreditExchangeRate, ExportedFileName, ExportedDateTime FROM [dbo].[CreditNote]"
		Dim filterSortBy As String = String.Empty
		Dim datTable As DataTable
		Using dbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSELECT, filterSortBy)
			datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
		End Using
		Dim dat As CreditNote
		For Each row As DataRow In datTable.Rows
			dat = New CreditNote(mSysArgs, mDbTransaction)
			dat.OpenRecordByDataRow(row)
			datObjects.Add(dat)
		Next
		Return datObjects
	End Function
	''' <summary>
	''' This and the following ByXxx methods keep notes whose DeletedDate is on or after the given
	''' date and whose named key equals value. They differ only in the output form: IQueryable,
	''' DataTable, List or combo source.
	''' </summary>
	Public Function CreditNotesByAppUserId(value As Integer, deletedDate As Date) As IQueryable(Of CreditNote)
		Dim filterArgs = New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.AppUserId("=") = value
		Return CreditNotes(filterArgs)
	End Function
	Public Function ListAsDataTableByAppUserId(value As Integer, deletedDate As Date) As DataTable
		Dim filterArgs = New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.AppUserId("=") = value
		Return ListAsDataTable(filterArgs)
	End Function
	Public Function ListAsCreditNotesByAppUserId(value As Integer, deletedDate As Date) As List(Of CreditNote)
		Dim filterArgs = New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.AppUserId("=") = value
		Return ListAsCreditNotes(filterArgs)
	End Function
	Public Function FetchListForComboControlByAppUserId(value As Integer, deletedDate As Date) As DataTable
		Dim filterArgs = New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.AppUserId("=") = value
		Return FetchListForComboControl(filterArgs)
	End Function
	''' <summary>
	''' Filters on the date alone: DeletedDate on or after value.
	''' </summary>
	Public Function CreditNotesByDeletedDate(value As Date) As IQueryable(Of CreditNote)
		Dim filterArgs = New FilterArguments
		filterArgs.DeletedDate(">=") = value
		Return CreditNotes(filterArgs)
	End Function
	Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
		Dim filterArgs = New FilterArguments
		filterArgs.DeletedDate(">=") = value
		Return ListAsDataTable(filterArgs)
	End Function
	Public Function ListAsCreditNotesByDeletedDate(value As Date) As List(Of CreditNote)
		Dim filterArgs = New FilterArguments
		filterArgs.DeletedDate(">=") = value
		Return ListAsCreditNotes(filterArgs)
	End Function
	Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
		Dim filterArgs = New FilterArguments
		filterArgs.DeletedDate(">=") = value
		Return FetchListForComboControl(filterArgs)
	End Function
	Public Function CreditNotesByCreditTypeId(value As Integer, deletedDate As Date) As IQueryable(Of CreditNote)
		Dim filterArgs = New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.CreditTypeId("=") = value
		Return CreditNotes(filterArgs)
	End Function
	Public Function ListAsDataTableByCreditTypeId(value As Integer, deletedDate As Date) As DataTable
		Dim filterArgs = New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.CreditTypeId("=") = value
		Return ListAsDataTable(filterArgs)
	End Function
	Public Function ListAsCreditNotesByCreditTypeId(value As Integer, deletedDate As Date) As List(Of CreditNote)
		Dim filterArgs = New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.CreditTypeId("=") = value
		Return ListAsCreditNotes(filterArgs)
	End Function
	Public Function FetchListForComboControlByCreditTypeId(value As Integer, deletedDate As Date) As DataTable
		Dim filterArgs = New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.CreditTypeId("=") = value
		Return FetchListForComboControl(filterArgs)
	End Function
	Public Function CreditNotesByEntityAddressId(value As Integer, deletedDate As Date) As IQueryable(Of CreditNote)
		Dim filterArgs = New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.EntityAddressId("=") = value
		Return CreditNotes(filterArgs)
	End Function
	Public Function ListAsDataTableByEntityAddressId(value As Integer, deletedDate As Date) As DataTable
		Dim filterArgs = New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.EntityAddressId("=") = value
		Return ListAsDataTable(filterArgs)
	End Function
	Public Function ListAsCreditNotesByEntityAddressId(value As Integer, deletedDate As Date) As List(Of CreditNote)
		Dim filterArgs = New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.EntityAddressId("=") = value
		Return ListAsCreditNotes(filterArgs)
	End Function
	Public Function FetchListForComboControlByEntityAddressId(value As Integer, deletedDate As Date) As DataTable
		Dim filterArgs = New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.EntityAddressId("=") = value
		Return FetchListForComboControl(filterArgs)
	End Function
	Public Function CreditNotesByFacilityId(value As Integer, deletedDate As Date) As IQueryable(Of CreditNote)
		Dim filterArgs = New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.FacilityId("=") = value
		Return CreditNotes(filterArgs)
	End Function
	Public Function ListAsDataTableByFacilityId(value As Integer, deletedDate As Date) As DataTable
		Dim filterArgs = New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.FacilityId("=") = value
		Return ListAsDataTable(filterArgs)
	End Function
	Public Function ListAsCreditNotesByFacilityId(value As Integer, deletedDate As Date) As List(Of CreditNote)
		Dim filterArgs = New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.FacilityId("=") = value
		Return ListAsCreditNotes(filterArgs)
	End Function
	Public Function FetchListForComboControlByFacilityId(value As Integer, deletedDate As Date) As DataTable
		Dim filterArgs = New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.FacilityId("=") = value
		Return FetchListForComboControl(filterArgs)
	End Function
	Public Function CreditNotesByTransportCompanyId(value As Integer, deletedDate As Date) As IQueryable(Of CreditNote)
		Dim filterArgs = New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.TransportCompanyId("=") = value
		Return CreditNotes(filterArgs)
	End Function
	Public Function ListAsDataTableByTransportCompanyId(value As Integer, deletedDate As Date) As DataTable
		Dim filterArgs = New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.TransportCompanyId("=") = value
		Return ListAsDataTable(filterArgs)
	End Function
	Public Function ListAsCreditNotesByTransportCompanyId(value As Integer, deletedDate As Date) As List(Of CreditNote)
		Dim filterArgs = New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.TransportCompanyId("=") = value
		Return ListAsCreditNotes(filterArgs)
	End Function
	Public Function FetchListForComboControlByTransportCompanyId(value As Integer, deletedDate As Date) As DataTable
		Dim filterArgs = New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.TransportCompanyId("=") = value
		Return FetchListForComboControl(filterArgs)
	End Function
	Public Function CreditNotesByOrderId(value As Integer, deletedDate As Date) As IQueryable(Of CreditNote)
		Dim filterArgs = New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.OrderId("=") = value
		Return CreditNotes(filterArgs)
	End Function
	Public Function ListAsDataTableByOrderId(value As Integer, deletedDate As Date) As DataTable
		Dim filterArgs = New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.OrderId("=") = value
		Return ListAsDataTable(filterArgs)
	End Function
	Public Function ListAsCreditNotesByOrderId(value As Integer, deletedDate As Date) As List(Of CreditNote)
		Dim filterArgs = New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.OrderId("=") = value
		Return ListAsCreditNotes(filterArgs)
	End Function
	Public Function FetchListForComboControlByOrderId(value As Integer, deletedDate As Date) As DataTable
		Dim filterArgs = New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.OrderId("=") = value
		Return FetchListForComboControl(filterArgs)
	End Function
	Public Function CreditNotesByCreditCurrencyId(value As Integer, deletedDate As Date) As IQueryable(Of CreditNote)
		Dim filterArgs = New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.CreditCurrencyId("=") = value
		Return CreditNotes(filterArgs)
	End Function
	Public Function ListAsDataTableByCreditCurrencyId(value As Integer, deletedDate As Date) As DataTable
		Dim filterArgs = New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.CreditCurrencyId("=") = value
		Return ListAsDataTable(filterArgs)
	End Function
	Public Function ListAsCreditNotesByCreditCurrencyId(value As Integer, deletedDate As Date) As List(Of CreditNote)
		Dim filterArgs = New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.CreditCurrencyId("=") = value
		Return ListAsCreditNotes(filterArgs)
	End Function
	Public Function FetchListForComboControlByCreditCurrencyId(value As Integer, deletedDate As Date) As DataTable
		Dim filterArgs = New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.CreditCurrencyId("=") = value
		Return FetchListForComboControl(filterArgs)
	End Function
	''' <summary>
	''' The count methods apply the same date and key filters as the list methods and return only
	''' the number of matches.
	''' </summary>
	Public Function RecordCountByAppUserId(value As Integer, deletedDate As Date) As Integer
		Dim filterArgs = New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.AppUserId("=") = value
		Return RecordCount(filterArgs)
	End Function
	Public Function RecordCountByDeletedDate(value As Date) As Integer
		Dim filterArgs = New FilterArguments
		filterArgs.DeletedDate(">=") = value
		Return RecordCount(filterArgs)
	End Function
	Public Function RecordCountByCreditTypeId(value As Integer, deletedDate As Date) As Integer
		Dim filterArgs = New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.CreditTypeId("=") = value
		Return RecordCount(filterArgs)
	End Function
	Public Function RecordCountByEntityAddressId(value As Integer, deletedDate As Date) As Integer
		Dim filterArgs = New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.EntityAddressId("=") = value
		Return RecordCount(filterArgs)
	End Function
	Public Function RecordCountByFacilityId(value As Integer, deletedDate As Date) As Integer
		Dim filterArgs = New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.FacilityId("=") = value
		Return RecordCount(filterArgs)
	End Function
	Public Function RecordCountByTransportCompanyId(value As Integer, deletedDate As Date) As Integer
		Dim filterArgs = New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.TransportCompanyId("=") = value
		Return RecordCount(filterArgs)
	End Function
	Public Function RecordCountByOrderId(value As Integer, deletedDate As Date) As Integer
		Dim filterArgs = New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.OrderId("=") = value
		Return RecordCount(filterArgs)
	End Function
	Public Function RecordCountByCreditCurrencyId(value As Integer, deletedDate As Date) As Integer
		Dim filterArgs = New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.CreditCurrencyId("=") = value
		Return RecordCount(filterArgs)
	End Function
	Public Sub New()
		MyBase.New()
	End Sub
	Public Sub New(sysArgs As ISystemArguments)
		MyBase.New(sysArgs)
	End Sub
	Public Sub New(transaction As DbTransaction)
		MyBase.New(transaction)
	End Sub
	Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
		MyBase.New(sysArgs, transaction)
	End Sub
	''' <summary>
	''' ClassNameAsWords supplies the "Credit Note" text used in error messages such as
	''' DeleteRecordOK's. UsesDeletedDate marks the class as keeping DeletedDate.
	''' </summary>
	Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
		MyBase.NewCommon(sysArgs, transaction)
		ClassNameAsWords = ClassNameToText
		UsesDeletedDate = True
	End Sub
	Public Overrides Function GetOpenRecordSelect() As String
		' This column list matches FieldNames.OpenRecordSelect and the SELECTs in CreditNotes and
		' ListAsCreditNotes; a new column must be added to each.
		Return "SELECT  CreditNoteID, CreditRef, CreditDate, AppUserID, Exported, DeletedDate, CreatedDateTime, ConcurTimeStamp, Total, CreditTypeID, PalletSpaces, EntityAddressId, FacilityId, TransportCompanyId, OrderId, TransportCost, Emailed, Comment, Truck, Driver, CreditCurrencyId, CreditExchangeRate, ExportedFileName, ExportedDateTime FROM [dbo].[CreditNote]"
	End Function
	''' <summary>
	''' The getter converts the row to a dictionary. The setter creates a row if none exists, copies
	''' the values in, then sets OldId from ID, mbIsNew when the key is 0 and RecordIsDeleted from
	''' DeletedDate. A dictionary carrying CreditNoteID 15 therefore leaves an object whose next
	''' save updates row 15.
	''' </summary>
	Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
		Get
			Return Data.DataRowToRecordData(mDataRow)
		End Get
		Set(value As System.Collections.Generic.Dictionary(Of Object, Object))
			If mDataRow Is Nothing Then NewData()
			Data.RecordDataToDataRow(value, mDataRow)
			OldId = ID
			mbIsNew = CInt(mDataRow("CreditNoteID")) = 0
			RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
		End Set
	End Property
	''' <summary>
	''' Defines the row's columns and defaults. The six lookup keys AppUserID, EntityAddressId,
	''' FacilityId, TransportCompanyId, OrderId and CreditCurrencyId default to -1, which the
	''' navigation properties treat as a blank record; CreditTypeID defaults to 0. CreatedDateTime
	''' and ExportedDateTime have no default and start as DBNull.
	''' </summary>
	Protected Overrides Sub mDataTableInit()
		mDataTable = New DataTable
		With mDataTable
			Dim col As DataColumn

			col = New DataColumn("CreditNoteID", GetType(System.Int32)) : col.DefaultValue = 0 : .Columns.Add(col)
			col = New DataColumn(DISPLAY_FIELDNAME, GetType(System.String)) : col.DefaultValue = "" : .Columns.Add(col)
			col = New DataColumn("CreditDate", GetType(System.DateTime)) : col.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue : .Columns.Add(col)
			col = New DataColumn("AppUserID", GetType(System.Int32)) : col.DefaultValue = -1 : .Columns.Add(col)
			col = New DataColumn("Exported", GetType(System.Boolean)) : col.DefaultValue = False : .Columns.Add(col)
			col = New DataColumn("DeletedDate", GetType(System.DateTime)) : col.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue : .Columns.Add(col)
			col = New DataColumn("CreatedDateTime", GetType(System.DateTime)) : .Columns.Add(col)
			col = New DataColumn("ConcurTimeStamp", GetType(System.Byte())) : col.DefaultValue = Nothing : .Columns.Add(col)
			col = New DataColumn("Total", GetType(System.Decimal)) : col.DefaultValue = 0 : .Columns.Add(col)
			col = New DataColumn("CreditTypeID", GetType(System.Int32)) : col.DefaultValue = 0 : .Columns.Add(col)
			col = New DataColumn("PalletSpaces", GetType(System.Int32)) : col.DefaultValue = 0 : .Columns.Add(col)
			col = New DataColumn("EntityAddressId", GetType(System.Int32)) : col.DefaultValue = -1 : .Columns.Add(col)
			col = New DataColumn("FacilityId", GetType(System.Int32)) : col.DefaultValue = -1 : .Columns.Add(col)
			col = New DataColumn("TransportCompanyId", GetType(System.Int32)) : col.DefaultValue = -1 : .Columns.Add(col)
			col = New DataColumn("OrderId", GetType(System.Int32)) : col.DefaultValue = -1 : .Columns.Add(col)
			col = New DataColumn("TransportCost", GetType(System.Decimal)) : col.DefaultValue = 0 : .Columns.Add(col)
			col = New DataColumn("Emailed", GetType(System.Boolean)) : col.DefaultValue = False : .Columns.Add(col)
			col = New DataColumn("Comment", GetType(System.String)) : col.DefaultValue = "" : .Columns.Add(col)
			col = New DataColumn("Truck", GetType(System.String)) : col.DefaultValue = "" : .Columns.Add(col)
			col = New DataColumn("Driver", GetType(System.String)) : col.DefaultValue = "" : .Columns.Add(col)
			col = New DataColumn("CreditCurrencyId", GetType(System.Int32)) : col.DefaultValue = -1 : .Columns.Add(col)
			col = New DataColumn("CreditExchangeRate", GetType(System.Decimal)) : col.DefaultValue = 0 : .Columns.Add(col)
			col = New DataColumn("ExportedFileName", GetType(System.String)) : col.DefaultValue = "" : .Columns.Add(col)
			col = New DataColumn("ExportedDateTime", GetType(System.DateTime)) : .Columns.Add(col)
		End With
	End Sub

	''' <summary>
	''' Asks whether this note already has an operational cost line like compareWithRow. Only the
	''' Rate and SundryCostTypeId columns are used, matched case-insensitively through ToLower, and
	''' other columns are ignored. A row with Rate 2.5 and SundryCostTypeId 4 looks for a cost on
	''' this note with both values.
	''' </summary>
	Public Function CostLinesExist(compareWithRow As DataRow) As Boolean Implements DorleZa.Interfaces.IOperationalCostClass.CostLinesExist
		Dim filterArgs = New CreditNoteOperationalCost.FilterArguments
		filterArgs.CreditNoteId("=") = ID
		For Each map In Util.ZipColumnsAndValues(compareWithRow)
			Select Case map.Item1.ColumnName.ToLower
				Case "rate"
					filterArgs.Rate("=") = CDec(map.Item2)
				Case "sundrycosttypeid"
					filterArgs.SundryCostTypeId("=") = CInt(map.Item2)
			End Select
		Next
		Return New CreditNoteOperationalCost(mSysArgs, mDbTransaction).RecordExists(filterArgs)
	End Function

	''' <summary>
	''' Makes the base class's SetDbTransaction available to callers.
	''' </summary>
	Public Sub SetDbTransaction(tran As DbTransaction)
		MyBase.SetDbTransaction(tran)
	End Sub

	''' <summary>
	''' Returns one row per pallet, product attribute set, harvest day, packed-on day, pack run,
	''' marketer, supplier and sub-variety, with pack count and summed weight. Each distinct note ID
	''' is queried separately and the results are merged. An empty list throws from First.
	''' </summary>
	Public Function FetchCostCalculationData(creditNoteIds As List(Of Integer)) As DataTable Implements DorleZa.Interfaces.IOperationalCostClass.FetchCostCalculationData

		' DATEADD(dd, 0, DATEDIFF(dd, 0, x)) drops the time of day, so packs from the same date
		' group together. The nested INNER JOIN ... ON ... ON form attaches the Pack and
		' CreditNoteLine branches to CreditPack.
		Dim sql = "
                SELECT
                    Pack.PalletID,
                    COUNT(DISTINCT Pack.PackID) AS CountOfPacks,
                    Product.GradeId,
                    Product.ProduceId,
                    Product.HandlingUnitId,
                    Product.ProductId,
                    Product.FruitPerPack,
                    Product.TCE,
                    Product.ItemBrandId,
                    Product.ProduceId,
                    Product.FruitLabelId,
                    Product.PackTypeId,
                    Product.ProductGroupId,
                    Product.ProductSizeId,
                    Product.GrowingMethodId,
                    Product.BrandId,
                    Product.VarietyId,
                    SUM(Pack.Weight) AS WeightOfPacks, 
                    DATEADD(dd, 0, DATEDIFF(dd, 0, Pack.HarvestDate)) AS HarvestDate,
                    DATEADD(dd, 0, DATEDIFF(dd, 0, Pack.PackedOnDate)) AS PackedOnDate,
                    Packjob.PackrunId,
                    Supplier.MarketerId,
                    Supplier.SupplierId,
                    Planting.SubVarietyId
                FROM
                    CreditPack
                    INNER JOIN Pack 
                    INNER JOIN Packjob ON Pack.PackjobID = Packjob.PackjobID 
                    INNER JOIN Planting ON Pack.PlantingID = Planting.PlantingID 
                    INNER JOIN SupplierModule ON Planting.SupplierModuleID = SupplierModule.SupplierModuleID 
                    INNER JOIN Supplier ON SupplierModule.SupplierID = Supplier.SupplierID
                    INNER JOIN Product ON Pack.ProductID = Product.ProductId ON CreditPack.PackId = Pack.PackID
                    INNER JOIN CreditNoteLine
                    INNER JOIN CreditNote ON CreditNoteLine.CreditNoteId = CreditNote.CreditNoteID ON CreditPack.CreditNoteLineId = CreditNoteLine.CreditNoteLineId
            "

		Dim groupBy = "
                GROUP BY
                    Pack.PalletId,
                    Product.GradeId,
                    Product.ProduceId,
                    Product.HandlingUnitId,
                    Product.ProductId,
                    Product.FruitPerPack,
                    Product.TCE,
                    Product.ItemBrandId,
                    Product.ProduceId,
                    Product.FruitLabelId,
                    Product.PackTypeId,
                    Product.ProductGroupId,
                    Product.ProductSizeId,
                    Product.GrowingMethodId,
                    Product.BrandId, 
                    Product.VarietyId,
                    DATEADD(dd, 0, DATEDIFF(dd, 0, Pack.HarvestDate)),
                    DATEADD(dd, 0, DATEDIFF(dd, 0, Pack.PackedOnDate)),
                    Packjob.PackrunId,
                    Supplier.MarketerId,
                    Supplier.SupplierId,
                    Planting.SubVarietyId
            "

		Dim filterArgs = New CreditNote.FilterArguments
		' The first ID gets its own query, which creates the result table; the other IDs are
		' merged into it below.
		filterArgs.Id("=") = creditNoteIds.First
		Dim filterWhere = Data.CreateWhereFromArrayList(filterArgs)

		Using cmd = Data.CreateCommand(mSysArgs.Db, mDbTransaction, filterArgs, sql, filterWhere, String.Empty, groupBy)
			FetchCostCalculationData = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
		End Using

		' Distinct keeps first-seen order, so Skip(1) drops exactly the ID already queried. For
		' {5, 5, 9}, only 9 gets a second query. Merge into a table without a primary key appends
		' rows.
		For Each otherId In creditNoteIds.Distinct().Skip(1)
			Dim otherArgs = New CreditNote.FilterArguments
			otherArgs.Id("=") = otherId
			Using otherCmd = Data.CreateCommand(mSysArgs.Db, mDbTransaction, otherArgs, sql, Data.CreateWhereFromArrayList(otherArgs), String.Empty, groupBy)
				FetchCostCalculationData.Merge(Data.ExecuteDataTable(mSysArgs, mDbTransaction, otherCmd))
			End Using
		Next

	End Function

	''' <summary>
	''' Rules that need no database access. OrderId, EntityAddressId and FacilityId of 0 or less (the -1
	''' default) count as not specified; AppUserId and CreditCurrencyId are tested against 0, as stored rows may hold -1.
	''' </summary>
	Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

		Dim errors As New List(Of IValidateRecordResult)

		If String.IsNullOrEmpty(CreditRef) Then _
		errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Credit Ref must be specified."))

		' CreditDate defaults to EmptyDateValue, so a date never set fails here.
		If Me.CreditDate = Torvovia.Interfaces.Constants.EmptyDateValue Then _
		errors.Add(New ValidateRecordResult("CreditDate", "Credit Date must be specified."))

		If Me.AppUserId = Nothing Then _
		errors.Add(New ValidateRecordResult("AppUserID", "App User must be specified."))

		If Me.CreditTypeId = Nothing Then _
		errors.Add(New ValidateRecordResult("CreditTypeID", "Credit Type must be specified."))

		' Entity address and facility are required only for stock return credits, and not when
		' ForMultiOrder is set.
		If Not ForMultiOrder And Me.CreditTypeId = CreditType.CreditTypeIndex.StockReturn Then
			If Me.EntityAddressId <= 0 Then _
			errors.Add(New ValidateRecordResult("EntityAddressId", "Entity Address must be specified."))

			If Me.FacilityId <= 0 Then _
			errors.Add(New ValidateRecordResult("FacilityId", "Facility must be specified."))
		End If

		If Me.OrderId <= 0 Then _
		errors.Add(New ValidateRecordResult("OrderId", "Order must be specified."))

		If Me.CreditCurrencyId = Nothing Then _
		errors.Add(New ValidateRecordResult("CreditCurrencyId", "Credit Currency must be specified."))

		' A zero exchange rate, which is the column default, counts as missing.
		If Me.CreditExchangeRate = 0 Then _
		errors.Add(New ValidateRecordResult("CreditExchangeRate", "Credit Exchange Rate must be specified."))

		Return errors

	End Function

	''' <summary>
	''' The only database check is the concurrency test. Its message is recorded under the
	''' ConcurTimeStamp field name.
	''' </summary>
	Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
		If Not Me.IsTimeStampCurrent() Then _
			errors.Add(New ValidateRecordResult(NameOf(ConcurTimeStamp),
					   ConcurrencyErrorMessage))
	End Sub

	''' <summary>
	''' Returns the number of rows the summary view gives for this note, not a summed pack total.
	''' The view object gets Nothing as its transaction, so the query does not use mDbTransaction.
	''' </summary>
	Public Function CreditNotePackCount(creditNoteId As Integer) As Integer
		Dim filterArgs As New vw_CreditNotePackPalletSummary.FilterArguments
		filterArgs.CreditNoteId("=") = creditNoteId
		Dim ds As New vw_CreditNotePackPalletSummary(mSysArgs, Nothing)
		Dim dt As DataTable = ds.ListAsDataTable(filterArgs)
		Return dt.Rows.Count
	End Function

	''' <summary> Get a datatable for display purposes </summary>
	Public Function GetCreditNotePalletWELREVANDatasource(nCreditNoteID As Integer) As DataTable

		' Sums PackCount per note, handling unit code and product description; HandlingUnitCode is
		' renamed PalletTypeCode. Any exception returns Nothing, so callers must test for it.
		Dim sql As String = "SELECT CreditNoteID, HandlingUnitCode AS PalletTypeCode, ProductDescription, Sum(PackCount) as Quantity FROM vw_CreditNotePalletSummaryWELREVAN"

		Dim filterParams As New List(Of IFilterParameter)
		filterParams.Add(New FilterParameter("CreditNoteID", DbType.Int32, nCreditNoteID))

		Dim filterWhere As String = Data.CreateWhereFromArrayList(filterParams)

		Try
			Using MyDbCommand As System.Data.Common.DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, filterParams, sql, filterWhere, " GROUP BY CreditNoteID, HandlingUnitCode, ProductDescription")
				Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, MyDbCommand)
			End Using

		Catch ex As Exception
			Return Nothing
		End Try

	End Function

	''' <summary> Get a datatable for the NZ industry for Handling Unit Summary</summary>
	Public Function GetCreditNoteHandlingUnitWELREVANDatasource(nCreditID As Integer) As DataTable

		' Gives the same grouped pack totals from the handling-unit view, keeping the
		' HandlingUnitCode name. Errors also return Nothing.
		Dim sql As String = "SELECT CreditNoteID, HandlingUnitCode, ProductDescription, Sum(PackCount) as Quantity FROM vw_CreditNoteHandlingUnitSummaryWELREVAN"

		Dim filterParams As New List(Of IFilterParameter)
		filterParams.Add(New FilterParameter("CreditNoteID", DbType.Int32, nCreditID))

		Dim filterWhere As String = Data.CreateWhereFromArrayList(filterParams)

		Try
			Using MyDbCommand As System.Data.Common.DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, filterParams, sql, filterWhere, " GROUP BY CreditNoteID, HandlingUnitCode, ProductDescription")
				Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, MyDbCommand)
			End Using

		Catch ex As Exception
			Return Nothing
		End Try

	End Function

	''' <summary>
	''' Builds per-order credit amounts from three UNION ALL parts. Product credits are distinct
	''' credit packs times the line rate, so 4 packs at 3.50 give 14.00. Handling-unit and pallet
	''' summaries give quantity times charge rate, with -1 for DespatchId and ProductId and
	''' IsProduct 0. Order IDs are joined into an IN list, and any failure returns Nothing.
	''' </summary>
	Public Function GetCreditAmounts(orderIds As IEnumerable(Of Integer)) As DataTable

		' When the registry's UseProfitAndLossReportV2 is off, each part also excludes credit
		' notes with CreditTypeId 1; when it is on, no extra condition is added.
		Dim extraWhere As String = If(Registry.AppReg(mSysArgs).UseProfitAndLossReportV2, String.Empty, String.Format("AND CreditNote.CreditTypeId <> {0}", 1))

		' The CTE counts despatched packs per despatch and product, only among DespatchPack rows
		' whose DeletedDate equals the fixed value written in the query. That count becomes
		' CreditQuantity.
		Dim sql As String = " WITH CTE_PackCount AS ( SELECT DespatchId, COUNT(DespatchPackId) AS PackCount, ProductId FROM DespatchPack AS DP WHERE (DeletedDate = CONVERT(DATETIME, '2099-12-31 00:00:00', 102)) GROUP BY DespatchId, ProductId)"

		sql = sql & " SELECT Despatch.OrderID, DespatchPack.DespatchId, Product.ProductId, Product.ProductCode, COUNT(DISTINCT CreditPack.CreditPackId) * CreditNoteLine.Rate AS CreditAmount, CTE_PackCount_1.PackCount AS CreditQuantity, CAST(1 AS BIT) AS IsProduct FROM CreditPack INNER JOIN DespatchPack ON CreditPack.PackId = DespatchPack.PackId INNER JOIN CreditNoteLine ON CreditPack.CreditNoteLineId = CreditNoteLine.CreditNoteLineId AND DespatchPack.DispatchedOrderLineId = CreditNoteLine.OrderLineId INNER JOIN CreditNote ON CreditNoteLine.CreditNoteId = CreditNote.CreditNoteId INNER JOIN Despatch ON DespatchPack.DespatchId = Despatch.DespatchID INNER JOIN Product ON DespatchPack.ProductId = Product.ProductId INNER JOIN CTE_PackCount AS CTE_PackCount_1 ON CTE_PackCount_1.DespatchId = Despatch.DespatchID AND CTE_PackCount_1.ProductId = DespatchPack.ProductId" &
			String.Format(" WHERE (Despatch.OrderID IN ({0})) {1} ", String.Join(",", orderIds), extraWhere) &
			" GROUP BY DespatchPack.DespatchId, CreditNoteLine.Rate, Despatch.OrderID, Product.ProductId, Product.ProductCode, CTE_PackCount_1.PackCount"

		sql = sql & " UNION ALL SELECT Despatch.OrderID, - 1 AS DespatchId, - 1 AS ProductId, HandlingUnit.HandlingUnitCode AS ProductCode, CreditHandlingUnitSummary.Quantity * CreditHandlingUnitSummary.ChargeRate AS CreditAmount, 0 AS CreditQuantity, CAST(0 AS BIT) AS IsProduct FROM CreditHandlingUnitSummary INNER JOIN DespatchPack INNER JOIN CreditPack ON DespatchPack.PackId = CreditPack.PackId INNER JOIN CreditNoteLine ON CreditPack.CreditNoteLineId = CreditNoteLine.CreditNoteLineId ON CreditHandlingUnitSummary.CreditNoteId = CreditNoteLine.CreditNoteId INNER JOIN CreditNote ON CreditNoteLine.CreditNoteId = CreditNote.CreditNoteId INNER JOIN Product ON DespatchPack.ProductId = Product.ProductId INNER JOIN Despatch ON DespatchPack.DespatchId = Despatch.DespatchID INNER JOIN HandlingUnit ON Product.HandlingUnitId = HandlingUnit.HandlingUnitId AND Product.HandlingUnitId = HandlingUnit.HandlingUnitId AND CreditHandlingUnitSummary.HandlingUnitId = HandlingUnit.HandlingUnitId" &
			String.Format(" WHERE Despatch.OrderID IN ({0}) {1}", String.Join(",", orderIds), extraWhere) &
			" GROUP BY CreditHandlingUnitSummary.Quantity, CreditHandlingUnitSummary.ChargeRate, Despatch.OrderID, HandlingUnit.HandlingUnitCode"

		sql = sql & " UNION ALL SELECT Despatch.OrderID, - 1 AS DespatchId, - 1 AS ProductId, PalletType.PalletTypeCode AS ProductCode, CreditPalletSummary.Quantity * CreditPalletSummary.ChargeRate AS CreditAmount, 0 AS CreditQuantity, CAST(0 AS BIT) AS IsProduct FROM CreditPack INNER JOIN CreditNoteLine ON CreditPack.CreditNoteLineId = CreditNoteLine.CreditNoteLineId INNER JOIN CreditNote ON CreditNoteLine.CreditNoteId = CreditNote.CreditNoteId INNER JOIN DespatchPack ON CreditPack.PackId = DespatchPack.PackId INNER JOIN Pallet ON DespatchPack.PalletId = Pallet.PalletId INNER JOIN CreditPalletSummary ON CreditNoteLine.CreditNoteId = CreditPalletSummary.CreditNoteId INNER JOIN Despatch ON DespatchPack.DespatchId = Despatch.DespatchID INNER JOIN PalletType ON Pallet.PalletTypeId = PalletType.PalletTypeID AND CreditPalletSummary.PalletTypeId = PalletType.PalletTypeID" &
			String.Format(" WHERE Despatch.OrderID IN ({0}) {1}", String.Join(",", orderIds), extraWhere) &
			" GROUP BY CreditPalletSummary.Quantity, CreditPalletSummary.ChargeRate, Despatch.OrderID, PalletType.PalletTypeCode"

		Try
			Using cmd = Data.CreateCommand(mSysArgs, mDbTransaction, CType(Nothing, List(Of IFilterParameter)), sql, "", "")
				GetCreditAmounts = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
			End Using
		Catch ex As Exception
			Return Nothing
		End Try

	End Function

	''' <summary>
	''' Returns despatched pack and pallet details for one credit note, with the latest despatch
	''' date per pack and per pallet. Pallet IDs come from the dictionary keys and pack IDs from all
	''' value lists flattened, so the filter matches any listed pack on any listed pallet. For {10:
	''' [1, 2], 11: [3]}, pack 3 on pallet 10 would also match.
	''' </summary>
	Friend Function GetPalletPackCreditData(palletPackIds As Dictionary(Of Integer, IEnumerable(Of Integer)), creditNoteId As Integer) As DataTable

		Dim sqlTemplate = "SELECT    CreditNote.CreditNoteID, 
                                                CreditNote.CreditTypeID, 
                                                OrderLine.OrderLineID, 
                                                OrderLine.PricePerUnit, 
                                                OrderLine.ProductID,
                                                DespatchPack.PackId, 
                                                DespatchPack.PalletId, 
                                                DespatchPack.DespatchId, 
                                                CreditNote.FacilityId AS CreditFacility, 
                                                Pallet.PalletNumber, 
                                                Pallet.FullPalletNumber, 
                                                Pallet.PalletStatusID,
                                                Pallet.PalletTypeID, 
                                                Pallet.FacilityID AS PalletFacility, 
                                                [Order].CustomerID, 
                                                [Order].OrderID, 
                                                [Order].OrderTypeID, 
                                                Pack.PackNumber, 
                                                OrderLine.GstApplicable,
                                                (SELECT MAX(DespatchDate) FROM DespatchPack dp INNER JOIN Despatch d ON dp.DespatchId = d.DespatchId WHERE dp.PackId = Pack.PackId) AS MaxPackDespatchDate,
                                                (SELECT MAX(DespatchDate) FROM DespatchPallet dp INNER JOIN Despatch d ON dp.DespatchId = d.DespatchId WHERE dp.PalletId = Pallet.PalletId) AS MaxPalletDespatchDate
                                    FROM        CreditNote INNER JOIN 
                                                [Order] ON CreditNote.OrderId = [Order].OrderID INNER JOIN 
                                                Despatch ON [Order].OrderID = Despatch.OrderID INNER JOIN 
                                                DespatchPack ON Despatch.DespatchID = DespatchPack.DespatchId INNER JOIN 
                                                OrderLine ON DespatchPack.DispatchedOrderLineId = OrderLine.OrderLineID INNER JOIN 
                                                Pallet ON DespatchPack.PalletId = Pallet.PalletId INNER JOIN 
                                                Pack ON DespatchPack.PackId = Pack.PackID
                                    WHERE       CreditNote.CreditNoteId = {0} AND 
                                                DespatchPack.PalletId in ({1}) AND 
                                                DespatchPack.PackId in ( {2} )"

		Dim sql = String.Format(sqlTemplate, creditNoteId,
								String.Join(",", palletPackIds.Keys),
								String.Join(",", palletPackIds.Values.Select(Function(p) String.Join(",", p))))

		' Casts mSysArgs to SystemArguments to reach Db; another ISystemArguments implementation
		' would throw InvalidCastException.
		Dim db As Microsoft.Practices.EnterpriseLibrary.Data.Database = DirectCast(mSysArgs, SystemArguments).Db

		Try

			Dim dbCommand As System.Data.Common.DbCommand = db.GetSqlStringCommand(sql)
			Dim datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
			Return datTable

		Catch ex As Exception

			'notify the error
			Throw ex

		End Try

	End Function

End Class
