' Maps one row of the PaymentPoolCustomer table, which pairs a payment pool id with a customer id,
' onto a business object backed by a DataRow, and provides its load, save, soft-delete and list
' queries. Every field property reads and writes mDataRow, whose columns and defaults come from
' mDataTableInit. OldId, mbIsNew and RecordIsDeleted track the loaded key, whether the next save
' inserts or updates, and the soft-deleted state. The save, delete, list-as-table, data-set and
' generic-operation methods first check mSysArgs.ClientType: Server and Client hand the work to
' DalvaVanProvider, and any other type builds SQL and runs it through the Data helpers. Updates
' succeed only while the stored ConcurTimeStamp still equals the loaded one, and each save reads a
' fresh timestamp back. The nested FilterArguments class carries column conditions into those
' queries and starts with a deleted-date parameter, and FieldNames holds the column names they
' share.
Option Explicit On

Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports DorleZa.Interfaces

''' <summary>
''' Implements IPaymentPoolAttribute so that pool-level code can add, list and bulk-delete a pool's
''' customers through CreateNew, GetAttributeIds, GetAttributeCodes and
''' EnforceDeleteRecordsByPaymentPoolId, with CustomerID reported as the attribute column.
''' </summary>
<DataContract()>
Public Class PaymentPoolCustomer
	Inherits BaseBusinessClass
	Implements IPaymentPoolAttribute

#Region " Standard Business Object Code "

	''' <summary>
	''' PaymentPoolId, not a description column, is the display member. DisplayMember and
	''' UniqueDescription therefore show the pool number, and two rows of the same pool show the
	''' same text.
	''' </summary>
	Public Const DISPLAY_FIELDNAME As String = PaymentPoolCustomer.FieldNames.PaymentPoolId
	Public Const ClassNameToText As String = "Payment Pool Customer"

	''' <summary>
	''' FilterArguments passes this name with every filter column, and the RadPropertyKey attributes
	''' pair it with their column names.
	''' </summary>
	Public Const TABLE_NAME As String = "[dbo].[PaymentPoolCustomer]"

	''' <summary>
	''' Lazily loaded related objects behind the PaymentPool and Customer properties. Each one is
	''' reused and reloaded when the matching foreign key no longer equals its ID.
	''' </summary>
	Private _paymentPool As PaymentPool
	Private _customer As Customer

	Public SkipDbUniquesness As Boolean

	''' <summary>
	''' Reported against the ConcurTimeStamp field when ValidateRecordUsingDatabase finds that the
	''' loaded timestamp is out of date.
	''' </summary>
	Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."


	''' <summary>
	''' Lets base-class code create filter arguments of this table's type, including the
	''' deleted-date parameter that the FilterArguments constructor adds.
	''' </summary>
	Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
		Return New PaymentPoolCustomer.FilterArguments()
	End Function
	'''<summary>
	''' Returns the static field name (within table) that is mapped to the given property.
	'''</summary>
	Public Shared Shadows Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
		' Matches on the property name only, and every mapped name returns a FieldNames constant,
		' so CustomerId maps to the column spelled CustomerID. Properties not listed, such as the
		' PaymentPool and Customer objects, throw NotSupportedException and cannot be used in
		' filter expressions.
		Select Case m.Name
			Case "ID"
				Return PaymentPoolCustomer.FieldNames.PaymentPoolCustomerId
			Case "PaymentPoolId"
				Return PaymentPoolCustomer.FieldNames.PaymentPoolId
			Case "CustomerId"
				Return PaymentPoolCustomer.FieldNames.CustomerId
			Case "DeletedDate"
				Return PaymentPoolCustomer.FieldNames.DeletedDate
			Case "CreatedDateTime"
				Return PaymentPoolCustomer.FieldNames.CreatedDateTime
			Case "ConcurTimeStamp"
				Return PaymentPoolCustomer.FieldNames.ConcurTimeStamp
			Case Else
				Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
		End Select
	End Function


	Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
		Get
			Return False 'Indicates that GenericUI is disabled for this database table.
		End Get
	End Property
	Public Overrides Function ToString() As String
		Return UniqueDescription
	End Function
	Public Overrides ReadOnly Property UniqueDescription() As String
		Get
			' The result is the PaymentPoolId as text. For example, a row in pool 12 gives "12",
			' and ToString returns the same.
			Dim sb As New System.Text.StringBuilder()
			If sb.Length > 0 Then
				sb.Append(", ")
			End If
			sb.Append(PaymentPoolId.ToString)
			Return sb.ToString
		End Get
	End Property

	Public Overrides ReadOnly Property FindMember() As String
		Get
			Return ""
		End Get
	End Property

	''' <summary>
	''' The primary key column. ValueMember uses the same name, so list controls bind to the row key
	''' while DisplayMember shows PaymentPoolId.
	''' </summary>
	Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
		Get
			Return "PaymentPoolCustomerId"
		End Get
	End Property

	Public Overrides ReadOnly Property ValueMember() As String
		Get
			Return "PaymentPoolCustomerId"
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

	Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
		Get
			Return MyBase.ObjectHasBeenUpdated
		End Get
	End Property
#End Region

#Region " Field Properties "

	'''<summary>
	''' Payment Pool Id.
	'''</summary>
	Public Property PaymentPoolId() As Integer
		Get
			' CInt throws if the column holds DBNull. A row made by AddNew holds -1, the column
			' default set in mDataTableInit.
			Return CInt(mDataRow(PaymentPoolCustomer.FieldNames.PaymentPoolId))
		End Get
		Set(ByVal value As Integer)
			mDataRow(PaymentPoolCustomer.FieldNames.PaymentPoolId) = value
		End Set
	End Property

	Public ReadOnly Property PaymentPool() As PaymentPool
		Get
			' The object is created on first use and reset with AddNew, so the comparison below
			' always has an object to test. It is built with this object's mSysArgs and
			' mDbTransaction.
			If _paymentPool Is Nothing Then
				_paymentPool = New PaymentPool(mSysArgs, mDbTransaction)
				_paymentPool.AddNew()
			End If

			Dim o As PaymentPool = _paymentPool
			' Reloads only when the key has changed. For example, PaymentPoolId 7 against a cached
			' ID of 3 calls OpenRecord(7), while -1, the unset default, resets the cached object
			' with AddNew and runs no query. A failed open clears the cache so the next read
			' retries, and then throws with the pool's error text.
			If CInt(o.ID) <> Me.PaymentPoolId Then
				If Me.PaymentPoolId = -1 Then
					o.AddNew()
				Else
					Dim objectResult As IMethodResult = o.OpenRecord(Me.PaymentPoolId)
					If objectResult.Result <> IMethodResult.MethodResultStatus.Success Then
						_paymentPool = Nothing
						Throw New ApplicationException("Unable to open " & o.ClassNameAsWords & " record. " & objectResult.ErrorMessage)
					End If
				End If
			End If
			o = Nothing
			' return business object.
			Return _paymentPool
		End Get
	End Property

	'''<summary>
	''' Customer.
	'''</summary>
	<DisplayName("Customer")>
	<RadPropertyKey(TABLE_NAME, "CustomerID")>
	<Required(ErrorMessage:="Customer is required")>
	<UIHint("DDLCustomers")>
	<RadListFilterAttribute(True, 0)>
	Public Property CustomerId() As Integer
		Get
			' Uses the literal CustomerID column name, which equals FieldNames.CustomerId.
			' Required cannot reject -1 on an Integer, so ValidateRecord rejects 0 and -1 itself.
			Return CInt(mDataRow("CustomerID"))
		End Get
		Set(ByVal value As Integer)
			mDataRow("CustomerID") = value
		End Set
	End Property

	''' <summary>
	''' Follows the same lazy load-and-reload rule as PaymentPool, keyed on CustomerId.
	''' GetAttributeCodes reads this property once per row, so each row can cost one OpenRecord
	''' query.
	''' </summary>
	Public ReadOnly Property Customer() As Customer
		Get
			If _customer Is Nothing Then
				_customer = New Customer(mSysArgs, mDbTransaction)
				_customer.AddNew()
			End If

			Dim o As Customer = _customer
			If CInt(o.ID) <> Me.CustomerId Then
				If Me.CustomerId = -1 Then
					o.AddNew()
				Else
					Dim objectResult As IMethodResult = o.OpenRecord(Me.CustomerId)
					If objectResult.Result <> IMethodResult.MethodResultStatus.Success Then
						_customer = Nothing
						Throw New ApplicationException("Unable to open " & o.ClassNameAsWords & " record. " & objectResult.ErrorMessage)
					End If
				End If
			End If
			o = Nothing
			' return business object.
			Return _customer
		End Get
	End Property

	'''<summary>
	''' Deleted Date.
	'''</summary>
	<DisplayName("Deleted Date")>
	<RadPropertyKey(TABLE_NAME, "DeletedDate")>
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public Property DeletedDate() As Date
		Get
			Return CDate(mDataRow("DeletedDate"))
		End Get
		Set(ByVal value As Date)
			' Date.MinValue, the value of an unset Date, is stored as Constants.EmptyDateValue, so
			' both mean not deleted. RecordIsDeleted is updated on every assignment, which is how
			' ReActivateRecord undeletes a row.
			If value = Date.MinValue Then
				value = Constants.EmptyDateValue
			End If
			RecordIsDeleted = (value <> Constants.EmptyDateValue)
			mDataRow("DeletedDate") = value
		End Set
	End Property

	'''<summary>
	''' Created Date Time.
	'''</summary>
	<DisplayName("Created Date Time")>
	<RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public ReadOnly Property CreatedDateTime() As Date
		Get
			' CreatedDateTime has no column default, so a row without a value reads as
			' Date.MinValue instead of failing in CDate. AddNew sets the column to the current
			' time, but the INSERT built in CreateInsertDbCommand does not list it.
			If IsDBNull(mDataRow("CreatedDateTime")) Then
				Return Date.MinValue
			Else
				Return CDate(mDataRow("CreatedDateTime"))
			End If
		End Get
	End Property

	'''<summary>
	''' Concur Time Stamp.
	'''</summary>
	<DisplayName("Concur Time Stamp")>
	<RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
	<UIHint("HiddenInput")>
	Public Overrides Property ConcurTimeStamp() As Byte()
		Get
			' DBNull, as on a row never saved, comes back as Nothing. SaveRecord replaces this
			' value with the one the database returns after each insert or update, and
			' CreateUpdateDbCommand sends it back as the concurrency check.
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


	''' <summary>
	''' Initialise the DataRow to be used as the underlying data store that holds the object's properties.
	''' </summary>
	Public Overrides Sub AddNew()
		' Resets the tracking state before replacing the row: mbIsNew makes the next SaveRecord
		' insert, and OldId 0 marks that no stored row is behind the object. The cached
		' PaymentPool and Customer objects are not cleared; they reload through their key
		' comparison.
		mbIsNew = True
		OldId = 0
		RecordIsDeleted = False
		mDataRow = Me.CreateDataRow()
		'AS A DEFAULT!..
		mDataRow("CreatedDateTime") = DateTime.Now
		mDataRow("DeletedDate") = Constants.EmptyDateValue
	End Sub
#End Region

#Region " Public Overrides Methods "

	''' <summary>
	''' Setup object so that it's primary key is New, so that the next save will add a new record rather than updating an existing one.
	''' </summary>
	Public Overrides Sub Clone()
		' Keeps every field value, including ConcurTimeStamp, but zeroes the key. The insert sends
		' the timestamp parameter as output only, so the copied timestamp is not used as a check
		' and is replaced after the save.
		mbIsNew = True
		OldId = 0
		mDataRow(PaymentPoolCustomer.FieldNames.PaymentPoolCustomerId) = 0 'primary key is UNSET for new object.

	End Sub

	Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
		Return MyBase.RecordExists(filterArgs)
	End Function

	Public Overrides Function RecordExists(ByVal value As Object) As Boolean
		' DBNull counts as not found and runs no query. Other values go through CInt, so Nothing
		' becomes 0 and a non-numeric string throws.
		If IsDBNull(value) Then Return False
		Dim filterArgs As New PaymentPoolCustomer.FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.Id = CInt(value)
		End With
		Return RecordExists(filterArgs)
	End Function


	''' <summary>
	''' Sets the default values of the DataRow to be aligned to the setup of the database.
	''' </summary>
	Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
		'Refrain from doing any  db queries here.
		Dim defaultRow As DataRow = New PaymentPoolCustomer(mSysArgs, mDbTransaction).mDataTable.NewRow
		' A throwaway instance supplies a new row, whose values are that table's column defaults.
		' The base overload receives that row along with dataRow and the FieldNames.ToArray
		' columns.
		Me.InitDataRow(dataRow, defaultRow, PaymentPoolCustomer.FieldNames.ToArray)
	End Sub

	Public Function GetIdByCode(ByVal value As String) As Integer
		Return MyBase.GetIdByCode(Of Integer)(value)
	End Function

	Public Overrides Function GetFieldNames() As String()
		Return PaymentPoolCustomer.FieldNames.ToArray
	End Function


	Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
		' In Visual Basic, CInt(Nothing) is 0, so a missing id fails here with a message and no
		' query runs. A DBNull value throws in CInt instead.
		If CInt(value) = 0 Then
			Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
		End If

		' The filter is cleared and then given only the primary key before
		' OpenRecordByFilterArguments runs it.
		Dim filterArgs As New PaymentPoolCustomer.FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.Id = CInt(value)
		End With
		Return OpenRecordByFilterArguments(filterArgs)
	End Function

	Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
		Return MyBase.OpenRecordByFilterArguments(filterArgs)
	End Function


	Public Overrides Function SaveRecord() As IMethodResult
		Return MyBase.SaveRecord()
	End Function

	Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
		With Me
			Dim methodResult As IMethodResult = New MethodResult
			Dim auditEvent As IObjectEvents.zalbeRexAction
			' The choice between Insert and Update is fixed here, before the save. A successful
			' local save clears mbIsNew, and the audit entry and broadcast must still report
			' Insert for a new row.
			If Me.mbIsNew Then
				auditEvent = IObjectEvents.zalbeRexAction.Insert
			Else
				auditEvent = IObjectEvents.zalbeRexAction.Update
			End If
			' Server and Client hand the whole save to DalvaVanProvider. ValidateRecord and the
			' concurrency check below run only on the other client types.
			Select Case mSysArgs.ClientType
				Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.Client
					Dim methodResult2 As New MethodResult
					' DalvaVanProvider writes its error text into methodResult2.ErrorMessage. A
					' False return becomes ServerModuleError, and events are broadcast only on
					' success.
					If Me.mSysArgs.DalvaVanProvider.SaveRecordData(Me, methodResult2.ErrorMessage) Then
						If broadCastEvents Then
							Me.Broadcast(auditEvent, Me.ID)
						End If
						methodResult2.Result = IMethodResult.MethodResultStatus.Success
					Else
						methodResult2.Result = IMethodResult.MethodResultStatus.ServerModuleError
					End If
					Return methodResult2
				Case Else

					' Cleared at the start so that it stays True only when this attempt updates no
					' rows.
					Me.ReOpenRequired = False

					'Check all field values in the object for bad data.
					Dim errors As List(Of IValidateRecordResult) = .ValidateRecord()


					' Additional checks against existing items in db.
					.ValidateRecordUsingDatabase(errors)

					' Has validation picked up a problem already?
					If errors.Count > 0 Then Return New MethodResult(errors)

					' No need to save if record has no changes.
					If Not .HasChanges Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)

					' A database exception raised by the command returns an error result and
					' leaves mbIsNew, OldId and the DataRow's pending changes as they were.
					Try

						Dim cmd As System.Data.Common.DbCommand = .SaveRecordDbCommandCreate(Me.mDb, Me.mbIsNew)
						' Zero affected rows means the UPDATE's WHERE found no row with both the
						' OldId key and the loaded timestamp, because another save changed or
						' removed it. ReOpenRequired tells the caller to reload before retrying.
						If Data.ExecuteNonQuery(Me.mSysArgs, Me.mDbTransaction, cmd) = 0 Then
							Me.ReOpenRequired = True
							Return New MethodResult(IMethodResult.MethodResultStatus.RecordIsNeedsRefreshing)
						End If

						If Me.mbIsNew Then
							' The key is stored only for inserts. On updates, ReturnId is just
							' @WhereId echoed back, so the existing key stays.
							Me.mDataRow(PaymentPoolCustomer.FieldNames.PaymentPoolCustomerId) = CInt(Me.mDb.GetParameterValue(cmd, "ReturnId")) ' Auto Increment field PaymentPoolCustomerId returned using SCOPE_IDENTITY()
						End If

						If PaymentPoolCustomer.FieldNames.ConcurTimeStamp.Length > 0 Then
							' Storing the returned timestamp lets the next update on this object
							' pass its concurrency check without reopening the record.
							mDataRow(PaymentPoolCustomer.FieldNames.ConcurTimeStamp) = Me.mDb.GetParameterValue(cmd, "ConcurTimeStamp") ' always set concur timestamp field from sql return value.
						End If

						' Audit Log
						Me.SaveRecordAudit(auditEvent)

						' Accept all changes to DataRow.
						Me.mDataRow.AcceptChanges()

						' Broadcast Events
						If broadCastEvents Then
							Me.Broadcast(auditEvent, Me.ID)
						End If

						' Ensure current state of ID
						Me.OldId = Me.ID
						' With OldId set above, clearing mbIsNew makes the next save an UPDATE
						' that targets this key as @WhereId.
						Me.mbIsNew = False
						methodResult.Result = IMethodResult.MethodResultStatus.Success

					Catch ex As Exception
						' Any exception becomes a failed result that carries it. Nothing is
						' rethrown, so callers must check Result.
						methodResult = New MethodResult("Error Saving Payment Pool Customer", ex)

					End Try

					Return methodResult 'return success.
			End Select
		End With
	End Function

	''' <summary>
	''' Server and Client delegate to DalvaVanProvider. Otherwise checked values add records and
	''' unchecked values force-delete them. The first failed save or delete is returned at once
	''' and the rest of the values are skipped.
	''' </summary>
	Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
		Dim filterArgs As PaymentPoolCustomer.FilterArguments
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.Client
				Dim methodResult As New MethodResult
				If Me.mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, methodResult.ErrorMessage) Then
					methodResult.Result = IMethodResult.MethodResultStatus.Success
				Else
					methodResult.Result = IMethodResult.MethodResultStatus.ServerModuleError
				End If
				Return methodResult
			Case Else
				' parentId is a pool id. Each checked customer gets a row for that pool if none is
				' found, and each unchecked customer has its matching row removed. For example,
				' parentId 5 with checked {3, 4} and unchecked {9} inserts 5/3 and 5/4 where
				' missing and deletes 5/9 if present. Me is reused for every insert, so afterwards
				' it holds the last row added.
				Dim parentIdValue As Integer = CInt(parentId)
				filterArgs = New PaymentPoolCustomer.FilterArguments
				With filterArgs
					' The same filter object is cleared and refilled for each value, so each
					' RecordExists call tests a single pool and customer pair.
					For i As Integer = 0 To checkedValues.Length - 1
						Dim checkedId As Integer = CInt(checkedValues(i))
						.ClearFilterParameters()
						.PaymentPoolId = parentIdValue
						.CustomerId = checkedId
						If Not Me.RecordExists(filterArgs) Then
							Me.AddNew()
							Me.PaymentPoolId = parentIdValue
							Me.CustomerId = checkedId
							Dim saveResult As IMethodResult = Me.SaveRecord(False)
							If saveResult.Result <> IMethodResult.MethodResultStatus.Success Then Return saveResult
						End If
					Next
					For i As Integer = 0 To unCheckedValues.Length - 1
						Dim unCheckedId As Integer = CInt(unCheckedValues(i))
						.ClearFilterParameters()
						.PaymentPoolId = parentIdValue
						.CustomerId = unCheckedId
						If Me.RecordExists(filterArgs) Then
							' EnforceDelete is set on Me before the delete, and this method does
							' not reset it.
							Me.EnforceDelete = True
							Dim deleteResult As IMethodResult = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
							If deleteResult.Result <> IMethodResult.MethodResultStatus.Success Then Return deleteResult
						End If
					Next
				End With
				Return New MethodResult(IMethodResult.MethodResultStatus.Success)
		End Select
	End Function

	Public Overrides ReadOnly Property HasChanges As Boolean
		Get
			Return MyBase.HasChanges
		End Get
	End Property

	Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
		Dim cmd As System.Data.Common.DbCommand
		' The command text follows mbIsNew, while the parameter directions follow bIsInsert.
		' SaveRecord passes mbIsNew for both, so they agree.
		If mbIsNew Then
			cmd = Me.CreateInsertDbCommand(myDb)
		Else
			cmd = Me.CreateUpdateDbCommand(myDb)
		End If
		Me.SaveRecordDbCommandCreateAddParameters(myDb, cmd, bIsInsert)
		Return cmd
	End Function

	Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand
		Dim sb As New System.Text.StringBuilder()
		' Only PaymentPoolId, CustomerID and DeletedDate are written. The key comes from the
		' identity column, and the trailing SELECT returns it through @ReturnId together with the
		' new row's ConcurTimeStamp; SaveRecord reads both.
		sb.Append("INSERT INTO [dbo].[PaymentPoolCustomer](")
		sb.Append("PaymentPoolId")
		sb.Append(", CustomerID")
		sb.Append(", DeletedDate")
		sb.Append(") VALUES(")
		sb.Append(" @PaymentPoolId")
		sb.Append(", @CustomerID")
		sb.Append(", @DeletedDate")
		sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PaymentPoolCustomer] WHERE PaymentPoolCustomerId= SCOPE_IDENTITY()")
		Return myDb.GetSqlStringCommand(sb.ToString)
	End Function

	Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand
		Dim sb As New System.Text.StringBuilder()
		sb.Append("UPDATE [dbo].[PaymentPoolCustomer] SET ")
		sb.Append(Me.SaveRecordUpdateSQLGet())
		' The timestamp condition makes the UPDATE touch no rows if the stored row changed after
		' it was loaded, and SaveRecord reports that as RecordIsNeedsRefreshing. WhereId is OldId,
		' the key as loaded, so the statement targets the stored row even if ID was changed in
		' memory.
		sb.Append(" WHERE PaymentPoolCustomerId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
		' The follow-up SELECT reads the row's new timestamp back into @ConcurTimeStamp, and
		' SaveRecord stores it.
		sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PaymentPoolCustomer] WHERE PaymentPoolCustomerId=@WhereId")
		Dim cmd As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sb.ToString)
		myDb.AddInParameter(cmd, "WhereId", DbType.Int32, Me.OldId)
		Return cmd
	End Function

	Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
		myDb.AddInParameter(myDbCommand, "PaymentPoolId", DbType.Int32, Me.PaymentPoolId)
		myDb.AddInParameter(myDbCommand, "CustomerID", DbType.Int32, Me.CustomerId)
		myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
		' The command is cast to SqlCommand so this parameter can be added as SqlDbType.Binary. On
		' insert it is output only. On update it sends the loaded timestamp for the WHERE check
		' and also receives the new one.
		Dim concurParameter As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
		If bIsInsert Then
			concurParameter.Direction = ParameterDirection.Output
		Else
			concurParameter.Direction = ParameterDirection.InputOutput
			concurParameter.Value = Me.ConcurTimeStamp
		End If
		' ReturnId is an output parameter in both cases: the insert fills it from SCOPE_IDENTITY
		' and the update echoes @WhereId.
		myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
	End Sub

	''' <summary>
	''' Both 0 and the -1 column default from AddNew count as unspecified here.
	''' </summary>
	Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
		' For example, a row from AddNew with only CustomerId set to 8 yields one error, for
		' PaymentPoolId still at -1.
		Dim errors As New List(Of IValidateRecordResult)
		If Me.PaymentPoolId = 0 OrElse Me.PaymentPoolId = -1 Then
			errors.Add(New ValidateRecordResult(PaymentPoolCustomer.FieldNames.PaymentPoolId, "Payment Pool must be specified."))
		End If
		If Me.CustomerId = 0 OrElse Me.CustomerId = -1 Then
			errors.Add(New ValidateRecordResult(PaymentPoolCustomer.FieldNames.CustomerId, "Customer must be specified."))
		End If
		Return errors
	End Function

	''' <summary>
	''' Hook for checks that need the database. Here it adds the concurrency error when the loaded
	''' timestamp no longer matches the stored one, so SaveRecord stops before running the UPDATE.
	''' </summary>
	Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
		If Not Me.IsTimeStampCurrent() Then
			errors.Add(New ValidateRecordResult(PaymentPoolCustomer.FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
		End If
	End Sub

	Public Overrides Function IsTimeStampCurrent() As Boolean
		' FieldNames.ConcurTimeStamp is a non-empty constant, so the lookup below runs. The filter
		' pairs the loaded key OldId with the loaded timestamp using '=', and the base overload
		' evaluates it.
		If PaymentPoolCustomer.FieldNames.ConcurTimeStamp.Length = 0 Then Return True

		Dim filterArgs As New PaymentPoolCustomer.FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.Id = CInt(Me.OldId)
			.ConcurTimeStamp("=") = Me.ConcurTimeStamp
		End With

		Return Me.IsTimeStampCurrent(filterArgs)
	End Function


	Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
		' value.Equals(0) compares against a boxed Integer, so only an Integer zero is rejected
		' here. A zero of another numeric type passes on to OpenRecord.
		If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & Me.ClassNameAsWords & " & record where PaymentPoolCustomerId has not been specified.")

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.Client
				Dim methodResult As IMethodResult = New MethodResult
				' Server and Client pass EnforceDelete through, so the provider gets the same
				' enforced-delete choice.
				If Me.mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, methodResult.ErrorMessage) Then
					If broadCastEvents Then
						Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
					End If
					methodResult.Result = IMethodResult.MethodResultStatus.Success
				Else
					methodResult.Result = IMethodResult.MethodResultStatus.ServerModuleError
				End If
				Return methodResult
			Case Else
				Try
					'Enforced Delete permits the deletion of a record
					'in the issue of a foreign key when the client wants to remove parent and all children.
					Dim objectResult As IMethodResult = Me.OpenRecord(value)
					' is record already marked as deleted?
					If objectResult.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < Me.mSysArgs.GetServerDate(Me.mDbTransaction) And Not EnforceDelete Then
						Return New MethodResult(IMethodResult.MethodResultStatus.Success)
					End If
					If objectResult.Result <> IMethodResult.MethodResultStatus.Success Then
						Return objectResult
					End If

					' ignoreWarnings is passed as True here whatever the caller gave, so only an
					' error result from DeleteRecordOK stops the delete.
					objectResult = Me.DeleteRecordOK(value, True)
					If objectResult.Result <> IMethodResult.MethodResultStatus.Success Then
						Return objectResult
					End If

					' delete children prior to delete self.
					objectResult = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
					If objectResult.Result <> IMethodResult.MethodResultStatus.Success Then
						Return objectResult
					End If

					Dim deleteFilterArgs As New PaymentPoolCustomer.FilterArguments
					With deleteFilterArgs
						.ClearFilterParameters()
						.Id = CInt(value)
					End With
					' The delete runs before RecordIsDeleted is set and before the audit entry, so
					' an exception from the command skips both and goes to the Catch.
					Using cmd As System.Data.Common.DbCommand = Me.CreateDeleteDbCommand(deleteFilterArgs)
						Data.ExecuteNonQuery(Me.mSysArgs, mDbTransaction, cmd)
					End Using

					RecordIsDeleted = True 'Our DeletedDate field is going to be filled with a value..
					Me.DeleteRecordAudit()

					If broadCastEvents Then
						Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
					End If

					Return New MethodResult(IMethodResult.MethodResultStatus.Success)

				Catch ex As Exception
					' A SqlException with number 547 gets the shared foreign-key message from
					' CoreApplication. Every other exception returns the generic delete error with
					' its text.
					If TypeOf (ex) Is System.Data.SqlClient.SqlException AndAlso DirectCast(ex, System.Data.SqlClient.SqlException).Number = 547 Then
						' So.. foreign key constraint violation - can't delete.
						Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
					End If
					Return New MethodResult("Error Deleting 'Payment Pool Customer' Record: " & ex.Message, ex)

				End Try
		End Select


	End Function

	Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
		' Starts as Failed, so the Server and Client path reports Success only when the provider
		' agrees. The provider fills ErrorMessage and WarningMessage.
		Dim methodResult As New MethodResult(IMethodResult.MethodResultStatus.Failed)
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.Client
				If Me.mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, methodResult.ErrorMessage, methodResult.WarningMessage, ignoreWarnings) Then
					methodResult.Result = IMethodResult.MethodResultStatus.Success
				Else
					methodResult.Result = IMethodResult.MethodResultStatus.Failed
				End If
				Return methodResult
			Case Else
				With Me
					Dim displayName As String = .ClassNameAsWords
					If Len(methodResult.ErrorMessage) > 0 Then Return methodResult
					If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
					If Len(methodResult.WarningMessage) > 0 Then Return methodResult

					methodResult.Result = IMethodResult.MethodResultStatus.Success
					Return methodResult
				End With

		End Select
	End Function

	Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
		' The base method receives a fresh PaymentPoolCustomer to work with, created from mSysArgs
		' alone.
		Return MyBase.DeleteRecordsByIds(New PaymentPoolCustomer(Me.mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
	End Function


	Public Overrides Function DeleteAllRecords() As IMethodResult
		' A new FilterArguments holds only its constructor's deleted-date parameter, which sets
		' the scope of the base delete. Events are not broadcast and warnings are not ignored.
		Dim filterArgs As New PaymentPoolCustomer.FilterArguments()
		Return MyBase.DeleteRecordsByFilterArguments(filterArgs, False, False)
	End Function


	Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

		Try

			' No child records are deleted for this table. Success is returned so DeleteRecord can
			' go on to delete the row itself.
			Return New MethodResult(IMethodResult.MethodResultStatus.Success)

		Catch ex As Exception
			Return New MethodResult("Error deleting child records for Payment Pool Customer", ex)
		End Try

	End Function

	Private Function GetDeleteFilterArguments() As PaymentPoolCustomer.FilterArguments
		Dim filterArgs As New PaymentPoolCustomer.FilterArguments
		' When EnforceDelete is set, the new arguments are cleared before the caller adds its
		' column. Otherwise they keep the deleted-date parameter from the constructor.
		If Me.EnforceDelete Then filterArgs.ClearFilterParameters()
		Return filterArgs
	End Function

	''' <summary>
	''' Deletes the rows of one pool that the filter matches, through the base
	''' DeleteRecordsByFilterArguments. EnforceDeleteRecordsByPaymentPoolId sets EnforceDelete
	''' before calling this.
	''' </summary>
	Public Function DeleteRecordsByPaymentPoolId(ByVal value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArgs As PaymentPoolCustomer.FilterArguments = Me.GetDeleteFilterArguments
		filterArgs.PaymentPoolId("=") = value
		Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
	End Function

	Public Function DeleteRecordsByCustomerId(ByVal value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArgs As PaymentPoolCustomer.FilterArguments = Me.GetDeleteFilterArguments
		filterArgs.CustomerId("=") = value
		Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
	End Function


	Public Overrides Sub ReActivateRecord(value As Object)

		' only re-activate record if business object has a "DeletedDate" field.
		If PaymentPoolCustomer.FieldNames.DeletedDate.Length <> 0 Then

			' re-activate self
			Dim o As New PaymentPoolCustomer(Me.mSysArgs, Me.mDbTransaction)
			' A separate instance is opened, so this object's own row is untouched. A failed open
			' or save throws ApplicationException with the result's message.
			Dim objectResult As IMethodResult = o.OpenRecord(value)
			If objectResult.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(objectResult.ErrorMessage)

			' create a DeletedDate that is a fraction earlier than current one
			Dim originalDeletedDate As Date = o.DeletedDate.AddMinutes(-1)

			' save object with deleted date of null (ReActivated)
			o.DeletedDate = Constants.EmptyDateValue
			' Setting DeletedDate to EmptyDateValue also clears RecordIsDeleted through the
			' property setter. For example, a row deleted at 10:30 is saved as active, and 10:29
			' is passed to ReActivateChildRecords.
			objectResult = o.SaveRecord()
			If objectResult.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(objectResult.ErrorMessage)

			' re-activate children matching original deleted date.
			Me.ReActivateChildRecords(value, originalDeletedDate)

		End If

	End Sub


	''' <summary>
	''' Empty, because this table has no child records to re-activate.
	''' </summary>
	Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)

	End Sub


#Region "List Data Methods"
	''' <summary>
	''' Returns List of Payment Pool Customer records as Enumerable objects that can be used easily with Linq.
	''' </summary>
	Public Function PaymentPoolCustomers() As IQueryable(Of PaymentPoolCustomer)
		' Uses new filter arguments, so the query carries the constructor's deleted-date
		' parameter.
		Return Me.PaymentPoolCustomers(New PaymentPoolCustomer.FilterArguments())
	End Function

	''' <summary>
	''' Returns a List of PaymentPoolCustomer Records filtered by passed filter parameters.
	''' </summary>
	Private Function PaymentPoolCustomers(ByVal filterArgs As IFilterArguments) As IQueryable(Of PaymentPoolCustomer)
		Dim resultList As New List(Of PaymentPoolCustomer)
		Dim dt As DataTable
		Dim obj As PaymentPoolCustomer
		Dim sqlSelect As String = "SELECT  PaymentPoolCustomerId, PaymentPoolId, CustomerID, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PaymentPoolCustomer]"
		Dim sqlOrderBy As String = String.Empty
		' No ORDER BY is given, so rows come back in database order. Each row is loaded into its
		' own PaymentPoolCustomer that shares this object's mSysArgs and mDbTransaction. The
		' result is an in-memory array wrapped as IQueryable, so LINQ over it runs in memory, not
		' as SQL.
		Using cmd As System.Data.Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlOrderBy)
			dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
		End Using
		For Each dr As DataRow In dt.Rows
			obj = New PaymentPoolCustomer(Me.mSysArgs, Me.mDbTransaction)
			obj.OpenRecordByDataRow(dr)
			resultList.Add(obj)
		Next
		Return resultList.ToArray.AsQueryable
	End Function

#End Region

	''' <summary>
	''' Returns List of PaymentPoolCustomers as DataTable.
	''' </summary>
	''' <returns>Returns DataTable that contains all non-deleted records in database</returns>
	Public Overrides Function ListAsDataTable() As DataTable
		Return Me.ListAsDataTable(New PaymentPoolCustomer.FilterArguments())
	End Function

	''' <summary>
	''' Returns List of PaymentPoolCustomers as Data Table.
	''' </summary>
	''' <param name="filterArgs"></param>
	''' <returns>Returns DataTable that contains result from passed filter parameters</returns>
	Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

		' Server and Client fetch through DalvaVanProvider. Locally, only an empty
		' OptionalStringArgument is supported, and any other value throws SystemException.
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.Client
				Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
			Case Else


				Dim listSQL As String
				Dim listSQLOrderBy As String
				Dim noDataContextStr As String

				Select Case filterArgs.OptionalStringArgument
					Case ""
						listSQL = PaymentPoolCustomer.LIST_SQL
						listSQLOrderBy = PaymentPoolCustomer.LIST_SQL_ORDER_BY
						noDataContextStr = "" 'Empty string name not allowed.
					Case Else
						Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
				End Select

				' The WHERE text comes from the filter values, and LIST_SQL_ORDER_BY sorts by
				' PaymentPoolId. The columns are the key and PaymentPoolId, captioned [Payment
				' Pool].
				Dim whereString As String = Data.CreateWhereFromArrayList(filterArgs) ' filterArgs contains filter values such as IDs
				Dim dt As DataTable
				Using cmd As System.Data.Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, listSQL, whereString, listSQLOrderBy, noDataContextStr)
					dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
				End Using
				Return dt
		End Select


	End Function

	Public Overrides Function FetchListForComboControl() As DataTable
		Return Me.FetchListForComboControl(New PaymentPoolCustomer.FilterArguments())
	End Function

	''' <summary>
	''' Retrieve recordset used to populate ListControl, filtered by current value(s) of FilterArguments.
	''' </summary>
	Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
		Dim selectSql As String
		Dim orderBySql As String
		Dim noDataContextStr As String
		Dim whereString As String

		Select Case filterArgs.OptionalStringArgument
			Case ""
				noDataContextStr = ""
				orderBySql = ""
				' The LEFT OUTER JOIN keeps link rows whose pool is missing, with a null [Payment
				' Pool], and rows are sorted by pool description. The empty orderBySql set just
				' above is replaced at once.
				selectSql = "SELECT  [dbo].[PaymentPoolCustomer].PaymentPoolCustomerId As [ID], [dbo].[PaymentPool].PaymentPoolDescription AS [Payment Pool] FROM [dbo].[PaymentPoolCustomer]  LEFT OUTER JOIN [dbo].[PaymentPool] ON [dbo].[PaymentPoolCustomer].PaymentPoolId = [dbo].[PaymentPool].PaymentPoolId"
				orderBySql = " ORDER BY dbo.PaymentPool.PaymentPoolDescription ASC"
			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select

		whereString = Data.CreateWhereFromArrayList(filterArgs)
		Return Me.FetchListForComboControl(filterArgs, selectSql, whereString, orderBySql, noDataContextStr)

	End Function

	Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
		Dim uniqueFieldNames() As String = New String() {}
		uniqueFieldNames = Me.GetMappedFieldNames(uniqueFieldNames)
		' IsRecordUniqueInDataTable checks row against datTable using the field names that
		' GetMappedFieldNames returns for an empty starting list.
		Return Data.IsRecordUniqueInDataTable(datTable, row, uniqueFieldNames)
	End Function


	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
		Dim orderByStr As String = String.Empty
		Return Me.FetchList(filterArgs, orderByStr)
	End Function

	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
		' Nothing is replaced by new arguments, so a null filter still carries the constructor's
		' deleted-date parameter.
		If filterArgs Is Nothing Then filterArgs = New PaymentPoolCustomer.FilterArguments()

		Dim selectStr As String
		Dim joinStr As String
		Dim whereString As String


		Select Case filterArgs.OptionalStringArgument
			Case ""
				' The INNER JOINs drop link rows whose pool or customer no longer exists, unlike
				' the combo list. The columns include both ids, their descriptions, the deleted
				' date and the timestamp.
				selectStr = "SELECT [dbo].[PaymentPoolCustomer].PaymentPoolCustomerId AS [ID], [dbo].[PaymentPool].PaymentPoolId, [dbo].[PaymentPool].PaymentPoolDescription AS [Payment Pool], [dbo].[Customer].CustomerID, [dbo].[Customer].CustomerDescription AS [Customer], [dbo].[PaymentPoolCustomer].DeletedDate AS [Deleted Date], [dbo].[PaymentPoolCustomer].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[PaymentPoolCustomer]  INNER JOIN dbo.[PaymentPool] ON [dbo].[PaymentPoolCustomer].[PaymentPoolId] = dbo.[PaymentPool].[PaymentPoolId] INNER JOIN dbo.[Customer] ON [dbo].[PaymentPoolCustomer].[CustomerID] = dbo.[Customer].[CustomerID]"
				joinStr = ""
			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select

		whereString = Data.CreateWhereFromArrayList(filterArgs)

		Return Me.FetchList(filterArgs, selectStr, whereString, orderBySql, joinStr)

	End Function

	Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet

		' No fetch names are defined locally, so any name throws SystemException there. Only
		' Server and Client can return a DataSet, through DalvaVanProvider.
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.Client
				Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
			Case Else
				Select Case fetchName
					Case Else
						Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
				End Select
		End Select

	End Function

	Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.Client
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
			Case Else
				' No method names are handled locally: errmsg names the method and this type, and
				' False is returned.
				Select Case methodName
					Case Else
						errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
						Return False
				End Select
		End Select

	End Function

	Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.Client
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
			Case Else
				' Same rule for the DataSet overload: locally any fetch name sets errMsg and
				' returns False.
				Select Case fetchName
					Case Else
						errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
						Return False
				End Select
		End Select

	End Function

#Region "List as User Type Methods"

	''' <summary>
	''' Returns a List of PaymentPoolCustomer objects
	''' </summary>
	Public Function ListAsPaymentPoolCustomers() As List(Of PaymentPoolCustomer)
		' Passes Nothing rather than new FilterArguments, so unlike PaymentPoolCustomers() no
		' deleted-date parameter from the constructor is added here.
		Return Me.ListAsPaymentPoolCustomers(Nothing)
	End Function

	''' <summary>
	''' Returns a List of PaymentPoolCustomer objects that match filter values passed in filterArgs
	''' </summary>
	Private Function ListAsPaymentPoolCustomers(ByVal filterArgs As IFilterArguments) As List(Of PaymentPoolCustomer)
		' Same load as the IQueryable version, but the List itself is returned, in database order
		' because no ORDER BY is given.
		Dim resultList As New List(Of PaymentPoolCustomer)
		Dim dt As DataTable
		Dim obj As PaymentPoolCustomer
		Dim sqlSelect As String = "SELECT  PaymentPoolCustomerId, PaymentPoolId, CustomerID, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PaymentPoolCustomer]"
		Dim sqlOrderBy As String = String.Empty
		Using cmd As System.Data.Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlOrderBy)
			dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
		End Using
		For Each dr As DataRow In dt.Rows
			obj = New PaymentPoolCustomer(Me.mSysArgs, Me.mDbTransaction)
			obj.OpenRecordByDataRow(dr)
			resultList.Add(obj)
		Next
		Return resultList

	End Function

#End Region

	''' <summary>
	''' Adds DeletedDate &gt;= deletedDate to the pool condition, so passing Now keeps rows whose
	''' DeletedDate is now or later. The other By helpers below build their filters the same way.
	''' </summary>
	Public Function PaymentPoolCustomersByPaymentPoolId(value As Integer, deletedDate As Date) As IQueryable(Of PaymentPoolCustomer)
		Dim filterArgs As New PaymentPoolCustomer.FilterArguments()
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.PaymentPoolId("=") = value
		Return Me.PaymentPoolCustomers(filterArgs)
	End Function

	Public Function ListAsDataTableByPaymentPoolId(value As Integer, deletedDate As Date) As DataTable
		Dim filterArgs As New PaymentPoolCustomer.FilterArguments()
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.PaymentPoolId("=") = value
		Return Me.ListAsDataTable(filterArgs)
	End Function

	Public Function ListAsPaymentPoolCustomersByPaymentPoolId(value As Integer, deletedDate As Date) As List(Of PaymentPoolCustomer)
		Dim filterArgs As New PaymentPoolCustomer.FilterArguments()
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.PaymentPoolId("=") = value
		Return Me.ListAsPaymentPoolCustomers(filterArgs)
	End Function

	Public Function FetchListForComboControlByPaymentPoolId(value As Integer, deletedDate As Date) As DataTable
		Dim filterArgs As New PaymentPoolCustomer.FilterArguments()
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.PaymentPoolId("=") = value
		Return Me.FetchListForComboControl(filterArgs)
	End Function

	Public Function PaymentPoolCustomersByCustomerId(value As Integer, deletedDate As Date) As IQueryable(Of PaymentPoolCustomer)
		Dim filterArgs As New PaymentPoolCustomer.FilterArguments()
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.CustomerId("=") = value
		Return Me.PaymentPoolCustomers(filterArgs)
	End Function

	Public Function ListAsDataTableByCustomerId(value As Integer, deletedDate As Date) As DataTable
		Dim filterArgs As New PaymentPoolCustomer.FilterArguments()
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.CustomerId("=") = value
		Return Me.ListAsDataTable(filterArgs)
	End Function

	Public Function ListAsPaymentPoolCustomersByCustomerId(value As Integer, deletedDate As Date) As List(Of PaymentPoolCustomer)
		Dim filterArgs As New PaymentPoolCustomer.FilterArguments()
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.CustomerId("=") = value
		Return Me.ListAsPaymentPoolCustomers(filterArgs)
	End Function

	Public Function FetchListForComboControlByCustomerId(value As Integer, deletedDate As Date) As DataTable
		Dim filterArgs As New PaymentPoolCustomer.FilterArguments()
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.CustomerId("=") = value
		Return Me.FetchListForComboControl(filterArgs)
	End Function

	Public Function PaymentPoolCustomersByDeletedDate(value As Date) As IQueryable(Of PaymentPoolCustomer)
		Dim filterArgs As New PaymentPoolCustomer.FilterArguments()
		filterArgs.DeletedDate(">=") = value
		Return Me.PaymentPoolCustomers(filterArgs)
	End Function

	Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
		Dim filterArgs As New PaymentPoolCustomer.FilterArguments()
		filterArgs.DeletedDate(">=") = value
		Return Me.ListAsDataTable(filterArgs)
	End Function

	Public Function ListAsPaymentPoolCustomersByDeletedDate(value As Date) As List(Of PaymentPoolCustomer)
		Dim filterArgs As New PaymentPoolCustomer.FilterArguments()
		filterArgs.DeletedDate(">=") = value
		Return Me.ListAsPaymentPoolCustomers(filterArgs)
	End Function

	Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
		Dim filterArgs As New PaymentPoolCustomer.FilterArguments()
		filterArgs.DeletedDate(">=") = value
		Return Me.FetchListForComboControl(filterArgs)
	End Function

	''' <summary>
	''' Counts rows instead of loading them, using the same filter as the list helpers, which the
	''' base RecordCount evaluates.
	''' </summary>
	Public Function RecordCountByPaymentPoolId(value As Integer, deletedDate As Date) As Integer
		Dim filterArgs As New PaymentPoolCustomer.FilterArguments()
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.PaymentPoolId("=") = value
		Return Me.RecordCount(filterArgs)
	End Function

	Public Function RecordCountByCustomerId(value As Integer, deletedDate As Date) As Integer
		Dim filterArgs As New PaymentPoolCustomer.FilterArguments()
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.CustomerId("=") = value
		Return Me.RecordCount(filterArgs)
	End Function

	Public Function RecordCountByDeletedDate(value As Date) As Integer
		Dim filterArgs As New PaymentPoolCustomer.FilterArguments()
		filterArgs.DeletedDate(">=") = value
		Return Me.RecordCount(filterArgs)
	End Function

	''' <summary>
	''' Payment Pool Customer object constructor.
	''' </summary>
	Public Sub New()
		' BaseBusinessClass takes the system arguments and transaction, and this class adds its
		' own setup in the NewCommon override.
		MyBase.New()
	End Sub

	''' <summary>
	''' Payment Pool Customer object constructor.
	''' </summary>
	Public Sub New(ByVal sysArgs As ISystemArguments)
		MyBase.New(sysArgs)
	End Sub

	''' <summary>
	''' Payment Pool Customer object constructor.
	''' </summary>
	Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
		MyBase.New(transaction)
	End Sub

	''' <summary>
	''' Payment Pool Customer object constructor.
	''' </summary>
	Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
		MyBase.New(sysArgs, transaction)
	End Sub

	''' <summary>
	''' Sets object to recognised state.
	''' </summary>
	Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
		' Base setup runs first. ClassNameAsWords then supplies the name used in the open and
		' delete error messages, and UsesDeletedDate enables the base class's deleted-date
		' handling for this table.
		MyBase.NewCommon(sysArgs, transaction)
		ClassNameAsWords = PaymentPoolCustomer.ClassNameToText
		UsesDeletedDate = True
	End Sub

	''' <summary>
	''' Used by ListAsDataTable: the key plus PaymentPoolId captioned [Payment Pool], sorted by
	''' PaymentPoolId.
	''' </summary>
	Private Const LIST_SQL As String = "SELECT PaymentPoolCustomerId, PaymentPoolId As [Payment Pool] FROM [dbo].[PaymentPoolCustomer]"
	Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PaymentPoolId"


	Public Overrides Function GetOpenRecordSelect() As String
		' Same column list as FieldNames.OpenRecordSelect and the list loaders, in
		' FieldNames.ToArray order.
		Return "SELECT  PaymentPoolCustomerId, PaymentPoolId, CustomerID, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PaymentPoolCustomer]"
	End Function


	Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
		Get
			' The getter turns the current row into a dictionary through Data.DataRowToRecordData.
			Return Data.DataRowToRecordData(mDataRow)
		End Get
		Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))
			' A row is created first if none exists, so the dictionary has columns to fill. After
			' copying, OldId takes the incoming key, a key of 0 makes the object new, and
			' RecordIsDeleted follows DeletedDate. For example, data with key 15 leaves OldId 15
			' and mbIsNew False, so the next save updates row 15.
			If mDataRow Is Nothing Then Me.NewData()
			Data.RecordDataToDataRow(value, mDataRow)
			Me.OldId = Me.ID
			mbIsNew = (CInt(mDataRow("PaymentPoolCustomerId")) = 0)
			Me.RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)

		End Set
	End Property

	''' <summary>
	''' Initialises a DataTable for use in the mDataSet.
	''' </summary>
	Protected Overrides Sub mDataTableInit()
		mDataTable = New DataTable()
		With mDataTable
			' Setup Fields in DataTable
			Dim dat As DataColumn
			' Column defaults are 0 for the key, meaning unsaved, and -1 for both foreign keys,
			' which ValidateRecord rejects and the PaymentPool and Customer properties treat as
			' unset. DeletedDate defaults to EmptyDateValue. CreatedDateTime has no default and is
			' set in AddNew.
			dat = New DataColumn(PaymentPoolCustomer.FieldNames.PaymentPoolCustomerId, GetType(System.Int32)) : dat.DefaultValue = 0 : .Columns.Add(dat)
			dat = New DataColumn(PaymentPoolCustomer.FieldNames.PaymentPoolId, GetType(System.Int32)) : dat.DefaultValue = -1 : .Columns.Add(dat)
			dat = New DataColumn(PaymentPoolCustomer.FieldNames.CustomerId, GetType(System.Int32)) : dat.DefaultValue = -1 : .Columns.Add(dat)
			dat = New DataColumn(PaymentPoolCustomer.FieldNames.DeletedDate, GetType(System.DateTime)) : dat.DefaultValue = Constants.EmptyDateValue : .Columns.Add(dat)
			dat = New DataColumn(PaymentPoolCustomer.FieldNames.CreatedDateTime, GetType(System.DateTime)) : .Columns.Add(dat)
			dat = New DataColumn(PaymentPoolCustomer.FieldNames.ConcurTimeStamp, GetType(System.Byte())) : dat.DefaultValue = Nothing : .Columns.Add(dat)

		End With
	End Sub

	''' <summary>
	''' The PaymentPoolCustomerId field is the Primary Key for the Payment Pool Customer.
	''' </summary>
	Public Overrides Property ID() As Object
		Get
			' A DBNull key reads as 0, the same value that marks an unsaved record, so CInt(ID)
			' does not fail on a null key. Setting Nothing stores DBNull.
			If IsDBNull(mDataRow(PaymentPoolCustomer.FieldNames.PaymentPoolCustomerId)) Then
				Return 0
			Else
				Return mDataRow(PaymentPoolCustomer.FieldNames.PaymentPoolCustomerId)
			End If
		End Get
		Set(ByVal value As Object)
			If value Is Nothing OrElse IsDBNull(value) Then
				mDataRow(PaymentPoolCustomer.FieldNames.PaymentPoolCustomerId) = System.DBNull.Value
			Else
				mDataRow(PaymentPoolCustomer.FieldNames.PaymentPoolCustomerId) = value
			End If

		End Set
	End Property

#Region "Payment Pool Attribute"

	Public ReadOnly Property AttributeIdFieldName() As String Implements IPaymentPoolAttribute.AttributeIdFieldName
		Get
			' Tells IPaymentPoolAttribute callers that CustomerID is the attribute column of this
			' pool link.
			Return PaymentPoolCustomer.FieldNames.CustomerId
		End Get
	End Property

	Public Function CreateNew(ByVal poolId As Integer, ByVal poolAttributeId As Integer) As IMethodResult Implements IPaymentPoolAttribute.CreateNew
		' Resets this object to a new record first, so any loaded row is discarded. The save runs
		' full validation, so a pool or customer of 0 or -1 returns validation errors.
		Me.AddNew()
		Me.PaymentPoolId = poolId
		Me.CustomerId = poolAttributeId
		Return Me.SaveRecord()
	End Function

	Public Function EnforceDeleteRecordsByPaymentPoolId(ByVal poolId As Integer) As IMethodResult Implements IPaymentPoolAttribute.EnforceDeleteRecordsByPaymentPoolId
		' EnforceDelete is set first, so GetDeleteFilterArguments clears the new filter arguments
		' before the pool id is added. Events are not broadcast and warnings are not ignored.
		Me.EnforceDelete = True
		Return Me.DeleteRecordsByPaymentPoolId(poolId, False, False)
	End Function

	Public Function GetAttributeIds(ByVal poolId As Integer) As List(Of Object) Implements IPaymentPoolAttribute.GetAttributeIds
		' Using Now as the deleted-date bound keeps only rows whose DeletedDate is now or later.
		' The customer ids are boxed into Object for the interface.
		Dim poolCustomers As List(Of PaymentPoolCustomer) = Me.ListAsPaymentPoolCustomersByPaymentPoolId(poolId, Now)
		Return poolCustomers.Select(Function(x) CObj(x.CustomerId)).ToList()
	End Function

	Public Function GetAttributeCodes(ByVal poolId As Integer) As List(Of String) Implements IPaymentPoolAttribute.GetAttributeCodes
		Dim poolCustomers As List(Of PaymentPoolCustomer) = Me.ListAsPaymentPoolCustomersByPaymentPoolId(poolId, Now)
		' Each x.Customer opens its Customer record on first access, so this runs one lookup per
		' row and throws ApplicationException if any customer cannot be opened.
		Return poolCustomers.Select(Function(x) x.Customer.CustomerCode).ToList()
	End Function

#End Region

#End Region

	''' <summary>
	''' Typed wrappers over BaseFilterArguments. Each setter records one condition on a column of
	''' this table with the given operator, '=' by default. Each getter reads the condition back,
	''' passing 0, Date.MinValue or Nothing to GetFilterValue as the default.
	''' </summary>
	Public Class FilterArguments
		Inherits BaseFilterArguments

		Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(PaymentPoolCustomer.TABLE_NAME, PaymentPoolCustomer.FieldNames.PaymentPoolCustomerId, 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(PaymentPoolCustomer.TABLE_NAME, PaymentPoolCustomer.FieldNames.PaymentPoolCustomerId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property PaymentPoolId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(PaymentPoolCustomer.TABLE_NAME, PaymentPoolCustomer.FieldNames.PaymentPoolId, 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(PaymentPoolCustomer.TABLE_NAME, PaymentPoolCustomer.FieldNames.PaymentPoolId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property CustomerId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(PaymentPoolCustomer.TABLE_NAME, PaymentPoolCustomer.FieldNames.CustomerId, 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(PaymentPoolCustomer.TABLE_NAME, PaymentPoolCustomer.FieldNames.CustomerId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
			Get
				Return Me.GetFilterValue(Of Date)(PaymentPoolCustomer.TABLE_NAME, PaymentPoolCustomer.FieldNames.DeletedDate, Date.MinValue)
			End Get
			Set(ByVal value As Date)
				SetFilter(PaymentPoolCustomer.TABLE_NAME, PaymentPoolCustomer.FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
			End Set
		End Property

		Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
			' Sets a from/to condition on DeletedDate through the base SetDateRange, in place of a
			' single-operator condition.
			SetDateRange(PaymentPoolCustomer.TABLE_NAME, PaymentPoolCustomer.FieldNames.DeletedDate, fromDate, toDate)
		End Sub

		Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
			Get
				Return Me.GetFilterValue(Of Date)(PaymentPoolCustomer.TABLE_NAME, PaymentPoolCustomer.FieldNames.CreatedDateTime, Date.MinValue)
			End Get
			Set(ByVal value As Date)
				SetFilter(PaymentPoolCustomer.TABLE_NAME, PaymentPoolCustomer.FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
			End Set
		End Property

		Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
			SetDateRange(PaymentPoolCustomer.TABLE_NAME, PaymentPoolCustomer.FieldNames.CreatedDateTime, fromDate, toDate)
		End Sub

		Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
			Get
				Return Me.GetFilterValue(Of Byte())(PaymentPoolCustomer.TABLE_NAME, PaymentPoolCustomer.FieldNames.ConcurTimeStamp, Nothing)
			End Get
			Set(ByVal value As Byte())
				SetFilter(PaymentPoolCustomer.TABLE_NAME, PaymentPoolCustomer.FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
			End Set
		End Property

		Public Sub New()
			' Every new instance starts with this deleted-date parameter, so open, exists and list
			' calls built on new FilterArguments carry it unless it is cleared.
			MyBase.AddDefaultDeletedDateParameter(PaymentPoolCustomer.TABLE_NAME, PaymentPoolCustomer.FieldNames.DeletedDate)
		End Sub
	End Class

	Public Class FieldNames
		''' <summary>
		''' Id and PaymentPoolCustomerId name the same key column. CustomerId is spelled CustomerID
		''' to match the column name used in the SQL and in the CustomerId property.
		''' </summary>
		Public Const Id As String = "PaymentPoolCustomerId"
		Public Const PaymentPoolCustomerId As String = "PaymentPoolCustomerId"
		Public Const PaymentPoolId As String = "PaymentPoolId"
		Public Const CustomerId As String = "CustomerID"
		Public Const DeletedDate As String = "DeletedDate"
		Public Const CreatedDateTime As String = "CreatedDateTime"
		Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
		Public Const OpenRecordSelect As String = "SELECT  PaymentPoolCustomerId, PaymentPoolId, CustomerID, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PaymentPoolCustomer]"

		Public Shared Function ToArray() As String()
			' The order matches the columns added in mDataTableInit and the SELECT lists.
			' InitDataRow and GetFieldNames both use this array.
			Return New String() {PaymentPoolCustomerId, PaymentPoolId, CustomerId, DeletedDate, CreatedDateTime, ConcurTimeStamp}
		End Function
	End Class

End Class
