' Stores and edits default deduction rates, each one held for a supplier, a product and a
' deduction type, as soft-deletable rows of the SupplierProductDeductionDefault table. Each
' instance keeps one record in a single DataRow. WinForms and Internet clients route saves,
' deletes and lists through DalvaVanProvider. Other client types build SQL here and run it through
' the Torvovia.Core.Data helpers inside the instance's transaction. Updates rely on a
' ConcurTimeStamp value that is read back after each save and sent with the next one, and OldId
' tells an update which row to change. The nested FilterArguments class describes the rows that
' most list, count and delete calls act on.
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.Common
Imports System.Text
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel
Imports Torvovia.CoolstoreMap
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports dalvaVan = Torvovia.Core.Data

''' <summary>
''' Business object for one deduction-default row. Its fields live in mDataRow, built from the
''' columns declared in mDataTableInit, and are reached through typed properties. Related Supplier,
''' Product and DeductionType records load lazily from the three foreign-key IDs.
''' </summary>
<System.Runtime.Serialization.DataContract()>
Public Class SupplierProductDeductionDefault
	Inherits BaseBusinessClass

	''' <summary>
	''' SupplierID serves as the display column, the find member and the column in the unique
	''' description, so changing it changes all three.
	''' </summary>
	Public Const DISPLAY_FIELDNAME As String = "SupplierID"
	Public Const ClassNameToText As String = "Supplier Product Deduction Default"

	Public Const TABLE_NAME As String = "[dbo].[SupplierProductDeductionDefault]"
	''' <summary>
	''' Caches for the lazily loaded related records. Each is reopened only when its ID no longer
	''' matches the matching foreign-key column.
	''' </summary>
	Private _supplier As Supplier
	Private _product As Product
	Private _deductionType As DeductionType

	Public SkipDbUniquesness As Boolean

	''' <summary>
	''' Default list query for ListAsDataTable, used when filterArgs.OptionalStringArgument is
	''' empty. It returns the primary key and the raw supplier ID under the caption [Supplier].
	''' </summary>
	Private Const LIST_SQL As String = "SELECT SupplierProductDeductionDefaultID, SupplierID As [Supplier] FROM [dbo].[SupplierProductDeductionDefault]"
	Private Const LIST_SQL_ORDER_BY As String = " ORDER BY SupplierID"

	Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
		Return New FilterArguments
	End Function

	''' <summary>
	''' Turns a property's member name into its table column for filter expressions. Supplying
	''' "SupplierId" gives "SupplierID". Any other name, such as the Supplier navigation property,
	''' throws NotSupportedException.
	''' </summary>
	Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
		Select Case m.Name
			Case "ID"
				Return "SupplierProductDeductionDefaultID"
			Case "SupplierId"
				Return DISPLAY_FIELDNAME
			Case "ProductId"
				Return "ProductID"
			Case "DeductionTypeId"
				Return "DeductionTypeID"
			Case "Rate"
				Return "Rate"
			Case "DeletedDate"
				Return "DeletedDate"
			Case "CreatedDateTime"
				Return "CreatedDateTime"
			Case "ConcurTimeStamp"
				Return "ConcurTimeStamp"
			Case Else
				Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
		End Select
	End Function

	Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
		Get
			Return False
		End Get
	End Property

	Public Overrides Function ToString() As String
		Return UniqueDescription
	End Function

	''' <summary>
	''' Builds the text that ToString returns. Only the supplier ID goes into it, so for SupplierId
	''' 12 the result is "12".
	''' </summary>
	Public Overrides ReadOnly Property UniqueDescription() As String
		Get
			Dim sReturn As New StringBuilder
			'	Compile together the fields making up the unique
			'	description of the record and then if there are any fields
			'	joined by commas
			If sReturn.Length > 0 Then sReturn.Append(", ")
			sReturn.Append(SupplierId.ToString)

			Return sReturn.ToString
		End Get
	End Property

	Public Overrides ReadOnly Property FindMember() As String
		Get
			Return DISPLAY_FIELDNAME
		End Get
	End Property

	Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
		Get
			Return "SupplierProductDeductionDefaultID"
		End Get
	End Property

	Public Overrides ReadOnly Property ValueMember() As String
		Get
			Return "SupplierProductDeductionDefaultID"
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
	''' Reads the primary key from the row, giving 0 when the column holds DBNull. Setting Nothing
	''' or DBNull stores DBNull, which later reads back as 0.
	''' </summary>
	Public Overrides Property ID() As Object
		Get
			If IsDBNull(mDataRow("SupplierProductDeductionDefaultID")) Then
				Return 0
			Else
				Return mDataRow("SupplierProductDeductionDefaultID")
			End If
		End Get
		Set(ByVal value As Object)
			If value Is Nothing OrElse IsDBNull(value) Then
				mDataRow("SupplierProductDeductionDefaultID") = DBNull.Value
			Else
				mDataRow("SupplierProductDeductionDefaultID") = value
			End If
		End Set
	End Property

	<DisplayName("Supplier")>
	<RadPropertyKey("[dbo].[SupplierProductDeductionDefault]", "SupplierID")>
	<Required(ErrorMessage:="Supplier is required")>
	<UIHint("DDLSuppliers")>
	<RadListFilter(True, 0)>
	Public Property SupplierId() As Integer
		Get
			' Returns the stored column value as an Integer. A fresh row holds -1 here (see
			' mDataTableInit).
			Return mDataRow(DISPLAY_FIELDNAME)
		End Get
		Set(ByVal value As Integer)
			mDataRow(DISPLAY_FIELDNAME) = value
		End Set
	End Property

	''' <summary>
	''' Lazily loads the Supplier for SupplierId. On first use it makes an empty Supplier that
	''' shares this transaction. After that it reopens only when the cached ID differs, so repeated
	''' reads for supplier 7 reach the database once. An ID of -1 gives a blank new Supplier. If the
	''' open fails, the cache is cleared before ApplicationException is thrown, so the next read
	''' tries again.
	''' </summary>
	Public ReadOnly Property Supplier() As Supplier
		Get
			If _supplier Is Nothing Then
				_supplier = New Supplier(mSysArgs, mDbTransaction)
				_supplier.AddNew()
			End If
			With _supplier
				If CInt(.ID) <> SupplierId Then
					If (SupplierId = -1) Then
						.AddNew()
					Else
						Dim result As IMethodResult = .OpenRecord(SupplierId)
						If result.Result <> IMethodResult.MethodResultStatus.OK Then
							_supplier = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " &
								result.ErrorMessage)
						End If
					End If
				End If
			End With
			Return _supplier
		End Get
	End Property

	<DisplayName("Product")>
	<RadPropertyKey("[dbo].[SupplierProductDeductionDefault]", "ProductID")>
	<Required(ErrorMessage:="Product is required")>
	<UIHint("DDLProducts")>
	<RadListFilter(True, 0)>
	Public Property ProductId() As Integer
		Get
			Return mDataRow("ProductID")
		End Get
		Set(ByVal value As Integer)
			mDataRow("ProductID") = value
		End Set
	End Property

	''' <summary>
	''' Lazily loads the Product for ProductId and follows the same rules as Supplier: it is reused
	''' while the IDs match, -1 gives a blank record, and on a failed open the cache is cleared and
	''' ApplicationException is thrown.
	''' </summary>
	Public ReadOnly Property Product() As Product
		Get
			If _product Is Nothing Then
				_product = New Product(mSysArgs, mDbTransaction)
				_product.AddNew()
			End If
			With _product
				If CInt(.ID) <> ProductId Then
					If (ProductId = -1) Then
						.AddNew()
					Else
						Dim result As IMethodResult = .OpenRecord(ProductId)
						If result.Result <> IMethodResult.MethodResultStatus.OK Then
							_product = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " &
								result.ErrorMessage)
						End If
					End If
				End If
			End With
			Return _product
		End Get
	End Property

	<DisplayName("Deduction Type")>
	<RadPropertyKey("[dbo].[SupplierProductDeductionDefault]", "DeductionTypeID")>
	<Required(ErrorMessage:="Deduction Type is required")>
	<UIHint("DDLDeductionTypes")>
	<RadListFilter(True, 0)>
	Public Property DeductionTypeId() As Integer
		Get
			Return mDataRow("DeductionTypeID")
		End Get
		Set(ByVal value As Integer)
			mDataRow("DeductionTypeID") = value
		End Set
	End Property

	''' <summary>
	''' Lazily loads the DeductionType for DeductionTypeId under the same caching rules. A fresh row
	''' holds 0 here rather than -1, so the first read with no ID set goes to OpenRecord(0) unless
	''' the blank DeductionType already reports ID 0.
	''' </summary>
	Public ReadOnly Property DeductionType() As DeductionType
		Get
			If _deductionType Is Nothing Then
				_deductionType = New DeductionType(mSysArgs, mDbTransaction)
				_deductionType.AddNew()
			End If
			With _deductionType
				If CInt(.ID) <> DeductionTypeId Then
					If (DeductionTypeId = -1) Then
						.AddNew()
					Else
						Dim result As IMethodResult = .OpenRecord(DeductionTypeId)
						If result.Result <> IMethodResult.MethodResultStatus.OK Then
							_deductionType = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " &
								result.ErrorMessage)
						End If
					End If
				End If
			End With
			Return _deductionType
		End Get
	End Property

	<DisplayName("Rate")>
	<RadPropertyKey("[dbo].[SupplierProductDeductionDefault]", "Rate")>
	<StringLength(12)>
	<Required(ErrorMessage:="Rate is required")>
	Public Property Rate() As Decimal
		Get
			' Rate is stored as a Decimal column with a default of 0. The insert and update
			' parameters send it as DbType.Decimal.
			Return mDataRow("Rate")
		End Get
		Set(ByVal value As Decimal)
			mDataRow("Rate") = value
		End Set
	End Property

	<DisplayName("Deleted Date")>
	<RadPropertyKey("[dbo].[SupplierProductDeductionDefault]", "DeletedDate")>
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public Property DeletedDate() As Date
		Get
			' DeletedDate doubles as the soft-delete marker. A row counts as live while it holds
			' Constants.EmptyDateValue.
			Return mDataRow("DeletedDate")
		End Get
		Set(ByVal value As Date)
			' Assigning Nothing is turned into EmptyDateValue, which clears RecordIsDeleted. Any
			' other date sets RecordIsDeleted to True before the value is stored.
			If value = Nothing Then value = Torvovia.Interfaces.Constants.EmptyDateValue
			RecordIsDeleted = Not (value = Torvovia.Interfaces.Constants.EmptyDateValue)
			mDataRow("DeletedDate") = value
		End Set
	End Property

	<DisplayName("Created Date Time")>
	<RadPropertyKey("[dbo].[SupplierProductDeductionDefault]", "CreatedDateTime")>
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public ReadOnly Property CreatedDateTime() As Date
		Get
			' Gives Nothing (Date.MinValue) when the column is DBNull. Neither the insert nor the
			' update sends this column, so it changes only in the in-memory row.
			If IsDBNull(mDataRow("CreatedDateTime")) Then
				Return Nothing
			Else
				Return mDataRow("CreatedDateTime")
			End If
		End Get
	End Property

	<DisplayName("Concur Time Stamp")>
	<RadPropertyKey("[dbo].[SupplierProductDeductionDefault]", "ConcurTimeStamp")>
	<UIHint("HiddenInput")>
	Public Overrides Property ConcurTimeStamp() As Byte()
		Get
			' The concurrency token for optimistic updates. A fresh row holds Nothing. After each
			' successful save SaveRecord replaces it with the value the database returns.
			If IsDBNull(mDataRow("ConcurTimeStamp")) Then
				Return Nothing
			Else
				Return mDataRow("ConcurTimeStamp")
			End If
		End Get
		Set(ByVal value As Byte())
			mDataRow("ConcurTimeStamp") = value
		End Set
	End Property

	''' <summary>
	''' Starts a new record: a fresh DataRow from CreateDataRow, OldId 0, and the new flag set so
	''' that the next SaveRecord inserts. CreatedDateTime is stamped with the local clock, but the
	''' INSERT does not send it.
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
	''' Turns the loaded record into an unsaved copy. The field values stay and the key becomes 0,
	''' so the next SaveRecord runs an INSERT and the database assigns a new ID.
	''' </summary>
	Public Overrides Sub Clone()
		mbIsNew = True
		OldId = 0
		mDataRow("SupplierProductDeductionDefaultID") = 0
	End Sub

	Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
		Return MyBase.RecordExists(filterArgs)
	End Function

	''' <summary>
	''' A DBNull key returns False without a query. Any other value becomes an Id filter passed to
	''' the filter-based overload, which defers to the base class.
	''' </summary>
	Public Overrides Function RecordExists(ByVal value As Object) As Boolean
		If IsDBNull(value) Then
			Return False
		Else
			Dim filterArgs As New FilterArguments
			With filterArgs
				.ClearFilterParameters()
				.Id = value
				Return RecordExists(filterArgs)
			End With
		End If
	End Function

	''' <summary>
	''' Makes a blank row from a new instance's table, using this instance's system arguments and
	''' transaction, and lets the base class combine it with the caller's row over the FieldNames
	''' columns.
	''' </summary>
	Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
		Dim newDataRow As DataRow = (New SupplierProductDeductionDefault(mSysArgs, mDbTransaction)).mDataTable.NewRow
		InitDataRow(dataRow, newDataRow, FieldNames.ToArray)
	End Sub

	Public Function GetIdByCode(ByVal value As String) As Integer
		Return MyBase.GetIdByCode(Of Integer)(value)
	End Function

	Public Overrides Function GetFieldNames() As String()
		Return FieldNames.ToArray()
	End Function

	''' <summary>
	''' A key of 0 returns a Fail result at once, with no query. CInt throws when value is not
	''' numeric. Other keys become an Id filter and open through OpenRecordByFilterArguments.
	''' </summary>
	Public Overrides Function OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult
		If CInt(value) = 0 Then
			Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to open record where Id has not been specified.")
		Else
			Dim filterArgs As New FilterArguments
			With filterArgs
				.ClearFilterParameters()
				.Id = value
				Return OpenRecordByFilterArguments(filterArgs)
			End With
		End If
	End Function

	Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
		Return MyBase.OpenRecordByFilterArguments(filterArgs)
	End Function

	Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
		Return MyBase.SaveRecord()
	End Function

	''' <summary>
	''' WinForms and Internet clients hand the save to DalvaVanProvider. Every other client type runs
	''' the SQL directly in this order: validate, check the timestamp, skip if unchanged, execute,
	''' read outputs back, audit, accept.
	''' </summary>
	Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult
		Dim result As IMethodResult = New MethodResult
		Dim rowsAffected As Int32
		Dim errorMessage As String = ""
		Dim objEvent As IObjectEvents.zalbeRexAction
		If mbIsNew Then
			objEvent = IObjectEvents.zalbeRexAction.Add
		Else
			objEvent = IObjectEvents.zalbeRexAction.Update
		End If

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.Internet
				Dim Method As New MethodResult
				' The provider writes its error text into Method.ErrorMessage. Only a successful
				' provider save broadcasts, and then with the current ID.
				If mSysArgs.DalvaVanProvider.SaveRecordData(Me, Method.ErrorMessage) Then
					If broadCastEvents Then Broadcast(objEvent, ID)
					Method.Result = IMethodResult.MethodResultStatus.OK
				Else
					Method.Result = IMethodResult.MethodResultStatus.UnknownError
				End If
				Return Method
			Case Else
				' Cleared first so that the flag reports only whether this save hit a concurrency
				' miss.
				Me.ReOpenRequired = False
				Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
				' Adds a concurrency error when the stored timestamp no longer matches this row's.
				' Field errors and that error are returned together, before any SQL runs.
				ValidateRecordUsingDatabase(errors)

				If errors.Count > 0 Then
					Return New MethodResult(errors)
				End If

				' An unchanged record returns OK without a round trip, so saving twice in a row
				' runs a single statement.
				If HasChanges = False Then
					Return New MethodResult(IMethodResult.MethodResultStatus.OK)
				End If

				Try
					Dim dbCommand As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
					' The INSERT or UPDATE is the only data-changing statement in the batch, so
					' this count is 0 exactly when the UPDATE's WHERE on OldId and ConcurTimeStamp
					' matched nothing.
					rowsAffected = dalvaVan.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
					If rowsAffected = 0 Then
						'	Cannot find record, the data must have been changed by
						'	someone else
						Me.ReOpenRequired = True
						Return New MethodResult(IMethodResult.MethodResultStatus.RecordWasChanged)
					End If

					If mbIsNew Then
						' Only inserts read ReturnId, which the batch fills from SCOPE_IDENTITY().
						' An update keeps its existing key.
						mDataRow("SupplierProductDeductionDefaultID") = CInt(mDb.GetParameterValue(dbCommand, "ReturnId"))
					End If
					' The literal is never empty, so the new timestamp is always copied back.
					' Without it, the next update would send the old token and affect 0 rows.
					If "ConcurTimeStamp".Length > 0 Then mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(dbCommand, "ConcurTimeStamp")

					SaveRecordAudit(objEvent)

					' Marks the row as unchanged once the database has taken the values, after the
					' audit has run on them.
					mDataRow.AcceptChanges()
					If broadCastEvents Then Broadcast(objEvent, Me.ID)
					' OldId becomes the saved key, because CreateUpdateDbCommand targets OldId and
					' not the current ID column.
					OldId = Me.ID

					mbIsNew = False
					result.Result = IMethodResult.MethodResultStatus.OK

				Catch ex As Exception
					' Any exception in the save steps leaves mbIsNew and the row's pending changes
					' as they were, so a retry repeats the same INSERT or UPDATE.
					result = New MethodResult("Error Saving Supplier Product Deduction Default", ex)
				End Try

				Return result
		End Select
	End Function

	Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject,
		ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object,
		ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As Torvovia.Interfaces.IMethodResult
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.Internet
				Dim method As New MethodResult
				' The provider does the whole checked-list save. Its error text goes into
				' method.ErrorMessage, and a False return becomes UnknownError.
				If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId,
																checkedValues, unCheckedValues, optionalArgument, method.ErrorMessage) _
				Then
					method.Result = IMethodResult.MethodResultStatus.OK
				Else
					method.Result = IMethodResult.MethodResultStatus.UnknownError
				End If
				Return method
			Case Else
				Dim Id As Integer = CInt(parentId)
				Dim filterArgs As New FilterArguments
				With filterArgs
					Dim i As Integer
					Dim nCheckedId As Integer
					' For each checked value the filter is cleared and RecordExists is consulted.
					' When it finds nothing, a new blank row is added and saved without
					' broadcasting. The first failed save ends the method with that save's result.
					For i = 0 To checkedValues.Length - 1
						nCheckedId = CInt(checkedValues(i))
						.ClearFilterParameters()
						If Me.RecordExists(filterArgs) = False Then
							Me.AddNew()
							Dim saveMethod As IMethodResult = Me.SaveRecord(False)
							If saveMethod.Result <> IMethodResult.MethodResultStatus.OK Then Return saveMethod
						End If
					Next
					' Each unchecked value is used as a primary key. A matching record is deleted
					' with EnforceDelete set and warnings ignored, and the first failure is
					' returned. EnforceDelete stays True on this instance after the loop.
					For i = 0 To unCheckedValues.Length - 1
						nCheckedId = unCheckedValues(i)
						.ClearFilterParameters()
						.Id = nCheckedId
						If Me.RecordExists(filterArgs) Then
							EnforceDelete = True
							Dim deleteMethod As IMethodResult = Me.DeleteRecordsByFilterArguments(filterArgs,
								False, True)
							If deleteMethod.Result <> IMethodResult.MethodResultStatus.OK Then Return deleteMethod
						End If
					Next
				End With
				Return New MethodResult(IMethodResult.MethodResultStatus.OK)
		End Select
	End Function

	Public Overrides ReadOnly Property HasChanges() As Boolean
		Get
			Return MyBase.HasChanges
		End Get
	End Property

	''' <summary>
	''' The command text follows mbIsNew while the parameter directions follow bIsInsert. SaveRecord
	''' passes mbIsNew for both, so the two agree on that path.
	''' </summary>
	Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
		Dim myDbCommand As System.Data.Common.DbCommand
		If mbIsNew Then
			myDbCommand = CreateInsertDbCommand(myDb)
		Else
			myDbCommand = CreateUpdateDbCommand(myDb)
		End If
		SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

		Return myDbCommand
	End Function

	''' <summary>
	''' Inserts the four editable columns and DeletedDate, then in the same batch reads back the
	''' identity and the ConcurTimeStamp that the database set. Both come back through output
	''' parameters.
	''' </summary>
	Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
		Dim sSql As New StringBuilder

		sSql.Append("INSERT INTO [dbo].[SupplierProductDeductionDefault](")
		sSql.Append(DISPLAY_FIELDNAME)
		sSql.Append(", ProductID")
		sSql.Append(", DeductionTypeID")
		sSql.Append(", Rate")
		sSql.Append(", DeletedDate")
		sSql.Append(") VALUES(")
		sSql.Append(" @SupplierID")
		sSql.Append(", @ProductID")
		sSql.Append(", @DeductionTypeID")
		sSql.Append(", @Rate")
		sSql.Append(", @DeletedDate")
		' SCOPE_IDENTITY() returns the identity made by this batch's own INSERT, so another
		' session's insert cannot change the ReturnId read here.
		sSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[SupplierProductDeductionDefault] WHERE SupplierProductDeductionDefaultID= SCOPE_IDENTITY()")

		Return myDb.GetSqlStringCommand(sSql.ToString)
	End Function

	''' <summary>
	''' The column list comes from the base class's SaveRecordUpdateSQLGet. The WHERE clause needs
	''' both the original key (OldId) and the last-read timestamp, so a row changed elsewhere
	''' matches nothing and the save reports RecordWasChanged.
	''' </summary>
	Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
		Dim dbCommand As System.Data.Common.DbCommand
		Dim sSql As New StringBuilder
		sSql.Append("UPDATE [dbo].[SupplierProductDeductionDefault] SET ")
		sSql.Append(SaveRecordUpdateSQLGet)
		sSql.Append(" WHERE SupplierProductDeductionDefaultID = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
		' The trailing SELECT runs even when the UPDATE matched nothing. ReturnId echoes @WhereId
		' and the timestamp is re-read by key.
		sSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[SupplierProductDeductionDefault] WHERE SupplierProductDeductionDefaultID=@WhereId")
		dbCommand = myDb.GetSqlStringCommand(sSql.ToString)

		myDb.AddInParameter(dbCommand, "WhereId", DbType.Int32, OldId)

		Return dbCommand
	End Function

	Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database,
		ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)

		' One parameter per column, named to match the @ placeholders in both the INSERT and the
		' UPDATE text.
		myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, SupplierId)
		myDb.AddInParameter(myDbCommand, "ProductID", DbType.Int32, ProductId)
		myDb.AddInParameter(myDbCommand, "DeductionTypeID", DbType.Int32, DeductionTypeId)
		myDb.AddInParameter(myDbCommand, "Rate", DbType.Decimal, Rate)
		myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
		' The timestamp parameter is added on SqlCommand directly, with SqlDbType.Binary and size
		' 14, so the command must be a SqlCommand. Any other command type makes the cast throw
		' InvalidCastException.
		Dim sqlParam As System.Data.SqlClient.SqlParameter =
			CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.
				Add("@ConcurTimeStamp", System.Data.SqlDbType.Binary, 14)
		' An insert has no token to send, so the parameter is output-only. An update sends the
		' current token for the WHERE clause and receives the new one through the same parameter.
		If bIsInsert Then
			sqlParam.Direction = ParameterDirection.Output
		Else
			sqlParam.Direction = ParameterDirection.InputOutput
			sqlParam.Value = ConcurTimeStamp
		End If
		myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
	End Sub

	''' <summary>
	''' Runs the database check that SaveRecord performs after ValidateRecord. A stale timestamp
	''' adds a ConcurTimeStamp error with the shared concurrency message.
	''' </summary>
	Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
		If IsTimeStampCurrent() = False Then
			errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
		End If
	End Sub

	Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

	''' <summary>
	''' The check looks for the stored row by OldId, together with the ConcurTimeStamp held in this
	''' row, and leaves the comparison to the base overload.
	''' </summary>
	Public Overrides Function IsTimeStampCurrent() As Boolean
		If "ConcurTimeStamp".Length = 0 Then Return True
		Dim filterArgs As New FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.Id = OldId
			.ConcurTimeStamp = Me.ConcurTimeStamp
			Return IsTimeStampCurrent(filterArgs)
		End With
	End Function

	''' <summary>
	''' Deleting key 0 fails at once. Provider clients pass EnforceDelete through. Other clients
	''' open the record, treat an already-deleted row as done, check DeleteRecordOK, delete children
	''' and then issue the delete command.
	''' </summary>
	Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
		If value.Equals(0) Then
			Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to delete " & ClassNameAsWords & " & record where SupplierProductDeductionDefaultID has not been specified.")
		Else
			Dim result As IMethodResult
			Select Case mSysArgs.ClientType
				' The provider reports success or failure. Only success broadcasts the Delete
				' event with the caller's key.
				Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.Internet
					result = New MethodResult
					If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
						If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
						result.Result = IMethodResult.MethodResultStatus.OK
					Else
						result.Result = IMethodResult.MethodResultStatus.UnknownError
					End If
					Return result
				Case Else
					Try
						' Opening the record also loads its DeletedDate into this instance's row,
						' which the next test reads.
						result = OpenRecord(value)
						'	Is this record waiting to be deleted?
						If result.Result = IMethodResult.MethodResultStatus.OK AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
							'	Yes - Record already deleted
							Return New MethodResult(IMethodResult.MethodResultStatus.OK)
						End If

						'	Was the error because it could not find the record?
						If result.Result <> IMethodResult.MethodResultStatus.OK Then
							'	Cannot find record so most likely record must have been
							'	deleted by another user
							Return result
						End If

						'	Check it is ok to delete
						result = DeleteRecordOK(value, True)
						' A veto from DeleteRecordOK stops the delete before any child or row is
						' touched.
						If result.Result <> IMethodResult.MethodResultStatus.OK Then Return result

						'	Delete child records
						result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
						' Child records are deleted before the parent row, so a failure there
						' leaves the parent in place.
						If result.Result <> IMethodResult.MethodResultStatus.OK Then Return result

						'	Delete this record
						Dim filterArgs As New FilterArguments
						With filterArgs
							.ClearFilterParameters()
							.Id = value
							' The command comes from the base class's CreateDeleteDbCommand for
							' the Id filter. Its row count is not checked.
							Using dbCommand As System.Data.Common.DbCommand = CreateDeleteDbCommand(filterArgs)
								dalvaVan.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
							End Using
						End With

						'	Remember record has been deleted
						Me.RecordIsDeleted = True
						DeleteRecordAudit()
						If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)

						Return New MethodResult(IMethodResult.MethodResultStatus.OK)
					Catch ex As Exception
						If TypeOf ex Is System.Data.SqlClient.SqlException Then
							'	Convert SqlException Number into something more readable
							Dim sqlEx As System.Data.SqlClient.SqlException = CType(ex, System.Data.SqlClient.SqlException)
							' SQL Server error number 547 is passed to
							' CreateForeignKeyConstraintErrorMessage to build the message. Every
							' other exception gives a generic message with the original text.
							If sqlEx.Number = 547 Then
								Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
							End If
						End If
						Return New MethodResult("Error Deleting 'Supplier Product Deduction Default' Record: " & ex.Message,
							ex)
					End Try
			End Select
		End If
	End Function

	''' <summary>
	''' Starts from a Fail result. On the direct branch nothing fills the error or warning text
	''' before it is tested. With ignoreWarnings a new OK result is returned. Otherwise a warning
	''' keeps the Fail result, and with none the result is switched to OK.
	''' </summary>
	Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
		Dim method As New MethodResult(IMethodResult.MethodResultStatus.Fail)
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.Internet
				If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, method.ErrorMessage, method.WarningMessage,
														   ignoreWarnings) Then
					method.Result = IMethodResult.MethodResultStatus.OK
				Else
					method.Result = IMethodResult.MethodResultStatus.Fail
				End If
				Return method
			Case Else
				Dim s As String = Me.ClassNameAsWords
				If Len(method.ErrorMessage) > 0 Then
					Return method
				Else
					If ignoreWarnings Then
						Return New MethodResult(IMethodResult.MethodResultStatus.OK)
					Else
						If Len(method.WarningMessage) > 0 Then
							Return method
						Else
							method.Result = IMethodResult.MethodResultStatus.OK
							Return method
						End If
					End If
				End If
		End Select
	End Function

	''' <summary>
	''' Passes a new instance of this class, built from mSysArgs alone, to the base overload, which
	''' performs the deletes.
	''' </summary>
	Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As Torvovia.Interfaces.IMethodResult
		Return DeleteRecordsByIds(New SupplierProductDeductionDefault(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
	End Function

	''' <summary>
	''' Deletes using only what a new FilterArguments holds, which is the default deleted-date
	''' parameter added by its constructor. It does not broadcast and does not ignore warnings.
	''' </summary>
	Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult
		Dim filterArgs As New FilterArguments
		Return DeleteRecordsByFilterArguments(filterArgs, False, False)
	End Function

	''' <summary>
	''' This record type has no child records to delete, so the result is always OK.
	''' </summary>
	Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean,
												ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
		Try
			Return New MethodResult(IMethodResult.MethodResultStatus.OK)
		Catch ex As Exception
			Return New MethodResult("Error deleting child records for Supplier Product Deduction Default",
							 ex)
		End Try
	End Function

	''' <summary>
	''' Filters for the DeleteRecordsBy helpers. Only when EnforceDelete is set are the parameters
	''' cleared after construction. Otherwise the constructor's default deleted-date parameter stays
	''' in the filter.
	''' </summary>
	Private Function GetDeleteFilterArguments() As FilterArguments
		Dim FilterArgs As New FilterArguments
		If EnforceDelete Then
			FilterArgs.ClearFilterParameters()
		End If
		Return FilterArgs
	End Function

	''' <summary>
	''' Deletes every row for one supplier that the filter from GetDeleteFilterArguments matches.
	''' </summary>
	Public Function DeleteRecordsBySupplierId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean,
											  ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
		Dim FilterArgs As FilterArguments = GetDeleteFilterArguments()
		With FilterArgs
			.SupplierId = value
			Return DeleteRecordsByFilterArguments(FilterArgs, bBroadCastEvents, bIgnoreWarnings)
		End With
	End Function

	Public Function DeleteRecordsByProductId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean,
											 ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
		Dim FilterArgs As FilterArguments = GetDeleteFilterArguments()
		With FilterArgs
			.ProductId = value
			Return DeleteRecordsByFilterArguments(FilterArgs, bBroadCastEvents, bIgnoreWarnings)
		End With
	End Function

	Public Function DeleteRecordsByDeductionTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean,
												   ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
		Dim FilterArgs As FilterArguments = GetDeleteFilterArguments()
		With FilterArgs
			.DeductionTypeId = value
			Return DeleteRecordsByFilterArguments(FilterArgs, bBroadCastEvents, bIgnoreWarnings)
		End With
	End Function

	''' <summary>
	''' Reactivates through a separate instance: it opens the record by key, clears DeletedDate and
	''' saves, and throws ApplicationException if either step fails. This instance's own row is not
	''' changed.
	''' </summary>
	Public Overrides Sub ReActivateRecord(ByVal value As Object)
		If "DeletedDate".Length = 0 Then Exit Sub
		Dim method As IMethodResult

		'	Re-Activate Parent
		Dim record As New SupplierProductDeductionDefault(mSysArgs, mDbTransaction)
		method = record.OpenRecord(value)
		If method.Result <> IMethodResult.MethodResultStatus.OK Then
			Throw New ApplicationException(method.ErrorMessage)
		End If

		Dim originalDeletedDate As Date
		' The child cutoff is one minute before the parent's deletion time. A parent deleted at
		' 10:30 passes 10:29 to ReActivateChildRecords.
		originalDeletedDate = record.DeletedDate.AddMinutes(-1)
		record.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
		method = record.SaveRecord()
		If method.Result <> IMethodResult.MethodResultStatus.OK Then
			Throw New ApplicationException(method.ErrorMessage)
		End If

		'	RE-ACTIVATE CHILDREN
		ReActivateChildRecords(value, originalDeletedDate)
	End Sub

	''' <summary>
	''' Has an empty body, since no child records are reactivated for this type.
	''' </summary>
	Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

	End Sub

	Public Function SupplierProductDeductionDefaults() As IQueryable(Of SupplierProductDeductionDefault)
		Return SupplierProductDeductionDefaults(New FilterArguments)
	End Function

	''' <summary>
	''' Runs the full-column select for the filter and loads each row into its own instance through
	''' OpenRecordByDataRow, sharing this transaction. The array is wrapped with AsQueryable, so any
	''' further query runs in memory over the loaded objects.
	''' </summary>
	Private Function SupplierProductDeductionDefaults(ByVal filterArgs As IFilterArguments) As IQueryable(Of SupplierProductDeductionDefault)
		Dim ReturnArray As New List(Of SupplierProductDeductionDefault)
		Dim dataTable As DataTable
		Dim objSupplierProductDeductionDefault As SupplierProductDeductionDefault
		Dim whereFromArrayList As String = String.Empty
		Dim openRecordSelectSql As String = "SELECT " & " SupplierProductDeductionDefaultID" & ", SupplierID" & ", ProductID" & ", DeductionTypeID" & ", Rate" & ", DeletedDate" & ", CreatedDateTime" & ", ConcurTimeStamp" & " FROM [dbo].[SupplierProductDeductionDefault]"
		Using dbCommand As System.Data.Common.DbCommand =
		  dalvaVan.CreateCommand(mDb, mDbTransaction, filterArgs, openRecordSelectSql, whereFromArrayList)
			dataTable = dalvaVan.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
		End Using
		For Each datRow As DataRow In dataTable.Rows
			objSupplierProductDeductionDefault = New SupplierProductDeductionDefault(mSysArgs, mDbTransaction)
			objSupplierProductDeductionDefault.OpenRecordByDataRow(datRow)
			ReturnArray.Add(objSupplierProductDeductionDefault)
		Next
		Return ReturnArray.ToArray.AsQueryable
	End Function

	Public Overrides Function ListAsDataTable() As DataTable
		Return ListAsDataTable(New FilterArguments)
	End Function

	Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
		Dim returnValue As DataTable
		Select Case mSysArgs.ClientType
			' Provider clients get the list from DalvaVanProvider. The local SQL and the
			' OptionalStringArgument check below apply only to other client types.
			Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.Internet
				returnValue = mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
			Case Else

				Dim sSql As String
				Dim sOrderBy As String
				Dim sFrom As String
				Dim sWhereFromArrayList As String
				' A Nothing string equals "" in a Select Case, so an unset OptionalStringArgument takes
				' the first case. Any other value throws.
				Select Case filterArgs.OptionalStringArgument
					Case ""
						sSql = LIST_SQL
						sOrderBy = LIST_SQL_ORDER_BY
						sFrom = ""
					Case Else
						Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
				End Select

				' The WHERE text comes from the filter's parameters, including the default
				' deleted-date one unless the caller cleared it.
				sWhereFromArrayList = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
				Using dbCommand As System.Data.Common.DbCommand = dalvaVan.CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sWhereFromArrayList, sOrderBy, sFrom)
					returnValue = dalvaVan.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
				End Using
		End Select
		Return returnValue
	End Function

	Public Overrides Function FetchListForComboControl() As DataTable
		Return FetchListForComboControl(New FilterArguments)
	End Function

	''' <summary>
	''' Builds the ID-and-caption list for combo controls. The LEFT OUTER JOIN keeps rows whose
	''' SupplierID has no Supplier row, such as -1, and shows their caption as NULL. Rows are sorted
	''' by supplier description.
	''' </summary>
	Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
		Dim sSelect, sOrderBy, sFrom, sWhere As String
		Select Case filterArgs.OptionalStringArgument
			Case ""
				sFrom = ""
				sOrderBy = ""
				sSelect = "SELECT " &
					" [dbo].[SupplierProductDeductionDefault].SupplierProductDeductionDefaultID As [ID]" &
					", [dbo].[Supplier].SupplierDescription AS [Supplier]" &
					" FROM [dbo].[SupplierProductDeductionDefault] " &
					" LEFT OUTER JOIN [dbo].[Supplier]" &
					" ON [dbo].[SupplierProductDeductionDefault].SupplierID = [dbo].[Supplier].SupplierId"
				sOrderBy = " ORDER BY dbo.Supplier.SupplierDescription ASC"
			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select
		sWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
		Return FetchListForComboControl(filterArgs, sSelect, sWhere, sOrderBy, sFrom)
	End Function

	''' <summary>
	''' Decides whether the row is unique within the given table over the columns that
	''' GetMappedFieldNames returns, starting from an empty array.
	''' </summary>
	Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
		Dim sUniqueFieldsSql(-1) As String
		sUniqueFieldsSql = GetMappedFieldNames(sUniqueFieldsSql)
		Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, sUniqueFieldsSql)
	End Function

	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
		Dim orderBySql As String = String.Empty
		Return FetchList(filterArgs, orderBySql)
	End Function

	''' <summary>
	''' A Nothing filter becomes a new FilterArguments, which carries the default deleted-date
	''' parameter. The INNER JOINs leave out rows whose SupplierID, ProductID or DeductionTypeID has
	''' no match in its table, so a row with ID -1 appears here only if a matching row with key -1
	''' exists.
	''' </summary>
	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
		If (filterArgs Is Nothing) Then filterArgs = New FilterArguments
		Dim selectSql As String
		Dim fromSql As String
		Dim whereFromArrayList As String
		Select Case filterArgs.OptionalStringArgument
			Case ""
				selectSql = "SELECT [dbo].[SupplierProductDeductionDefault].SupplierProductDeductionDefaultID AS [ID]" &
				", [dbo].[Supplier].SupplierId, [dbo].[Supplier].SupplierDescription AS [Supplier]" &
				", [dbo].[Product].ProductId, [dbo].[Product].ProductDescription AS [Product]" &
				", [dbo].[DeductionType].DeductionTypeID, [dbo].[DeductionType].DeductionTypeDescription AS [Deduction Type]" &
				", [dbo].[SupplierProductDeductionDefault].Rate AS [Rate]" &
				", [dbo].[SupplierProductDeductionDefault].DeletedDate AS [Deleted Date]" &
				", [dbo].[SupplierProductDeductionDefault].ConcurTimeStamp AS [Concur Time Stamp]" &
				" FROM [dbo].[SupplierProductDeductionDefault] " &
				" INNER JOIN dbo.[Supplier] ON [dbo].[SupplierProductDeductionDefault].[SupplierID] = dbo.[Supplier].[SupplierId]" &
				" INNER JOIN dbo.[Product] ON [dbo].[SupplierProductDeductionDefault].[ProductID] = dbo.[Product].[ProductId]" &
				" INNER JOIN dbo.[DeductionType] ON [dbo].[SupplierProductDeductionDefault].[DeductionTypeID] = dbo.[DeductionType].[DeductionTypeID]"
				fromSql = ""
			Case Else
				Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select
		whereFromArrayList = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
		Return FetchList(filterArgs, selectSql, whereFromArrayList, orderBySql, fromSql)
	End Function
	''' <summary>
	''' Only provider clients can fetch named datasets. On the direct branch every fetchName throws
	''' SystemException.
	''' </summary>
	Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataSet
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.Internet
				Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
			Case Else
				Select Case fetchName
					Case Else
						Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
				End Select
		End Select
	End Function

	''' <summary>
	''' On the direct branch no operation names are known: every call sets errmsg and returns False.
	''' </summary>
	Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.Internet
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
			Case Else
				Select Case methodName
					Case Else
						errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
						Return False
				End Select
		End Select
	End Function

	''' <summary>
	''' Same as the string overload: provider clients are forwarded, and every other call fails with
	''' a message in errMsg.
	''' </summary>
	Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet,
													  ByRef errMsg As String) As Boolean
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.Internet
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
			Case Else
				Select Case fetchName
					Case Else
						errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
						Return False
				End Select
		End Select
	End Function

	Public Function ListAsSupplierProductDeductionDefaults() As List(Of SupplierProductDeductionDefault)
		Return ListAsSupplierProductDeductionDefaults(Nothing)
	End Function

	''' <summary>
	''' Loads the same rows as the IQueryable version but returns the List itself. The public
	''' overload passes Nothing as the filter.
	''' </summary>
	Private Function ListAsSupplierProductDeductionDefaults(ByVal filterArgs As IFilterArguments) As List(Of SupplierProductDeductionDefault)
		Dim ReturnArray As New List(Of SupplierProductDeductionDefault)
		Dim dataTable As DataTable
		Dim objSupplierProductDeductionDefault As SupplierProductDeductionDefault
		Dim whereFromArrayList As String = String.Empty
		Dim openRecordSelectSql As String = "SELECT " & " SupplierProductDeductionDefaultID" & ", SupplierID" & ", ProductID" & ", DeductionTypeID" & ", Rate" & ", DeletedDate" & ", CreatedDateTime" & ", ConcurTimeStamp" & " FROM [dbo].[SupplierProductDeductionDefault]"
		Using dbCommand As System.Data.Common.DbCommand =
		  dalvaVan.CreateCommand(mDb, mDbTransaction, filterArgs, openRecordSelectSql, whereFromArrayList)
			dataTable = dalvaVan.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
		End Using
		For Each datRow As DataRow In dataTable.Rows
			objSupplierProductDeductionDefault = New SupplierProductDeductionDefault(mSysArgs, mDbTransaction)
			objSupplierProductDeductionDefault.OpenRecordByDataRow(datRow)
			ReturnArray.Add(objSupplierProductDeductionDefault)
		Next
		Return ReturnArray
	End Function

	''' <summary>
	''' Each By helper below sets DeletedDate with the "&gt;=" operator together with one key
	''' column, so only rows deleted on or after the given date are matched for that key.
	''' </summary>
	Public Function SupplierProductDeductionDefaultsBySupplierId(ByVal value As Integer, ByVal deletedDate As Date) _
		As IQueryable(Of SupplierProductDeductionDefault)
		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.SupplierId = value
			Return SupplierProductDeductionDefaults(filterArgs)
		End With
	End Function

	Public Function ListAsDataTableBySupplierId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.SupplierId = value
			Return ListAsDataTable(filterArgs)
		End With
	End Function

	Public Function ListAsSupplierProductDeductionDefaultsBySupplierId(ByVal value As Integer, ByVal deletedDate As Date) _
		As List(Of SupplierProductDeductionDefault)
		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.SupplierId = value
			Return ListAsSupplierProductDeductionDefaults(filterArgs)
		End With
	End Function

	Public Function FetchListForComboControlBySupplierId(ByVal value As Integer, ByVal deletedDate As Date) _
		As DataTable
		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.SupplierId = value
			Return FetchListForComboControl(filterArgs)
		End With
	End Function

	Public Function SupplierProductDeductionDefaultsByProductId(ByVal value As Integer, ByVal deletedDate As Date) _
		As IQueryable(Of SupplierProductDeductionDefault)
		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.ProductId = value
			Return SupplierProductDeductionDefaults(filterArgs)
		End With
	End Function

	Public Function ListAsDataTableByProductId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.ProductId = value
			Return ListAsDataTable(filterArgs)
		End With
	End Function

	Public Function ListAsSupplierProductDeductionDefaultsByProductId(ByVal value As Integer, ByVal deletedDate As Date) _
		As List(Of SupplierProductDeductionDefault)
		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.ProductId = value
			Return ListAsSupplierProductDeductionDefaults(filterArgs)
		End With
	End Function

	Public Function FetchListForComboControlByProductId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.ProductId = value
			Return FetchListForComboControl(filterArgs)
		End With
	End Function

	Public Function SupplierProductDeductionDefaultsByDeductionTypeId(ByVal value As Integer,
																	  ByVal deletedDate As Date) _
		As IQueryable(Of SupplierProductDeductionDefault)
		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.DeductionTypeId = value
			Return SupplierProductDeductionDefaults(filterArgs)
		End With
	End Function

	Public Function ListAsDataTableByDeductionTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.DeductionTypeId = value
			Return ListAsDataTable(filterArgs)
		End With
	End Function

	Public Function ListAsSupplierProductDeductionDefaultsByDeductionTypeId(ByVal value As Integer,
																			ByVal deletedDate As Date) As _
		List(Of SupplierProductDeductionDefault)
		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.DeductionTypeId = value
			Return ListAsSupplierProductDeductionDefaults(filterArgs)
		End With
	End Function

	Public Function FetchListForComboControlByDeductionTypeId(ByVal value As Integer, ByVal deletedDate As Date) _
		As DataTable
		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.DeductionTypeId = value
			Return FetchListForComboControl(filterArgs)
		End With
	End Function

	''' <summary>
	''' Filters on deletion date alone. With value = Now it matches rows whose DeletedDate is Now or
	''' later.
	''' </summary>
	Public Function SupplierProductDeductionDefaultsByDeletedDate(ByVal value As Date) _
		As IQueryable(Of SupplierProductDeductionDefault)
		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = value
			Return SupplierProductDeductionDefaults(filterArgs)
		End With
	End Function

	Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = value
			Return ListAsDataTable(filterArgs)
		End With
	End Function

	Public Function ListAsSupplierProductDeductionDefaultsByDeletedDate(ByVal value As Date) _
		As List(Of SupplierProductDeductionDefault)
		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = value
			Return ListAsSupplierProductDeductionDefaults(filterArgs)
		End With
	End Function

	Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = value
			Return FetchListForComboControl(filterArgs)
		End With
	End Function

	''' <summary>
	''' Counts instead of loading. The base RecordCount runs the same supplier and deleted-date
	''' filter as the list helpers above.
	''' </summary>
	Public Function RecordCountBySupplierId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.SupplierId = value
			Return RecordCount(filterArgs)
		End With
	End Function

	Public Function RecordCountByProductId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.ProductId = value
			Return RecordCount(filterArgs)
		End With
	End Function

	Public Function RecordCountByDeductionTypeId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.DeductionTypeId = value
			Return RecordCount(filterArgs)
		End With
	End Function

	Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = value
			Return RecordCount(filterArgs)
		End With
	End Function

	''' <summary>
	''' Every constructor passes its arguments to the base class. NewCommon below is then where this
	''' class sets its own defaults.
	''' </summary>
	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
		MyBase.New(sysArgs)
	End Sub

	Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
		MyBase.New(transaction)
	End Sub

	Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
		MyBase.New(sysArgs, transaction)
	End Sub

	''' <summary>
	''' Calls the base class first, then sets the caption used in error messages and turns on
	''' deleted-date handling for this type.
	''' </summary>
	Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
		MyBase.NewCommon(sysArgs, transaction) 'Pass transaction to the base class too
		ClassNameAsWords = ClassNameToText
		UsesDeletedDate = True
	End Sub

	''' <summary>
	''' Column list and table used to open a single record. It matches FieldNames.OpenRecordSelect
	''' and the selects in the two list loaders.
	''' </summary>
	Public Overrides Function GetOpenRecordSelect() As String
		Return "SELECT " & " SupplierProductDeductionDefaultID" & ", SupplierID" & ", ProductID" & ", DeductionTypeID" & ", Rate" & ", DeletedDate" & ", CreatedDateTime" & ", ConcurTimeStamp" & " FROM [dbo].[SupplierProductDeductionDefault]"

	End Function

	Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
		Get
			' Exposes the row as a dictionary for transport, presumably for the provider path.
			Return dalvaVan.DataRowToRecordData(mDataRow)
		End Get
		Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))
			' A dictionary can arrive before any row exists, so NewData makes one to copy into.
			If (mDataRow Is Nothing) Then
				NewData()
			End If
			dalvaVan.RecordDataToDataRow(value, mDataRow)
			' After copying, OldId takes the incoming key and the new flag follows it. Key 0 makes
			' the next save an INSERT, while key 42 makes it an UPDATE targeting 42.
			' RecordIsDeleted is rebuilt from DeletedDate.
			Me.OldId = Me.ID
			mbIsNew = (CInt(mDataRow("SupplierProductDeductionDefaultID")) = 0)
			Me.RecordIsDeleted = Not (Me.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue)
		End Set
	End Property

	''' <summary>
	''' Column order matches FieldNames.ToArray. The defaults decide what a blank record holds: key
	''' 0, supplier and product -1, deduction type 0, rate 0, DeletedDate EmptyDateValue and no
	''' timestamp.
	''' </summary>
	Protected Overrides Sub mDataTableInit()
		mDataTable = New System.Data.DataTable
		With mDataTable
			Dim datColumn As DataColumn

			datColumn = New DataColumn("SupplierProductDeductionDefaultID", GetType(System.Int32))
			datColumn.DefaultValue = 0
			.Columns.Add(datColumn)
			datColumn = New DataColumn(DISPLAY_FIELDNAME, GetType(System.Int32))
			datColumn.DefaultValue = -1
			.Columns.Add(datColumn)
			datColumn = New DataColumn("ProductID", GetType(System.Int32))
			datColumn.DefaultValue = -1
			.Columns.Add(datColumn)
			datColumn = New DataColumn("DeductionTypeID", GetType(System.Int32))
			datColumn.DefaultValue = 0
			.Columns.Add(datColumn)
			datColumn = New DataColumn("Rate", GetType(System.Decimal))
			datColumn.DefaultValue = 0
			.Columns.Add(datColumn)
			datColumn = New DataColumn("DeletedDate", GetType(System.DateTime))
			datColumn.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
			.Columns.Add(datColumn)
			datColumn = New DataColumn("CreatedDateTime", GetType(System.DateTime))
			.Columns.Add(datColumn)
			datColumn = New DataColumn("ConcurTimeStamp", GetType(System.Byte()))
			datColumn.DefaultValue = Nothing
			.Columns.Add(datColumn)

		End With
	End Sub

	''' <summary>
	''' Checks the foreign keys only. Supplier and product fail only at exactly 0, so a blank row's
	''' -1 passes, while deduction type fails at 0 or below. A blank row therefore returns one
	''' error, for DeductionTypeID.
	''' </summary>
	Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
		Dim errors As New List(Of IValidateRecordResult)
		If SupplierId = 0 Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Supplier must be specified."))
		If ProductId = 0 Then errors.Add(New ValidateRecordResult("ProductID", "Product must be specified."))
		If DeductionTypeId <= 0 Then errors.Add(New ValidateRecordResult("DeductionTypeID", "Deduction Type must be specified."))
		Return errors
	End Function

	''' <summary>
	''' Builds a full supplier-by-product grid of rates for one deduction type taken from
	''' args(0).FieldValue, so args must hold at least one element. Existing rows come from
	''' vw_DeductionPivot. Each missing pair for a live non-inwards product gets a placeholder row
	''' with Rate 0 and key -1.
	''' </summary>
	Public Function GetDeductionRates(ByVal args As List(Of Torvovia.Interfaces.IFilterParameter)) As DataTable
		Dim strSQL As String
		Dim ft As DataTable
		Dim sWhere As String
		strSQL = "Select DeductionTypeDescription, Rate, SupplierId, SupplierCode, ProductId, ProductGroupID, ProductDescription, DeductionTypeID, ProductGroupDescription, SupplierProductDeductionDefaultID from vw_DeductionPivot "
		sWhere = Torvovia.Core.Data.CreateWhereFromArrayList(args)
		Using dbCommand As System.Data.Common.DbCommand = dalvaVan.CreateCommand(mSysArgs, mDbTransaction, args, strSQL, sWhere, "")
			Dim vData As DataTable
			vData = dalvaVan.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)


			Dim suppliers As List(Of Supplier)
			' Both lists are filtered by deletion date with Now, and suppliers are loaded once
			' outside the product loop.
			suppliers = (New Supplier(mSysArgs)).ListAsSuppliersByDeletedDate(Now)

			Dim dv As New DataView(vData)

			For Each prod As Product In (New Product(mSysArgs)).ListAsProductsByDeletedDate(Now)
				If Not prod.InwardsProduct Then
					For Each sup As Supplier In suppliers
						' The filter includes the deduction type, so a row for the same supplier
						' and product under another type does not count as present. Rows added
						' earlier are visible to the view, so no pair is added twice.
						dv.RowFilter = String.Format("SupplierID = {0} AND ProductID = {1} AND DeductionTypeID = {2}", CInt(sup.ID), CInt(prod.ID), CInt(args(0).FieldValue))
						' With 3 suppliers, 4 non-inwards products and 5 matching rows already
						' present, 7 placeholder rows are added and the grid ends with 12 rows for
						' that type.
						If dv.Count = 0 Then
							Dim newRow As DataRow
							newRow = vData.NewRow
							newRow("Rate") = 0
							newRow(DISPLAY_FIELDNAME) = CInt(sup.ID)
							newRow("ProductID") = CInt(prod.ID)
							newRow("ProductGroupID") = prod.ProductGroupId
							' A supplier or product whose ID is -1 gets a label standing for all
							' suppliers or all products. A product group of -1 is shown as "No
							' Group".
							If CInt(sup.ID) = -1 Then
								newRow("SupplierCode") = "All Suppliers"
							Else
								newRow("SupplierCode") = sup.SupplierCode
							End If
							If CInt(prod.ID) = -1 Then
								newRow("ProductDescription") = "All Products"
								newRow("ProductGroupDescription") = ""
							Else
								newRow("ProductDescription") = prod.ProductDescription
								If prod.ProductGroupId = -1 Then
									newRow("ProductGroupDescription") = "No Group"
								Else
									newRow("ProductGroupDescription") = prod.ProductGroup.DescriptionField
								End If
							End If
							newRow("DeductionTypeID") = CInt(args(0).FieldValue)
							newRow("SupplierProductDeductionDefaultID") = -1
							vData.Rows.Add(newRow)
						Else
							' For rows already present, only the display labels for the -1 IDs are
							' filled in. Rate and key are left as read.
							If CInt(dv(0)("SupplierId")) = -1 Then
								dv(0)("SupplierCode") = "All Suppliers"
							End If
							If CInt(dv(0)("ProductId")) = -1 Then
								dv(0)("ProductDescription") = "All Products"
								dv(0)("ProductGroupDescription") = ""
							Else
								If CInt(dv(0)("ProductGroupID")) = -1 Then
									dv(0)("ProductGroupDescription") = "No Group"
								End If
							End If
						End If
					Next
				End If
			Next
			Return vData
		End Using
	End Function

	''' <summary>
	''' Clears the filter and then sets deleted date, product and supplier, so all three conditions
	''' apply together.
	''' </summary>
	Public Function ListAsSupplierProductDeductionDefaultsByProductIdSupplierId(ByVal nSupplierId As Integer, ByVal nProductId As Integer, ByVal deletedDate As Date) _
		As List(Of SupplierProductDeductionDefault)
		Dim filterArgs As New FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.DeletedDate(">=") = deletedDate
			.ProductId = nProductId
			.SupplierId = nSupplierId

			Return ListAsSupplierProductDeductionDefaults(filterArgs)
		End With
	End Function

#Region "FilterArguments Class"
	''' <summary>
	''' Filter builder for this table. Each property stores a condition on one column with a
	''' comparison operator, "=" by default, and reading an unset condition gives the stated default
	''' (0 or Nothing). The constructor adds the default deleted-date parameter.
	''' </summary>
	Public Class FilterArguments
		Inherits BaseFilterArguments

		''' <summary>
		''' Usage such as .Id("&gt;") = 5 stores the condition SupplierProductDeductionDefaultID
		''' &gt; 5.
		''' </summary>
		Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "SupplierProductDeductionDefaultID", 0)
			End Get
			Set(ByVal value As Integer)
				MyBase.SetFilter(TABLE_NAME, "SupplierProductDeductionDefaultID", System.Data.DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
			End Get
			Set(ByVal value As Integer)
				MyBase.SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, System.Data.DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "ProductID", 0)
			End Get
			Set(ByVal value As Integer)
				MyBase.SetFilter(TABLE_NAME, "ProductID", System.Data.DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property DeductionTypeId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "DeductionTypeID", 0)
			End Get
			Set(ByVal value As Integer)
				MyBase.SetFilter(TABLE_NAME, "DeductionTypeID", System.Data.DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property Rate(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return GetFilterValue(Of Decimal)(TABLE_NAME, "Rate", 0)
			End Get
			Set(ByVal value As Decimal)
				MyBase.SetFilter(TABLE_NAME, "Rate", System.Data.DbType.Decimal, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Callers in this class use .DeletedDate("&gt;=") = someDate to keep rows deleted on or
		''' after that date.
		''' </summary>
		Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
			Get
				Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", CDate(Nothing))
			End Get
			Set(ByVal value As Date)
				MyBase.SetFilter(TABLE_NAME, "DeletedDate", System.Data.DbType.DateTime, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Stores a from-to range on DeletedDate through the base class's SetDateRange.
		''' </summary>
		Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
			MyBase.SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
		End Sub

		Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
			Get
				Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", CDate(Nothing))
			End Get
			Set(ByVal value As Date)
				MyBase.SetFilter(TABLE_NAME, "CreatedDateTime", System.Data.DbType.DateTime, value, arithOperator)
			End Set
		End Property

		Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
			MyBase.SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
		End Sub

		''' <summary>
		''' Used by IsTimeStampCurrent to compare the stored token with this row's, as a Binary
		''' parameter.
		''' </summary>
		Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
			Get
				Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
			End Get
			Set(ByVal value As Byte())
				MyBase.SetFilter(TABLE_NAME, "ConcurTimeStamp", System.Data.DbType.Binary, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Every new filter starts with the default deleted-date parameter. Callers that need other
		''' conditions call ClearFilterParameters first.
		''' </summary>
		Public Sub New()
			MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
		End Sub

	End Class
#End Region
#Region "FieldNames Class"
	''' <summary>
	''' Column-name constants shared by filters and row handling. Id and
	''' SupplierProductDeductionDefaultId name the same column.
	''' </summary>
	Public Class FieldNames
		Public Const Id As String = "SupplierProductDeductionDefaultID"
		Public Const SupplierProductDeductionDefaultId As String = "SupplierProductDeductionDefaultID"
		Public Const SupplierId As String = "SupplierID"
		Public Const ProductId As String = "ProductID"
		Public Const DeductionTypeId As String = "DeductionTypeID"
		Public Const Rate As String = "Rate"
		Public Const DeletedDate As String = "DeletedDate"
		Public Const CreatedDateTime As String = "CreatedDateTime"
		Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
		Public Const OpenRecordSelect As String = "SELECT " & " SupplierProductDeductionDefaultID" & ", SupplierID" & ", ProductID" & ", DeductionTypeID" & ", Rate" & ", DeletedDate" & ", CreatedDateTime" & ", ConcurTimeStamp" & " FROM [dbo].[SupplierProductDeductionDefault]"

		''' <summary>
		''' Same order as the columns in mDataTableInit. InitDataRow and GetFieldNames both rely on
		''' this list.
		''' </summary>
		Public Shared Function ToArray() As String()
			Return New String() {Id, SupplierId, ProductId, DeductionTypeId, Rate, DeletedDate, CreatedDateTime, ConcurTimeStamp}
		End Function
	End Class
#End Region

End Class
