' Wraps one row of the PaymentAccountSubsidy table in a DataRow-backed business object, with typed
' column properties, related records loaded on demand, filter-driven lists, counts and deletes,
' and in-process save and delete that validate, write with parameterized SQL and read the new
' identity and ConcurTimeStamp back. A caller must run AddNew, OpenRecord, OpenRecordByDataRow or
' the RecordData setter first, because every column property reads and writes mDataRow directly.
' The nested FilterArguments class builds the WHERE clause for each query here. Its constructor
' registers a default DeletedDate parameter; OpenRecord, RecordExists and the checked-list code
' clear it before setting keys, while the By… helpers keep it and add a DeletedDate lower bound.
' Saving keeps OldId, mbIsNew and ConcurTimeStamp in step, so that the next UPDATE targets the
' same row and passes the optimistic concurrency check.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' One row of [dbo].[PaymentAccountSubsidy], held in mDataRow. Winform and Activereport clients
''' persist through DalvaVanProvider; every other client type runs the SQL in this class
''' directly.
''' </summary>
<DataContract()> _
Public Class PaymentAccountSubsidy
	Inherits BaseBusinessClass

	''' <summary>
	''' Column name of the subsidy key. It also serves as the display and find member, as a filter
	''' key and as a parameter name, so renaming it changes the data row column, the INSERT column
	''' list and every filter at once.
	''' </summary>
	Public Const DISPLAY_FIELDNAME As String = "SubsidyId"
	Public Const ClassNameToText As String = "Payment Account Subsidy"
	''' <summary>
	''' Used by the RadPropertyKey attributes and by every FilterArguments property, so all filter
	''' keys are qualified with this bracketed table name.
	''' </summary>
	Public Const TABLE_NAME As String = "[dbo].[PaymentAccountSubsidy]"

	''' <summary>
	''' Cached related records. Each one is created on the first read of its matching property and
	''' reopened whenever its ID no longer matches the key column held in mDataRow.
	''' </summary>
	Private _subsidy As Subsidy
	Private _paymentAccount As PaymentAccount
	Private _supplier As Supplier
	Private _supplierModule As SupplierModule
	Private _planting As Planting
	Private _subsidyParent As SubsidyParent

	''' <summary>
	''' When True, and only for a new record, ValidateRecordUsingDatabase skips the duplicate-key
	''' count query. The concurrency timestamp check still runs either way.
	''' </summary>
	Public SkipDbUniquesness As Boolean

	Private Const ConcurrencyErrorMessage As String =
				"This record has been modified by another user."

	''' <summary>
	''' Used only by ListAsDataTable, and only when OptionalStringArgument is empty. The matching
	''' ORDER BY below is appended separately, after the generated WHERE clause.
	''' </summary>
	Private Const LIST_SQL As String =
	"SELECT PaymentAccountSubsidyId, SubsidyId As [Subsidy] FROM [dbo].[PaymentAccountSubsidy]"

	Private Const LIST_SQL_ORDER_BY As String =
	" ORDER BY SubsidyId"

	Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
		Return New PaymentAccountSubsidy.FilterArguments()
	End Function

	''' <summary>
	''' Maps a member name to the column name that filter expressions use. Only "ID" differs from
	''' its column. Any other member, for example the Subsidy navigation property or
	''' UniqueDescription, throws NotSupportedException, so a new column needs a new Case here
	''' before it can be filtered on.
	''' </summary>
	Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
		Dim ret As String
		Select Case m.Name
			Case "ID"
				ret = "PaymentAccountSubsidyId"
			Case DISPLAY_FIELDNAME
				ret = DISPLAY_FIELDNAME
			Case "PaymentAccountId"
				ret = "PaymentAccountId"
			Case "Amount"
				ret = "Amount"
			Case "Comment"
				ret = "Comment"
			Case "DeletedDate"
				ret = "DeletedDate"
			Case "CreatedDateTime"
				ret = "CreatedDateTime"
			Case "ConcurTimeStamp"
				ret = "ConcurTimeStamp"
			Case "SupplierId"
				ret = "SupplierId"
			Case "SupplierModuleId"
				ret = "SupplierModuleId"
			Case "PlantingId"
				ret = "PlantingId"
			Case "SubsidyParentId"
				ret = "SubsidyParentId"
			Case Else
				Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
		End Select
		Return ret
	End Function

	Public Overrides ReadOnly Property GenericUIEnabled As Boolean
		Get
			Return False
		End Get
	End Property

	Public Overrides Function ToString() As String
		Return UniqueDescription
	End Function

	''' <summary>
	''' Joins the UniqueDescription of Subsidy, PaymentAccount, Supplier, SupplierModule and
	''' Planting with ", ". SubsidyParent is not part of it. Each part goes through a lazy
	''' navigation property, so reading this value (and ToString) can open up to five records and
	''' can throw ApplicationException when one of them fails to open. With every key still at -1,
	''' each part comes from a blank AddNew record.
	''' </summary>
	Public Overrides ReadOnly Property UniqueDescription As String
		Get
			Dim sb As New StringBuilder()

			If sb.Length > 0 Then
				sb.Append(", ")
			End If
			sb.Append(Subsidy.UniqueDescription)

			If sb.Length > 0 Then
				sb.Append(", ")
			End If
			sb.Append(PaymentAccount.UniqueDescription)

			If sb.Length > 0 Then
				sb.Append(", ")
			End If
			sb.Append(Supplier.UniqueDescription)

			If sb.Length > 0 Then
				sb.Append(", ")
			End If
			sb.Append(SupplierModule.UniqueDescription)

			If sb.Length > 0 Then
				sb.Append(", ")
			End If
			sb.Append(Planting.UniqueDescription)
			Return sb.ToString()
		End Get
	End Property

	Public Overrides ReadOnly Property FindMember As String
		Get
			Return DISPLAY_FIELDNAME
		End Get
	End Property

	Public Overrides ReadOnly Property PrimaryKeyFieldName As String
		Get
			Return "PaymentAccountSubsidyId"
		End Get
	End Property

	Public Overrides ReadOnly Property ValueMember As String
		Get
			Return "PaymentAccountSubsidyId"
		End Get
	End Property

	Public Overrides ReadOnly Property DisplayMember As String
		Get
			Return DISPLAY_FIELDNAME
		End Get
	End Property

	Public Overrides ReadOnly Property TableName As String
		Get
			Return TABLE_NAME
		End Get
	End Property

	Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
		Get
			Return MyBase.ObjectHasBeenUpdated()
		End Get
	End Property

	''' <summary>
	''' Getter: a DBNull key reads as 0, which is also the column default for unsaved rows. Setter:
	''' both Nothing and DBNull are stored as DBNull, so reading straight back gives 0.
	''' </summary>
	Public Overrides Property ID As Object
		Get
			If IsDBNull(mDataRow("PaymentAccountSubsidyId")) Then
				Return 0
			Else
				Return mDataRow("PaymentAccountSubsidyId")
			End If
		End Get
		Set(value As Object)
			If value Is Nothing OrElse IsDBNull(value) Then
				mDataRow("PaymentAccountSubsidyId") = DBNull.Value
			Else
				mDataRow("PaymentAccountSubsidyId") = value
			End If
		End Set
	End Property

	''' <summary>
	''' Kept in the DISPLAY_FIELDNAME column. The column default of -1 stands for "not chosen":
	''' ValidateRecord rejects it, and the Subsidy property answers it with a blank new record
	''' instead of a database read.
	''' </summary>
	<DisplayName("Subsidy")>
	<RadPropertyKey(TABLE_NAME, "SubsidyId")>
	<Required(ErrorMessage:="Subsidy is required")>
	<UIHint("DDLSubsidys")>
	<RadListFilter(True, 0)>
	Public Property SubsidyId() As Integer
		Get
			Return mDataRow(DISPLAY_FIELDNAME)
		End Get
		Set(value As Integer)
			mDataRow(DISPLAY_FIELDNAME) = value
		End Set
	End Property

	''' <summary>
	''' Lazy loader. The first read builds a Subsidy on the same mSysArgs and transaction and calls
	''' AddNew on it. After that, if its ID differs from SubsidyId, the key -1 gives a fresh AddNew
	''' and any other key calls OpenRecord. For example, with SubsidyId 7 and a cached ID of 0,
	''' OpenRecord(7) runs once, and later reads with the key still 7 reuse the cache.
	''' </summary>
	Public ReadOnly Property Subsidy() As Subsidy
		Get
			If _subsidy Is Nothing Then
				_subsidy = New Subsidy(mSysArgs, mDbTransaction)
				_subsidy.AddNew()
			End If
			With _subsidy
				If CInt(.ID) <> SubsidyId Then
					If SubsidyId = -1 Then
						.AddNew()
					Else
						Dim methodRes = .OpenRecord(SubsidyId)
						If methodRes.Result <> IMethodResult.MethodResultStatus.Success Then
							' The cache is cleared before the throw, so the next read starts again
							' from a new instance instead of one left half-opened.
							_subsidy = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methodRes.ErrorMessage)
						End If
					End If
				End If
			End With
			Return _subsidy
		End Get
	End Property
	''' <summary>
	''' Same storage and -1 default rules as SubsidyId. The PaymentAccount property below loads the
	''' matching record.
	''' </summary>
	<DisplayName("Payment Account")>
	<RadPropertyKey(TABLE_NAME, "PaymentAccountId")>
	<Required(ErrorMessage:="Payment Account is required")>
	<UIHint("DDLPaymentAccounts")>
	<RadListFilter(True, 0)>
	Public Property PaymentAccountId() As Integer
		Get
			Return mDataRow("PaymentAccountId")
		End Get
		Set(value As Integer)
			mDataRow("PaymentAccountId") = value
		End Set
	End Property

	''' <summary>
	''' Follows the same lazy-load and reopen-on-key-change pattern as Subsidy. It also uses the
	''' same clear-then-throw handling when OpenRecord fails.
	''' </summary>
	Public ReadOnly Property PaymentAccount() As PaymentAccount
		Get
			If _paymentAccount Is Nothing Then
				_paymentAccount = New PaymentAccount(mSysArgs, mDbTransaction)
				_paymentAccount.AddNew()
			End If
			With _paymentAccount
				If CInt(.ID) <> PaymentAccountId Then
					If PaymentAccountId = -1 Then
						.AddNew()
					Else
						Dim methodRes = .OpenRecord(PaymentAccountId)
						If methodRes.Result <> IMethodResult.MethodResultStatus.Success Then
							_paymentAccount = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methodRes.ErrorMessage)
						End If
					End If
				End If
			End With
			Return _paymentAccount
		End Get
	End Property
	''' <summary>
	''' Stored as a Decimal column with a default of 0. On insert of a Planting-type subsidy,
	''' SaveRecord also copies this value into the new SubsidyParent's Total.
	''' </summary>
	<DisplayName("Amount")>
	<RadPropertyKey(TABLE_NAME, "Amount")>
	<StringLength(12)>
	<Required(ErrorMessage:="Amount is required")>
	Public Property Amount() As Decimal
		Get
			Return mDataRow("Amount")
		End Get
		Set(value As Decimal)
			mDataRow("Amount") = value
		End Set
	End Property

	''' <summary>
	''' The setter trims the value. Visual Basic's Trim turns Nothing into an empty string, so
	''' assigning Nothing stores "".
	''' </summary>
	<DisplayName("Comment")>
	<RadPropertyKey(TABLE_NAME, "Comment")>
	<StringLength(200)>
	Public Property Comment() As String
		Get
			Return mDataRow("Comment")
		End Get
		Set(value As String)
			mDataRow("Comment") = Trim(value)
		End Set
	End Property

	''' <summary>
	''' The setter maps an unset date (Nothing) to EmptyDateValue. It keeps RecordIsDeleted in step:
	''' any other date marks the record deleted, and assigning EmptyDateValue marks it live again,
	''' which ReActivateRecord relies on.
	''' </summary>
	<DisplayName("Deleted Date")>
	<RadPropertyKey(TABLE_NAME, "DeletedDate")>
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public Property DeletedDate() As Date
		Get
			Return mDataRow("DeletedDate")
		End Get
		Set(value As Date)
			If value = Nothing Then value = Torvovia.Interfaces.Constants.EmptyDateValue
			RecordIsDeleted = (value <> Torvovia.Interfaces.Constants.EmptyDateValue)
			mDataRow("DeletedDate") = value
		End Set
	End Property

	''' <summary>
	''' AddNew fills this column with the local clock. The INSERT column list leaves it out, so this
	''' class never writes the in-memory value to the database. A DBNull here reads as Nothing.
	''' </summary>
	<DisplayName("Created Date Time")>
	<RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public ReadOnly Property CreatedDateTime() As Date
		Get
			If IsDBNull(mDataRow("CreatedDateTime")) Then
				Return Nothing
			Else
				Return mDataRow("CreatedDateTime")
			End If
		End Get
	End Property

	''' <summary>
	''' Row-version bytes. They are Nothing until a row is loaded or saved, refreshed from the
	''' output parameter after each save, and sent as the UPDATE's second WHERE condition and to
	''' IsTimeStampCurrent.
	''' </summary>
	<DisplayName("Concur Time Stamp")>
	<RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
	<UIHint("HiddenInput")>
	Public Overrides Property ConcurTimeStamp() As Byte()
		Get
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
	''' <summary>
	''' Same storage and -1 default rules as SubsidyId. It is one of the five keys in the duplicate
	''' check.
	''' </summary>
	<DisplayName("Supplier")>
	<RadPropertyKey(TABLE_NAME, "SupplierId")>
	<Required(ErrorMessage:="Supplier is required")>
	<UIHint("DDLSuppliers")>
	<RadListFilter(True, 0)>
	Public Property SupplierId() As Integer
		Get
			Return mDataRow("SupplierId")
		End Get
		Set(value As Integer)
			mDataRow("SupplierId") = value
		End Set
	End Property

	''' <summary>
	''' Same lazy-load pattern as Subsidy, keyed on SupplierId.
	''' </summary>
	Public ReadOnly Property Supplier() As Supplier
		Get
			If _supplier Is Nothing Then
				_supplier = New Supplier(mSysArgs, mDbTransaction)
				_supplier.AddNew()
			End If
			With _supplier
				If CInt(.ID) <> SupplierId Then
					If SupplierId = -1 Then
						.AddNew()
					Else
						Dim methodRes = .OpenRecord(SupplierId)
						If methodRes.Result <> IMethodResult.MethodResultStatus.Success Then
							_supplier = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methodRes.ErrorMessage)
						End If
					End If
				End If
			End With
			Return _supplier
		End Get
	End Property
	''' <summary>
	''' Same storage and -1 default rules as SubsidyId. It is part of both the duplicate check and
	''' KeyPair.
	''' </summary>
	<DisplayName("Supplier Module")>
	<RadPropertyKey(TABLE_NAME, "SupplierModuleId")>
	<Required(ErrorMessage:="Supplier Module is required")>
	<UIHint("DDLSupplierModules")>
	<RadListFilter(True, 0)>
	Public Property SupplierModuleId() As Integer
		Get
			Return mDataRow("SupplierModuleId")
		End Get
		Set(value As Integer)
			mDataRow("SupplierModuleId") = value
		End Set
	End Property

	''' <summary>
	''' Same lazy-load pattern as Subsidy, keyed on SupplierModuleId.
	''' </summary>
	Public ReadOnly Property SupplierModule() As SupplierModule
		Get
			If _supplierModule Is Nothing Then
				_supplierModule = New SupplierModule(mSysArgs, mDbTransaction)
				_supplierModule.AddNew()
			End If
			With _supplierModule
				If CInt(.ID) <> SupplierModuleId Then
					If SupplierModuleId = -1 Then
						.AddNew()
					Else
						Dim methodRes = .OpenRecord(SupplierModuleId)
						If methodRes.Result <> IMethodResult.MethodResultStatus.Success Then
							_supplierModule = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methodRes.ErrorMessage)
						End If
					End If
				End If
			End With
			Return _supplierModule
		End Get
	End Property
	''' <summary>
	''' Same storage and -1 default rules as SubsidyId. It is part of both the duplicate check and
	''' KeyPair.
	''' </summary>
	<DisplayName("Planting")>
	<RadPropertyKey(TABLE_NAME, "PlantingId")>
	<Required(ErrorMessage:="Planting is required")>
	<UIHint("DDLPlantings")>
	<RadListFilter(True, 0)>
	Public Property PlantingId() As Integer
		Get
			Return mDataRow("PlantingId")
		End Get
		Set(value As Integer)
			mDataRow("PlantingId") = value
		End Set
	End Property

	''' <summary>
	''' Same lazy-load pattern as Subsidy, keyed on PlantingId.
	''' </summary>
	Public ReadOnly Property Planting() As Planting
		Get
			If _planting Is Nothing Then
				_planting = New Planting(mSysArgs, mDbTransaction)
				_planting.AddNew()
			End If
			With _planting
				If CInt(.ID) <> PlantingId Then
					If PlantingId = -1 Then
						.AddNew()
					Else
						Dim methodRes = .OpenRecord(PlantingId)
						If methodRes.Result <> IMethodResult.MethodResultStatus.Success Then
							_planting = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methodRes.ErrorMessage)
						End If
					End If
				End If
			End With
			Return _planting
		End Get
	End Property
	''' <summary>
	''' Carries the Required attribute, but ValidateRecord does not check it. On insert, SaveRecord
	''' may fill it by creating a SubsidyParent first. Unlike the other keys, it has no
	''' RadListFilter attribute.
	''' </summary>
	<DisplayName("Subsidy Parent")>
	<RadPropertyKey(TABLE_NAME, "SubsidyParentId")>
	<Required(ErrorMessage:="Subsidy Parent is required")>
	<UIHint("DDLSubsidyParents")>
	Public Property SubsidyParentId() As Integer
		Get
			Return mDataRow("SubsidyParentId")
		End Get
		Set(value As Integer)
			mDataRow("SubsidyParentId") = value
		End Set
	End Property

	''' <summary>
	''' Same lazy-load pattern as Subsidy, keyed on SubsidyParentId. SaveRecord builds its own
	''' separate SubsidyParent and does not use this cache.
	''' </summary>
	Public ReadOnly Property SubsidyParent() As SubsidyParent
		Get
			If _subsidyParent Is Nothing Then
				_subsidyParent = New SubsidyParent(mSysArgs, mDbTransaction)
				_subsidyParent.AddNew()
			End If
			With _subsidyParent
				If CInt(.ID) <> SubsidyParentId Then
					If SubsidyParentId = -1 Then
						.AddNew()
					Else
						Dim methodRes = .OpenRecord(SubsidyParentId)
						If methodRes.Result <> IMethodResult.MethodResultStatus.Success Then
							_subsidyParent = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methodRes.ErrorMessage)
						End If
					End If
				End If
			End With
			Return _subsidyParent
		End Get
	End Property
	''' <summary>
	''' Replaces mDataRow with a new row, so the mDataTableInit defaults apply: id 0, every foreign
	''' key -1, Amount 0, Comment "", and DeletedDate EmptyDateValue. The cached related objects are
	''' kept; they drop back to blank records on their next read because the keys are now -1.
	''' </summary>
	Public Overrides Sub AddNew()
		mbIsNew = True
		OldId = 0
		RecordIsDeleted = False
		mDataRow = CreateDataRow()

		mDataRow("CreatedDateTime") = DateTime.Now
		mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue
	End Sub

	''' <summary>
	''' Clone current record. After cloning, SaveRecord must be called to save associated data
	''' </summary>
	Public Overrides Sub Clone()
		' Keeps every column value but zeroes the key, clears OldId and marks the record new, so
		' the next SaveRecord inserts a copy. The copied ConcurTimeStamp does no harm, because on
		' insert the timestamp parameter is output-only.
		mbIsNew = True
		OldId = 0
		mDataRow("PaymentAccountSubsidyId") = 0
	End Sub

	Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
		Return MyBase.RecordExists(filterArgs)
	End Function
	''' <summary>
	''' A DBNull value returns False without querying. Otherwise the check runs on a fresh filter
	''' with its defaults cleared and only Id set.
	''' </summary>
	Public Overrides Function RecordExists(value As Object) As Boolean
		If IsDBNull(value) Then
			Return False
		End If
		Dim filterArgs As New PaymentAccountSubsidy.FilterArguments()
		With filterArgs
			.ClearFilterParameters()
			.Id = CInt(value)
			' The cast pins the call to the IFilterArguments overload rather than this Object
			' overload.
			Return RecordExists(DirectCast(filterArgs, IFilterArguments))
		End With
	End Function

	''' <summary>
	''' The template row comes from a throwaway instance's table, so its column defaults match
	''' mDataTableInit. FieldNames.ToArray then lists which columns the base class should
	''' initialise.
	''' </summary>
	Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
		Dim templateRow As DataRow
		templateRow = (New PaymentAccountSubsidy(mSysArgs, mDbTransaction)).mDataTable.NewRow()
		InitDataRow(dataRow, templateRow, PaymentAccountSubsidy.FieldNames.ToArray())
	End Sub

	Public Function GetIdByCode(value As String) As Integer
		Return MyBase.GetIdByCode(Of Integer)(value)
	End Function

	Public Overrides Function GetFieldNames() As String()
		Return PaymentAccountSubsidy.FieldNames.ToArray
	End Function

	''' <summary>
	''' A value of 0 fails straight away with no query. Any other value goes through CInt, so a
	''' numeric string such as "12" opens record 12, while a non-numeric value throws
	''' InvalidCastException. The filter is cleared first so that only the Id condition applies.
	''' </summary>
	Public Overrides Function OpenRecord(value As Object) As IMethodResult
		If CInt(value) = 0 Then
			Return New MethodResult(IMethodResult.MethodResultStatus.Failure, _
			 "Unable to open record where Id has not been specified.")
		End If
		Dim filterArgs As New PaymentAccountSubsidy.FilterArguments()
		With filterArgs
			.ClearFilterParameters()
			.Id = CInt(value)
			Return OpenRecordByFilterArguments(DirectCast(filterArgs, IFilterArguments))
		End With
	End Function
	Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
		Return MyBase.OpenRecordByFilterArguments(filterArgs)
	End Function

	Public Overrides Function SaveRecord() As IMethodResult
		Return MyBase.SaveRecord()
	End Function

	''' <summary>
	''' Only in very special cases would broadCastEvents be set to false. This is because when
	''' the browse grids update themselves, they either refresh themselves or add / update the
	''' current row. They don't look at which record has been updated.
	''' </summary>
	Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
		' The insert or update choice is fixed from mbIsNew before anything runs. The broadcast,
		' the audit and the SubsidyParent branch all use it.
		Dim methodRes As IMethodResult = New MethodResult()
		Dim userAction As IObjectEvents.zalbeRexAction
		If mbIsNew Then
			userAction = IObjectEvents.zalbeRexAction.INSERT
		Else
			userAction = IObjectEvents.zalbeRexAction.UPDATE
		End If
		Dim obj As SubsidyParent = New SubsidyParent(mSysArgs, mDbTransaction)
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Activereport, _
			   ISystemArguments.ClientTypeIndex.Winform
				' Client - Server
				Dim methodResult2 As New MethodResult()
				' Provider path: this class does no local validation and creates no SubsidyParent
				' here. Events are broadcast only when the provider reports success; a failure
				' becomes DataProviderError.
				If Me.mSysArgs.DalvaVanProvider.SaveRecordData(Me, methodResult2.ErrorMessage) Then
					If broadCastEvents Then Broadcast(userAction, ID)
					methodResult2.Result = IMethodResult.MethodResultStatus.Success
				Else
					methodResult2.Result = IMethodResult.MethodResultStatus.DataProviderError
				End If
				Return methodResult2
			Case Else
				' Reset first, so that only a zero-row write below sets it again.
				ReOpenRequired = False
				' Field checks and database checks go into one list, so the caller gets every
				' problem at once, and nothing is written while any error remains.
				Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
				ValidateRecordUsingDatabase(errors)
				If errors.Count > 0 Then
					Return New MethodResult(errors)
				End If
				' An unchanged record returns Success without running SQL, auditing or
				' broadcasting. ID, OldId and the timestamp stay exactly as they were.
				If Not HasChanges Then
					Return New MethodResult(IMethodResult.MethodResultStatus.Success)
				End If

				' Insert only. When no parent is set yet (any value up to 0, including the default
				' -1) and the linked Subsidy's type is Planting, a SubsidyParent is saved first
				' and its new ID becomes this row's SubsidyParentId. For example, a new row with
				' SubsidyParentId -1 and a Planting subsidy gets parent ID 40, and the INSERT then
				' writes 40. Reading Subsidy here can throw ApplicationException outside the Try
				' block below.
				If userAction = IObjectEvents.zalbeRexAction.INSERT Then
					If SubsidyParentId <= 0 AndAlso Subsidy.SubsidyTypeId = SubsidyType.SubsidyTypeIndex.Planting Then

						With obj
							.AddNew()
							.SubsidyTypeId = SubsidyType.SubsidyTypeIndex.Planting
							.SubsidyId = SubsidyId
							.ChildObjectId = PaymentAccountId
							.Total = Amount
							.Comment = Comment
							' If the parent save fails, its result is returned before this row is
							' written, and SubsidyParentId keeps its old value.
							methodRes = .SaveRecord()
							If methodRes.Result <> IMethodResult.MethodResultStatus.Success Then
								Return methodRes
							End If
						End With
						SubsidyParentId = CInt(obj.ID)
					End If

				End If

				Try
					Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
					' Zero affected rows means the UPDATE's id-and-timestamp WHERE matched
					' nothing: the row has gone or another save changed its timestamp.
					' ReOpenRequired tells the caller to reload before trying again.
					If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
						ReOpenRequired = True
						Return New MethodResult(IMethodResult.MethodResultStatus.RecordDoesNotExistOrHasBeenUpdated)
					End If
					If mbIsNew Then
						' On insert, ReturnId carries SCOPE_IDENTITY() from the second statement
						' of the INSERT batch.
						mDataRow("PaymentAccountSubsidyId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
					End If
					If "ConcurTimeStamp".Length > 0 Then
						' Copying the new timestamp back is what lets the next UPDATE on this
						' instance match its own WHERE clause.
						mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
					End If
					' AcceptChanges overwrites the row's original values with the current ones.
					' The audit therefore runs first, while both versions are still on the row.
					SaveRecordAudit(userAction)
					mDataRow.AcceptChanges()
					If broadCastEvents Then Broadcast(userAction, ID)

					' OldId now points at the saved key, so the next UPDATE's @WhereId and
					' IsTimeStampCurrent target this row. Clearing mbIsNew turns the next save
					' into an update.
					OldId = ID
					mbIsNew = False
					methodRes.Result = IMethodResult.MethodResultStatus.Success
				Catch ex As Exception
					' Exceptions from building or running the command, from the audit or from the
					' broadcast come back as a failed MethodResult and are not thrown to the
					' caller.
					methodRes = New MethodResult("Error Saving Payment Account Subsidy", ex)
				End Try
				Return methodRes
		End Select
	End Function

	''' <summary>
	''' Associate lookup data with parent. E.G. Many to Many data
	''' </summary>
	Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
		' parentId is a PaymentAccountId, and the two arrays hold SubsidyIds. Each checked id
		' without a matching row gets AddNew and a save on this same instance, which replaces
		' whatever record it held. Each unchecked id that has a row is deleted. For example,
		' parent 5 with checked {2, 3} and unchecked {4} inserts (5,2) and (5,3) where missing and
		' deletes (5,4) if present. Both arrays must be non-null; an empty array skips its loop.
		Dim methodRes As IMethodResult
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Activereport, _
				 ISystemArguments.ClientTypeIndex.Winform
				' Client - Server
				Dim methodResult2 As New MethodResult()
				If Me.mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, methodResult2.ErrorMessage) Then
					methodResult2.Result = IMethodResult.MethodResultStatus.Success
				Else
					methodResult2.Result = IMethodResult.MethodResultStatus.DataProviderError
				End If
				Return methodResult2
			Case Else
				Dim childId As Integer = CInt(parentId)

				Dim filterArgs As New PaymentAccountSubsidy.FilterArguments()
				With filterArgs
					For i As Integer = 0 To checkedValues.Length - 1
						Dim value As Integer = CInt(checkedValues(i))
						.ClearFilterParameters()
						.PaymentAccountId = childId
						.SubsidyId = value

						If RecordExists(DirectCast(filterArgs, IFilterArguments)) = False Then
							AddNew()
							PaymentAccountId = childId
							SubsidyId = value
							' Broadcast is off for each insert. The first failure returns at once,
							' and rows already saved in the loop stay saved.
							methodRes = SaveRecord(False)
							If methodRes.Result <> IMethodResult.MethodResultStatus.Success Then
								Return methodRes
							End If
						End If
					Next

					For i As Integer = 0 To unCheckedValues.Length - 1
						Dim value As Integer = CInt(unCheckedValues(i))
						.ClearFilterParameters()
						.PaymentAccountId = childId
						.SubsidyId = value
						If RecordExists(DirectCast(filterArgs, IFilterArguments)) Then
							' EnforceDelete stays True on this instance after the loop ends. That
							' affects later DeleteRecord calls and GetDeleteFilterArguments.
							EnforceDelete = True
							methodRes = DeleteRecordsByFilterArguments(DirectCast(filterArgs, IFilterArguments), False, True)
							If methodRes.Result <> IMethodResult.MethodResultStatus.Success Then
								Return methodRes
							End If
						End If
					Next

				End With
				Return New MethodResult(IMethodResult.MethodResultStatus.Success)
		End Select
	End Function


	Public Overrides ReadOnly Property HasChanges() As Boolean
		Get
			Return MyBase.HasChanges()
		End Get
	End Property

	''' <summary>
	''' The statement is chosen from mbIsNew, while bIsInsert only decides the timestamp parameter's
	''' direction. SaveRecord passes mbIsNew for both, so the two always agree there.
	''' </summary>
	Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, bIsInsert As Boolean) As DbCommand
		Dim myDbCommand As DbCommand
		If mbIsNew Then
			myDbCommand = CreateInsertDbCommand(myDb)
		Else
			myDbCommand = CreateUpdateDbCommand(myDb)
		End If
		SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
		Return myDbCommand
	End Function


	''' <summary>
	''' The key, CreatedDateTime and ConcurTimeStamp are left out of the column list. The second
	''' statement reads the identity and the new timestamp into output parameters. Column order and
	''' VALUES order must match one to one, and each name must match a parameter added in
	''' SaveRecordDbCommandCreateAddParameters.
	''' </summary>
	Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
		Dim strSQL As StringBuilder = New StringBuilder
		strSQL.Append("INSERT INTO [dbo].[PaymentAccountSubsidy](")
		' ID + code/description
		strSQL.Append(DISPLAY_FIELDNAME)
		strSQL.Append(", PaymentAccountId")
		strSQL.Append(", Amount")
		strSQL.Append(", Comment")
		strSQL.Append(", DeletedDate")
		strSQL.Append(", SupplierId")
		strSQL.Append(", SupplierModuleId")
		strSQL.Append(", PlantingId")
		strSQL.Append(", SubsidyParentId")
		strSQL.Append(") VALUES(")
		strSQL.Append(" @SubsidyId")
		strSQL.Append(", @PaymentAccountId")
		strSQL.Append(", @Amount")
		strSQL.Append(", @Comment")
		strSQL.Append(", @DeletedDate")
		strSQL.Append(", @SupplierId")
		strSQL.Append(", @SupplierModuleId")
		strSQL.Append(", @PlantingId")
		strSQL.Append(", @SubsidyParentId")
		strSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PaymentAccountSubsidy] WHERE PaymentAccountSubsidyId= SCOPE_IDENTITY()")
		Return myDb.GetSqlStringCommand(strSQL.ToString)
	End Function

	''' <summary>
	''' The SET list comes from the base SaveRecordUpdateSQLGet. The WHERE clause needs both the key
	''' and the timestamp the record was loaded with, so a stale copy updates zero rows. The
	''' trailing SELECT still runs in that case, but SaveRecord returns before it reads the outputs.
	''' </summary>
	Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
		Dim strSQL As StringBuilder
		strSQL = New StringBuilder
		strSQL.Append("UPDATE [dbo].[PaymentAccountSubsidy] SET ")
		strSQL.Append(SaveRecordUpdateSQLGet)
		strSQL.Append(" WHERE PaymentAccountSubsidyId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
		strSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PaymentAccountSubsidy] WHERE PaymentAccountSubsidyId=@WhereId")
		Dim myDbCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(strSQL.ToString)
		' @WhereId takes OldId, not ID, so changing the key column in memory does not move which
		' row gets updated.
		myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
		Return myDbCommand
	End Function

	''' <summary>
	''' The in-parameter names match the @ placeholders in both statements. Every column value is
	''' sent on every save; the UPDATE's SET list decides which ones it uses.
	''' </summary>
	Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, bIsInsert As Boolean)

		myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, SubsidyId)
		myDb.AddInParameter(myDbCommand, "PaymentAccountId", DbType.Int32, PaymentAccountId)
		myDb.AddInParameter(myDbCommand, "Amount", DbType.Decimal, Amount)
		myDb.AddInParameter(myDbCommand, "Comment", DbType.String, Comment)
		myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
		myDb.AddInParameter(myDbCommand, "SupplierId", DbType.Int32, SupplierId)
		myDb.AddInParameter(myDbCommand, "SupplierModuleId", DbType.Int32, SupplierModuleId)
		myDb.AddInParameter(myDbCommand, "PlantingId", DbType.Int32, PlantingId)
		myDb.AddInParameter(myDbCommand, "SubsidyParentId", DbType.Int32, SubsidyParentId)

		' Add concurrency control
		With DirectCast(myDbCommand, SqlCommand)
			Dim param As SqlParameter = .Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
			If bIsInsert Then
				param.Direction = ParameterDirection.Output
			Else
				param.Direction = ParameterDirection.InputOutput
				param.Value = ConcurTimeStamp
			End If
		End With


		' Filled by SCOPE_IDENTITY() on insert and by @WhereId on update. SaveRecord reads it only
		' for inserts.
		myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
	End Sub

	''' <summary>
	''' Counts other rows that share all five keys (SubsidyId, PaymentAccountId, SupplierId,
	''' SupplierModuleId, PlantingId). Id("&lt;&gt;") leaves out this record's own row; a new record
	''' has ID 0, so nothing is excluded. For example, saving row 12 with the same five keys as row
	''' 30 gives a count of 1 and one error. The filter keeps its constructor default because
	''' ClearFilterParameters is not called.
	''' </summary>
	Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
		If Not (SkipDbUniquesness And IsNew) Then
			Dim filterArgs As New PaymentAccountSubsidy.FilterArguments()
			With filterArgs
				.SubsidyId = SubsidyId
				.PaymentAccountId = PaymentAccountId
				.SupplierId = SupplierId
				.SupplierModuleId = SupplierModuleId
				.PlantingId = PlantingId
				.Id("<>") = CInt(ID)
				Dim recCount As Integer
				' Check no other record has same primary key
				Using myDbCommandTest As Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, DirectCast(filterArgs, IFilterArguments), "SELECT COUNT(PaymentAccountSubsidyId) AS Tally FROM [dbo].[PaymentAccountSubsidy] ")
					recCount = Torvovia.Core.Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, myDbCommandTest, 0)
				End Using
				If recCount > 0 Then
					errors.Add(New ValidateRecordResult("PaymentAccountSubsidyId", "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
				End If
			End With
		End If
		' Check that another user has modified the record
		If Not IsTimeStampCurrent() Then
			errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
		End If
	End Sub
	Public Overrides Function IsTimeStampCurrent() As Boolean
		' Compares the stored row at OldId with the timestamp held in memory, through the base
		' filter overload. The check uses OldId, so it looks at the row as it was loaded, not at
		' an edited key.
		If "ConcurTimeStamp".Length = 0 Then Return True
		Dim filterArgs As New PaymentAccountSubsidy.FilterArguments()
		With filterArgs
			.ClearFilterParameters()
			.Id = CInt(OldId)
			.ConcurTimeStamp = ConcurTimeStamp
			Return IsTimeStampCurrent(DirectCast(filterArgs, IFilterArguments))
		End With
	End Function


	''' <summary>
	''' Only a boxed Integer 0 matches Equals(0) here. A Long 0 or the string "0" passes through to
	''' OpenRecord, where CInt turns it into 0 and it fails there.
	''' </summary>
	Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
		If value.Equals(0) Then
			Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to delete " & ClassNameAsWords & " & record where PaymentAccountSubsidyId has not been specified.")
		End If
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Activereport, _
				 ISystemArguments.ClientTypeIndex.Winform
				' Client - Server
				Dim methodResult2 As IMethodResult = New MethodResult()
				If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, methodResult2.ErrorMessage) Then
					If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.DELETE, value)
					methodResult2.Result = IMethodResult.MethodResultStatus.Success
				Else
					methodResult2.Result = IMethodResult.MethodResultStatus.DataProviderError
				End If
				Return methodResult2
			Case Else
				Dim objMethodRes As IMethodResult
				Dim childId As Integer
				Try
					' Loads the target into this instance, replacing the current row. If its
					' DeletedDate is earlier than the server date and EnforceDelete is off,
					' Success comes back with no further work, so deleting an already-deleted row
					' twice does nothing.
					objMethodRes = OpenRecord(value)

					If objMethodRes.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
						Return New MethodResult(IMethodResult.MethodResultStatus.Success)
					End If
					If objMethodRes.Result <> IMethodResult.MethodResultStatus.Success Then
						Return objMethodRes
					End If
					' Always called with ignoreWarnings True, whatever the caller passed, so only
					' errors can stop the delete here.
					objMethodRes = DeleteRecordOK(value, True)
					If objMethodRes.Result <> IMethodResult.MethodResultStatus.Success Then
						Return objMethodRes
					End If

					childId = CInt(value)
					' Children are removed before the row's own delete command runs.
					objMethodRes = DeleteChildren(childId, broadCastEvents, ignoreWarnings)
					If objMethodRes.Result <> IMethodResult.MethodResultStatus.Success Then
						Return objMethodRes
					End If

					Dim filterArgs As New PaymentAccountSubsidy.FilterArguments()
					With filterArgs
						.ClearFilterParameters()
						.Id = CInt(value)
						' The affected row count is not checked, so a row that vanished between
						' OpenRecord and this point still reports Success.
						Using myDbCommand As DbCommand = CreateDeleteDbCommand(DirectCast(filterArgs, IFilterArguments))
							Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
						End Using
					End With

					RecordIsDeleted = True
					DeleteRecordAudit()
					If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.DELETE, value)
					Return New MethodResult(IMethodResult.MethodResultStatus.Success)
				Catch ex As Exception
					' A SqlException with this Number gets its message through
					' CreateForeignKeyConstraintErrorMessage. Every other error gets the
					' generic message.
					If TypeOf (ex) Is SqlException Then
						If DirectCast(ex, SqlException).Number = 547 Then
							Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
						End If
					End If
					Return New MethodResult("Error Deleting 'Payment Account Subsidy' Record: " & ex.Message, ex)
				End Try
		End Select
	End Function
	Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
		' The result starts as Failure. In-process, an error message takes precedence, then
		' ignoreWarnings short-circuits to Success, then any warning returns the Failure result
		' carrying it.
		Dim okResult As New MethodResult(IMethodResult.MethodResultStatus.Failure)
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Activereport, _
				 ISystemArguments.ClientTypeIndex.Winform
				' Client - Server
				If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, okResult.ErrorMessage, okResult.WarningMessage, ignoreWarnings) Then
					okResult.Result = IMethodResult.MethodResultStatus.Success
				Else
					okResult.Result = IMethodResult.MethodResultStatus.Failure
				End If
				Return okResult
			Case Else
				Dim sClassNameAsWords As String = ClassNameAsWords

				If Len(okResult.ErrorMessage) > 0 Then Return okResult ' Validate could fail (Empty DataRow etc.)

				If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)

				If Len(okResult.WarningMessage) > 0 Then Return okResult

				okResult.Result = IMethodResult.MethodResultStatus.Success
				Return okResult
		End Select
	End Function


	''' <summary>
	''' The base loop gets a separate worker instance built from mSysArgs only, without
	''' mDbTransaction.
	''' </summary>
	Public Overrides Function DeleteRecordsByIds(ids As Object(), broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult

		Return DeleteRecordsByIds(New PaymentAccountSubsidy(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
	End Function
	''' <summary>
	''' Uses a filter with only the constructor default, with no broadcast and with warnings not
	''' ignored.
	''' </summary>
	Public Overrides Function DeleteAllRecords() As IMethodResult
		Dim filterArgs As New PaymentAccountSubsidy.FilterArguments()
		Return DeleteRecordsByFilterArguments(DirectCast(filterArgs, IFilterArguments), False, False)
	End Function
	' Delete record children
	' DO NOT CALL BROADCASTING CODE FOR CHILD JUST RAISE THE EVENT FOR THE PARENT
	Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
		Try
			Return New MethodResult(IMethodResult.MethodResultStatus.Success)
		Catch ex As Exception
			Return New MethodResult("Error deleting child records for Payment Account Subsidy", ex)
		End Try
	End Function

	''' <summary>
	''' The default DeletedDate parameter is cleared only when EnforceDelete is set on this
	''' instance; otherwise the constructor default stays in the filter.
	''' </summary>
	Private Function GetDeleteFilterArguments() As PaymentAccountSubsidy.FilterArguments
		Dim filterArgs As New PaymentAccountSubsidy.FilterArguments()
		If EnforceDelete Then filterArgs.ClearFilterParameters()
		Return filterArgs
	End Function
	''' <summary>
	''' Each DeleteRecordsBy… method sets one key on the filter from GetDeleteFilterArguments and
	''' hands it to the base bulk delete with the caller's broadcast and warning flags.
	''' </summary>
	Public Function DeleteRecordsBySubsidyId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArgs As PaymentAccountSubsidy.FilterArguments = GetDeleteFilterArguments()
		filterArgs.SubsidyId = value
		Return DeleteRecordsByFilterArguments(DirectCast(filterArgs, IFilterArguments), bBroadCastEvents, bIgnoreWarnings)
	End Function

	Public Function DeleteRecordsByPaymentAccountId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArgs As PaymentAccountSubsidy.FilterArguments = GetDeleteFilterArguments()
		filterArgs.PaymentAccountId = value
		Return DeleteRecordsByFilterArguments(DirectCast(filterArgs, IFilterArguments), bBroadCastEvents, bIgnoreWarnings)
	End Function

	Public Function DeleteRecordsBySupplierId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArgs As PaymentAccountSubsidy.FilterArguments = GetDeleteFilterArguments()
		filterArgs.SupplierId = value
		Return DeleteRecordsByFilterArguments(DirectCast(filterArgs, IFilterArguments), bBroadCastEvents, bIgnoreWarnings)
	End Function

	Public Function DeleteRecordsBySupplierModuleId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArgs As PaymentAccountSubsidy.FilterArguments = GetDeleteFilterArguments()
		filterArgs.SupplierModuleId = value
		Return DeleteRecordsByFilterArguments(DirectCast(filterArgs, IFilterArguments), bBroadCastEvents, bIgnoreWarnings)
	End Function

	Public Function DeleteRecordsByPlantingId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArgs As PaymentAccountSubsidy.FilterArguments = GetDeleteFilterArguments()
		filterArgs.PlantingId = value
		Return DeleteRecordsByFilterArguments(DirectCast(filterArgs, IFilterArguments), bBroadCastEvents, bIgnoreWarnings)
	End Function

	Public Function DeleteRecordsBySubsidyParentId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArgs As PaymentAccountSubsidy.FilterArguments = GetDeleteFilterArguments()
		filterArgs.SubsidyParentId = value
		Return DeleteRecordsByFilterArguments(DirectCast(filterArgs, IFilterArguments), bBroadCastEvents, bIgnoreWarnings)
	End Function
	''' <summary>
	''' Works on a separate instance, so this one's row is left alone. Going through SaveRecord
	''' means full validation and the timestamp check run, and any failure throws
	''' InvalidOperationException. The date passed to ReActivateChildRecords is one minute before
	''' the stored DeletedDate; a row deleted at 10:30 passes 10:29.
	''' </summary>
	Public Overrides Sub ReActivateRecord(value As Object)
		If "DeletedDate".Length = 0 Then Exit Sub
		Dim subsidyRecord As New PaymentAccountSubsidy(mSysArgs, mDbTransaction)
		Dim methodRes As IMethodResult = subsidyRecord.OpenRecord(value)
		If methodRes.Result <> IMethodResult.MethodResultStatus.Success Then Throw New InvalidOperationException(methodRes.ErrorMessage)
		Dim deletedRecordOpenDate As Date = subsidyRecord.DeletedDate.AddMinutes(-1)
		subsidyRecord.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
		methodRes = subsidyRecord.SaveRecord()
		If methodRes.Result <> IMethodResult.MethodResultStatus.Success Then Throw New InvalidOperationException(methodRes.ErrorMessage)
		ReActivateChildRecords(value, deletedRecordOpenDate)
	End Sub
	''' <summary>
	''' There are no child records to reactivate, so this does nothing.
	''' </summary>
	Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
	End Sub

	''' <summary>
	''' Selects every column with no ORDER BY, so row order is whatever the server returns. Each row
	''' becomes its own instance on the same transaction through OpenRecordByDataRow. The column
	''' list must stay in step with mDataTableInit and GetOpenRecordSelect.
	''' </summary>
	Public Function ListByFilterArguments(filterArgs As IFilterArguments) As List(Of PaymentAccountSubsidy)
		Dim list As New List(Of PaymentAccountSubsidy)
		Dim myDataTable As DataTable
		Dim myObject As PaymentAccountSubsidy
		Dim sSQL As String = "SELECT  PaymentAccountSubsidyId, SubsidyId, PaymentAccountId, Amount, Comment, DeletedDate, CreatedDateTime, ConcurTimeStamp, SupplierId, SupplierModuleId, PlantingId, SubsidyParentId FROM [dbo].[PaymentAccountSubsidy]"
		Dim sOrderBySQL As String = String.Empty
		Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sOrderBySQL)
			myDataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
		End Using
		For Each myRow As DataRow In myDataTable.Rows
			myObject = New PaymentAccountSubsidy(mSysArgs, mDbTransaction)
			myObject.OpenRecordByDataRow(myRow)
			list.Add(myObject)
		Next
		Return list
	End Function
	Public Function PaymentAccountSubsidys() As IQueryable(Of PaymentAccountSubsidy)
		Return PaymentAccountSubsidys(New PaymentAccountSubsidy.FilterArguments)
	End Function
	''' <summary>
	''' Every matching row is loaded first and then wrapped in AsQueryable over an array. LINQ
	''' applied by callers therefore runs in memory, not as SQL.
	''' </summary>
	Private Function PaymentAccountSubsidys(filterArgs As IFilterArguments) As IQueryable(Of PaymentAccountSubsidy)

		' instantiate a new list of the desired type
		Dim list As New List(Of PaymentAccountSubsidy)

		Dim myDataTable As DataTable
		Dim myObject As PaymentAccountSubsidy

		' NOTE: Must contain fieldnames in startSql otherwise new fields cause errors
		Dim sSQL As String = "SELECT  PaymentAccountSubsidyId, SubsidyId, PaymentAccountId, Amount, Comment, DeletedDate, CreatedDateTime, ConcurTimeStamp, SupplierId, SupplierModuleId, PlantingId, SubsidyParentId " & _
		   "FROM [dbo].[PaymentAccountSubsidy]"
		Dim sOrderBySQL As String = String.Empty

		Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sOrderBySQL)
			myDataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
		End Using

		' fill the data objects list with data from the data table
		For Each myRow As DataRow In myDataTable.Rows
			myObject = New PaymentAccountSubsidy(mSysArgs, mDbTransaction)
			myObject.OpenRecordByDataRow(myRow)
			list.Add(myObject)
		Next

		' return the list
		Return list.ToArray.AsQueryable

	End Function
	Public Overrides Function ListAsDataTable() As DataTable
		Return ListAsDataTable(New PaymentAccountSubsidy.FilterArguments)
	End Function
	''' <summary>
	''' In-process, only an empty OptionalStringArgument is supported; any other value throws
	''' NotImplementedException. The WHERE text and the ORDER BY are passed separately so
	''' CreateCommand can place them around the base SQL.
	''' </summary>
	Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Activereport,
			   ISystemArguments.ClientTypeIndex.Winform
				Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
			Case Else
				' Normal Client
				Dim sSQL As String
				Dim sOrderBySQL As String
				Dim sSubTable As String
				Select Case filterArgs.OptionalStringArgument
					Case ""
						sSQL = LIST_SQL
						sOrderBySQL = LIST_SQL_ORDER_BY
						sSubTable = ""
					Case Else
						Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
				End Select
				Dim sWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
				Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sWhere, sOrderBySQL, sSubTable)
					Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
				End Using
		End Select
	End Function
	Public Overrides Function FetchListForComboControl() As DataTable
		Return FetchListForComboControl(New PaymentAccountSubsidy.FilterArguments)
	End Function
	''' <summary>
	''' The LEFT OUTER JOIN keeps rows whose SubsidyId has no Subsidy row; their description comes
	''' back null. Rows are sorted by that description. Other OptionalStringArgument values throw.
	''' </summary>
	Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
		Dim sSQL As String
		Dim sOrderBySQL As String
		Dim sSubTable As String

		Select Case filterArgs.OptionalStringArgument
			Case ""
				sSubTable = ""
				sSQL = "SELECT  [dbo].[PaymentAccountSubsidy].PaymentAccountSubsidyId" _
				& " As [ID], [dbo].[Subsidy].SubsidyDescription" _
				& " AS [Subsidy] FROM [dbo].[PaymentAccountSubsidy] " _
				& " LEFT OUTER JOIN [dbo].[Subsidy] ON [dbo].[PaymentAccountSubsidy].SubsidyId = [dbo].[Subsidy].SubsidyId"
				sOrderBySQL = " ORDER BY dbo.Subsidy.SubsidyDescription ASC"

			Case Else
				Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
		End Select

		Dim sWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
		Return FetchListForComboControl(filterArgs, sSQL, sWhere, sOrderBySQL, sSubTable)
	End Function
	''' <summary>
	''' Starts from an empty array of unique fields, maps it through GetMappedFieldNames, and lets
	''' IsRecordUniqueInDataTable test the row against the table.
	''' </summary>
	Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean

		Dim uniqueFields() As String = {}
		uniqueFields = GetMappedFieldNames(uniqueFields)

		Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, uniqueFields)

	End Function
	Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
		Dim orderBySQL As String = String.Empty
		Return FetchList(filterArgs, orderBySQL)
	End Function
	''' <summary>
	''' A Nothing filter is swapped for a default one, so the DeletedDate default still applies. The
	''' INNER JOINs drop any row whose Subsidy, PaymentAccount, Supplier, SupplierModule, Planting,
	''' SubsidyParent or SubsidyType lookup is missing, including a row still at SubsidyParentId -1.
	''' </summary>
	Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySQL As String) As Object
		If filterArgs Is Nothing Then
			filterArgs = New PaymentAccountSubsidy.FilterArguments()
		End If
		Dim sSQL As String
		Dim subTableSql As String
		Dim sWhere As String

		Select Case filterArgs.OptionalStringArgument
			Case ""
				subTableSql = ""
				' Reference is the Packrun code, otherwise the receipt number, otherwise the
				' payment account code. Packrun is joined only for parent SubsidyTypeId 3 and
				' InwardsReceipt only for 2, so at most one of those two is non-null. Comment
				' shows the parent's comment when the type is not 1 and this row's comment when it
				' is 1, cut to 30 characters plus '...'; a 45-character comment shows its first 30
				' characters followed by '...'.
				sSQL = "
					SELECT
						[dbo].[PaymentAccountSubsidy].PaymentAccountSubsidyId AS [ID],
						dbo.PaymentAccountSubsidy.SubsidyParentId,
						dbo.SubsidyType.SubsidyTypeDescription AS [Subsidy Type],
						dbo.Subsidy.SubsidyId,
						dbo.Subsidy.SubsidyDescription AS [Subsidy],
						dbo.PaymentAccount.PaymentAccountId,
						COALESCE(Packrun.PackrunCode, InwardsReceipt.InwardsReceiptNumber, PaymentAccount.PaymentAccountCode) AS [Reference],
						[dbo].[PaymentAccountSubsidy].Amount AS [Amount],
						dbo.Supplier.SupplierId,
						dbo.Supplier.SupplierCode AS [Supplier],
						dbo.SupplierModule.SupplierModuleId,
						dbo.SupplierModule.SupplierModuleCode AS [Supplier Module],
						dbo.Planting.PlantingId,
						dbo.Planting.PlantingCode AS [Planting],
						(CASE WHEN 
							SubsidyType.SubsidyTypeId <> 1 THEN 
								(CASE 
								WHEN 
									LEN(SubsidyParent.Comment) > 30 
									THEN 
										LEFT(SubsidyParent.Comment, 30) + '...' 
									ELSE SubsidyParent.Comment END) 
								ELSE 
									(CASE 
										WHEN 
											LEN(PaymentAccountSubsidy.Comment) > 30 
										THEN LEFT(PaymentAccountSubsidy.Comment, 30) + '...' 
										ELSE PaymentAccountSubsidy.Comment 
									END) 
								END) AS [Comment],
						[dbo].[PaymentAccountSubsidy].DeletedDate AS [Deleted Date],
						[dbo].[PaymentAccountSubsidy].ConcurTimeStamp AS [Concur Time Stamp]
					FROM
						[dbo].[PaymentAccountSubsidy]
						INNER JOIN dbo.Subsidy ON [dbo].[PaymentAccountSubsidy].[SubsidyId] = dbo.Subsidy.[SubsidyId]
						INNER JOIN dbo.PaymentAccount ON [dbo].[PaymentAccountSubsidy].[PaymentAccountId] = dbo.PaymentAccount.[PaymentAccountId]
						INNER JOIN dbo.Supplier ON [dbo].[PaymentAccountSubsidy].[SupplierId] = dbo.Supplier.[SupplierId]
						INNER JOIN dbo.SupplierModule ON [dbo].[PaymentAccountSubsidy].[SupplierModuleId] = dbo.SupplierModule.[SupplierModuleId]
						INNER JOIN dbo.Planting ON [dbo].[PaymentAccountSubsidy].[PlantingId] = dbo.Planting.[PlantingId]
						INNER JOIN SubsidyParent ON SubsidyParent.SubsidyParentId = PaymentAccountSubsidy.SubsidyParentId
						INNER JOIN dbo.SubsidyType ON SubsidyType.SubsidyTypeId = SubsidyParent.SubsidyTypeId
                        LEFT OUTER JOIN Packrun ON Packrun.PackrunId = SubsidyParent.ChildObjectId AND SubsidyParent.SubsidyTypeId = 3
                        LEFT OUTER JOIN InwardsReceipt ON InwardsReceipt.InwardsReceiptId = SubsidyParent.ChildObjectId AND SubsidyParent.SubsidyTypeId = 2
					"
			Case Else
				Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
		End Select
		sWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
		Return FetchList(filterArgs, sSQL, sWhere, orderBySQL, subTableSql)

	End Function

	''' <summary>
	''' In-process, every fetchName falls into Case Else and throws NotImplementedException. Only
	''' the provider path can return a DataSet.
	''' </summary>
	Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Activereport,
			   ISystemArguments.ClientTypeIndex.Winform
				Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
			Case Else
				Select Case fetchName
					Case Else
						Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name)
				End Select
		End Select
	End Function

	''' <summary>
	''' In-process, every methodName returns False with a message in errmsg. Only the provider path
	''' can succeed.
	''' </summary>
	Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Activereport,
			   ISystemArguments.ClientTypeIndex.Winform
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
			Case Else
				Select Case methodName
					Case Else
						errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType().Name
						Return False
				End Select
		End Select
	End Function
	''' <summary>
	''' Same rule as the string overload: in-process, every fetchName returns False with a message
	''' in errMsg.
	''' </summary>
	Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Activereport,
			   ISystemArguments.ClientTypeIndex.Winform
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
			Case Else
				Select Case fetchName
					Case Else
						errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name
						Return False
				End Select
		End Select
	End Function

	Public Function ListAsPaymentAccountSubsidys() As List(Of PaymentAccountSubsidy)
		Return ListAsPaymentAccountSubsidys(Nothing)
	End Function

	''' <summary>
	''' Same query and row mapping as PaymentAccountSubsidys, but the result is returned as a List.
	''' The public overload passes Nothing as the filter.
	''' </summary>
	Private Function ListAsPaymentAccountSubsidys(filterArgs As IFilterArguments) As List(Of PaymentAccountSubsidy)

		' instantiate a new list of the desired type
		Dim list As New List(Of PaymentAccountSubsidy)

		Dim myDataTable As DataTable
		Dim myObject As PaymentAccountSubsidy

		' NOTE: Must contain fieldnames in startSql otherwise new fields cause errors
		Dim sSQL As String = "SELECT  PaymentAccountSubsidyId, SubsidyId, PaymentAccountId, Amount, Comment, DeletedDate, CreatedDateTime, ConcurTimeStamp, SupplierId, SupplierModuleId, PlantingId, SubsidyParentId " & _
		   "FROM [dbo].[PaymentAccountSubsidy]"
		Dim sOrderBySQL As String = String.Empty

		Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sOrderBySQL)
			myDataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
		End Using

		' fill the data objects list with data from the data table
		For Each myRow As DataRow In myDataTable.Rows
			myObject = New PaymentAccountSubsidy(mSysArgs, mDbTransaction)
			myObject.OpenRecordByDataRow(myRow)
			list.Add(myObject)
		Next

		' return the list
		Return list

	End Function
	''' <summary>
	''' The base result is cast to DataTable, so anything else throws InvalidCastException. Each row
	''' becomes its own instance through OpenRecordByDataRow.
	''' </summary>
	Public Function ListAsPaymentAccountSubsidysWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of PaymentAccountSubsidy)

		' instantiate a new list of the desired type
		Dim list As New List(Of PaymentAccountSubsidy)

		' NOTE: Must contain fieldnames in startSql otherwise new fields cause errors
		Dim dt As DataTable = DirectCast(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)

		For Each myRow As DataRow In dt.Rows
			Dim myObject As New PaymentAccountSubsidy(mSysArgs, mDbTransaction)
			myObject.OpenRecordByDataRow(myRow)
			list.Add(myObject)
		Next

		' return the list
		Return list

	End Function

	''' <summary>
	''' The By… helpers from here down all set a DeletedDate("&gt;=") bound from the passed date
	''' plus one key, on top of the constructor default, and differ only in which list, table, combo
	''' or count method they call.
	''' </summary>
	Public Function PaymentAccountSubsidysBySubsidyId(value As Integer, deletedDate As Date) As IQueryable(Of PaymentAccountSubsidy)
		Dim filterArgs As New PaymentAccountSubsidy.FilterArguments()
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.SubsidyId = value
			Return PaymentAccountSubsidys(filterArgs)
		End With
	End Function

	Public Function ListAsDataTableBySubsidyId(value As Integer, deletedDate As Date) As DataTable
		Dim filterArgs As New PaymentAccountSubsidy.FilterArguments()
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.SubsidyId = value
			Return ListAsDataTable(filterArgs)
		End With
	End Function

	Public Function ListAsPaymentAccountSubsidysBySubsidyId(value As Integer, deletedDate As Date) As List(Of PaymentAccountSubsidy)
		Dim filterArgs As New PaymentAccountSubsidy.FilterArguments()
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.SubsidyId = value
			Return ListAsPaymentAccountSubsidys(filterArgs)
		End With
	End Function

	Public Function FetchListForComboControlBySubsidyId(value As Integer, deletedDate As Date) As DataTable
		Dim filterArgs As New PaymentAccountSubsidy.FilterArguments()
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.SubsidyId = value
			Return FetchListForComboControl(filterArgs)
		End With
	End Function

	Public Function PaymentAccountSubsidysByPaymentAccountId(value As Integer, deletedDate As Date) As IQueryable(Of PaymentAccountSubsidy)
		Dim filterArgs As New PaymentAccountSubsidy.FilterArguments()
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.PaymentAccountId = value
			Return PaymentAccountSubsidys(filterArgs)
		End With
	End Function

	Public Function ListAsDataTableByPaymentAccountId(value As Integer, deletedDate As Date) As DataTable
		Dim filterArgs As New PaymentAccountSubsidy.FilterArguments()
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.PaymentAccountId = value
			Return ListAsDataTable(filterArgs)
		End With
	End Function

	Public Function ListAsPaymentAccountSubsidysByPaymentAccountId(value As Integer, deletedDate As Date) As List(Of PaymentAccountSubsidy)
		Dim filterArgs As New PaymentAccountSubsidy.FilterArguments()
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.PaymentAccountId = value
			Return ListAsPaymentAccountSubsidys(filterArgs)
		End With
	End Function

	Public Function FetchListForComboControlByPaymentAccountId(value As Integer, deletedDate As Date) As DataTable
		Dim filterArgs As New PaymentAccountSubsidy.FilterArguments()
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.PaymentAccountId = value
			Return FetchListForComboControl(filterArgs)
		End With
	End Function

	''' <summary>
	''' Filters on the DeletedDate bound alone, with no key condition.
	''' </summary>
	Public Function PaymentAccountSubsidysByDeletedDate(value As Date) As IQueryable(Of PaymentAccountSubsidy)
		Dim filterArgs As New PaymentAccountSubsidy.FilterArguments()
		With filterArgs
			.DeletedDate(">=") = value
			Return PaymentAccountSubsidys(filterArgs)
		End With
	End Function

	Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
		Dim filterArgs As New PaymentAccountSubsidy.FilterArguments()
		With filterArgs
			.DeletedDate(">=") = value
			Return ListAsDataTable(filterArgs)
		End With
	End Function

	Public Function ListAsPaymentAccountSubsidysByDeletedDate(value As Date) As List(Of PaymentAccountSubsidy)
		Dim filterArgs As New PaymentAccountSubsidy.FilterArguments()
		With filterArgs
			.DeletedDate(">=") = value
			Return ListAsPaymentAccountSubsidys(filterArgs)
		End With
	End Function

	Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
		Dim filterArgs As New PaymentAccountSubsidy.FilterArguments()
		With filterArgs
			.DeletedDate(">=") = value
			Return FetchListForComboControl(filterArgs)
		End With
	End Function

	Public Function PaymentAccountSubsidysBySupplierId(value As Integer, deletedDate As Date) As IQueryable(Of PaymentAccountSubsidy)
		Dim filterArgs As New PaymentAccountSubsidy.FilterArguments()
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.SupplierId = value
			Return PaymentAccountSubsidys(filterArgs)
		End With
	End Function

	Public Function ListAsDataTableBySupplierId(value As Integer, deletedDate As Date) As DataTable
		Dim filterArgs As New PaymentAccountSubsidy.FilterArguments()
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.SupplierId = value
			Return ListAsDataTable(filterArgs)
		End With
	End Function

	Public Function ListAsPaymentAccountSubsidysBySupplierId(value As Integer, deletedDate As Date) As List(Of PaymentAccountSubsidy)
		Dim filterArgs As New PaymentAccountSubsidy.FilterArguments()
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.SupplierId = value
			Return ListAsPaymentAccountSubsidys(filterArgs)
		End With
	End Function

	Public Function FetchListForComboControlBySupplierId(value As Integer, deletedDate As Date) As DataTable
		Dim filterArgs As New PaymentAccountSubsidy.FilterArguments()
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.SupplierId = value
			Return FetchListForComboControl(filterArgs)
		End With
	End Function

	Public Function PaymentAccountSubsidysBySupplierModuleId(value As Integer, deletedDate As Date) As IQueryable(Of PaymentAccountSubsidy)
		Dim filterArgs As New PaymentAccountSubsidy.FilterArguments()
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.SupplierModuleId = value
			Return PaymentAccountSubsidys(filterArgs)
		End With
	End Function

	Public Function ListAsDataTableBySupplierModuleId(value As Integer, deletedDate As Date) As DataTable
		Dim filterArgs As New PaymentAccountSubsidy.FilterArguments()
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.SupplierModuleId = value
			Return ListAsDataTable(filterArgs)
		End With
	End Function

	Public Function ListAsPaymentAccountSubsidysBySupplierModuleId(value As Integer, deletedDate As Date) As List(Of PaymentAccountSubsidy)
		Dim filterArgs As New PaymentAccountSubsidy.FilterArguments()
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.SupplierModuleId = value
			Return ListAsPaymentAccountSubsidys(filterArgs)
		End With
	End Function

	Public Function FetchListForComboControlBySupplierModuleId(value As Integer, deletedDate As Date) As DataTable
		Dim filterArgs As New PaymentAccountSubsidy.FilterArguments()
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.SupplierModuleId = value
			Return FetchListForComboControl(filterArgs)
		End With
	End Function

	Public Function PaymentAccountSubsidysByPlantingId(value As Integer, deletedDate As Date) As IQueryable(Of PaymentAccountSubsidy)
		Dim filterArgs As New PaymentAccountSubsidy.FilterArguments()
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.PlantingId = value
			Return PaymentAccountSubsidys(filterArgs)
		End With
	End Function

	Public Function ListAsDataTableByPlantingId(value As Integer, deletedDate As Date) As DataTable
		Dim filterArgs As New PaymentAccountSubsidy.FilterArguments()
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.PlantingId = value
			Return ListAsDataTable(filterArgs)
		End With
	End Function

	Public Function ListAsPaymentAccountSubsidysByPlantingId(value As Integer, deletedDate As Date) As List(Of PaymentAccountSubsidy)
		Dim filterArgs As New PaymentAccountSubsidy.FilterArguments()
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.PlantingId = value
			Return ListAsPaymentAccountSubsidys(filterArgs)
		End With
	End Function

	Public Function FetchListForComboControlByPlantingId(value As Integer, deletedDate As Date) As DataTable
		Dim filterArgs As New PaymentAccountSubsidy.FilterArguments()
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.PlantingId = value
			Return FetchListForComboControl(filterArgs)
		End With
	End Function

	Public Function PaymentAccountSubsidysBySubsidyParentId(value As Integer, deletedDate As Date) As IQueryable(Of PaymentAccountSubsidy)
		Dim filterArgs As New PaymentAccountSubsidy.FilterArguments()
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.SubsidyParentId = value
			Return PaymentAccountSubsidys(filterArgs)
		End With
	End Function

	Public Function ListAsDataTableBySubsidyParentId(value As Integer, deletedDate As Date) As DataTable
		Dim filterArgs As New PaymentAccountSubsidy.FilterArguments()
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.SubsidyParentId = value
			Return ListAsDataTable(filterArgs)
		End With
	End Function

	Public Function ListAsPaymentAccountSubsidysBySubsidyParentId(value As Integer, deletedDate As Date) As List(Of PaymentAccountSubsidy)
		Dim filterArgs As New PaymentAccountSubsidy.FilterArguments()
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.SubsidyParentId = value
			Return ListAsPaymentAccountSubsidys(filterArgs)
		End With
	End Function

	Public Function FetchListForComboControlBySubsidyParentId(value As Integer, deletedDate As Date) As DataTable
		Dim filterArgs As New PaymentAccountSubsidy.FilterArguments()
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.SubsidyParentId = value
			Return FetchListForComboControl(filterArgs)
		End With
	End Function

	''' <summary>
	''' The RecordCountBy… helpers build the same filters as the list helpers above and return the
	''' base RecordCount for them.
	''' </summary>
	Public Function RecordCountBySubsidyId(value As Integer, deletedDate As Date) As Integer
		Dim filterArgs As New PaymentAccountSubsidy.FilterArguments()
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.SubsidyId = value
			Return RecordCount(DirectCast(filterArgs, IFilterArguments))
		End With
	End Function

	Public Function RecordCountByPaymentAccountId(value As Integer, deletedDate As Date) As Integer
		Dim filterArgs As New PaymentAccountSubsidy.FilterArguments()
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.PaymentAccountId = value
			Return RecordCount(DirectCast(filterArgs, IFilterArguments))
		End With
	End Function

	Public Function RecordCountByDeletedDate(value As Date) As Integer
		Dim filterArgs As New PaymentAccountSubsidy.FilterArguments()
		With filterArgs
			.DeletedDate(">=") = value
			Return RecordCount(DirectCast(filterArgs, IFilterArguments))
		End With
	End Function

	Public Function RecordCountBySupplierId(value As Integer, deletedDate As Date) As Integer
		Dim filterArgs As New PaymentAccountSubsidy.FilterArguments()
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.SupplierId = value
			Return RecordCount(DirectCast(filterArgs, IFilterArguments))
		End With
	End Function

	Public Function RecordCountBySupplierModuleId(value As Integer, deletedDate As Date) As Integer
		Dim filterArgs As New PaymentAccountSubsidy.FilterArguments()
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.SupplierModuleId = value
			Return RecordCount(DirectCast(filterArgs, IFilterArguments))
		End With
	End Function

	Public Function RecordCountByPlantingId(value As Integer, deletedDate As Date) As Integer
		Dim filterArgs As New PaymentAccountSubsidy.FilterArguments()
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.PlantingId = value
			Return RecordCount(DirectCast(filterArgs, IFilterArguments))
		End With
	End Function

	Public Function RecordCountBySubsidyParentId(value As Integer, deletedDate As Date) As Integer
		Dim filterArgs As New PaymentAccountSubsidy.FilterArguments()
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.SubsidyParentId = value
			Return RecordCount(DirectCast(filterArgs, IFilterArguments))
		End With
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
	''' Runs the base setup first and then sets the class name used in error messages.
	''' UsesDeletedDate is switched on for this table.
	''' </summary>
	Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
		MyBase.NewCommon(sysArgs, transaction)
		ClassNameAsWords = ClassNameToText
		UsesDeletedDate = True

	End Sub

	''' <summary>
	''' The column list and its order match mDataTableInit, FieldNames.ToArray and the list queries.
	''' A new column has to be added to all of them.
	''' </summary>
	Public Overrides Function GetOpenRecordSelect() As String
		Return "SELECT  PaymentAccountSubsidyId, SubsidyId, PaymentAccountId, Amount, Comment, DeletedDate, CreatedDateTime, ConcurTimeStamp, SupplierId, SupplierModuleId, PlantingId, SubsidyParentId " & _
		   "FROM [dbo].[PaymentAccountSubsidy]"
	End Function

	''' <summary>
	''' The getter converts the current row to a dictionary. The setter creates a row if none
	''' exists, copies the values in, and then works out the state flags from the copied data: OldId
	''' from the key, new when the key is 0, deleted when DeletedDate is not EmptyDateValue. For
	''' example, a dictionary with key 0 makes the next SaveRecord insert.
	''' </summary>
	Public Overrides Property RecordData As Dictionary(Of Object, Object)
		Get
			Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
		End Get
		Set(value As Dictionary(Of Object, Object))
			If mDataRow Is Nothing Then
				NewData()
			End If
			' Copy Record Values To mDataRow
			Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
			' Update class instance state variables
			OldId = ID
			mbIsNew = (CInt(mDataRow("PaymentAccountSubsidyId")) = 0)
			RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
		End Set
	End Property
	''' <summary>
	''' The column defaults here drive the rest of the class. The key starts at 0, meaning unsaved.
	''' Each foreign key starts at -1, which ValidateRecord rejects and the lazy properties treat as
	''' a blank record. CreatedDateTime has no default and stays DBNull until AddNew or a load fills
	''' it.
	''' </summary>
	Protected Overrides Sub mDataTableInit()
		Dim myField As DataColumn
		mDataTable = New DataTable()
		With mDataTable
			'  Integer - 4 Bytes (On Database)
			myField = New DataColumn("PaymentAccountSubsidyId", Type.GetType("System.Int32"))
			myField.DefaultValue = 0
			.Columns.Add(myField)
			' ID + code/description
			myField = New DataColumn(DISPLAY_FIELDNAME, Type.GetType("System.Int32"))
			myField.DefaultValue = -1
			.Columns.Add(myField)
			'  Integer - 4 Bytes (On Database)
			myField = New DataColumn("PaymentAccountId", Type.GetType("System.Int32"))
			myField.DefaultValue = -1
			.Columns.Add(myField)
			'  Decimal - 8 Bytes (On Database)
			myField = New DataColumn("Amount", Type.GetType("System.Decimal"))
			myField.DefaultValue = 0
			.Columns.Add(myField)
			'  String - Variable length
			myField = New DataColumn("Comment", Type.GetType("System.String"))
			myField.DefaultValue = ""
			.Columns.Add(myField)
			'  DateTime - 8 Bytes (On Database)
			myField = New DataColumn("DeletedDate", Type.GetType("System.DateTime"))
			myField.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
			.Columns.Add(myField)
			'  DateTime - 8 Bytes (On Database)
			myField = New DataColumn("CreatedDateTime", Type.GetType("System.DateTime"))
			.Columns.Add(myField)
			' Binary - Variable length (8000)
			myField = New DataColumn("ConcurTimeStamp", Type.GetType("System.Byte[]"))
			myField.DefaultValue = Nothing
			.Columns.Add(myField)
			'  Integer - 4 Bytes (On Database)
			myField = New DataColumn("SupplierId", Type.GetType("System.Int32"))
			myField.DefaultValue = -1
			.Columns.Add(myField)
			'  Integer - 4 Bytes (On Database)
			myField = New DataColumn("SupplierModuleId", Type.GetType("System.Int32"))
			myField.DefaultValue = -1
			.Columns.Add(myField)
			'  Integer - 4 Bytes (On Database)
			myField = New DataColumn("PlantingId", Type.GetType("System.Int32"))
			myField.DefaultValue = -1
			.Columns.Add(myField)
			'  Integer - 4 Bytes (On Database)
			myField = New DataColumn("SubsidyParentId", Type.GetType("System.Int32"))
			myField.DefaultValue = -1
			.Columns.Add(myField)
		End With
	End Sub

	Public Function FetchListForSubsidyParent(filterArgs As IFilterArguments) As Object
		If filterArgs Is Nothing Then
			filterArgs = New PaymentAccountSubsidy.FilterArguments()
		End If
		Dim sSQL As String
		Dim subTableSql As String = String.Empty
		sSQL = "SELECT [dbo].[PaymentAccountSubsidy].PaymentAccountSubsidyId AS [ID], dbo.PaymentAccountSubsidy.SubsidyParentId, dbo.Subsidy.SubsidyId, dbo.Subsidy.SubsidyDescription AS [Subsidy], dbo.PaymentAccount.PaymentAccountId, dbo.PaymentAccount.PaymentAccountDescription AS [Payment Account], [dbo].[PaymentAccountSubsidy].Amount AS [Amount], dbo.Supplier.SupplierId, dbo.Supplier.SupplierCode AS [Supplier], dbo.SupplierModule.SupplierModuleId, dbo.SupplierModule.SupplierModuleCode AS [Supplier Module], dbo.Planting.PlantingId, dbo.Planting.PlantingCode AS [Planting], [dbo].[PaymentAccountSubsidy].DeletedDate AS [Deleted Date], [dbo].[PaymentAccountSubsidy].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[PaymentAccountSubsidy] " & _
		 " INNER JOIN dbo.Subsidy ON [dbo].[PaymentAccountSubsidy].[SubsidyId] = dbo.Subsidy.[SubsidyId] " & _
		 "INNER JOIN dbo.PaymentAccount ON [dbo].[PaymentAccountSubsidy].[PaymentAccountId] = dbo.PaymentAccount.[PaymentAccountId] " & _
		 "INNER JOIN dbo.Supplier ON [dbo].[PaymentAccountSubsidy].[SupplierId] = dbo.Supplier.[SupplierId] " & _
		 "INNER JOIN dbo.SupplierModule ON [dbo].[PaymentAccountSubsidy].[SupplierModuleId] = dbo.SupplierModule.[SupplierModuleId] " & _
		 "INNER JOIN dbo.Planting ON [dbo].[PaymentAccountSubsidy].[PlantingId] = dbo.Planting.[PlantingId]"
		Dim sWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
		Return FetchList(filterArgs, sSQL, sWhere, String.Empty, subTableSql)
	End Function

	''' <summary>
	''' These checks need no database access and collect every error instead of stopping at the
	''' first. The -1 default fails every key check.
	''' </summary>
	Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
		' Each key must be a positive id. SubsidyParentId is left unchecked because SaveRecord can
		' create it during an insert.
		Dim errors As New List(Of IValidateRecordResult)
		If SubsidyId <= 0 Then
			errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Subsidy must be specified."))
		End If
		If PaymentAccountId <= 0 Then
			errors.Add(New ValidateRecordResult("PaymentAccountId", "Payment Account must be specified."))
		End If
		If SupplierId <= 0 Then
			errors.Add(New ValidateRecordResult("SupplierId", "Supplier must be specified."))
		End If
		If SupplierModuleId <= 0 Then
			errors.Add(New ValidateRecordResult("SupplierModuleId", "Supplier Module must be specified."))
		End If
		If PlantingId <= 0 Then
			errors.Add(New ValidateRecordResult("PlantingId", "Planting must be specified."))
		End If
		Return errors
	End Function

	''' <summary>
	''' Every property stores one condition keyed by table and column, and reading it back returns
	''' the stated fallback when nothing is set. The optional arithOperator picks the comparison:
	''' Id("&lt;&gt;") = 12 excludes row 12, and DeletedDate("&gt;=") sets a lower bound.
	''' </summary>
	Public Class FilterArguments
		Inherits BaseFilterArguments

		''' <summary>
		''' Takes a list of ids under the same PaymentAccountId column key that the single-value
		''' PaymentAccountId property uses.
		''' </summary>
		Public Overloads Property PaymentAccountIds(Optional arithOperator As String = "=") As List(Of Integer)
			Get
				Return GetFilterValue(Of List(Of Integer))(PaymentAccountSubsidy.TABLE_NAME, "PaymentAccountId", New List(Of Integer))
			End Get
			Set(value As List(Of Integer))
				SetFilter(PaymentAccountSubsidy.TABLE_NAME, "PaymentAccountId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Overloads Property Id(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(PaymentAccountSubsidy.TABLE_NAME, "PaymentAccountSubsidyId", 0)
			End Get
			Set(value As Integer)
				SetFilter(PaymentAccountSubsidy.TABLE_NAME, "PaymentAccountSubsidyId", DbType.Int32, value, arithOperator)
			End Set
		End Property
		Public Overloads Property SubsidyId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(PaymentAccountSubsidy.TABLE_NAME, PaymentAccountSubsidy.DISPLAY_FIELDNAME, 0)
			End Get
			Set(value As Integer)
				SetFilter(PaymentAccountSubsidy.TABLE_NAME, PaymentAccountSubsidy.DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
			End Set
		End Property
		Public Overloads Property PaymentAccountId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(PaymentAccountSubsidy.TABLE_NAME, "PaymentAccountId", 0)
			End Get
			Set(value As Integer)
				SetFilter(PaymentAccountSubsidy.TABLE_NAME, "PaymentAccountId", DbType.Int32, value, arithOperator)
			End Set
		End Property
		Public Overloads Property Amount(Optional arithOperator As String = "=") As Decimal
			Get
				Return GetFilterValue(Of Decimal)(PaymentAccountSubsidy.TABLE_NAME, "Amount", 0D)
			End Get
			Set(value As Decimal)
				SetFilter(PaymentAccountSubsidy.TABLE_NAME, "Amount", DbType.Decimal, value, arithOperator)
			End Set
		End Property
		Public Overloads Property Comment(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(PaymentAccountSubsidy.TABLE_NAME, "Comment", "")
			End Get
			Set(value As String)
				SetFilter(PaymentAccountSubsidy.TABLE_NAME, "Comment", DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		Public Overloads Property DeletedDate(Optional arithOperator As String = "=") As Date
			Get
				Return GetFilterValue(Of Date)(PaymentAccountSubsidy.TABLE_NAME, "DeletedDate", Nothing)
			End Get
			Set(value As Date)
				SetFilter(PaymentAccountSubsidy.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' Sets a from-to range on DeletedDate through the base SetDateRange.
		''' </summary>
		Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
			SetDateRange(PaymentAccountSubsidy.TABLE_NAME, "DeletedDate", fromDate, toDate)
		End Sub
		Public Overloads Property CreatedDateTime(Optional arithOperator As String = "=") As Date
			Get
				Return GetFilterValue(Of Date)(PaymentAccountSubsidy.TABLE_NAME, "CreatedDateTime", Nothing)
			End Get
			Set(value As Date)
				SetFilter(PaymentAccountSubsidy.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' Sets a from-to range on CreatedDateTime through the base SetDateRange.
		''' </summary>
		Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
			SetDateRange(PaymentAccountSubsidy.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
		End Sub
		' Binary - Variable length (8000)
		Public Overloads Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
			Get
				Return GetFilterValue(Of Byte())(PaymentAccountSubsidy.TABLE_NAME, "ConcurTimeStamp", Nothing)
			End Get
			Set(value As Byte())
				SetFilter(PaymentAccountSubsidy.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
			End Set
		End Property
		Public Overloads Property SupplierId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(PaymentAccountSubsidy.TABLE_NAME, "SupplierId", 0)
			End Get
			Set(value As Integer)
				SetFilter(PaymentAccountSubsidy.TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator)
			End Set
		End Property
		Public Overloads Property SupplierModuleId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(PaymentAccountSubsidy.TABLE_NAME, "SupplierModuleId", 0)
			End Get
			Set(value As Integer)
				SetFilter(PaymentAccountSubsidy.TABLE_NAME, "SupplierModuleId", DbType.Int32, value, arithOperator)
			End Set
		End Property
		Public Overloads Property PlantingId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(PaymentAccountSubsidy.TABLE_NAME, "PlantingId", 0)
			End Get
			Set(value As Integer)
				SetFilter(PaymentAccountSubsidy.TABLE_NAME, "PlantingId", DbType.Int32, value, arithOperator)
			End Set
		End Property
		Public Overloads Property SubsidyParentId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(PaymentAccountSubsidy.TABLE_NAME, "SubsidyParentId", 0)
			End Get
			Set(value As Integer)
				SetFilter(PaymentAccountSubsidy.TABLE_NAME, "SubsidyParentId", DbType.Int32, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' Every new filter starts with the base default DeletedDate parameter. Code that needs
		''' only its own conditions calls ClearFilterParameters before setting them.
		''' </summary>
		Public Sub New()
			MyBase.AddDefaultDeletedDateParameter(PaymentAccountSubsidy.TABLE_NAME, "DeletedDate")
		End Sub
	End Class
	''' <summary>
	''' Id and PaymentAccountSubsidyId name the same column. ToArray returns all twelve columns in
	''' mDataTableInit order and feeds InitDataRow and GetFieldNames.
	''' </summary>
	Public Class FieldNames
		Public Const Id As String = "PaymentAccountSubsidyId"
		Public Const PaymentAccountSubsidyId As String = "PaymentAccountSubsidyId"
		Public Const SubsidyId As String = "SubsidyId"
		Public Const PaymentAccountId As String = "PaymentAccountId"
		Public Const Amount As String = "Amount"
		Public Const Comment As String = "Comment"
		Public Const DeletedDate As String = "DeletedDate"
		Public Const CreatedDateTime As String = "CreatedDateTime"
		Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
		Public Const SupplierId As String = "SupplierId"
		Public Const SupplierModuleId As String = "SupplierModuleId"
		Public Const PlantingId As String = "PlantingId"
		Public Const SubsidyParentId As String = "SubsidyParentId"
		''' <summary>
		''' Same columns as GetOpenRecordSelect. The two strings are kept separately, so a column
		''' change must update both.
		''' </summary>
		Public Const OpenRecordSelect As String = "SELECT  PaymentAccountSubsidyId, SubsidyId, PaymentAccountId, Amount, Comment, DeletedDate, CreatedDateTime, ConcurTimeStamp, SupplierId, SupplierModuleId, PlantingId, SubsidyParentId FROM [dbo].[PaymentAccountSubsidy]"
		Public Shared Function ToArray() As String()
			Return {"PaymentAccountSubsidyId", "SubsidyId", PaymentAccountId, Amount, Comment, DeletedDate, CreatedDateTime, ConcurTimeStamp, SupplierId, SupplierModuleId, PlantingId, SubsidyParentId}
		End Function
	End Class

	''' <summary>
	''' Holds four key values (PaymentAccountId, SupplierId, SupplierModuleId, PlantingId) for
	''' DataTable primary keys; SubsidyId is not among them.
	''' </summary>
	Public Class KeyPair
		Private _PaymentAccountId As Integer
		Public Property PaymentAccountId() As Integer
			Get
				Return _PaymentAccountId
			End Get
			Set(value As Integer)
				_PaymentAccountId = value
			End Set
		End Property
		Private _SupplierId As Integer
		Public Property SupplierId() As Integer
			Get
				Return _SupplierId
			End Get
			Set(value As Integer)
				_SupplierId = value
			End Set
		End Property
		Private _SupplierModuleId As Integer
		Public Property SupplierModuleId() As Integer
			Get
				Return _SupplierModuleId
			End Get
			Set(value As Integer)
				_SupplierModuleId = value
			End Set
		End Property
		Private _PlantingId As Integer
		Public Property PlantingId() As Integer
			Get
				Return _PlantingId
			End Get
			Set(value As Integer)
				_PlantingId = value
			End Set
		End Property
		''' <summary>
		''' A new list is built on each read, so callers can change it without affecting later
		''' reads.
		''' </summary>
		Public Shared ReadOnly Property UniqueFields() As List(Of String)
			Get
				Return New String() {"PaymentAccountId", "SupplierId", "SupplierModuleId", "PlantingId"}.ToList()
			End Get
		End Property
		Public Sub New(ByVal paymentAccountId As Integer, ByVal supplierId As Integer, ByVal supplierModuleId As Integer, ByVal plantingId As Integer)
			Me.PaymentAccountId = paymentAccountId
			Me.SupplierId = supplierId
			Me.SupplierModuleId = supplierModuleId
			Me.PlantingId = plantingId
		End Sub
		''' <summary>
		''' The values come out in UniqueFields order, so they line up with the primary key columns
		''' that AddPrimaryKeyToDataTable sets.
		''' </summary>
		Public Function ToArray() As Object()
			Return New Object() {PaymentAccountId, SupplierId, SupplierModuleId, PlantingId}
		End Function
		''' <summary>
		''' An empty table is left untouched. Otherwise each of the four named columns must exist,
		''' and their combined values must already be unique across the rows, or setting PrimaryKey
		''' throws.
		''' </summary>
		Public Shared Sub AddPrimaryKeyToDataTable(ByVal datTable As DataTable)
			If datTable.Rows.Count > 0 Then
				Dim pkCols As List(Of DataColumn) = New List(Of DataColumn)
				UniqueFields.ToList().ForEach(Sub(f)
												  pkCols.Add(datTable.Columns(f))
											  End Sub)
				datTable.PrimaryKey = pkCols.ToArray()
			End If
		End Sub
	End Class
End Class
