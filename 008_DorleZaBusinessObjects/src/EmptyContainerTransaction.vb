' Wraps one row of the empty-container transaction table in a DataRow and maps it to typed
' properties, parameterised insert, update and delete SQL, and filtered list, combo and count
' queries. Saves and deletes split by client type: WCF clients and servers pass the work to
' DalvaVanProvider, while other clients validate, check the row-version stamp, run SQL, audit and
' broadcast locally. Local inserts and deletes also move the matching EmptyContainerBalance
' through UpdateContainerBalance, on the same mSysArgs and mDbTransaction. Related records load on
' demand and are cached per id. The nested FilterArguments builds the conditions behind every
' query and delete helper, and FieldNames holds the column names they share.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports MethodResultStatus = Torvovia.Interfaces.IMethodResult.MethodResultStatus
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization

''' <summary>
''' Business object for one empty-container movement, backed by a single DataRow from
''' [dbo].[EmptyContainerTransaction]. It saves and deletes through SQL or, for WCF clients and
''' servers, through DalvaVanProvider. Direct inserts and deletes keep EmptyContainerBalance in step.
''' </summary>
<DataContract()>
Public Class EmptyContainerTransaction
	Inherits BaseBusinessClass

#Region "Life & Times of"
	''' <summary>
	''' Gives base routines a FilterArguments of this class, so generic opens, counts and deletes
	''' filter on this table's columns and start with the default deleted-date parameter its
	''' constructor adds.
	''' </summary>
	Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
		Return New EmptyContainerTransaction.FilterArguments
	End Function
	''' <summary>
	''' Maps a property's member name to its column name for filter expressions. Matching is on
	''' m.Name only, so the property ID maps to the Id constant. Related-object properties such as
	''' Supplier or Facility, and any other name, fall to Case Else and throw NotSupportedException.
	''' A new column property needs its own Case here, or filters on it fail.
	''' </summary>
	Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
		Select Case m.Name
			Case "ID" : Return FieldNames.Id
			Case "SupplierId" : Return FieldNames.SupplierId
			Case "EmptyContainerTypeId" : Return FieldNames.EmptyContainerTypeId
			Case "EmptyContainerTransactionTypeId" : Return FieldNames.EmptyContainerTransactionTypeId
			Case "Quantity" : Return FieldNames.Quantity
			Case "InwardsReceiptId" : Return FieldNames.InwardsReceiptId
			Case "DeletedDate" : Return FieldNames.DeletedDate
			Case "CreatedDateTime" : Return FieldNames.CreatedDateTime
			Case "ConcurTimeStamp" : Return FieldNames.ConcurTimeStamp
			Case "TransactionDate" : Return FieldNames.TransactionDate
			Case "Emailed" : Return FieldNames.Emailed
			Case "FacilityId" : Return FieldNames.FacilityId
			Case "TransactionProcessed" : Return FieldNames.TransactionProcessed
			Case "EmptyContainerAccountId" : Return FieldNames.EmptyContainerAccountId
			Case "CustomerId" : Return FieldNames.CustomerId
			Case "Reference" : Return FieldNames.Reference
			Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
		End Select
	End Function
	''' <summary>
	''' The constructors only forward to BaseBusinessClass. The code below passes mSysArgs and
	''' mDbTransaction to every object it creates, so related objects, balance rows and loaded list
	''' items join whatever transaction this instance was built with.
	''' </summary>
	Public Sub New()
	End Sub
	Public Sub New(sysArgs As ISystemArguments)
		MyBase.New(sysArgs)
	End Sub
	Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
		MyBase.New(transaction)
	End Sub
	Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
		MyBase.New(sysArgs, transaction)
	End Sub
	''' <summary>
	''' Runs after the base setup. ClassNameAsWords supplies the readable name in DeleteRecord's
	''' bad-argument message, and UsesDeletedDate is set True to match the DeletedDate column this
	''' class keeps and the deleted-date default in FilterArguments.New.
	''' </summary>
	Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
		MyBase.NewCommon(sysArgs, transaction)

		ClassNameAsWords = ClassNameToText
		UsesDeletedDate = True
	End Sub
	''' <summary>
	''' Hands the base open routines a SELECT with no WHERE; its column order is the same as
	''' FieldNames.ToArray and mDataTableInit.
	''' </summary>
	Public Overrides Function GetOpenRecordSelect() As String
		Return FieldNames.OpenRecordSelect
	End Function
#End Region

#Region "Constants"
	''' <summary>
	''' Used as a column name as well as for display: CreateInsertDbCommand writes it as the first
	''' insert column and SaveRecordDbCommandCreateAddParameters names the SupplierId parameter with
	''' it, so changing it changes the SQL as well as the display and find member.
	''' </summary>
	Public Const DISPLAY_FIELDNAME As String = "SupplierId"
	Public Const ClassNameToText As String = "Empty Container Transaction"
	Public Const TABLE_NAME As String = "[dbo].[EmptyContainerTransaction]"
	''' <summary>
	''' Attached to the ConcurTimeStamp field by ValidateRecordUsingDatabase when the stamp in
	''' memory no longer matches the stored row.
	''' </summary>
	Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
	''' <summary>
	''' Column list for local ListAsDataTable; SupplierId is aliased as [Supplier], so callers get
	''' the raw supplier number under that heading, not a description.
	''' </summary>
	Private Const LIST_SQL As String = "SELECT EmptyContainerTransactionId, SupplierId As [Supplier] FROM [dbo].[EmptyContainerTransaction]"
	Private Const LIST_SQL_ORDER_BY As String = " ORDER BY SupplierId"
#End Region
#Region "Friend Data Members - Direct Access to Row Data"
	''' <summary>
	''' Caches for the load-on-demand related-object properties below; each is created on first read
	''' and reloaded whenever its id column no longer matches the cached object's id.
	''' </summary>
	Private _supplier As Supplier
	Private _emptyContainerType As EmptyContainerType
	Private _emptyContainerTransactionType As EmptyContainerTransactionType
	Private _inwardsReceipt As InwardsReceipt
	Private _facility As Facility
	Private _emptyContainerAccount As EmptyContainerAccount
	Private _customer As Customer
	Public SkipDbUniquesness As Boolean
#End Region

#Region "Public Properties"
	''' <summary>
	''' Exposes the row as a name/value dictionary built by DataRowToRecordData, and rebuilds the
	''' row from such a dictionary on set.
	''' </summary>
	Public Overrides Property RecordData() As Dictionary(Of Object, Object)
		Get
			Return Torvovia.Core.Data.DataRowToRecordData(Me.mDataRow)
		End Get
		Set(ByVal value As Dictionary(Of Object, Object))
			' A row is created first when none exists, so a dictionary can be poured into a
			' freshly constructed object.
			If mDataRow Is Nothing Then NewData()
			Torvovia.Core.Data.RecordDataToDataRow(value, Me.mDataRow)
			' After loading, OldId is pinned to the loaded id so the next update targets that row,
			' and an id of 0 marks the object new so SaveRecord inserts. Example: a dictionary
			' with Id 42 gives OldId 42 and mbIsNew False; Id 0 gives mbIsNew True.
			Me.OldId = Me.ID
			Me.mbIsNew = CInt(mDataRow(EmptyContainerTransaction.FieldNames.Id)) = 0
			' RecordIsDeleted is derived rather than copied: any DeletedDate other than
			' EmptyDateValue counts as deleted.
			Me.RecordIsDeleted = Not (DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue)
		End Set
	End Property
	''' <summary>
	''' Defines the in-memory row shape, one column per name in FieldNames.ToArray. The defaults
	''' matter: most foreign-key ids start at -1, which the related-object properties treat as no
	''' record, while EmptyContainerAccountId and Quantity start at 0, which ValidateRecord rejects
	''' until they are set.
	''' </summary>
	Protected Overrides Sub mDataTableInit()
		mDataTable = New DataTable
		With mDataTable
			Dim col As DataColumn = New DataColumn("EmptyContainerTransactionId", GetType(Integer))
			col.DefaultValue = 0
			.Columns.Add(col)
			col = New DataColumn(FieldNames.SupplierId, GetType(Integer))
			col.DefaultValue = -1
			.Columns.Add(col)
			col = New DataColumn(FieldNames.EmptyContainerTypeId, GetType(Integer))
			col.DefaultValue = -1
			.Columns.Add(col)
			col = New DataColumn(FieldNames.EmptyContainerTransactionTypeId, GetType(Integer))
			col.DefaultValue = -1
			.Columns.Add(col)
			col = New DataColumn(FieldNames.Quantity, GetType(Integer))
			col.DefaultValue = 0
			.Columns.Add(col)
			col = New DataColumn(FieldNames.InwardsReceiptId, GetType(Integer))
			col.DefaultValue = -1
			.Columns.Add(col)
			col = New DataColumn(FieldNames.DeletedDate, GetType(Date))
			col.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
			.Columns.Add(col)
			' CreatedDateTime has no default, so it stays DBNull until AddNew sets it or a stored
			' row is loaded; the CreatedDateTime property returns Nothing in that case.
			col = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
			.Columns.Add(col)
			' Holds the row-version bytes; a new row keeps its empty value until an insert fills
			' it from the output parameter, and every later save replaces it the same way.
			col = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
			col.DefaultValue = Nothing
			.Columns.Add(col)
			col = New DataColumn(FieldNames.TransactionDate, GetType(Date))
			col.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
			.Columns.Add(col)
			col = New DataColumn("Emailed", GetType(Boolean))
			col.DefaultValue = False
			.Columns.Add(col)
			col = New DataColumn(FieldNames.FacilityId, GetType(Integer))
			col.DefaultValue = -1
			.Columns.Add(col)
			col = New DataColumn(FieldNames.TransactionProcessed, GetType(Boolean))
			col.DefaultValue = False
			.Columns.Add(col)
			col = New DataColumn(FieldNames.EmptyContainerAccountId, GetType(Integer))
			col.DefaultValue = 0
			.Columns.Add(col)
			col = New DataColumn(FieldNames.CustomerId, GetType(Integer))
			col.DefaultValue = -1
			.Columns.Add(col)
			col = New DataColumn(FieldNames.Reference, GetType(String))
			col.DefaultValue = ""
			.Columns.Add(col)
		End With
	End Sub
	''' <summary>
	''' Resets this object to a fresh unsaved row. The first SaveRecord after this takes the insert
	''' path and, when the insert succeeds, adds this transaction's signed quantity to the container
	''' balance.
	''' </summary>
	Public Overrides Sub AddNew()
		mbIsNew = True 'Used by SaveRecord - need to do here in case any extra code before mDataRow assignment
		OldId = 0
		RecordIsDeleted = False
		' CreateDataRow yields a row with the mDataTableInit defaults. CreatedDateTime is then set
		' in memory, but it is not in the insert column list, so the stored creation time does not
		' come from this value.
		mDataRow = CreateDataRow()
		mDataRow(FieldNames.CreatedDateTime) = DateTime.Now
		mDataRow(FieldNames.DeletedDate) = Torvovia.Interfaces.Constants.EmptyDateValue
		InwardsReceiptId = -1
		' TransactionDate starts at the current local date and clock time, not just the date,
		' which matters for the exact-match TransactionDate filters further down.
		Me.TransactionDate = Now()
	End Sub
	''' <summary>
	''' Turns the loaded record into an unsaved copy: every field value is kept, but Id 0, OldId 0
	''' and mbIsNew True make the next SaveRecord insert a new row, which also adds its quantity to
	''' the container balance a second time.
	''' </summary>
	Public Overrides Sub Clone()
		mbIsNew = True
		OldId = 0
		Me.mDataRow(EmptyContainerTransaction.FieldNames.Id) = 0
	End Sub
	Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
		Return MyBase.RecordExists(filterArgs)
	End Function

	''' <summary>
	''' A DBNull id reports no record without a query. Any other value is matched on the Id column
	''' through the filter overload, and those arguments also carry the default deleted-date
	''' parameter from FilterArguments.New.
	''' </summary>
	Public Overrides Function RecordExists(value As Object) As Boolean
		If IsDBNull(value) Then Return False
		Dim selArgs = New EmptyContainerTransaction.FilterArguments
		With selArgs
			.ClearFilterParameters()
			.Id("=") = value
		End With
		Return RecordExists(selArgs)
	End Function
	''' <summary>
	''' Builds a blank row from a throwaway instance's table, so it carries this class's column
	''' defaults, and passes it with the field list to the base InitDataRow, which receives the
	''' caller's row by reference.
	''' </summary>
	Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
		Dim newDataRow As DataRow = New EmptyContainerTransaction(Me.mSysArgs, Me.mDbTransaction).mDataTable.NewRow
		MyBase.InitDataRow(dataRow, newDataRow, FieldNames.ToArray)
	End Sub
	''' <summary>
	''' Looks up an id by code through the base generic helper, typed as Integer to match the id
	''' column.
	''' </summary>
	Public Function GetIdByCode(value As String) As Integer
		Return MyBase.GetIdByCode(Of Integer)(value)
	End Function
	Public Overrides Function GetFieldNames() As String()
		Return FieldNames.ToArray
	End Function
#End Region

#Region "Object Members"
	Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
		Get
			Return False
		End Get
	End Property
	Public Overrides Function ToString() As String
		Return Me.UniqueDescription
	End Function
	''' <summary>
	''' The description is just the SupplierId number as text. Example: SupplierId 17 gives "17".
	''' ToString returns the same, so two transactions for one supplier describe alike.
	''' </summary>
	Public Overrides ReadOnly Property UniqueDescription() As String
		Get
			Dim s As Text.StringBuilder = New Text.StringBuilder
			If s.Length > 0 Then s.Append(", ")
			s.Append(Me.SupplierId.ToString)
			Return s.ToString
		End Get
	End Property
	Public Overrides ReadOnly Property FindMember() As String
		Get
			Return DISPLAY_FIELDNAME
		End Get
	End Property
	''' <summary>
	''' PrimaryKeyFieldName and ValueMember both name the id column, while FindMember and
	''' DisplayMember point at SupplierId through DISPLAY_FIELDNAME.
	''' </summary>
	Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
		Get
			Return "EmptyContainerTransactionId"
		End Get
	End Property
	Public Overrides ReadOnly Property ValueMember() As String
		Get
			Return "EmptyContainerTransactionId"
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
	Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
		Get
			Return MyBase.ObjectHasBeenUpdated
		End Get
	End Property
	''' <summary>
	''' Id 0 and DBNull both read back as 0, which OpenRecord and DeleteRecord treat as no id.
	''' Setting Nothing or DBNull stores DBNull, which this getter then reports as 0.
	''' </summary>
	Public Overrides Property ID As Object
		Get
			If IsDBNull(mDataRow(EmptyContainerTransaction.FieldNames.Id)) Then Return 0
			Return mDataRow(EmptyContainerTransaction.FieldNames.Id)
		End Get
		Set(value As Object)
			If value Is Nothing OrElse IsDBNull(value) Then
				mDataRow(EmptyContainerTransaction.FieldNames.Id) = DBNull.Value
			Else
				mDataRow(EmptyContainerTransaction.FieldNames.Id) = value
			End If
		End Set
	End Property
	''' <summary>
	''' Attributes drive display and validation elsewhere. The getter converts the column straight
	''' to Integer, so a stored NULL would throw InvalidCastException; new rows are safe because the
	''' column defaults to -1.
	''' </summary>
	<DisplayName("Supplier")>
	<RadPropertyKey(TABLE_NAME, EmptyContainerTransaction.FieldNames.SupplierId)>
	<Required(ErrorMessage:="Supplier is required")>
	<UIHint("DDLSuppliers"), RadListFilterAttribute(True, 0)>
	Public Property SupplierId As Integer
		Get
			Return mDataRow.Item(FieldNames.SupplierId)
		End Get
		Set(value As Integer)
			mDataRow.Item(FieldNames.SupplierId) = value
		End Set
	End Property

	''' <summary>
	''' Loads the related Supplier on demand and keeps it in _supplier. It reloads only when the
	''' cached object's id differs from SupplierId: -1 gives a blank new Supplier, any other id is
	''' opened. Example: cached id 3 and SupplierId 7 runs OpenRecord(7). On failure the cache is
	''' cleared before ApplicationException is thrown, so the next read tries again.
	''' </summary>
	Public ReadOnly Property Supplier As Supplier
		Get
			If _supplier Is Nothing Then
				_supplier = New Supplier(Me.mSysArgs, Me.mDbTransaction)
				_supplier.AddNew()
			End If
			With _supplier
				If CInt(.ID) <> SupplierId Then
					If SupplierId = -1 Then
						.AddNew()
					Else
						Dim results = .OpenRecord(SupplierId)
						If results.Result <> MethodResultStatus.Successful Then
							_supplier = Nothing
							' With holds its own reference, so .ClassNameAsWords in the message
							' still reads the failed object after _supplier has been set to
							' Nothing.
							Throw New ApplicationException(String.Concat("Unable to open ", .ClassNameAsWords, " record. ", results.ErrorMessage))
						End If
					End If
				End If
			End With
			Return _supplier
		End Get
	End Property
	<DisplayName("Empty Container Type")>
	<RadPropertyKey(TABLE_NAME, EmptyContainerTransaction.FieldNames.EmptyContainerTypeId)>
	<Required(ErrorMessage:="Empty Container Type is required")>
	<UIHint("DDLEmptyContainerTypes"), RadListFilterAttribute(True, 0)>
	Public Property EmptyContainerTypeId As Integer
		Get
			Return mDataRow.Item(FieldNames.EmptyContainerTypeId)
		End Get
		Set(value As Integer)
			mDataRow.Item(FieldNames.EmptyContainerTypeId) = value
		End Set
	End Property

	''' <summary>
	''' Same load-on-demand rule as Supplier, keyed on EmptyContainerTypeId; a failed open clears
	''' _emptyContainerType and throws.
	''' </summary>
	Public ReadOnly Property EmptyContainerType As EmptyContainerType
		Get
			If _emptyContainerType Is Nothing Then
				_emptyContainerType = New EmptyContainerType(Me.mSysArgs, Me.mDbTransaction)
				_emptyContainerType.AddNew()
			End If
			With _emptyContainerType
				If CInt(.ID) <> EmptyContainerTypeId Then
					If EmptyContainerTypeId = -1 Then
						.AddNew()
					Else
						Dim results = .OpenRecord(EmptyContainerTypeId)
						If results.Result <> MethodResultStatus.Successful Then
							_emptyContainerType = Nothing
							Throw New ApplicationException(String.Concat("Unable to open ", .ClassNameAsWords, " record. ", results.ErrorMessage))
						End If
					End If
				End If
			End With
			Return _emptyContainerType
		End Get
	End Property
	<DisplayName("Type")>
	<RadPropertyKey(TABLE_NAME, EmptyContainerTransaction.FieldNames.EmptyContainerTransactionTypeId)>
	<Required(ErrorMessage:="Type is required")>
	<UIHint("DDLEmptyContainerTransactionTypes"), RadListFilterAttribute(True, 0)>
	Public Property EmptyContainerTransactionTypeId As Integer
		Get
			Return mDataRow.Item(FieldNames.EmptyContainerTransactionTypeId)
		End Get
		Set(value As Integer)
			mDataRow.Item(FieldNames.EmptyContainerTransactionTypeId) = value
		End Set
	End Property

	''' <summary>
	''' Same rule keyed on EmptyContainerTransactionTypeId, the value UpdateContainerBalance also
	''' reads to decide the sign of the quantity.
	''' </summary>
	Public ReadOnly Property EmptyContainerTransactionType As EmptyContainerTransactionType
		Get
			If _emptyContainerTransactionType Is Nothing Then
				_emptyContainerTransactionType = New EmptyContainerTransactionType(Me.mSysArgs, Me.mDbTransaction)
				_emptyContainerTransactionType.AddNew()
			End If
			With _emptyContainerTransactionType
				If CInt(.ID) <> EmptyContainerTransactionTypeId Then
					If EmptyContainerTransactionTypeId = -1 Then
						.AddNew()
					Else
						Dim results = .OpenRecord(EmptyContainerTransactionTypeId)
						If results.Result <> MethodResultStatus.Successful Then
							_emptyContainerTransactionType = Nothing
							Throw New ApplicationException(String.Concat("Unable to open ", .ClassNameAsWords, " record. ", results.ErrorMessage))
						End If
					End If
				End If
			End With
			Return _emptyContainerTransactionType
		End Get
	End Property
	''' <summary>
	''' Stored as entered; the sign applied to the balance comes from the transaction type in
	''' UpdateContainerBalance, not from this value. ValidateRecord rejects 0 but does not reject
	''' negative numbers.
	''' </summary>
	<DisplayName("Quantity")>
	<RadPropertyKey(TABLE_NAME, EmptyContainerTransaction.FieldNames.Quantity)>
	<Required(ErrorMessage:="Quantity is required")>
	Public Property Quantity As Integer
		Get
			Return mDataRow.Item(FieldNames.Quantity)
		End Get
		Set(value As Integer)
			mDataRow.Item(FieldNames.Quantity) = value
		End Set
	End Property
	''' <summary>
	''' The default is -1; ValidateRecord rejects only 0, so -1 passes validation, yet FetchList's
	''' inner join to InwardsReceipt leaves such rows out of that list.
	''' </summary>
	<DisplayName("Inwards Receipt")>
	<RadPropertyKey(TABLE_NAME, EmptyContainerTransaction.FieldNames.InwardsReceiptId)>
	<Required(ErrorMessage:="Inwards Receipt is required")>
	<UIHint("DDLInwardsReceipts"), RadListFilterAttribute(True, 0)>
	Public Property InwardsReceiptId As Integer
		Get
			Return mDataRow.Item(FieldNames.InwardsReceiptId)
		End Get
		Set(value As Integer)
			mDataRow.Item(FieldNames.InwardsReceiptId) = value
		End Set
	End Property

	''' <summary>
	''' Same load-on-demand rule as Supplier, keyed on InwardsReceiptId; -1, the AddNew value,
	''' yields a blank InwardsReceipt rather than a query.
	''' </summary>
	Public ReadOnly Property InwardsReceipt As InwardsReceipt
		Get
			If _inwardsReceipt Is Nothing Then
				_inwardsReceipt = New InwardsReceipt(Me.mSysArgs, Me.mDbTransaction)
				_inwardsReceipt.AddNew()
			End If
			With _inwardsReceipt
				If CInt(.ID) <> InwardsReceiptId Then
					If InwardsReceiptId = -1 Then
						.AddNew()
					Else
						Dim results = .OpenRecord(InwardsReceiptId)
						If results.Result <> MethodResultStatus.Successful Then
							_inwardsReceipt = Nothing
							Throw New ApplicationException(String.Concat("Unable to open ", .ClassNameAsWords, " record. ", results.ErrorMessage))
						End If
					End If
				End If
			End With
			Return _inwardsReceipt
		End Get
	End Property
	<DisplayName("Deleted Date")>
	<RadPropertyKey(TABLE_NAME, EmptyContainerTransaction.FieldNames.DeletedDate)>
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public Property DeletedDate As Date
		Get
			Return mDataRow.Item(FieldNames.DeletedDate)
		End Get
		Set(value As Date)
			' Nothing, the default Date, is turned into EmptyDateValue, and RecordIsDeleted is
			' kept in step on every assignment, so assigning EmptyDateValue is how
			' ReActivateRecord marks a record live again.
			If value = Nothing Then value = Torvovia.Interfaces.Constants.EmptyDateValue
			RecordIsDeleted = Not (value = Torvovia.Interfaces.Constants.EmptyDateValue)
			mDataRow.Item(FieldNames.DeletedDate) = value
		End Set
	End Property
	''' <summary>
	''' Read-only; a DBNull column comes back as Nothing, which for Date is the default DateTime
	''' value.
	''' </summary>
	<DisplayName("Created Date Time")>
	<RadPropertyKey(TABLE_NAME, EmptyContainerTransaction.FieldNames.CreatedDateTime)>
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public ReadOnly Property CreatedDateTime As Date
		Get
			If IsDBNull(mDataRow.Item(FieldNames.CreatedDateTime)) Then
				Return Nothing
			Else
				Return mDataRow.Item(FieldNames.CreatedDateTime)
			End If
		End Get
	End Property
	''' <summary>
	''' The bytes read here are sent as the input value of the update's ConcurTimeStamp parameter
	''' and compared by IsTimeStampCurrent; Nothing is returned while the column is DBNull.
	''' </summary>
	<DisplayName("Concur Time Stamp")>
	<RadPropertyKey(TABLE_NAME, EmptyContainerTransaction.FieldNames.ConcurTimeStamp)>
	<UIHint("HiddenInput")>
	Public Overrides Property ConcurTimeStamp() As Byte()
		Get
			If IsDBNull(mDataRow.Item(FieldNames.ConcurTimeStamp)) Then
				Return Nothing
			Else
				Dim ary As Byte() = mDataRow.Item(FieldNames.ConcurTimeStamp)
				Return ary
			End If
		End Get
		Set(ByVal Value As Byte())
			mDataRow.Item(FieldNames.ConcurTimeStamp) = Value
		End Set
	End Property
	''' <summary>
	''' ValidateRecord treats EmptyDateValue as not set; AddNew fills in Now, so new rows pass
	''' without the caller setting it.
	''' </summary>
	<DisplayName("Transaction Date")>
	<RadPropertyKey(TABLE_NAME, EmptyContainerTransaction.FieldNames.TransactionDate)>
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	<Required(ErrorMessage:="Transaction Date is required")>
	<RadListFilterAttribute(True, 0)>
	Public Property TransactionDate As Date
		Get
			Return mDataRow.Item(FieldNames.TransactionDate)
		End Get
		Set(value As Date)
			mDataRow.Item(FieldNames.TransactionDate) = value
		End Set
	End Property
	<DisplayName("Emailed")>
	<RadPropertyKey(TABLE_NAME, EmptyContainerTransaction.FieldNames.Emailed)>
	<UIHint("CheckBox")>
	<RadListFilterAttribute(True, 0)>
	Public Property Emailed As Boolean
		Get
			Return mDataRow.Item(FieldNames.Emailed)
		End Get
		Set(value As Boolean)
			mDataRow.Item(FieldNames.Emailed) = value
		End Set
	End Property
	<DisplayName("Facility")>
	<RadPropertyKey(TABLE_NAME, EmptyContainerTransaction.FieldNames.FacilityId)>
	<Required(ErrorMessage:="Facility is required")>
	<UIHint("DDLFacilitys"), RadListFilterAttribute(True, 0)>
	Public Property FacilityId As Integer
		Get
			Return mDataRow.Item(FieldNames.FacilityId)
		End Get
		Set(value As Integer)
			mDataRow.Item(FieldNames.FacilityId) = value
		End Set
	End Property

	''' <summary>
	''' Same load-on-demand rule as Supplier, keyed on FacilityId; -1 yields a blank Facility.
	''' </summary>
	Public ReadOnly Property Facility As Facility
		Get
			If _facility Is Nothing Then
				_facility = New Facility(Me.mSysArgs, Me.mDbTransaction)
				_facility.AddNew()
			End If
			With _facility
				If CInt(.ID) <> FacilityId Then
					If FacilityId = -1 Then
						.AddNew()
					Else
						Dim results = .OpenRecord(FacilityId)
						If results.Result <> MethodResultStatus.Successful Then
							_facility = Nothing
							Throw New ApplicationException(String.Concat("Unable to open ", .ClassNameAsWords, " record. ", results.ErrorMessage))
						End If
					End If
				End If
			End With
			Return _facility
		End Get
	End Property
	<DisplayName("Transaction Processed")>
	<RadPropertyKey(TABLE_NAME, EmptyContainerTransaction.FieldNames.TransactionProcessed)>
	<Required(ErrorMessage:="Transaction Processed is required")>
	<UIHint("CheckBox")>
	<RadListFilterAttribute(True, 0)>
	Public Property TransactionProcessed As Boolean
		Get
			Return mDataRow.Item(FieldNames.TransactionProcessed)
		End Get
		Set(value As Boolean)
			mDataRow.Item(FieldNames.TransactionProcessed) = value
		End Set
	End Property
	''' <summary>
	''' Together with EmptyContainerTypeId, this id seeds a new EmptyContainerBalance row in
	''' UpdateContainerBalance. Its default of 0 fails ValidateRecord, so it must be set before the
	''' first save.
	''' </summary>
	<DisplayName("Empty Container Account")>
	<RadPropertyKey(TABLE_NAME, EmptyContainerTransaction.FieldNames.EmptyContainerAccountId)>
	<Required(ErrorMessage:="Empty Container Account is required")>
	<UIHint("DDLEmptyContainerAccounts"), RadListFilterAttribute(True, 0)>
	Public Property EmptyContainerAccountId As Integer
		Get
			Return mDataRow.Item(FieldNames.EmptyContainerAccountId)
		End Get
		Set(value As Integer)
			mDataRow.Item(FieldNames.EmptyContainerAccountId) = value
		End Set
	End Property

	''' <summary>
	''' Same load-on-demand rule as Supplier. The id defaults to 0, not -1, so on a new row the
	''' blank branch is skipped and the id comparison alone decides whether OpenRecord runs.
	''' </summary>
	Public ReadOnly Property EmptyContainerAccount As EmptyContainerAccount
		Get
			If _emptyContainerAccount Is Nothing Then
				_emptyContainerAccount = New EmptyContainerAccount(Me.mSysArgs, Me.mDbTransaction)
				_emptyContainerAccount.AddNew()
			End If
			With _emptyContainerAccount
				If CInt(.ID) <> EmptyContainerAccountId Then
					If EmptyContainerAccountId = -1 Then
						.AddNew()
					Else
						Dim results = .OpenRecord(EmptyContainerAccountId)
						If results.Result <> MethodResultStatus.Successful Then
							_emptyContainerAccount = Nothing
							Throw New ApplicationException(String.Concat("Unable to open ", .ClassNameAsWords, " record. ", results.ErrorMessage))
						End If
					End If
				End If
			End With
			Return _emptyContainerAccount
		End Get
	End Property
	<DisplayName("Customer")>
	<RadPropertyKey(TABLE_NAME, EmptyContainerTransaction.FieldNames.CustomerId)>
	<Required(ErrorMessage:="Customer is required")>
	<UIHint("DDLCustomers"), RadListFilterAttribute(True, 0)>
	Public Property CustomerId As Integer
		Get
			Return mDataRow.Item(FieldNames.CustomerId)
		End Get
		Set(value As Integer)
			mDataRow.Item(FieldNames.CustomerId) = value
		End Set
	End Property

	''' <summary>
	''' Same load-on-demand rule as Supplier, keyed on CustomerId; -1 yields a blank Customer.
	''' </summary>
	Public ReadOnly Property Customer As Customer
		Get
			If _customer Is Nothing Then
				_customer = New Customer(Me.mSysArgs, Me.mDbTransaction)
				_customer.AddNew()
			End If
			With _customer
				If CInt(.ID) <> CustomerId Then
					If CustomerId = -1 Then
						.AddNew()
					Else
						Dim results = .OpenRecord(CustomerId)
						If results.Result <> MethodResultStatus.Successful Then
							_customer = Nothing
							Throw New ApplicationException(String.Concat("Unable to open ", .ClassNameAsWords, " record. ", results.ErrorMessage))
						End If
					End If
				End If
			End With
			Return _customer
		End Get
	End Property
	''' <summary>
	''' The setter trims, and Trim returns an empty string for Nothing, so this setter never stores
	''' DBNull. ValidateRecord does not look at Reference at all, so its Required and StringLength
	''' attributes act only where those attributes are read.
	''' </summary>
	<DisplayName("Reference")>
	<RadPropertyKey(TABLE_NAME, EmptyContainerTransaction.FieldNames.Reference)>
	<StringLength(50)>
	<Required(ErrorMessage:="Reference is required")>
	Public Property Reference As String
		Get
			Return mDataRow.Item(FieldNames.Reference)
		End Get
		Set(value As String)
			mDataRow.Item(FieldNames.Reference) = Trim(value)
		End Set
	End Property

#End Region
#Region "Methods"

	''' <summary>
	''' Applies this transaction's quantity to the running EmptyContainerBalance. It has two
	''' callers, SaveRecord after a local insert and DeleteRecord before a local delete; a local
	''' update never comes here, so editing Quantity or type on a saved row leaves the balance as it
	''' was. The balance object shares mSysArgs and mDbTransaction, so it commits or rolls back with
	''' this row when a transaction is in use.
	''' </summary>
	Private Function UpdateContainerBalance(ByVal deleting As Boolean) As IMethodResult
		' The local Quantity shadows the property; Me.Quantity below is the stored amount.
		Dim Quantity As Integer
		' Return-empty, return-full and write-off types make the amount negative, and every other
		' type keeps it positive. Example: ReturnEmpty with Quantity 5 gives -5, while any other
		' type with Quantity 5 gives +5.
		If {EmptyContainerTransactionType.EmptyContainerTransactionTypeIndex.ReturnEmpty,
		EmptyContainerTransactionType.EmptyContainerTransactionTypeIndex.ReturnFull,
		EmptyContainerTransactionType.EmptyContainerTransactionTypeIndex.WriteOff}.Contains(CType(EmptyContainerTransactionTypeId, EmptyContainerTransactionType.EmptyContainerTransactionTypeIndex)) Then
			Quantity = -Me.Quantity
		Else
			Quantity = Me.Quantity
		End If
		' A delete flips the sign, so the ReturnEmpty example becomes +5 and the other becomes -5;
		' an insert followed by a delete of the same row nets to zero.
		If deleting Then Quantity = -Quantity
		Dim containerBalance As New EmptyContainerBalance(Me.mSysArgs, Me.mDbTransaction)
		' OpenRecordByTransaction chooses the balance row for this transaction; an id of 0
		' afterwards means none was found, and a new balance row starts with the signed amount as
		' its quantity.
		containerBalance.OpenRecordByTransaction(Me)
		If CInt(containerBalance.ID) = 0 Then
			containerBalance.AddNew()
			containerBalance.EmptyContainerTypeId = Me.EmptyContainerTypeId
			containerBalance.EmptyContainerAccountId = Me.EmptyContainerAccountId
			containerBalance.Quantity = Quantity
		Else
			' For an existing balance the signed amount is added. Example: balance 12 with a
			' ReturnFull of 5 becomes 7; deleting that ReturnFull later brings it back to 12.
			containerBalance.Quantity += Quantity
		End If
		' The balance's own save result is returned unchanged, so its validation or concurrency
		' failures surface through SaveRecord or DeleteRecord.
		Return containerBalance.SaveRecord
	End Function


#Region "Base Overrides"
#Region "OpenRecord"
	''' <summary>
	''' Id 0 is refused with BadArgument before any query, and CInt makes a DBNull or non-numeric
	''' value throw instead. Otherwise the id becomes an Id = condition, and the base opens by those
	''' arguments, which also carry the default deleted-date parameter.
	''' </summary>
	Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
		If CInt(value) = 0 Then
			Return New MethodResult(MethodResultStatus.BadArgument, "Unable to open record where Id has not been specified.")
		End If
		Dim selArgs = New EmptyContainerTransaction.FilterArguments
		With selArgs
			.ClearFilterParameters()
			.Id("=") = value
		End With
		Return OpenRecordByFilterArguments(selArgs)
	End Function
	Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
		Return MyBase.OpenRecordByFilterArguments(filterArgs)
	End Function
#End Region
#Region "SaveRecord"
	Public Overloads Overrides Function SaveRecord() As IMethodResult
		Return MyBase.SaveRecord()
	End Function
	''' <summary>
	''' The local save runs in a fixed order: validate, check the stamp, stop if nothing changed,
	''' run the insert or update, read back the id and stamp, audit, accept changes, broadcast, and
	''' for inserts only, update the container balance. eventAction is taken from mbIsNew at entry.
	''' </summary>
	Public Overloads Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
		Dim errorList As List(Of IValidateRecordResult)
		Dim results As IMethodResult = New MethodResult
		Dim eventAction As IObjectEvents.zalbeRexAction
		If mbIsNew Then eventAction = IObjectEvents.zalbeRexAction.reNew Else eventAction = IObjectEvents.zalbeRexAction.reUpdate
		' For WCF clients and servers the whole save is handed to DalvaVanProvider. None of the
		' local validation, concurrency check, audit or balance steps below run on this path. A
		' False reply from the provider is reported as CommunicationFailure.
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WCF_Client, ISystemArguments.ClientTypeIndex.WCF_Server
				results = New MethodResult
				If mSysArgs.DalvaVanProvider.SaveRecordData(Me, results.ErrorMessage) Then
					If broadCastEvents Then Broadcast(eventAction, Me.ID)
					results.Result = MethodResultStatus.Successful
					Return results
				End If
				results.Result = MethodResultStatus.CommunicationFailure
				Return results
		End Select
		' Cleared here and set only when the write touches no rows, so a caller can tell a lost
		' concurrency race from other failures.
		ReOpenRequired = False
		'---------------------------------------------------
		'Perform needed validation - 1 way to do this
		' each data object needs to specify how to validate
		errorList = ValidateRecord()
		' The database check appends to the same list, so field errors and the concurrency error
		' come back together in one result.
		ValidateRecordUsingDatabase(errorList)
		' Errors are returned before the HasChanges test, so even an unchanged record is validated
		' and checked against the stored stamp. An unchanged valid record then returns Successful
		' with no SQL, audit, broadcast or balance change.
		If errorList.Count > 0 Then Return New MethodResult(errorList)
		'---------------------------------------------------
		If HasChanges = False Then Return New MethodResult(MethodResultStatus.Successful)

		'---------------------------------------------------

		' Save Data
		Try
			' SaveRecordDbCommandCreate picks insert or update from mbIsNew and uses bIsInsert
			' only for the stamp parameter; both come from mbIsNew here, so they agree.
			Dim cmd As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
			Dim nRecordsAffected As Integer
			nRecordsAffected = Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)

			' No rows affected means the update's WHERE on id and stamp matched nothing, because
			' another save changed the stamp or the row is gone; ReOpenRequired tells the caller
			' to reload before trying again.
			If nRecordsAffected = 0 Then
				ReOpenRequired = True
				Return New MethodResult(MethodResultStatus.RecordChanged)
			End If

			' Setup the data after save
			If mbIsNew Then mDataRow(EmptyContainerTransaction.FieldNames.Id) = CInt(mDb.GetParameterValue(cmd, "ReturnId"))
			' The new stamp from the output parameter replaces the one in the row, so the next
			' update's WHERE matches it. FieldNames.ConcurTimeStamp is a non-empty constant, so
			' this test always passes.
			If FieldNames.ConcurTimeStamp.Length > 0 Then mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(cmd, "ConcurTimeStamp")

			' Audit runs before AcceptChanges, while the DataRow still keeps its original values
			' alongside the current ones; after AcceptChanges the current values become the
			' originals and HasChanges-style comparisons start afresh.
			SaveRecordAudit(eventAction)

			mDataRow.AcceptChanges()
			If broadCastEvents Then Broadcast(eventAction, Me.ID)
			' The balance update comes last, after the row is written and the event broadcast. If
			' it fails, its result is returned before OldId and mbIsNew are reset below, so the
			' object still counts as new.
			If mbIsNew Then
				results = UpdateContainerBalance(False)
				If Not results.Result = MethodResultStatus.Successful Then Return results
			End If
			' OldId now names the saved row; CreateUpdateDbCommand and IsTimeStampCurrent both key
			' on it at the next save.
			Me.OldId = Me.ID
			mbIsNew = False
			results.Result = MethodResultStatus.Successful
		Catch ex As Exception
			' Any exception, SQL or otherwise, becomes a failed MethodResult carrying the
			' exception; nothing is rethrown to the caller.
			results = New MethodResult("Error Saving Empty Container Transaction", ex)
		End Try
		Return results
	End Function
	''' <summary>
	''' Remote clients hand the whole checked and unchecked set to DalvaVanProvider. Locally, the
	''' values are worked through in order and the first step that fails returns its result, leaving
	''' the remaining values untouched.
	''' </summary>
	Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult

		Dim ObjIdToManage As Integer
		Dim selArgs As EmptyContainerTransaction.FilterArguments

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WCF_Client, ISystemArguments.ClientTypeIndex.WCF_Server
				Dim results As New MethodResult
				If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, results.ErrorMessage) Then
					results.Result = MethodResultStatus.Successful
				Else
					results.Result = MethodResultStatus.CommunicationFailure
				End If
				Return results
		End Select
		Dim newObjectId As Integer
		newObjectId = CInt(parentId)
		selArgs = New EmptyContainerTransaction.FilterArguments
		With selArgs
			For index = 0 To checkedValues.Length - 1
				ObjIdToManage = CInt(checkedValues(index))
				.ClearFilterParameters()
				If Not RecordExists(selArgs) Then
					Me.AddNew()
					Dim results As IMethodResult = Me.SaveRecord(broadCastEvents:=False)
					If results.Result <> MethodResultStatus.Successful Then Return results
				End If
			Next

			For index = 0 To unCheckedValues.Length - 1
				ObjIdToManage = CInt(unCheckedValues(index))
				.ClearFilterParameters()
				.Id("=") = ObjIdToManage
				If RecordExists(selArgs) Then
					' EnforceDelete is set on this instance and stays True after the loop, so it
					' also governs later DeleteRecord and GetDeleteFilterArguments calls made
					' through this object.
					Me.EnforceDelete = True
					Dim results As IMethodResult = Me.DeleteRecordsByFilterArguments(selArgs, False, True)
					If results.Result <> MethodResultStatus.Successful Then Return results
				End If
			Next
		End With
		Return New MethodResult(MethodResultStatus.Successful)

	End Function
#End Region
#Region "DB CMD Routines"
	Public Overrides ReadOnly Property HasChanges() As Boolean
		Get
			Return MyBase.HasChanges
		End Get
	End Property
	''' <summary>
	''' Chooses the SQL text from mbIsNew, then adds the shared value parameters; bIsInsert only
	''' sets the stamp parameter's direction, so callers must pass a value that agrees with mbIsNew,
	''' as SaveRecord does.
	''' </summary>
	Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, bIsInsert As Boolean) As System.Data.Common.DbCommand
		Dim cmd As System.Data.Common.DbCommand
		If mbIsNew Then
			cmd = CreateInsertDbCommand(myDb)
		Else
			cmd = CreateUpdateDbCommand(myDb)
		End If
		SaveRecordDbCommandCreateAddParameters(myDb, cmd, bIsInsert)
		Return cmd
	End Function
	''' <summary>
	''' Inserts the thirteen data columns; the id, CreatedDateTime and ConcurTimeStamp are left out.
	''' The trailing SELECT in the same batch returns the new identity through ReturnId and the new
	''' row's stamp through ConcurTimeStamp, which SaveRecord copies into the row.
	''' </summary>
	Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
		Dim sbInsert As New System.Text.StringBuilder

		sbInsert.Append("INSERT INTO [dbo].[EmptyContainerTransaction](")
		' DISPLAY_FIELDNAME supplies the SupplierId column name, matching the @SupplierId
		' placeholder below.
		sbInsert.Append(DISPLAY_FIELDNAME)
		sbInsert.Append(", EmptyContainerTypeId")
		sbInsert.Append(", EmptyContainerTransactionTypeId")
		sbInsert.Append(", Quantity")
		sbInsert.Append(", InwardsReceiptId")
		sbInsert.Append(", DeletedDate")
		sbInsert.Append(", TransactionDate")
		sbInsert.Append(", Emailed")
		sbInsert.Append(", FacilityId")
		sbInsert.Append(", TransactionProcessed")
		sbInsert.Append(", EmptyContainerAccountId")
		sbInsert.Append(", CustomerId")
		sbInsert.Append(", Reference")

		sbInsert.Append(") VALUES(")

		sbInsert.Append(" @SupplierId")
		sbInsert.Append(", @EmptyContainerTypeId")
		sbInsert.Append(", @EmptyContainerTransactionTypeId")
		sbInsert.Append(", @Quantity")
		sbInsert.Append(", @InwardsReceiptId")
		sbInsert.Append(", @DeletedDate")
		sbInsert.Append(", @TransactionDate")
		sbInsert.Append(", @Emailed")
		sbInsert.Append(", @FacilityId")
		sbInsert.Append(", @TransactionProcessed")
		sbInsert.Append(", @EmptyContainerAccountId")
		sbInsert.Append(", @CustomerId")
		sbInsert.Append(", @Reference")

		' SCOPE_IDENTITY() returns the identity created by the INSERT in this same batch and
		' scope, so identities made by triggers or other sessions do not end up in ReturnId.
		sbInsert.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[EmptyContainerTransaction] WHERE EmptyContainerTransactionId= SCOPE_IDENTITY()")

		Return myDb.GetSqlStringCommand(sbInsert.ToString)
	End Function

	''' <summary>
	''' The SET list comes from the base SaveRecordUpdateSQLGet. The WHERE keys on WhereId, bound to
	''' OldId, and on the stamp read when the record was loaded, so a row changed by someone else
	''' since then is not overwritten and SaveRecord sees zero rows affected.
	''' </summary>
	Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
		Dim sbUpdate As New System.Text.StringBuilder
		sbUpdate.Append("UPDATE [dbo].[EmptyContainerTransaction] SET ")
		sbUpdate.Append(SaveRecordUpdateSQLGet())
		sbUpdate.Append(" WHERE EmptyContainerTransactionId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")

		' ReturnId is filled from WhereId, so after an update it echoes the existing id rather
		' than an identity, and the stamp is re-read from the row.
		sbUpdate.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[EmptyContainerTransaction] WHERE EmptyContainerTransactionId=@WhereId")

		Dim cmdUpdate As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sbUpdate.ToString)
		myDb.AddInParameter(cmdUpdate, "WhereId", DbType.Int32, Me.OldId)
		Return cmdUpdate
	End Function
	''' <summary>
	''' Binds each data column by name from the typed properties; any of those properties throws on
	''' a DBNull column, so a row loaded with NULLs fails here before the SQL runs.
	''' </summary>
	Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, myDbCommand As System.Data.Common.DbCommand, bIsInsert As Boolean)
		myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, SupplierId)
		myDb.AddInParameter(myDbCommand, "EmptyContainerTypeId", DbType.Int32, EmptyContainerTypeId)
		myDb.AddInParameter(myDbCommand, "EmptyContainerTransactionTypeId", DbType.Int32, EmptyContainerTransactionTypeId)
		myDb.AddInParameter(myDbCommand, "Quantity", DbType.Int32, Quantity)
		myDb.AddInParameter(myDbCommand, "InwardsReceiptId", DbType.Int32, InwardsReceiptId)
		myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
		myDb.AddInParameter(myDbCommand, "TransactionDate", DbType.DateTime, TransactionDate)
		myDb.AddInParameter(myDbCommand, "Emailed", DbType.Boolean, Emailed)
		myDb.AddInParameter(myDbCommand, "FacilityId", DbType.Int32, FacilityId)
		myDb.AddInParameter(myDbCommand, "TransactionProcessed", DbType.Boolean, TransactionProcessed)
		myDb.AddInParameter(myDbCommand, "EmptyContainerAccountId", DbType.Int32, EmptyContainerAccountId)
		myDb.AddInParameter(myDbCommand, "CustomerId", DbType.Int32, CustomerId)
		myDb.AddInParameter(myDbCommand, "Reference", DbType.String, Reference)
		Dim p As System.Data.SqlClient.SqlParameter
		' The stamp parameter is created on the SqlCommand directly with a fixed size, so this
		' method needs a SqlClient command and any other DbCommand type fails the DirectCast. On
		' insert it is output only; on update it carries the loaded stamp in and the new one out.
		p = DirectCast(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
		If bIsInsert Then
			p.Direction = ParameterDirection.Output
		Else
			p.Direction = ParameterDirection.InputOutput
			p.Value = ConcurTimeStamp
		End If
		' ReturnId is output in both cases: the new identity after an insert, or the echoed
		' WhereId after an update.
		myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
	End Sub
#End Region
#Region "Validation"
	''' <summary>
	''' Checks only for zero ids, zero quantity and an unset TransactionDate. The -1 defaults pass,
	''' so untouched supplier, type, receipt, facility or customer ids are not stopped here.
	''' Example: AddNew followed by an immediate save reports only Quantity and Empty Container
	''' Account, both defaulting to 0.
	''' </summary>
	Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
		Dim errorList As New List(Of IValidateRecordResult)
		If SupplierId = 0 Then errorList.Add(New ValidateRecordResult(FieldNames.SupplierId, "Supplier must be specified."))
		If EmptyContainerTypeId = 0 Then errorList.Add(New ValidateRecordResult(FieldNames.EmptyContainerTypeId, "Empty Container Type must be specified."))
		If EmptyContainerTransactionTypeId = 0 Then errorList.Add(New ValidateRecordResult(FieldNames.EmptyContainerTransactionTypeId, "Type must be specified."))
		If Quantity = 0 Then errorList.Add(New ValidateRecordResult(FieldNames.Quantity, "Quantity must be specified."))
		If InwardsReceiptId = 0 Then errorList.Add(New ValidateRecordResult(FieldNames.InwardsReceiptId, "Inwards Receipt must be specified."))
		If TransactionDate = Torvovia.Interfaces.Constants.EmptyDateValue Then errorList.Add(New ValidateRecordResult(FieldNames.TransactionDate, "Transaction Date must be specified."))
		If FacilityId = 0 Then errorList.Add(New ValidateRecordResult(FieldNames.FacilityId, "Facility must be specified."))
		If EmptyContainerAccountId = 0 Then errorList.Add(New ValidateRecordResult(FieldNames.EmptyContainerAccountId, "Empty Container Account must be specified."))
		If CustomerId = 0 Then errorList.Add(New ValidateRecordResult(FieldNames.CustomerId, "Customer must be specified."))
		ValidateRecord = errorList
	End Function
	''' <summary>
	''' Adds the concurrency error when the stored stamp no longer matches; it is Overridable so a
	''' subclass can append further database checks to the same list.
	''' </summary>
	Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
		If Not Me.IsTimeStampCurrent() Then errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
	End Sub
	''' <summary>
	''' Asks the base whether a row exists with Id = OldId and the stamp held in memory; OldId is
	''' used so the check targets the row as loaded even if ID has since been changed. The early
	''' True never happens, since the field name is a non-empty constant.
	''' </summary>
	Public Overrides Function IsTimeStampCurrent() As Boolean
		If FieldNames.ConcurTimeStamp.Length = 0 Then Return True
		Dim selArgs = New EmptyContainerTransaction.FilterArguments
		With selArgs
			.ClearFilterParameters()
			.Id("=") = Me.OldId
			.ConcurTimeStamp("=") = Me.ConcurTimeStamp
			Return MyBase.IsTimeStampCurrent(selArgs)
		End With
	End Function
#End Region
#End Region
#End Region
#Region "Delete"
	''' <summary>
	''' Removes one row by id and reverses its effect on the container balance. value.Equals(0) only
	''' matches a boxed Integer 0; a Long 0 or the string "0" goes on to OpenRecord, which refuses
	''' it as id 0 anyway, while Nothing throws NullReferenceException.
	''' </summary>
	Public Overrides Function DeleteRecord(ByVal value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
		Dim results As IMethodResult
		If value.Equals(0) Then
			Return New MethodResult(MethodResultStatus.BadArgument, "Unable to delete " & Me.ClassNameAsWords & " & record where " & EmptyContainerTransaction.FieldNames.Id & " has not been specified.")
		End If
		Select Case mSysArgs.ClientType
			' For WCF clients and servers the delete, with its ignoreWarnings and EnforceDelete
			' settings, is done by DalvaVanProvider. None of the balance or audit steps below run
			' on this path.
			Case ISystemArguments.ClientTypeIndex.WCF_Client, ISystemArguments.ClientTypeIndex.WCF_Server
				results = New MethodResult
				If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, results.ErrorMessage) Then
					If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.reDelete, value)
					results.Result = MethodResultStatus.Successful
					Return results
				End If
				results.Result = MethodResultStatus.CommunicationFailure
				Return results
		End Select
		Try
			'Need to make a full record and do the dbcommand on this record only 
			'so all children get the opportunity to add their operations
			results = OpenRecord(value)
			' OpenRecord has loaded the stored row into this object, so the balance reversal uses
			' the saved type and quantity, not any unsaved edits.
			If results.Result <> MethodResultStatus.Successful Then Return results
			' When the loaded DeletedDate is earlier than the server's current date and
			' EnforceDelete is off, the call ends as Successful with nothing changed: no balance
			' reversal, no delete, no audit and no broadcast.
			If DeletedDate < mSysArgs.GetServerDate(Me.mDbTransaction) _
			 And Not EnforceDelete Then
				Return New MethodResult(MethodResultStatus.Successful)
			End If
			' The balance is reversed and saved before DeleteRecordOK and the SQL delete run; if a
			' later step fails, whether that reversal stays depends on the transaction the caller
			' supplied.
			results = Me.UpdateContainerBalance(True)
			If results.Result <> MethodResultStatus.Successful Then
				Return results
			End If
			results = Me.DeleteRecordOK(value, True)
			If Not results.Result = MethodResultStatus.Successful Then Return results
			'---Delete o The Children ------------------------
			results = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
			If results.Result <> MethodResultStatus.Successful Then Return results
			'------------------------------------------------
			'Now we can delete 'this parent
			Dim selArgs As EmptyContainerTransaction.FilterArguments
			selArgs = New EmptyContainerTransaction.FilterArguments
			selArgs.ClearFilterParameters()
			selArgs.Id("=") = value

			' The base builds the delete command from an Id = condition; the rows-affected count
			' is not read.
			Using cmdDelete As System.Data.Common.DbCommand = CreateDeleteDbCommand(selArgs)
				Torvovia.Core.Data.ExecuteNonQuery(Me.mSysArgs, Me.mDbTransaction, cmdDelete)
			End Using
			' RecordIsDeleted is set and the audit written only after the SQL delete has run; an
			' exception earlier skips both and lands in the Catch below.
			Me.RecordIsDeleted = True
			DeleteRecordAudit()
			'-----------------------------------------------
			If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.reDelete, value)
			Return New MethodResult(MethodResultStatus.Successful)
		Catch ex As Exception
			' Only a SqlException with this particular Number gets the foreign-key wording.
			' Every other failure gets the generic delete message.
			If TypeOf ex Is SqlClient.SqlException Then
				If CType(ex, SqlClient.SqlException).Number = 547 Then
					Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
				End If
			End If
			Return New MethodResult("Error Deleting 'Empty Container Transaction' Record: " & ex.Message, ex)
		End Try
	End Function
#Region "Delete OK"
	''' <summary>
	''' Remote clients get the provider's verdict, with any refusal reported as BadArgument. Locally
	''' this class adds no checks: errInfo is returned early only when it already carries an error
	''' message, or a warning while ignoreWarnings is False; otherwise the result is Successful.
	''' DeleteRecord passes ignoreWarnings True.
	''' </summary>
	Public Overloads Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
		Dim errInfo As IMethodResult
		errInfo = New MethodResult(MethodResultStatus.BadArgument)
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WCF_Client, ISystemArguments.ClientTypeIndex.WCF_Server
				If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, errInfo.ErrorMessage, errInfo.WarningMessage, ignoreWarnings) Then
					errInfo.Result = MethodResultStatus.Successful
				Else
					errInfo.Result = MethodResultStatus.BadArgument
				End If
				Return errInfo
		End Select
		Dim s As String = ClassNameAsWords
		'-----------------------------------------------
		If Len(errInfo.ErrorMessage) > 0 Then Return errInfo
		'-----------------------------------------------
		If ignoreWarnings Then Return New MethodResult(MethodResultStatus.Successful)

		If Len(errInfo.WarningMessage) > 0 Then Return errInfo
		'-----------------------------------------------
		errInfo.Result = MethodResultStatus.Successful
		Return errInfo
	End Function
#End Region

	''' <summary>
	''' The base routine works through a fresh instance created with mSysArgs only, so that instance
	''' is not given this object's mDbTransaction.
	''' </summary>
	Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
		Dim dObj As New BusinessObjects.EmptyContainerTransaction(mSysArgs)
		Return MyBase.DeleteRecordsByIds(dObj, ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
	End Function

	''' <summary>
	''' Uses fresh FilterArguments, so the default deleted-date parameter from its constructor is
	''' part of the filter; events are not broadcast and warnings are not ignored.
	''' </summary>
	Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult
		Dim filterArgs As New BusinessObjects.EmptyContainerTransaction.FilterArguments
		Return DeleteRecordsByFilterArguments(filterArgs, False, False)
	End Function
	''' <summary>
	''' No child records are handled for this class; the method returns Successful, and the Catch
	''' only matters if child deletes are added inside the Try.
	''' </summary>
	Protected Overrides Function DeleteChildren(ByVal value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
		Try
			Return New MethodResult(MethodResultStatus.Successful)
		Catch ex As Exception
			Return New MethodResult("Error deleting child records for " + ClassNameToText, ex)
		End Try
	End Function
#Region "Delete Method Filter Args"
	''' <summary>
	''' Fresh arguments start with the constructor's default deleted-date parameter. When
	''' EnforceDelete is set, ClearFilterParameters is called before the caller adds its single
	''' column condition; otherwise that default stays in place.
	''' </summary>
	Private Function GetDeleteFilterArguments() As FilterArguments
		Dim args = New FilterArguments
		If EnforceDelete Then args.ClearFilterParameters()
		Return args
	End Function
	''' <summary>
	''' Each DeleteRecordsBy method filters on one column with "=" and passes the broadcast and
	''' warning flags straight to DeleteRecordsByFilterArguments. Example:
	''' DeleteRecordsBySupplierId(7, …) targets rows whose SupplierId is 7, within the scope set by
	''' GetDeleteFilterArguments.
	''' </summary>
	Public Function DeleteRecordsBySupplierId(ByVal value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
		Dim args As FilterArguments = GetDeleteFilterArguments()
		args.SupplierId("=") = value
		Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
	End Function
	Public Function DeleteRecordsByEmptyContainerTypeId(ByVal value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
		Dim args As FilterArguments = GetDeleteFilterArguments()
		args.EmptyContainerTypeId("=") = value
		Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
	End Function
	Public Function DeleteRecordsByEmptyContainerTransactionTypeId(ByVal value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
		Dim args As FilterArguments = GetDeleteFilterArguments()
		args.EmptyContainerTransactionTypeId("=") = value
		Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
	End Function
	Public Function DeleteRecordsByInwardsReceiptId(ByVal value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
		Dim args As FilterArguments = GetDeleteFilterArguments()
		args.InwardsReceiptId("=") = value
		Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
	End Function
	''' <summary>
	''' TransactionDate is matched with "=", so value must equal the stored date and clock time
	''' exactly; a date-only value will not match rows saved with the time of day that AddNew puts
	''' in.
	''' </summary>
	Public Function DeleteRecordsByTransactionDate(ByVal value As DateTime, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
		Dim args As FilterArguments = GetDeleteFilterArguments()
		args.TransactionDate("=") = value
		Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
	End Function
	Public Function DeleteRecordsByEmailed(ByVal value As Boolean, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
		Dim args As FilterArguments = GetDeleteFilterArguments()
		args.Emailed("=") = value
		Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
	End Function
	Public Function DeleteRecordsByFacilityId(ByVal value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
		Dim args As FilterArguments = GetDeleteFilterArguments()
		args.FacilityId("=") = value
		Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
	End Function
	Public Function DeleteRecordsByTransactionProcessed(ByVal value As Boolean, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
		Dim args As FilterArguments = GetDeleteFilterArguments()
		args.TransactionProcessed("=") = value
		Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
	End Function
	Public Function DeleteRecordsByEmptyContainerAccountId(ByVal value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
		Dim args As FilterArguments = GetDeleteFilterArguments()
		args.EmptyContainerAccountId("=") = value
		Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
	End Function
	Public Function DeleteRecordsByCustomerId(ByVal value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
		Dim args As FilterArguments = GetDeleteFilterArguments()
		args.CustomerId("=") = value
		Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
	End Function
#End Region

#End Region
#Region "ReActivate"
	''' <summary>
	''' Undeletes a row by clearing its DeletedDate through a separate instance, so this object's
	''' own row is left alone. The save is an update, so UpdateContainerBalance does not run and the
	''' balance is not restored. A failed open or save throws ApplicationException with the result's
	''' message.
	''' </summary>
	Public Overrides Sub ReActivateRecord(ByVal value As Object)
		' The DeletedDate name is a non-empty constant, so this early exit never fires.
		If EmptyContainerTransaction.FieldNames.DeletedDate.Length = 0 Then Return
		'-----------------------------------------------------------
		Dim thisObj As New EmptyContainerTransaction(mSysArgs, mDbTransaction)
		Dim results As IMethodResult = thisObj.OpenRecord(value)
		If results.Result <> MethodResultStatus.Successful Then Throw New ApplicationException(results.ErrorMessage)
		'----------------
		Dim originalDeletedDate As Date = thisObj.DeletedDate.AddMinutes(-1.0)
		thisObj.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
		'----------------
		results = thisObj.SaveRecord()
		If results.Result <> MethodResultStatus.Successful Then Throw New ApplicationException(results.ErrorMessage)
		ReActivateChildRecords(value, originalDeletedDate)
	End Sub
	''' <summary>
	''' Empty here, so reactivation stops at this row.
	''' </summary>
	Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

	End Sub
#End Region
#Region "Fetch Methods, SQL & ListAsDataTable"
#Region "EmptyContainerTransactions Private Method"
	''' <summary>
	''' Queries with fresh FilterArguments, so the constructor's default deleted-date parameter
	''' shapes which rows come back.
	''' </summary>
	Public Function EmptyContainerTransactions() As IQueryable(Of EmptyContainerTransaction)
		Dim args As New EmptyContainerTransaction.FilterArguments
		Return EmptyContainerTransactions(args)
	End Function
	''' <summary>
	''' Loads full rows under the given filter and turns each into its own object through
	''' OpenRecordByDataRow, sharing mSysArgs and mDbTransaction. The result wraps an in-memory
	''' array, so LINQ applied to the returned IQueryable runs in memory, not as SQL. sWhere starts
	''' empty and is passed with filterArgs to CreateCommand.
	''' </summary>
	Private Function EmptyContainerTransactions(ByVal filterArgs As IFilterArguments) As IQueryable(Of EmptyContainerTransaction)
		Dim MyList As New List(Of EmptyContainerTransaction)

		Dim datTable As DataTable, elem As EmptyContainerTransaction
		Dim datRow As DataRow
		Dim SQL As String
		' Selects the same columns as FieldNames.OpenRecordSelect, so each loaded object gets
		' every field of mDataTableInit.
		SQL = "SELECT " _
		  & " EmptyContainerTransactionId" _
		  & ", SupplierId" _
		  & ", EmptyContainerTypeId" _
		  & ", EmptyContainerTransactionTypeId" _
		  & ", Quantity" _
		  & ", InwardsReceiptId" _
		  & ", DeletedDate" _
		  & ", CreatedDateTime" _
		  & ", ConcurTimeStamp" _
		  & ", TransactionDate" _
		  & ", Emailed" _
		  & ", FacilityId" _
		  & ", TransactionProcessed" _
		  & ", EmptyContainerAccountId" _
		  & ", CustomerId" _
		  & ", Reference" _
		  & " FROM [dbo].[EmptyContainerTransaction]"

		Dim sWhere As String = String.Empty
		Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, SQL, sWhere)
			datTable = Torvovia.Core.Data.ExecuteDataTable(Me.mSysArgs, mDbTransaction, cmd)
		End Using
		For Each datRow In datTable.Rows
			elem = New EmptyContainerTransaction(Me.mSysArgs, mDbTransaction)
			elem.OpenRecordByDataRow(datRow)
			MyList.Add(elem)
		Next
		Return MyList.ToArray.AsQueryable
	End Function
	Public Overrides Function ListAsDataTable() As System.Data.DataTable
		Return ListAsDataTable(New EmptyContainerTransaction.FilterArguments)
	End Function
#End Region
	''' <summary>
	''' Remote clients get the provider's table. Locally only the empty OptionalStringArgument is
	''' supported and any other value throws SystemException; the WHERE comes from
	''' CreateWhereFromArrayList and the rows are ordered by supplier number.
	''' </summary>
	Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
		Dim dt As DataTable
		Dim sFrom As String
		Dim sOrderBy As String
		Dim sOptions As String
		Dim sSQLWhere As String
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WCF_Client, ISystemArguments.ClientTypeIndex.WCF_Server
				Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

		End Select
		Select Case filterArgs.OptionalStringArgument
			Case ""
				sFrom = LIST_SQL
				sOrderBy = LIST_SQL_ORDER_BY
				sOptions = ""
			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select

		sSQLWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
		Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sFrom, sSQLWhere, sOrderBy, sOptions)
			dt = Torvovia.Core.Data.ExecuteDataTable(Me.mSysArgs, mDbTransaction, cmd)
		End Using

		Return dt
	End Function
	Public Overrides Function FetchListForComboControl() As DataTable
		Return Me.FetchListForComboControl(New FilterArguments)
	End Function
	''' <summary>
	''' Returns the id and supplier description for combo lists. The LEFT OUTER JOIN keeps
	''' transactions whose SupplierId has no Supplier row, such as -1, with a null [Supplier], and
	''' rows are ordered by that description. Any OptionalStringArgument other than the empty one
	''' throws.
	''' </summary>
	Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
		Dim s As String
		Dim strSQL As String
		Dim strSQLOrderBy As String
		Dim SQLWhere As String
		Select Case filterArgs.OptionalStringArgument
			Case ""
				s = ""
				strSQLOrderBy = ""
				strSQL = "SELECT " _
				 & " [dbo].[EmptyContainerTransaction].EmptyContainerTransactionId As [ID]" _
				 & ", [dbo].[Supplier].SupplierDescription AS [Supplier]" _
				 & " FROM [dbo].[EmptyContainerTransaction] " _
				 & " LEFT OUTER JOIN [dbo].[Supplier] ON [dbo].[EmptyContainerTransaction].SupplierId = [dbo].[Supplier].SupplierId" _
				 & ""
				strSQLOrderBy = " ORDER BY dbo.Supplier.SupplierDescription ASC"
			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select
		SQLWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
		Return Me.FetchListForComboControl(filterArgs, strSQL, SQLWhere, strSQLOrderBy, s)
	End Function
	''' <summary>
	''' Starts from an empty field array and lets GetMappedFieldNames return the fields to compare;
	''' IsRecordUniqueInDataTable then tests row against datTable over those fields.
	''' </summary>
	Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
		Dim arrFields() As String = {}
		arrFields = GetMappedFieldNames(arrFields)
		Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, arrFields)
	End Function
	''' <summary>
	''' Passes an empty ORDER BY, so row order is left to the database.
	''' </summary>
	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
		Dim orderBySql As String = String.Empty
		Return Me.FetchList(filterArgs, orderBySql)
	End Function
	''' <summary>
	''' A Nothing filter is replaced by fresh FilterArguments with the default deleted-date
	''' parameter. Every related table is joined with INNER JOIN, so a row whose supplier, container
	''' type, transaction type, receipt, facility, account or customer id has no matching row, such
	''' as the -1 defaults, does not appear.
	''' </summary>
	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
		If filterArgs Is Nothing Then
			filterArgs = New EmptyContainerTransaction.FilterArguments
		End If
		Dim strSQL As String
		Dim strSQLExtras As String
		Dim sSqlWhere As String
		Select Case filterArgs.OptionalStringArgument
			Case ""
				strSQLExtras = ""
				' Each related id is returned next to its description under display headings such
				' as [Empty Bin Account] and [Type]; the transaction id appears twice, as [ID] and
				' [Ref].
				strSQL = "SELECT" _
				 & " [dbo].[EmptyContainerTransaction].EmptyContainerTransactionId AS [ID]" _
				 & ", [dbo].[EmptyContainerTransaction].EmptyContainerTransactionId AS [Ref]" _
				 & ", [dbo].[Supplier].SupplierId" _
				 & ", [dbo].[Supplier].SupplierDescription AS [Supplier]" _
				 & ", [dbo].[EmptyContainerAccount].EmptyContainerAccountId" _
				 & ", [dbo].[EmptyContainerAccount].EmptyContainerAccountDescription AS [Empty Bin Account]" _
				 & ", [dbo].[EmptyContainerType].EmptyContainerTypeId" _
				 & ", [dbo].[EmptyContainerType].EmptyContainerDescription AS [Empty Bin Type]" _
				 & ", [dbo].[EmptyContainerTransactionType].EmptyContainerTransactionTypeId" _
				 & ", [dbo].[EmptyContainerTransactionType].EmptyContainerTransactionTypeDescription AS [Type]" _
				 & ", [dbo].[InwardsReceipt].InwardsReceiptId" _
				 & ", [dbo].[InwardsReceipt].InwardsReceiptNumber AS [Inwards Receipt]" _
				 & ", [dbo].[Facility].FacilityId" _
				 & ", [dbo].[Facility].FacilityDescription AS [Facility]" _
				 & ", [dbo].[Customer].CustomerID As [CustomerId]" _
				 & ", [dbo].[Customer].CustomerDescription AS [Customer]" _
				 & ", [dbo].[EmptyContainerTransaction].Reference AS [Reference]" _
				 & ", [dbo].[EmptyContainerTransaction].TransactionProcessed AS [Transaction Processed]" _
				 & ", [dbo].[EmptyContainerTransaction].DeletedDate AS [Deleted Date]" _
				 & ", [dbo].[EmptyContainerTransaction].ConcurTimeStamp AS [Concur Time Stamp]" _
				 & ", [dbo].[EmptyContainerTransaction].TransactionDate AS [Transaction Date]" _
				 & ", [dbo].[EmptyContainerTransaction].Emailed AS [Emailed]" _
				 & ", [dbo].[EmptyContainerTransaction].Quantity AS [Quantity]" _
				 & " FROM [dbo].[EmptyContainerTransaction] " _
				 & " INNER JOIN dbo.[Supplier] ON [dbo].[EmptyContainerTransaction].[SupplierId] = dbo.[Supplier].[SupplierId]" _
				 & " INNER JOIN dbo.[EmptyContainerType] ON [dbo].[EmptyContainerTransaction].[EmptyContainerTypeId] = dbo.[EmptyContainerType].[EmptyContainerTypeId]" _
				 & " INNER JOIN dbo.[EmptyContainerTransactionType] ON [dbo].[EmptyContainerTransaction].[EmptyContainerTransactionTypeId] = dbo.[EmptyContainerTransactionType].[EmptyContainerTransactionTypeId]" _
				 & " INNER JOIN dbo.[InwardsReceipt] ON [dbo].[EmptyContainerTransaction].[InwardsReceiptId] = dbo.[InwardsReceipt].[InwardsReceiptId]" _
				 & " INNER JOIN dbo.[Facility] ON [dbo].[EmptyContainerTransaction].[FacilityId] = dbo.[Facility].[FacilityId]" _
				 & " INNER JOIN dbo.[EmptyContainerAccount] ON [dbo].[EmptyContainerTransaction].[EmptyContainerAccountId] = dbo.[EmptyContainerAccount].[EmptyContainerAccountId]" _
				 & " INNER JOIN dbo.[Customer] ON [dbo].[EmptyContainerTransaction].[CustomerId] = dbo.[Customer].[CustomerID]"
			Case Else
				Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select
		sSqlWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
		Return FetchList(filterArgs, strSQL, sSqlWhere, orderBySql, strSQLExtras)
	End Function

	''' <summary>
	''' Locally no fetch names are defined, so every call throws SystemException naming the fetch
	''' and the class; only the WCF path can return a DataSet.
	''' </summary>
	Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WCF_Client, ISystemArguments.ClientTypeIndex.WCF_Server
				Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
		End Select
		Select Case fetchName

			Case Else
				Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
		End Select
	End Function
	''' <summary>
	''' Same shape for named operations: locally every methodName is reported as unsupported through
	''' errmsg and a False return.
	''' </summary>
	Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WCF_Client, ISystemArguments.ClientTypeIndex.WCF_Server
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
		End Select
		Select Case methodName
			Case Else
				errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
				Return False
		End Select
	End Function
	''' <summary>
	''' The DataSet overload behaves the same way locally, returning False with the fetch name in
	''' errMsg.
	''' </summary>
	Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WCF_Client, ISystemArguments.ClientTypeIndex.WCF_Server
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
		End Select
		Select Case fetchName

			Case Else
				errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
				Return False
		End Select
	End Function
#Region "EmptyContainerTransactions Private Method As List(Of EmptyContainerTransaction)"
	''' <summary>
	''' Passes Nothing as the filter, unlike EmptyContainerTransactions(), which passes fresh
	''' FilterArguments with the default deleted-date parameter, so the rows returned rest on how
	''' CreateCommand treats a Nothing filter.
	''' </summary>
	Public Function ListAsEmptyContainerTransactions() As List(Of EmptyContainerTransaction)
		Return ListAsEmptyContainerTransactions(filterArgs:=Nothing)

	End Function
	''' <summary>
	''' Same query and row-to-object loop as the private EmptyContainerTransactions, but it returns
	''' the List itself, which callers can modify.
	''' </summary>
	Private Function ListAsEmptyContainerTransactions(ByVal filterArgs As IFilterArguments) As List(Of EmptyContainerTransaction)
		Dim MyList As New List(Of EmptyContainerTransaction)

		Dim datTable As DataTable, elem As EmptyContainerTransaction
		Dim datRow As DataRow
		Dim SQL As String
		SQL = "SELECT " _
		  & " EmptyContainerTransactionId" _
		  & ", SupplierId" _
		  & ", EmptyContainerTypeId" _
		  & ", EmptyContainerTransactionTypeId" _
		  & ", Quantity" _
		  & ", InwardsReceiptId" _
		  & ", DeletedDate" _
		  & ", CreatedDateTime" _
		  & ", ConcurTimeStamp" _
		  & ", TransactionDate" _
		  & ", Emailed" _
		  & ", FacilityId" _
		  & ", TransactionProcessed" _
		  & ", EmptyContainerAccountId" _
		  & ", CustomerId" _
		  & ", Reference" _
		  & " FROM [dbo].[EmptyContainerTransaction]"

		Dim sWhere As String = String.Empty
		Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, SQL, sWhere)
			datTable = Torvovia.Core.Data.ExecuteDataTable(Me.mSysArgs, mDbTransaction, cmd)
		End Using
		For Each datRow In datTable.Rows
			elem = New EmptyContainerTransaction(Me.mSysArgs, mDbTransaction)
			elem.OpenRecordByDataRow(datRow)
			MyList.Add(elem)
		Next
		Return MyList
	End Function
#End Region
#Region "By SupplierId"
	''' <summary>
	''' Each By helper builds two conditions, DeletedDate &gt;= deletedDate and the named column =
	''' value, and passes them to one of four readers: objects as IQueryable, a DataTable from
	''' LIST_SQL, a List of objects, or combo rows. Example: value 7 with cut-off d returns rows
	''' with SupplierId 7 whose DeletedDate is on or after d.
	''' </summary>
	Public Function EmptyContainerTransactionsBySupplierId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of EmptyContainerTransaction)
		Dim args As New EmptyContainerTransaction.FilterArguments
		With args
			.DeletedDate(">=") = deletedDate
			.SupplierId("=") = value
		End With
		Return EmptyContainerTransactions(args)
	End Function

	''' <summary>
	''' The DataTable form goes through ListAsDataTable, so on WCF clients these same conditions are
	''' sent to DalvaVanProvider instead of SQL.
	''' </summary>
	Public Function ListAsDataTableBySupplierId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
		Dim externalArgs As New EmptyContainerTransaction.FilterArguments
		With externalArgs
			.DeletedDate(">=") = deletedDate
			.SupplierId("=") = value
		End With
		Return Me.ListAsDataTable(externalArgs)
	End Function

	Public Function ListAsEmptyContainerTransactionsBySupplierId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of EmptyContainerTransaction)
		Dim args As New EmptyContainerTransaction.FilterArguments
		With args
			.DeletedDate(">=") = deletedDate
			.SupplierId("=") = value
		End With
		Return ListAsEmptyContainerTransactions(args)
	End Function


	''' <summary>
	''' Combo rows come from the LEFT OUTER JOIN query, so a supplier number with no Supplier row
	''' still appears, with a null description.
	''' </summary>
	Public Function FetchListForComboControlBySupplierId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
		Dim args As New EmptyContainerTransaction.FilterArguments
		With args
			.DeletedDate(">=") = deletedDate
			.SupplierId("=") = value
		End With
		Return FetchListForComboControl(args)
	End Function

#End Region
#Region "By EmptyContainerTypeId"
	''' <summary>
	''' Same four readers keyed on EmptyContainerTypeId, the column that, with the account id, seeds
	''' new balance rows.
	''' </summary>
	Public Function EmptyContainerTransactionsByEmptyContainerTypeId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of EmptyContainerTransaction)
		Dim args As New EmptyContainerTransaction.FilterArguments
		With args
			.DeletedDate(">=") = deletedDate
			.EmptyContainerTypeId("=") = value
		End With
		Return EmptyContainerTransactions(args)
	End Function

	Public Function ListAsDataTableByEmptyContainerTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
		Dim externalArgs As New EmptyContainerTransaction.FilterArguments
		With externalArgs
			.DeletedDate(">=") = deletedDate
			.EmptyContainerTypeId("=") = value
		End With
		Return Me.ListAsDataTable(externalArgs)
	End Function

	Public Function ListAsEmptyContainerTransactionsByEmptyContainerTypeId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of EmptyContainerTransaction)
		Dim args As New EmptyContainerTransaction.FilterArguments
		With args
			.DeletedDate(">=") = deletedDate
			.EmptyContainerTypeId("=") = value
		End With
		Return ListAsEmptyContainerTransactions(args)
	End Function


	Public Function FetchListForComboControlByEmptyContainerTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
		Dim args As New EmptyContainerTransaction.FilterArguments
		With args
			.DeletedDate(">=") = deletedDate
			.EmptyContainerTypeId("=") = value
		End With
		Return FetchListForComboControl(args)
	End Function

#End Region
#Region "By EmptyContainerTransactionTypeId"
	''' <summary>
	''' Same pattern keyed on EmptyContainerTransactionTypeId, the value that decides the sign in
	''' UpdateContainerBalance.
	''' </summary>
	Public Function EmptyContainerTransactionsByEmptyContainerTransactionTypeId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of EmptyContainerTransaction)
		Dim args As New EmptyContainerTransaction.FilterArguments
		With args
			.DeletedDate(">=") = deletedDate
			.EmptyContainerTransactionTypeId("=") = value
		End With
		Return EmptyContainerTransactions(args)
	End Function

	Public Function ListAsDataTableByEmptyContainerTransactionTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
		Dim externalArgs As New EmptyContainerTransaction.FilterArguments
		With externalArgs
			.DeletedDate(">=") = deletedDate
			.EmptyContainerTransactionTypeId("=") = value
		End With
		Return Me.ListAsDataTable(externalArgs)
	End Function

	Public Function ListAsEmptyContainerTransactionsByEmptyContainerTransactionTypeId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of EmptyContainerTransaction)
		Dim args As New EmptyContainerTransaction.FilterArguments
		With args
			.DeletedDate(">=") = deletedDate
			.EmptyContainerTransactionTypeId("=") = value
		End With
		Return ListAsEmptyContainerTransactions(args)
	End Function


	Public Function FetchListForComboControlByEmptyContainerTransactionTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
		Dim args As New EmptyContainerTransaction.FilterArguments
		With args
			.DeletedDate(">=") = deletedDate
			.EmptyContainerTransactionTypeId("=") = value
		End With
		Return FetchListForComboControl(args)
	End Function

#End Region
#Region "By InwardsReceiptId"
	''' <summary>
	''' Keyed on InwardsReceiptId; passing -1 matches transactions saved with AddNew's no-receipt
	''' value.
	''' </summary>
	Public Function EmptyContainerTransactionsByInwardsReceiptId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of EmptyContainerTransaction)
		Dim args As New EmptyContainerTransaction.FilterArguments
		With args
			.DeletedDate(">=") = deletedDate
			.InwardsReceiptId("=") = value
		End With
		Return EmptyContainerTransactions(args)
	End Function

	Public Function ListAsDataTableByInwardsReceiptId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
		Dim externalArgs As New EmptyContainerTransaction.FilterArguments
		With externalArgs
			.DeletedDate(">=") = deletedDate
			.InwardsReceiptId("=") = value
		End With
		Return Me.ListAsDataTable(externalArgs)
	End Function

	Public Function ListAsEmptyContainerTransactionsByInwardsReceiptId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of EmptyContainerTransaction)
		Dim args As New EmptyContainerTransaction.FilterArguments
		With args
			.DeletedDate(">=") = deletedDate
			.InwardsReceiptId("=") = value
		End With
		Return ListAsEmptyContainerTransactions(args)
	End Function


	Public Function FetchListForComboControlByInwardsReceiptId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
		Dim args As New EmptyContainerTransaction.FilterArguments
		With args
			.DeletedDate(">=") = deletedDate
			.InwardsReceiptId("=") = value
		End With
		Return FetchListForComboControl(args)
	End Function

#End Region
#Region "By DeletedDate"
	''' <summary>
	''' Only the DeletedDate &gt;= value condition is set, so value alone decides which rows come
	''' back by deleted date.
	''' </summary>
	Public Function EmptyContainerTransactionsByDeletedDate(ByVal value As Date) As IQueryable(Of EmptyContainerTransaction)
		Dim args As New EmptyContainerTransaction.FilterArguments
		With args
			.DeletedDate(">=") = value
		End With
		Return EmptyContainerTransactions(args)
	End Function

	Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
		Dim externalArgs As New EmptyContainerTransaction.FilterArguments
		With externalArgs
			.DeletedDate(">=") = value
		End With
		Return Me.ListAsDataTable(externalArgs)
	End Function

	Public Function ListAsEmptyContainerTransactionsByDeletedDate(ByVal value As Date) As List(Of EmptyContainerTransaction)
		Dim args As New EmptyContainerTransaction.FilterArguments
		With args
			.DeletedDate(">=") = value
		End With
		Return ListAsEmptyContainerTransactions(args)
	End Function


	Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
		Dim args As New EmptyContainerTransaction.FilterArguments
		With args
			.DeletedDate(">=") = value
		End With
		Return FetchListForComboControl(args)
	End Function

#End Region
#Region "By TransactionDate"
	''' <summary>
	''' TransactionDate is compared with "=", so value must match the stored date and time exactly;
	''' this column has only the DataTable and List readers.
	''' </summary>
	Public Function ListAsDataTableByTransactionDate(ByVal value As Date, ByVal deletedDate As Date) As DataTable
		Dim externalArgs As New EmptyContainerTransaction.FilterArguments
		With externalArgs
			.DeletedDate(">=") = deletedDate
			.TransactionDate("=") = value
		End With
		Return Me.ListAsDataTable(externalArgs)
	End Function

	Public Function ListAsEmptyContainerTransactionsByTransactionDate(ByVal value As Date, ByVal deletedDate As Date) As List(Of EmptyContainerTransaction)
		Dim args As New EmptyContainerTransaction.FilterArguments
		With args
			.DeletedDate(">=") = deletedDate
			.TransactionDate("=") = value
		End With
		Return ListAsEmptyContainerTransactions(args)
	End Function

#End Region
#Region "By Emailed"
	''' <summary>
	''' The flag columns Emailed and TransactionProcessed have only DataTable and List readers, each
	''' filtered on the flag plus the deleted-date cut-off.
	''' </summary>
	Public Function ListAsDataTableByEmailed(ByVal value As Boolean, ByVal deletedDate As Date) As DataTable
		Dim externalArgs As New EmptyContainerTransaction.FilterArguments
		With externalArgs
			.DeletedDate(">=") = deletedDate
			.Emailed("=") = value
		End With
		Return Me.ListAsDataTable(externalArgs)
	End Function

	Public Function ListAsEmptyContainerTransactionsByEmailed(ByVal value As Boolean, ByVal deletedDate As Date) As List(Of EmptyContainerTransaction)
		Dim args As New EmptyContainerTransaction.FilterArguments
		With args
			.DeletedDate(">=") = deletedDate
			.Emailed("=") = value
		End With
		Return ListAsEmptyContainerTransactions(args)
	End Function

#End Region
#Region "By FacilityId"
	''' <summary>
	''' Same four readers keyed on FacilityId.
	''' </summary>
	Public Function EmptyContainerTransactionsByFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of EmptyContainerTransaction)
		Dim args As New EmptyContainerTransaction.FilterArguments
		With args
			.DeletedDate(">=") = deletedDate
			.FacilityId("=") = value
		End With
		Return EmptyContainerTransactions(args)
	End Function

	Public Function ListAsDataTableByFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
		Dim externalArgs As New EmptyContainerTransaction.FilterArguments
		With externalArgs
			.DeletedDate(">=") = deletedDate
			.FacilityId("=") = value
		End With
		Return Me.ListAsDataTable(externalArgs)
	End Function

	Public Function ListAsEmptyContainerTransactionsByFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of EmptyContainerTransaction)
		Dim args As New EmptyContainerTransaction.FilterArguments
		With args
			.DeletedDate(">=") = deletedDate
			.FacilityId("=") = value
		End With
		Return ListAsEmptyContainerTransactions(args)
	End Function


	Public Function FetchListForComboControlByFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
		Dim args As New EmptyContainerTransaction.FilterArguments
		With args
			.DeletedDate(">=") = deletedDate
			.FacilityId("=") = value
		End With
		Return FetchListForComboControl(args)
	End Function

#End Region
#Region "By TransactionProcessed"
	Public Function ListAsDataTableByTransactionProcessed(ByVal value As Boolean, ByVal deletedDate As Date) As DataTable
		Dim externalArgs As New EmptyContainerTransaction.FilterArguments
		With externalArgs
			.DeletedDate(">=") = deletedDate
			.TransactionProcessed("=") = value
		End With
		Return Me.ListAsDataTable(externalArgs)
	End Function

	Public Function ListAsEmptyContainerTransactionsByTransactionProcessed(ByVal value As Boolean, ByVal deletedDate As Date) As List(Of EmptyContainerTransaction)
		Dim args As New EmptyContainerTransaction.FilterArguments
		With args
			.DeletedDate(">=") = deletedDate
			.TransactionProcessed("=") = value
		End With
		Return ListAsEmptyContainerTransactions(args)
	End Function

#End Region
#Region "By EmptyContainerAccountId"
	''' <summary>
	''' Keyed on the account id that UpdateContainerBalance copies into a new balance row.
	''' </summary>
	Public Function EmptyContainerTransactionsByEmptyContainerAccountId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of EmptyContainerTransaction)
		Dim args As New EmptyContainerTransaction.FilterArguments
		With args
			.DeletedDate(">=") = deletedDate
			.EmptyContainerAccountId("=") = value
		End With
		Return EmptyContainerTransactions(args)
	End Function

	Public Function ListAsDataTableByEmptyContainerAccountId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
		Dim externalArgs As New EmptyContainerTransaction.FilterArguments
		With externalArgs
			.DeletedDate(">=") = deletedDate
			.EmptyContainerAccountId("=") = value
		End With
		Return Me.ListAsDataTable(externalArgs)
	End Function

	Public Function ListAsEmptyContainerTransactionsByEmptyContainerAccountId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of EmptyContainerTransaction)
		Dim args As New EmptyContainerTransaction.FilterArguments
		With args
			.DeletedDate(">=") = deletedDate
			.EmptyContainerAccountId("=") = value
		End With
		Return ListAsEmptyContainerTransactions(args)
	End Function


	Public Function FetchListForComboControlByEmptyContainerAccountId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
		Dim args As New EmptyContainerTransaction.FilterArguments
		With args
			.DeletedDate(">=") = deletedDate
			.EmptyContainerAccountId("=") = value
		End With
		Return FetchListForComboControl(args)
	End Function

#End Region
#Region "By CustomerId"
	''' <summary>
	''' Same four readers keyed on CustomerId.
	''' </summary>
	Public Function EmptyContainerTransactionsByCustomerId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of EmptyContainerTransaction)
		Dim args As New EmptyContainerTransaction.FilterArguments
		With args
			.DeletedDate(">=") = deletedDate
			.CustomerId("=") = value
		End With
		Return EmptyContainerTransactions(args)
	End Function

	Public Function ListAsDataTableByCustomerId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
		Dim externalArgs As New EmptyContainerTransaction.FilterArguments
		With externalArgs
			.DeletedDate(">=") = deletedDate
			.CustomerId("=") = value
		End With
		Return Me.ListAsDataTable(externalArgs)
	End Function

	Public Function ListAsEmptyContainerTransactionsByCustomerId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of EmptyContainerTransaction)
		Dim args As New EmptyContainerTransaction.FilterArguments
		With args
			.DeletedDate(">=") = deletedDate
			.CustomerId("=") = value
		End With
		Return ListAsEmptyContainerTransactions(args)
	End Function


	Public Function FetchListForComboControlByCustomerId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
		Dim args As New EmptyContainerTransaction.FilterArguments
		With args
			.DeletedDate(">=") = deletedDate
			.CustomerId("=") = value
		End With
		Return FetchListForComboControl(args)
	End Function

#End Region
#Region "RecordCount"
#Region "By SupplierId"
	''' <summary>
	''' Each RecordCountBy method builds the same two conditions as the matching By readers and
	''' returns the base RecordCount for them.
	''' </summary>
	Public Function RecordCountBySupplierId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
		Dim args As New EmptyContainerTransaction.FilterArguments
		With args
			.DeletedDate(">=") = deletedDate
			.SupplierId("=") = value
		End With
		Return MyBase.RecordCount(args)
	End Function
#End Region
#Region "By EmptyContainerTypeId"
	Public Function RecordCountByEmptyContainerTypeId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
		Dim args As New EmptyContainerTransaction.FilterArguments
		With args
			.DeletedDate(">=") = deletedDate
			.EmptyContainerTypeId("=") = value
		End With
		Return MyBase.RecordCount(args)
	End Function
#End Region
#Region "By EmptyContainerTransactionTypeId"
	Public Function RecordCountByEmptyContainerTransactionTypeId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
		Dim args As New EmptyContainerTransaction.FilterArguments
		With args
			.DeletedDate(">=") = deletedDate
			.EmptyContainerTransactionTypeId("=") = value
		End With
		Return MyBase.RecordCount(args)
	End Function
#End Region
#Region "By InwardsReceiptId"
	Public Function RecordCountByInwardsReceiptId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
		Dim args As New EmptyContainerTransaction.FilterArguments
		With args
			.DeletedDate(">=") = deletedDate
			.InwardsReceiptId("=") = value
		End With
		Return MyBase.RecordCount(args)
	End Function
#End Region
#Region "By DeletedDate"
	''' <summary>
	''' Counts with only the DeletedDate &gt;= value condition.
	''' </summary>
	Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
		Dim args As New EmptyContainerTransaction.FilterArguments
		With args
			.DeletedDate(">=") = value
		End With
		Return MyBase.RecordCount(args)
	End Function
#End Region
#Region "By TransactionDate"
	''' <summary>
	''' Counts with an exact TransactionDate match, so the time of day must agree as well as the
	''' date.
	''' </summary>
	Public Function RecordCountByTransactionDate(ByVal value As Date, ByVal deletedDate As Date) As Integer
		Dim args As New EmptyContainerTransaction.FilterArguments
		With args
			.DeletedDate(">=") = deletedDate
			.TransactionDate("=") = value
		End With
		Return MyBase.RecordCount(args)
	End Function
#End Region
#Region "By Emailed"
	Public Function RecordCountByEmailed(ByVal value As Boolean, ByVal deletedDate As Date) As Integer
		Dim args As New EmptyContainerTransaction.FilterArguments
		With args
			.DeletedDate(">=") = deletedDate
			.Emailed("=") = value
		End With
		Return MyBase.RecordCount(args)
	End Function
#End Region
#Region "By FacilityId"
	Public Function RecordCountByFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
		Dim args As New EmptyContainerTransaction.FilterArguments
		With args
			.DeletedDate(">=") = deletedDate
			.FacilityId("=") = value
		End With
		Return MyBase.RecordCount(args)
	End Function
#End Region
#Region "By TransactionProcessed"
	Public Function RecordCountByTransactionProcessed(ByVal value As Boolean, ByVal deletedDate As Date) As Integer
		Dim args As New EmptyContainerTransaction.FilterArguments
		With args
			.DeletedDate(">=") = deletedDate
			.TransactionProcessed("=") = value
		End With
		Return MyBase.RecordCount(args)
	End Function
#End Region
#Region "By EmptyContainerAccountId"
	Public Function RecordCountByEmptyContainerAccountId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
		Dim args As New EmptyContainerTransaction.FilterArguments
		With args
			.DeletedDate(">=") = deletedDate
			.EmptyContainerAccountId("=") = value
		End With
		Return MyBase.RecordCount(args)
	End Function
#End Region
#Region "By CustomerId"
	Public Function RecordCountByCustomerId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
		Dim args As New EmptyContainerTransaction.FilterArguments
		With args
			.DeletedDate(">=") = deletedDate
			.CustomerId("=") = value
		End With
		Return MyBase.RecordCount(args)
	End Function
#End Region
#End Region
	''' <summary>
	''' Typed wrapper over BaseFilterArguments: each property's setter records a condition on one
	''' column of TABLE_NAME with the given operator and DbType, and its getter reads the recorded
	''' value back with a typed fallback such as 0 or Date.MinValue.
	''' </summary>
	Public Class FilterArguments
		Inherits BaseFilterArguments
		''' <summary>
		''' Id is the Default property, so args("=") = 5 sets an id condition; its operator has no
		''' default, unlike the other properties, which assume "=".
		''' </summary>
		Default Public Property Id(arithOperator As String) As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.EmptyContainerTransactionId, 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, FieldNames.EmptyContainerTransactionId, DbType.Int32, value, arithOperator)
			End Set
		End Property
		Public Property SupplierId(Optional arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(TABLE_NAME, EmptyContainerTransaction.FieldNames.SupplierId, 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, EmptyContainerTransaction.FieldNames.SupplierId, DbType.Int32, value, arithOperator)
			End Set
		End Property
		Public Property EmptyContainerTypeId(Optional arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(TABLE_NAME, EmptyContainerTransaction.FieldNames.EmptyContainerTypeId, 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, EmptyContainerTransaction.FieldNames.EmptyContainerTypeId, DbType.Int32, value, arithOperator)
			End Set
		End Property
		Public Property EmptyContainerTransactionTypeId(Optional arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(TABLE_NAME, EmptyContainerTransaction.FieldNames.EmptyContainerTransactionTypeId, 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, EmptyContainerTransaction.FieldNames.EmptyContainerTransactionTypeId, DbType.Int32, value, arithOperator)
			End Set
		End Property
		Public Property Quantity(Optional arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(TABLE_NAME, EmptyContainerTransaction.FieldNames.Quantity, 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, EmptyContainerTransaction.FieldNames.Quantity, DbType.Int32, value, arithOperator)
			End Set
		End Property
		Public Property InwardsReceiptId(Optional arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(TABLE_NAME, EmptyContainerTransaction.FieldNames.InwardsReceiptId, 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, EmptyContainerTransaction.FieldNames.InwardsReceiptId, DbType.Int32, value, arithOperator)
			End Set
		End Property
		Public Property DeletedDate(Optional arithOperator As String = "=") As Date
			Get
				Return Me.GetFilterValue(Of Date)(TABLE_NAME, EmptyContainerTransaction.FieldNames.DeletedDate, Date.MinValue)
			End Get
			Set(ByVal value As Date)
				SetFilter(TABLE_NAME, EmptyContainerTransaction.FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' Range helpers set a from/to pair on one date column in one call instead of two separate
		''' operator conditions.
		''' </summary>
		Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
			SetDateRange(TABLE_NAME, EmptyContainerTransaction.FieldNames.DeletedDate, fromDate, toDate)
		End Sub
		Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
			Get
				Return Me.GetFilterValue(Of Date)(TABLE_NAME, EmptyContainerTransaction.FieldNames.CreatedDateTime, Date.MinValue)
			End Get
			Set(ByVal value As Date)
				SetFilter(TABLE_NAME, EmptyContainerTransaction.FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
			End Set
		End Property
		Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
			SetDateRange(TABLE_NAME, EmptyContainerTransaction.FieldNames.CreatedDateTime, fromDate, toDate)
		End Sub
		''' <summary>
		''' The stamp condition is what lets IsTimeStampCurrent match both the id and the row
		''' version in one query.
		''' </summary>
		Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
			Get
				Return Me.GetFilterValue(Of Byte())(TABLE_NAME, EmptyContainerTransaction.FieldNames.ConcurTimeStamp, Nothing)
			End Get
			Set(ByVal value As Byte())
				SetFilter(TABLE_NAME, EmptyContainerTransaction.FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
			End Set
		End Property
		Public Property TransactionDate(Optional arithOperator As String = "=") As Date
			Get
				Return Me.GetFilterValue(Of Date)(TABLE_NAME, EmptyContainerTransaction.FieldNames.TransactionDate, Date.MinValue)
			End Get
			Set(ByVal value As Date)
				SetFilter(TABLE_NAME, EmptyContainerTransaction.FieldNames.TransactionDate, DbType.DateTime, value, arithOperator)
			End Set
		End Property
		Public Sub TransactionDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
			SetDateRange(TABLE_NAME, EmptyContainerTransaction.FieldNames.TransactionDate, fromDate, toDate)
		End Sub
		Public Property Emailed(Optional arithOperator As String = "=") As Boolean
			Get
				Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, EmptyContainerTransaction.FieldNames.Emailed, False)
			End Get
			Set(ByVal value As Boolean)
				SetFilter(TABLE_NAME, EmptyContainerTransaction.FieldNames.Emailed, DbType.Boolean, value, arithOperator)
			End Set
		End Property
		Public Property FacilityId(Optional arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(TABLE_NAME, EmptyContainerTransaction.FieldNames.FacilityId, 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, EmptyContainerTransaction.FieldNames.FacilityId, DbType.Int32, value, arithOperator)
			End Set
		End Property
		Public Property TransactionProcessed(Optional arithOperator As String = "=") As Boolean
			Get
				Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, EmptyContainerTransaction.FieldNames.TransactionProcessed, False)
			End Get
			Set(ByVal value As Boolean)
				SetFilter(TABLE_NAME, EmptyContainerTransaction.FieldNames.TransactionProcessed, DbType.Boolean, value, arithOperator)
			End Set
		End Property
		Public Property EmptyContainerAccountId(Optional arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(TABLE_NAME, EmptyContainerTransaction.FieldNames.EmptyContainerAccountId, 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, EmptyContainerTransaction.FieldNames.EmptyContainerAccountId, DbType.Int32, value, arithOperator)
			End Set
		End Property
		Public Property CustomerId(Optional arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(TABLE_NAME, EmptyContainerTransaction.FieldNames.CustomerId, 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, EmptyContainerTransaction.FieldNames.CustomerId, DbType.Int32, value, arithOperator)
			End Set
		End Property
		Public Property Reference(Optional arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(TABLE_NAME, EmptyContainerTransaction.FieldNames.Reference, "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, EmptyContainerTransaction.FieldNames.Reference, DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Every new instance starts with the default deleted-date parameter. OpenRecord,
		''' RecordExists, IsTimeStampCurrent and enforced deletes call ClearFilterParameters before
		''' adding their own conditions.
		''' </summary>
		Public Sub New()
			Me.AddDefaultDeletedDateParameter(TABLE_NAME, EmptyContainerTransaction.FieldNames.DeletedDate)
		End Sub
	End Class
	''' <summary>
	''' Column-name constants shared by the row definition, SQL text, filters and
	''' GetPropertysFieldName; Id and EmptyContainerTransactionId name the same column.
	''' </summary>
	Public Class FieldNames
		Public Const Id As String = "EmptyContainerTransactionId"
		Public Const EmptyContainerTransactionId As String = "EmptyContainerTransactionId"
		Public Const SupplierId As String = "SupplierId"
		Public Const EmptyContainerTypeId As String = "EmptyContainerTypeId"
		Public Const EmptyContainerTransactionTypeId As String = "EmptyContainerTransactionTypeId"
		Public Const Quantity As String = "Quantity"
		Public Const InwardsReceiptId As String = "InwardsReceiptId"
		Public Const DeletedDate As String = "DeletedDate"
		Public Const CreatedDateTime As String = "CreatedDateTime"
		Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
		Public Const TransactionDate As String = "TransactionDate"
		Public Const Emailed As String = "Emailed"
		Public Const FacilityId As String = "FacilityId"
		Public Const TransactionProcessed As String = "TransactionProcessed"
		Public Const EmptyContainerAccountId As String = "EmptyContainerAccountId"
		Public Const CustomerId As String = "CustomerId"
		Public Const Reference As String = "Reference"
		''' <summary>
		''' OpenRecordSelect and ToArray list the same sixteen columns in the order of
		''' mDataTableInit; a new column must be added to all three, to the insert and parameter
		''' code, to the list SELECTs and to GetPropertysFieldName.
		''' </summary>
		Public Const OpenRecordSelect As String = "SELECT  EmptyContainerTransactionId, SupplierId, EmptyContainerTypeId," _
			& " EmptyContainerTransactionTypeId, Quantity, InwardsReceiptId, DeletedDate, CreatedDateTime," _
			& " ConcurTimeStamp, TransactionDate," _
			& " Emailed, FacilityId, TransactionProcessed, EmptyContainerAccountId, CustomerId, Reference FROM [dbo].[EmptyContainerTransaction]"
		Public Shared Function ToArray() As String()
			Return {Id, EmptyContainerTransaction.FieldNames.SupplierId, EmptyContainerTypeId, EmptyContainerTransactionTypeId,
				  Quantity, InwardsReceiptId, DeletedDate, CreatedDateTime, ConcurTimeStamp,
				 TransactionDate, Emailed,
				  FacilityId, TransactionProcessed, EmptyContainerAccountId, CustomerId, Reference}
		End Function
	End Class
#End Region
End Class
