' Maps one row of the [Core].[DeliveryMethod] table onto a business object whose properties read
' and write a single DataRow, mDataRow, and builds the queries, validation, saving, soft deletion
' and list fetching on top of it. Most operations first check mSysArgs.ClientType. For the Windows
' service and DalvaVanProvider service client types, the work goes to mSysArgs.DalvaVanProvider;
' for any other type, SQL is built here and run through the Data helpers. A local save runs
' ValidateRecord, then ValidateRecordUsingDatabase, then a HasChanges check, then an insert or
' update whose output parameters write the id and ConcurTimeStamp back into the row. The nested
' FilterArguments class carries the column predicates for every query.
Imports Dapper
Imports Dapper.Contrib.Extensions
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.Data.Sql
Imports System.Data.SqlClient
Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel
Imports System.Linq
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Interfaces
Imports Torvovia.Interfaces.Constants
Imports MethodResultStatus = Torvovia.Interfaces.IMethodResult.MethodResultStatus

<DataContract()>
Partial Public Class DeliveryMethod
	Inherits BaseBusinessClass
    ''' <summary>
    ''' Cached mode object behind the DeliveryMethodMode property. It is created on first read and
    ''' reopened whenever DeliveryMethodModeId no longer matches its ID.
    ''' </summary>
    Private mDeliveryMethodMode As DeliveryMethodMode
#Region "Class Constants"
	Public Const ClassNameToText As String = "Delivery Method"
	Public Const TABLE_NAME As String = "[Core].[DeliveryMethod]"
	Public Const DISPLAY_FIELDNAME As String = "DeliveryMethodDescription"
	''' <summary>
	''' The column aliases become the headings of the table that ListAsDataTable returns; the WHERE
	''' text and LIST_SQL_ORDER_BY are joined on separately by Data.CreateCommand.
	''' </summary>
	Private Const LIST_SQL As String = "SELECT DeliveryMethodId, DeliveryMethodCode AS [Delivery Method Code], DeliveryMethodDescription AS [Delivery Method Description], DeliveryMethodModeId AS [Delivery Method Mode Id] FROM [Core].[DeliveryMethod]"
	Private Const LIST_SQL_ORDER_BY As String = " ORDER BY DeliveryMethodDescription"
#End Region

	''' <summary>
	''' Returns this class's FilterArguments, so shared code gets the DeliveryMethod column
	''' properties and the DeletedDate predicate that its constructor adds.
	''' </summary>
	Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
		Return New DeliveryMethod.FilterArguments()
	End Function

#Region "GetPropertyFieldName"
	''' <summary>Function to get the field name from the Linq data object propertys</summary>
	''' <returns>String with the resultant field name, e.g. "Name"</returns>
	''' <remarks>Function added to match generated SQL with the inline query (Array/Mutil records).</remarks>
	Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
		' Only the listed names are accepted in filter expressions. ID is the only renamed case.
		' The other listed cases have empty bodies, so control leaves the Select and the name
		' comes back unchanged. For example, "ID" gives "DeliveryMethodId", "DeliveryMethodCode"
		' gives itself, and "OutputSubscriptions" throws NotSupportedException.
		Select Case m.Name
			Case "ID"
				Return "DeliveryMethodId"
			Case "DeliveryMethodCode"
			' Matches the DeliveryMethodDescription property through the DISPLAY_FIELDNAME
			' constant.
			Case DISPLAY_FIELDNAME
			Case "DeliveryMethodModeId"
			Case "DeletedDate"
			Case "CreatedDateTime"
			Case "ConcurTimeStamp"
			Case Else
				Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
		End Select
		Return m.Name
	End Function
#End Region

	Public Overrides ReadOnly Property GenericUIEnabled As Boolean
		Get
			Return False
		End Get
	End Property

	Public Overrides Function ToString() As String
		Return UniqueDescription
	End Function

	''' <summary>
	''' The description is just the code, so a record with code "EMAIL" prints as "EMAIL" through
	''' ToString.
	''' </summary>
	Public Overrides ReadOnly Property UniqueDescription() As String
		Get
			' The builder starts empty, so the separator test adds nothing and the result is only
			' the code.
			Dim sb As New StringBuilder()
			If sb.Length > 0 Then sb.Append(", ")
			sb.Append(Me.DeliveryMethodCode)
			Return sb.ToString
		End Get
	End Property

	''' <summary>
	''' FindMember, ValueMember and DisplayMember name the code, id and description columns, in that
	''' order.
	''' </summary>
	Public Overrides ReadOnly Property FindMember() As String
		Get
			Return "DeliveryMethodCode"
		End Get
	End Property

	Public Overrides ReadOnly Property PrimaryKeyFieldName As String
		Get
			Return "DeliveryMethodId"
		End Get
	End Property

	Public Overrides ReadOnly Property ValueMember() As String
		Get
			Return "DeliveryMethodId"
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
	''' DBNull reads as 0, which is also the value that OpenRecord, DeleteRecord and the RecordData
	''' setter treat as "no record yet".
	''' </summary>
	Public Overrides Property ID() As Object
		Get
			If IsDBNull(mDataRow("DeliveryMethodId")) Then
				Return 0
			Else
				Return mDataRow("DeliveryMethodId")
			End If
		End Get
		Set(ByVal Value As Object)
			' Both Nothing and DBNull store DBNull, so reading the property back afterwards yields
			' 0 rather than Nothing.
			If Value Is Nothing OrElse IsDBNull(Value) Then
				mDataRow("DeliveryMethodId") = DBNull.Value
			Else
				mDataRow("DeliveryMethodId") = Value
			End If
		End Set
	End Property

	''' <summary>
	''' The setter trims, so " AB " is stored as "AB". The duplicate-code check and the saved value
	''' both use the trimmed text.
	''' </summary>
	<DisplayName("Code"), StringLength(10), Required(ErrorMessage:="Code is required")>
	Public Property DeliveryMethodCode() As String
		Get
			' The column defaults to an empty string in mDataTableInit, so a fresh row reads as ""
			' and fails ValidateRecord until a code is set.
			Return CStr(mDataRow("DeliveryMethodCode"))
		End Get
		Set(ByVal Value As String)
			mDataRow("DeliveryMethodCode") = Trim(Value)
		End Set
	End Property

	<DisplayName("Description"), StringLength(50), Required(ErrorMessage:="Description is required")>
	Public Property DeliveryMethodDescription() As String
		Get
			Return CStr(mDataRow(DISPLAY_FIELDNAME))
		End Get
		Set(ByVal Value As String)
			mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
		End Set
	End Property

	<System.ComponentModel.DataAnnotations.UIHint("DDLDeliveryMethodModes"),
	DisplayName("Mode"),
	Required(ErrorMessage:="Mode is required"),
	RadListFilter(True, 0)>
	Public Property DeliveryMethodModeId() As Integer
		Get
			' A fresh row holds 0 here, which ValidateRecord reports as an unset mode.
			Return CInt(mDataRow("DeliveryMethodModeId"))
		End Get
		Set(ByVal value As Integer)
			mDataRow("DeliveryMethodModeId") = value
		End Set
	End Property

	''' <summary>
	''' Loads the mode record named by DeliveryMethodModeId on demand, using this object's system
	''' arguments and transaction, and keeps it for later reads.
	''' </summary>
	Public ReadOnly Property DeliveryMethodMode() As DeliveryMethodMode
		Get
			If mDeliveryMethodMode Is Nothing Then
				mDeliveryMethodMode = New DeliveryMethodMode(mSysArgs, mDbTransaction)
				mDeliveryMethodMode.AddNew()
			End If
			With mDeliveryMethodMode
				' The cached object is reused when it already holds the wanted id. A value of -1
				' gives a blank new mode, and any other id is opened. For example, if the cache
				' holds mode 2 and DeliveryMethodModeId is 5, OpenRecord(5) runs.
				If CType(.ID, Integer) = DeliveryMethodModeId Then

				ElseIf DeliveryMethodModeId = -1 Then
					.AddNew()

				Else
					Dim rp As IMethodResult = .OpenRecord(DeliveryMethodModeId)
					If rp.Result <> MethodResultStatus.MethodResult_Success Then
						' The cache is dropped before throwing, so the next read starts with a
						' fresh object rather than one left half-opened.
						mDeliveryMethodMode = Nothing
						Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & rp.ErrorMessage)
					End If
				End If
			End With

			Return mDeliveryMethodMode
		End Get
	End Property

	<DisplayName("Deleted Date")>
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public Property DeletedDate() As DateTime
		Get
			Return CDate(mDataRow("DeletedDate"))
		End Get
		Set(ByVal Value As DateTime)
			' Date.MinValue is normalised to EmptyDateValue so both mean "not deleted".
			' RecordIsDeleted is kept in step with the stored value on every assignment.
			If Value = Date.MinValue Then Value = EmptyDateValue
			RecordIsDeleted = (Value <> EmptyDateValue)
			mDataRow("DeletedDate") = Value
		End Set
	End Property

	<DisplayName("Created Date Time")>
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public ReadOnly Property CreatedDateTime() As DateTime
		Get
			' A DBNull creation time comes back as Nothing, which for DateTime is
			' DateTime.MinValue.
			If IsDBNull(mDataRow("CreatedDateTime")) Then
				Return Nothing
			Else
				Return CDate(mDataRow("CreatedDateTime"))
			End If
		End Get
	End Property

	<DisplayName("Concur Time Stamp")>
	<UIHint("HiddenInput")>
	Public Overrides Property ConcurTimeStamp() As Byte()
		Get
			' The row version copied back after each save is read here and sent as the
			' @ConcurTimeStamp input on the next update.
			If IsDBNull(mDataRow("ConcurTimeStamp")) Then
				Return Nothing
			Else
				Return CType(mDataRow("ConcurTimeStamp"), Byte())
			End If
		End Get
		Set(ByVal Value As Byte())
			mDataRow("ConcurTimeStamp") = Value
		End Set
	End Property

	Public ReadOnly Property OutputSubscriptions As List(Of OutputSubscription)
		Get
			' A fresh query runs on every read and nothing is cached, so callers that loop over
			' the list should read the property once.
			Dim ds As New OutputSubscription(mSysArgs, mDbTransaction)
			Return ds.ListAsOutputSubscriptionsByDeliveryMethodId(CInt(Me.ID), Me.CreatedDateTime)
		End Get
	End Property

	''' <summary>Add a New Object by setting up data Row</summary>
	''' <remarks></remarks>
	Public Overrides Sub AddNew()
		' Marks the object as new and starts from a default row. OldId 0 means there is no stored
		' row for an update's WHERE clause to target.
		mbIsNew = True

		' Intialise the Data Row so that the PK is set
		OldId = 0
		RecordIsDeleted = False
		' Replacing mDataRow discards any earlier values, so properties set before AddNew are
		' lost.
		mDataRow = CreateDataRow()

		' Assign any default values in DB to here
		mDataRow("CreatedDateTime") = System.DateTime.Now
		' The new record starts undeleted. CreatedDateTime, set just above, is not among the
		' columns CreateInsertDbCommand writes.
		mDataRow("DeletedDate") = EmptyDateValue
	End Sub

	''' <summary>
	''' Keeps every value in the current row but zeroes the id and OldId and marks the object as
	''' new. The next SaveRecord therefore inserts a copy instead of updating the original.
	''' DeletedDate and the timestamp are carried over unchanged.
	''' </summary>
	Public Overrides Sub Clone()
		mbIsNew = True

		' Intialise the Data Row so that the PK is set
		OldId = 0
		mDataRow("DeliveryMethodId") = 0
	End Sub

	' Check existence using primary key

	Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
		Return MyBase.RecordExists(filterArgs)
	End Function

	''' <summary>
	''' Check to see if record exists
	''' </summary>
	Public Overrides Function RecordExists(ByVal Value As Object) As Boolean
		' DBNull means there is no id to look up. Any other value is converted with CInt and
		' checked through the filter overload.
		If IsDBNull(Value) Then Return False
		Dim filterArgs As New DeliveryMethod.FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.Id = CInt(Value)
		End With

		Return RecordExists(filterArgs)
	End Function

	Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
		' A throwaway DeliveryMethod supplies a blank row from its own table. MyBase.InitDataRow
		' uses it, together with the field list, to prepare the caller's row.
		Dim dummyDataObject As New DeliveryMethod(mSysArgs, mDbTransaction)
		Dim dr As DataRow = dummyDataObject.mDataTable.NewRow()
		MyBase.InitDataRow(dataRow, dr, DeliveryMethod.FieldNames.ToArray())
	End Sub

#Region "ID and Record Functions"

	''' <summary>Convert code value to Id to make search easier</summary>
	''' <param name="value">String with current code value</param>
	''' <returns>Integer with id of code or 0 if not found</returns>
	''' <remarks>Intended as a short hand to allow Ids to be looked up by code</remarks>
	Public Function GetIdByCode(ByVal value As String) As Integer
		Return MyBase.GetIdByCode(Of Integer)(value)
	End Function

	Public Overrides Function GetFieldNames() As String()
		Return DeliveryMethod.FieldNames.ToArray
	End Function

	Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
		' An id of 0 is rejected without running a query. CInt(Nothing) is also 0, so a missing
		' value ends up here too.
		If CInt(value) = 0 Then Return New MethodResult(MethodResultStatus.MethodResult_InvalidArguments, "Unable to open record where Id has not been specified.")

		' Clearing first leaves only the Id predicate, so the lookup is by primary key alone.
		Dim filterArgs As New DeliveryMethod.FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.Id = CInt(value)
		End With

		Return OpenRecordByFilterArguments(filterArgs)

	End Function

	Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
		Return MyBase.OpenRecordByFilterArguments(filterArgs)
	End Function

	''' <summary>
	''' Uses the same filter shape as RecordExistsForDeliveryMethodCode, so the two agree on which
	''' rows match a given code.
	''' </summary>
	Public Function OpenRecordByDeliveryMethodCode(ByVal deliveryMethodCode As String) As IMethodResult

		Dim filterArgs As New DeliveryMethod.FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.DeliveryMethodCode = deliveryMethodCode
		End With
		Return OpenRecordByFilterArguments(filterArgs)
	End Function

	Public Function RecordExistsForDeliveryMethodCode(ByVal deliveryMethodCode As String) As Boolean

		Dim filterArgs As New DeliveryMethod.FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.DeliveryMethodCode = deliveryMethodCode
		End With
		Return RecordExists(filterArgs)
	End Function

	Public Overrides Function SaveRecord() As IMethodResult
		Return MyBase.SaveRecord()
	End Function

	''' <summary>
	''' Save runs in one of two ways. For the Windows service and data provider service client
	''' types, the whole save, including validation, is handed to DalvaVanProvider. Otherwise the
	''' row is validated and written directly. The Return inside each branch means the trailing
	''' End Function is never reached.
	''' </summary>
	Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

		' rp is used only on the local path; the provider path builds its own result in mr.
		Dim rp As IMethodResult = New MethodResult()
		' The action passed to Broadcast and SaveRecordAudit depends on whether the row was new
		' before this save started.
		Dim rso As IObjectEvents.zalbeRexAction
		If mbIsNew Then
			rso = IObjectEvents.zalbeRexAction.DataObject_New
		Else
			rso = IObjectEvents.zalbeRexAction.DataObject_Edited
		End If

		' Validate the current record against the data to be written
		Dim errors As List(Of IValidateRecordResult)

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.ClientTypeWindowsService, ISystemArguments.ClientTypeIndex.ClientTypeDalvaVanProviderService

				Dim mr As New MethodResult
				' The provider handles both validation and writing and puts its error text in
				' mr.ErrorMessage. Events are broadcast only after a successful provider save.
				If mSysArgs.DalvaVanProvider.SaveRecordData(DirectCast(Me, IDataObject), mr.ErrorMessage) Then
					If broadCastEvents Then
						Broadcast(rso, ID)
					End If
					mr.Result = MethodResultStatus.MethodResult_Success

				Else
					mr.Result = MethodResultStatus.MethodResult_Fail

				End If

				Return mr

			Case Else
				' Cleared before validating, so that only a zero-row write further down sets it.
				ReOpenRequired = False
				errors = ValidateRecord()
				' The database checks append to the same list, so field errors and duplicate or
				' concurrency errors come back together in one result.
				ValidateRecordUsingDatabase(errors)
				If errors.Count > 0 Then
					Return New MethodResult(errors)
				End If

				' An unchanged record returns success without touching the database, so the
				' timestamp and audit trail stay as they were.
				If Not HasChanges Then
					Return New MethodResult(MethodResultStatus.MethodResult_Success)
				End If

				Try
					' Get the Database Object to work with
					' Carry out the updates
					Dim MyDbCommand As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

					' Both the insert and the update batch end with a SELECT that fills @ReturnId
					' and @ConcurTimeStamp for the steps below.
					Dim rowsAffected As Integer = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, MyDbCommand)

					' Zero rows means the write matched no row, for example because another user
					' saved and the stored ConcurTimeStamp changed. ReOpenRequired tells the
					' caller to reload before trying again.
					If rowsAffected = 0 Then
						ReOpenRequired = True
						Return New MethodResult(MethodResultStatus.MethodResult_Failed_NoRecordsAffected)
					End If

					If mbIsNew Then
						' Only an insert needs the new identity from @ReturnId; an update returns
						' @WhereId, which is already OldId.
						mDataRow("DeliveryMethodId") = CInt(mDb.GetParameterValue(MyDbCommand, "ReturnId"))
					End If

					' The new row version is copied back after every successful write, so the next
					' update compares against the value the database now holds.
					If "ConcurTimeStamp".Length > 0 Then
						'Updated concur timestamp to return row version value scripted in stored procedure.
						mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(MyDbCommand, "ConcurTimeStamp")
					End If

					' The audit runs before AcceptChanges, while the row still holds its pending
					' changes.
					SaveRecordAudit(rso)
					' Finally, accept the changes
					mDataRow.AcceptChanges()
					' Broadcast reads ID, which after an insert is already the new identity.
					If broadCastEvents Then Broadcast(rso, ID)
					' OldId must follow the saved id so that the next update's @WhereId and
					' IsTimeStampCurrent target this row.
					OldId = ID
					mbIsNew = False

					rp.Result = MethodResultStatus.MethodResult_Success

				Catch ex As System.Exception

					' Any exception, including SQL errors, comes back as a failed result instead
					' of propagating, and ReOpenRequired stays False.
					rp = New MethodResult("Error Saving Delivery Method", ex)

				End Try

				Return rp
		End Select

	End Function

	Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
		' Always throws, because checked-list saving is not offered for this type.
		Throw New SystemException("SaveCheckedListData not supported for " & GetTypeName())
	End Function

#End Region

#Region "Database Access"

	Public Overrides ReadOnly Property HasChanges As Boolean
		Get
			Return MyBase.HasChanges
		End Get
	End Property

	''' <summary>
	''' Looks after Saving Data into the Database
	''' </summary>
	''' <param name="MyDb"></param>
	''' <param name="bIsInsert"></param>
	''' <returns></returns>
	''' <remarks>
	''' Intended to be called by Various Save Routines
	'''</remarks>
	Protected Overrides Function SaveRecordDbCommandCreate(ByRef MyDb As Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand

		' The command text follows mbIsNew, while the parameter directions follow bIsInsert.
		' SaveRecord passes mbIsNew for both, which keeps them in step.
		Dim MyDbCommand As System.Data.Common.DbCommand = Nothing
		Dim sb As New StringBuilder()

		' Insert Version of command
		If mbIsNew Then
			MyDbCommand = CreateInsertDbCommand(MyDb)

		Else
			' Edit Version of command

			MyDbCommand = CreateUpdateDbCommand(MyDb)

		End If

		' One parameter set serves both commands, so it is added after the text is built. The
		' update also carries the @WhereId added in CreateUpdateDbCommand.
		SaveRecordDbCommandCreateAddParameters(MyDb, MyDbCommand, bIsInsert)

		Return MyDbCommand
	End Function

	Protected Overrides Function CreateInsertDbCommand(ByVal MyDb As Database) As System.Data.Common.DbCommand

		Dim sb As New StringBuilder()
		' Insert Version of command
		sb.Append("INSERT INTO [Core].[DeliveryMethod](")
		' Only the code, description, mode and deleted date are written. The id is read back
		' through SCOPE_IDENTITY(), and CreatedDateTime is not sent.
		sb.Append("DeliveryMethodCode")
		sb.Append(", DeliveryMethodDescription")
		sb.Append(", DeliveryMethodModeId")
		sb.Append(", DeletedDate")
		sb.Append(") VALUES(")
		sb.Append(" @DeliveryMethodCode")
		sb.Append(", @DeliveryMethodDescription")
		sb.Append(", @DeliveryMethodModeId")
		sb.Append(", @DeletedDate")
		' SCOPE_IDENTITY() returns the id generated in this batch, so the follow-up SELECT reads
		' the new row's ConcurTimeStamp into the output parameter.
		sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[DeliveryMethod] WHERE DeliveryMethodId= SCOPE_IDENTITY()")

		Dim MyDbCommand As System.Data.Common.DbCommand = MyDb.GetSqlStringCommand(sb.ToString)

		' Add Parameters
		sb = Nothing
		Return MyDbCommand

	End Function

	Protected Overrides Function CreateUpdateDbCommand(ByVal MyDb As Database) As System.Data.Common.DbCommand

		Dim sb As New StringBuilder()
		' Edit Version of command
		sb.Append("UPDATE [Core].[DeliveryMethod] SET ")
		' The SET list is produced by SaveRecordUpdateSQLGet.
		sb.Append(SaveRecordUpdateSQLGet())
		' Matching on both id and timestamp makes the update optimistic. If the row changed since
		' it was read, no row matches and SaveRecord reports
		' MethodResult_Failed_NoRecordsAffected.
		sb.Append(" WHERE DeliveryMethodId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
		sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[DeliveryMethod] WHERE DeliveryMethodId=@WhereId")
		' @WhereId comes from OldId, the id the row was loaded or last saved under, not from the
		' current ID value.
		Dim MyDbCommand As System.Data.Common.DbCommand = MyDb.GetSqlStringCommand(sb.ToString)
		' Add In Where Parameters
		MyDb.AddInParameter(MyDbCommand, "WhereId", System.Data.DbType.Int32, OldId)

		' Add Parameters
		sb = Nothing
		Return MyDbCommand

	End Function

	Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef MyDb As Database, ByVal MyDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)

		' Values are read through the properties, so the code and description go out trimmed and
		' DeletedDate is already normalised.
		MyDb.AddInParameter(MyDbCommand, "DeliveryMethodCode", System.Data.DbType.String, DeliveryMethodCode)
		MyDb.AddInParameter(MyDbCommand, DISPLAY_FIELDNAME, System.Data.DbType.String, DeliveryMethodDescription)
		MyDb.AddInParameter(MyDbCommand, "DeliveryMethodModeId", System.Data.DbType.Int32, DeliveryMethodModeId)
		MyDb.AddInParameter(MyDbCommand, "DeletedDate", System.Data.DbType.DateTime, DeletedDate)
		' The timestamp parameter is added through SqlClient so its SqlDbType and size can be set.
		' DirectCast throws InvalidCastException if the command is not a SqlCommand.
		Dim pConcurTimeStamp As SqlParameter = DirectCast(MyDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
		' An insert has no earlier version, so the parameter is output only. An update sends the
		' current timestamp for the WHERE comparison and receives the new one back.
		If bIsInsert Then
			pConcurTimeStamp.Direction = System.Data.ParameterDirection.Output
		Else
			pConcurTimeStamp.Direction = System.Data.ParameterDirection.InputOutput
			pConcurTimeStamp.Value = Me.ConcurTimeStamp
		End If
		' Receives SCOPE_IDENTITY() on an insert and @WhereId on an update.
		MyDb.AddOutParameter(MyDbCommand, "ReturnId", System.Data.DbType.Int32, 4)

	End Sub

#End Region

	''' <summary>
	''' Validates a Record and Returns a List of Errors
	''' </summary>
	''' <returns></returns>
	''' <remarks>
	''' Intended to be called by Various Save Routines
	'''</remarks>
	Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
		' Checks only in-memory values, with no database access. Each failing rule adds one entry
		' keyed by column name, so callers can attach it to a field. A fresh row from AddNew fails
		' all three rules, because the strings default to "" and the mode to 0.
		Dim errors As List(Of IValidateRecordResult) = New List(Of IValidateRecordResult)
		' Add in constraints
		If String.IsNullOrEmpty(DeliveryMethodCode) Then errors.Add(New ValidateRecordResult("DeliveryMethodCode", "Code must be specified."))
		If String.IsNullOrEmpty(DeliveryMethodDescription) Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
		If DeliveryMethodModeId = 0 Then errors.Add(New ValidateRecordResult("DeliveryMethodModeId", "Mode must be specified."))

		Return errors
	End Function

	''' <summary>
	''' Validates a Record using the database Returns a List of Errors
	''' </summary>
	''' <param name="errors"></param>
	''' <remarks>
	''' Intended to be called by Various Save Routines
	'''</remarks>
	Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

		' Counts other rows with the same code. The Id predicate with the <> operator excludes
		' this record, while a new record's id of 0 excludes nothing, so any existing row with
		' that code is a clash.
		Dim filterArgs As New DeliveryMethod.FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.DeliveryMethodCode = DeliveryMethodCode
			.Id("<>") = CInt(ID)
		End With

		If RecordCount(filterArgs) > 0 Then
			errors.Add(New ValidateRecordResult("DeliveryMethodCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
		End If

		' A stale timestamp is reported as a validation error before any write is attempted.
		If Not IsTimeStampCurrent() Then
			errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
		End If

	End Sub

	Public Overrides Function IsTimeStampCurrent() As Boolean
		If "ConcurTimeStamp".Length = 0 Then Return True

		Dim filterArgs As New DeliveryMethod.FilterArguments
		With filterArgs
			.ClearFilterParameters()
			' OldId is used so that the check targets the stored row even if ID has been changed
			' in memory.
			.Id = CInt(Me.OldId)
			.ConcurTimeStamp = Me.ConcurTimeStamp
		End With
		Return IsTimeStampCurrent(filterArgs)

	End Function

	Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

		' Deletion is reported to listeners as DataObject_Deleted on both paths.
		Dim rso As IObjectEvents.zalbeRexAction = IObjectEvents.zalbeRexAction.DataObject_Deleted
		' An id of 0 is rejected before any provider or database work.
		If value.Equals(0) Then Return New MethodResult(MethodResultStatus.MethodResult_InvalidArguments, "Unable to delete " & ClassNameAsWords & " & record where DeliveryMethodId has not been specified.")

		Select Case mSysArgs.ClientType

			Case ISystemArguments.ClientTypeIndex.ClientTypeWindowsService, ISystemArguments.ClientTypeIndex.ClientTypeDalvaVanProviderService
				Dim mr As New MethodResult
				' The provider both decides on and performs the delete. It receives EnforceDelete
				' and ignoreWarnings and fills mr.ErrorMessage on failure.
				Dim rVal As Boolean = mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, mr.ErrorMessage)
				If rVal Then
					If broadCastEvents Then
						Broadcast(rso, value)
					End If
					mr.Result = MethodResultStatus.MethodResult_Success

				Else
					mr.Result = MethodResultStatus.MethodResult_Fail

				End If

				Return mr

			Case Else

				Dim rp As IMethodResult
				Try

					' Opening the record loads it into this object and replaces whatever row it
					' held before.
					rp = OpenRecord(value)
					If rp.Result <> MethodResultStatus.MethodResult_Success Then
						Return rp
					ElseIf DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
						Return New MethodResult(MethodResultStatus.MethodResult_Success)
					End If

					' DeleteRecordOK is called here with ignoreWarnings True, so only errors, such
					' as assigned output subscriptions, stop the delete.
					rp = DeleteRecordOK(value, True)
					If rp.Result <> MethodResultStatus.MethodResult_Success Then Return rp

					' Delete any child records as appropriate
					rp = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
					If rp.Result <> MethodResultStatus.MethodResult_Success Then Return rp

					' Carry out the deletion
					Dim filterArgs As New DeliveryMethod.FilterArguments
					With filterArgs
						.ClearFilterParameters()
						.Id = CInt(value)
					End With
					' The delete command is built by CreateDeleteDbCommand from an Id-only filter
					' and is disposed once it has run.
					Using MyDbCommand As System.Data.Common.DbCommand = CreateDeleteDbCommand(filterArgs)
						Data.ExecuteNonQuery(mSysArgs, mDbTransaction, MyDbCommand)
					End Using

					' The in-memory flag, the audit and the broadcast follow only after the
					' command has run without throwing.
					RecordIsDeleted = True
					DeleteRecordAudit()
					If broadCastEvents Then Broadcast(rso, value)
					Return New MethodResult(MethodResultStatus.MethodResult_Success)

				Catch ex As Exception
					' A SqlException with this Number is turned into a foreign-key message.
					' Any other failure is reported with its own message.
					If TypeOf ex Is SqlException AndAlso DirectCast(ex, SqlException).Number = 547 Then
						Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
					Else
						Return New MethodResult("Error Deleting 'Delivery Method' Record: " & ex.Message, ex)
					End If

				End Try

		End Select

	End Function

	Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

		' The result starts as InvalidArguments and becomes success only when no blocking error is
		' found.
		Dim rp As New MethodResult(MethodResultStatus.MethodResult_InvalidArguments)

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.ClientTypeWindowsService, ISystemArguments.ClientTypeIndex.ClientTypeDalvaVanProviderService
				' The provider fills both the error and the warning text through the result's
				' fields.
				If mSysArgs.DalvaVanProvider.DeleteRecordOK(
				DirectCast(Me, IDataObject), value, rp.ErrorMessage, rp.WarningMessage, ignoreWarnings) Then
					rp.Result = MethodResultStatus.MethodResult_Success
				Else
					rp.Result = MethodResultStatus.MethodResult_InvalidArguments
				End If
				Return rp

			Case Else

				'Other tables begin here
				Dim xCount As Integer = 0
				Dim dataName As String = ClassNameAsWords

				Dim xOutSub As New OutputSubscription(mSysArgs, mDbTransaction)
				' Counts output subscriptions that use this delivery method, passing the current
				' local time as the date argument. For example, 3 linked rows give "Delivery
				' Method is currently assigned to 3 … record(s), cannot delete", using the
				' subscription class's own name.
				xCount = xOutSub.RecordCountByDeliveryMethodId(CInt(value), Date.Now)
				If xCount > 0 Then
					With rp
						.ErrorMessage &= dataName & " is currently assigned to " & xCount & " " & xOutSub.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
					End With
				End If

				' Errors always win, even when ignoreWarnings is True. Warnings are considered
				' only when there are no errors.
				If Len(rp.ErrorMessage) > 0 Then
					Return rp
				ElseIf ignoreWarnings Then
					Return New MethodResult(MethodResultStatus.MethodResult_Success)
				ElseIf Len(rp.WarningMessage) > 0 Then
					Return rp
				Else
					rp.Result = MethodResultStatus.MethodResult_Success
					Return rp
				End If
		End Select

	End Function

	Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
		' Passes a new instance, built from the system arguments only, to the shared routine that
		' deletes each id.
		Return DeleteRecordsByIds(New DeliveryMethod(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
	End Function

	Public Overrides Function DeleteAllRecords() As IMethodResult
		' The filter holds only the constructor's DeletedDate predicate. No events are broadcast
		' and warnings are not ignored.
		Dim filterArgs As New DeliveryMethod.FilterArguments
		Return DeleteRecordsByFilterArguments(filterArgs, False, False)
	End Function

	Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
		Try

			' No child records are removed for this type, so this always succeeds.
			Return New MethodResult(MethodResultStatus.MethodResult_Success)

		Catch ex As Exception
			Return New MethodResult("Error deleting child records for Delivery Method", ex)

		End Try

	End Function

	Public Function DeleteRecordsByDeliveryMethodModeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

		' ClearFilterParameters is not called, so the constructor's DeletedDate predicate stays
		' alongside the mode id.
		Dim filterArgs As New DeliveryMethod.FilterArguments
		With filterArgs
			.DeliveryMethodModeId = value
		End With
		Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

	End Function

	Public Overrides Sub ReActivateRecord(ByVal value As Object)

		If "DeletedDate".Length = 0 Then
			Exit Sub
		End If

		' A separate instance is used so this object's own row is left untouched. Clearing
		' DeletedDate on it also sets its RecordIsDeleted to False before the save.
		Dim obj As New DeliveryMethod(mSysArgs, mDbTransaction)
		Dim rp As IMethodResult = obj.OpenRecord(value)
		If rp.Result <> MethodResultStatus.MethodResult_Success Then Throw New ApplicationException(rp.ErrorMessage)
		obj.DeletedDate = EmptyDateValue
		' The save runs the full validation chain, so a code that now clashes with another row
		' makes it fail and throw.
		rp = obj.SaveRecord()
		If rp.Result <> MethodResultStatus.MethodResult_Success Then Throw New ApplicationException(rp.ErrorMessage)

		' Child records are reactivated only after the parent row has been saved successfully.
		ReActivateChildRecords(value)

	End Sub

	''' <summary>
	''' Singular List Function for Entire DataBase
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function DeliveryMethods() As IQueryable(Of DeliveryMethod)
		Return DeliveryMethods(New FilterArguments)
	End Function

	''' <summary>
	''' Runs the full column SELECT and turns each returned row into its own DeliveryMethod through
	''' OpenRecordByDataRow, sharing this object's system arguments and transaction.
	''' </summary>
	Private Function DeliveryMethods(ByVal filterArgs As IFilterArguments) As IQueryable(Of DeliveryMethod)
		Dim result As IQueryable(Of DeliveryMethod)
		Dim objList As New List(Of DeliveryMethod)
		Dim listSql As String = "SELECT  DeliveryMethodId, DeliveryMethodCode, DeliveryMethodDescription, DeliveryMethodModeId, DeletedDate, CreatedDateTime, ConcurTimeStamp " &
		                        "FROM [Core].[DeliveryMethod]"
		Dim sqlString2 As String = ""

		Try
			Dim datTable As DataTable
			Using MyDbCommand As System.Data.Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, listSql, sqlString2)
				' Get All the records
				datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, MyDbCommand)
			End Using

			For Each dr As DataRow In datTable.Rows
				Dim DeliveryMethod As New DeliveryMethod(mSysArgs, mDbTransaction)
				DeliveryMethod.OpenRecordByDataRow(dr)
				objList.Add(DeliveryMethod)
			Next

			' The list is copied into an array and wrapped with AsQueryable. Any further LINQ
			' operators on the result therefore run in memory over already-loaded objects, not as
			' SQL.
			result = objList.ToArray.AsQueryable
		Catch ex As Exception
			Throw ex
		End Try

		Return result
	End Function

	''' <summary>
	''' Plural List Function for Entire DataBase
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Overrides Function ListAsDataTable() As DataTable
		Return ListAsDataTable(New FilterArguments)
	End Function

	Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.ClientTypeDalvaVanProviderService, ISystemArguments.ClientTypeIndex.ClientTypeWindowsService
				' Provider client types receive their table from the provider; every other type
				' builds the SQL below.
				Return mSysArgs.DalvaVanProvider.ListAsDataTable(DirectCast(Me, IDataObject), filterArgs)

			Case Else

				Dim sqlString1, sqlString2, sqlString3, sqlString4 As String
				' Only an empty OptionalStringArgument is supported; any other value throws before
				' a query is built.
				Select Case filterArgs.OptionalStringArgument
					Case ""
						sqlString1 = LIST_SQL
						sqlString2 = LIST_SQL_ORDER_BY
						sqlString3 = ""
					Case Else
						'Unhandled filterArg.OptionalStringArg value '.
						Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
				End Select

				' The WHERE text is built from the filter's predicates and placed between LIST_SQL
				' and the ORDER BY clause.
				sqlString4 = Data.CreateWhereFromArrayList(filterArgs)
				Using MyDbCommand As System.Data.Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlString1, sqlString4, sqlString2, sqlString3)
					' Get All the records
					Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, MyDbCommand)
				End Using

		End Select

	End Function

	Public Overrides Function FetchListForComboControl() As DataTable
		Return FetchListForComboControl(New FilterArguments)
	End Function

	Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
		Dim sqlString1 = ""
		Dim sqlString2, sqlString3, sqlString5 As String
		Select Case filterArgs.OptionalStringArgument
			Case ""
				sqlString3 = ""
				sqlString2 = ""
				' Returns only ID and Code columns for combo boxes, sorted by code.
				sqlString1 = "SELECT  [Core].[DeliveryMethod].DeliveryMethodId As [ID], [Core].[DeliveryMethod].DeliveryMethodCode AS [Code] FROM [Core].[DeliveryMethod]"
				sqlString2 = " ORDER BY .[Core].[DeliveryMethod].DeliveryMethodCode ASC"
			Case Else
				'Unhandled filterArg.OptionalStringArg value '.
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select
		sqlString5 = Data.CreateWhereFromArrayList(filterArgs)
		' The select, WHERE and ORDER BY text are passed separately to the overload that runs the
		' query.
		Return FetchListForComboControl(filterArgs, sqlString1, sqlString5, sqlString2, sqlString3)
	End Function

	Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
		' The code field name is passed through GetMappedFieldNames before the check, which
		' reports whether the row's code is unique within datTable.
		Dim mappedFields() As String = {"DeliveryMethodCode"}
		mappedFields = GetMappedFieldNames(mappedFields)

		Return Data.IsRecordUniqueInDataTable(datTable, row, mappedFields)
	End Function

	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
		Dim orderBySQL As String = ""
		Return FetchList(filterArgs, orderBySQL)
	End Function

	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySQL As String) As Object

		'Function Overloaded to allow Default Parrameters to work, do not alter without consultation.
		If filterArgs Is Nothing Then filterArgs = New FilterArguments
		Dim sqlString1, sqlString2, sqlString3 As String
		Select Case filterArgs.OptionalStringArgument
			Case ""
				' The INNER JOIN adds the mode name as the Mode column, but it drops any delivery
				' method whose mode id has no matching DeliveryMethodMode row.
				sqlString1 = "SELECT [Core].[DeliveryMethod].DeliveryMethodId AS [ID], [Core].[DeliveryMethod].DeliveryMethodCode AS [Code], [Core].[DeliveryMethod].DeliveryMethodDescription AS [Description], [Core].[DeliveryMethodMode].DeliveryMethodModeId, [Core].[DeliveryMethodMode].DeliveryMethodModeName AS [Mode], [Core].[DeliveryMethod].DeletedDate AS [Deleted Date], [Core].[DeliveryMethod].ConcurTimeStamp AS [Concur Time Stamp] FROM [Core].[DeliveryMethod]  INNER JOIN Core.[DeliveryMethodMode] ON [Core].[DeliveryMethod].[DeliveryMethodModeId] = Core.[DeliveryMethodMode].[DeliveryMethodModeId]"
				sqlString2 = ""
			Case Else
				'Unhandled filterArg.OptionalStringArg value '.
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select
		sqlString3 = Data.CreateWhereFromArrayList(filterArgs)
		' orderBySQL is passed through unchanged; FetchList(filterArgs) sends an empty string.
		Return FetchList(filterArgs, sqlString1, sqlString3, orderBySQL, sqlString2)
	End Function

	Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.ClientTypeDalvaVanProviderService, ISystemArguments.ClientTypeIndex.ClientTypeWindowsService
				Return mSysArgs.DalvaVanProvider.FetchDataSet(DirectCast(Me, IDataObject), fetchName, filterArgs)

			Case Else
				' No named data sets exist on the local path, so every fetchName throws.
				Select Case fetchName
					Case Else
						Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)

				End Select

		End Select

	End Function

	Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.ClientTypeDalvaVanProviderService, ISystemArguments.ClientTypeIndex.ClientTypeWindowsService
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(DirectCast(Me, IDataObject), methodName, szData, errmsg)

			Case Else
				' No generic methods are defined on the local path, so the call sets errmsg and
				' returns False.
				Select Case methodName
					' Currently No Generic Method
					Case Else
						errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
						Return False

				End Select
		End Select

	End Function

	Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errmsg As String) As Boolean
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.ClientTypeDalvaVanProviderService, ISystemArguments.ClientTypeIndex.ClientTypeWindowsService
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(DirectCast(Me, IDataObject), fetchName, dsData, errmsg)

			Case Else
				' As with the string overload, every name fails locally with errmsg set.
				Select Case fetchName
					' Currently No Datasets Returned
					Case Else
						errmsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
						Return False

				End Select
		End Select
	End Function

	Public Function ListAsDeliveryMethods() As List(Of DeliveryMethod)
		Return ListAsDeliveryMethods(New FilterArguments)
	End Function

	''' <summary>
	''' Loads rows into objects the same way as DeliveryMethods, but returns the List directly
	''' instead of wrapping it.
	''' </summary>
	Private Function ListAsDeliveryMethods(ByVal filterArgs As IFilterArguments) As List(Of DeliveryMethod)
		Dim result As List(Of DeliveryMethod)
		Dim objList As New List(Of DeliveryMethod)
		Dim listSql As String = "SELECT  DeliveryMethodId, DeliveryMethodCode, DeliveryMethodDescription, DeliveryMethodModeId, DeletedDate, CreatedDateTime, ConcurTimeStamp " &
		                        "FROM [Core].[DeliveryMethod]"
		Dim sqlString2 As String = ""

		Try
			Dim datTable As DataTable
			Using MyDbCommand As System.Data.Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, listSql, sqlString2)
				' Get All the records
				datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, MyDbCommand)
			End Using

			For Each dr As DataRow In datTable.Rows
				Dim DeliveryMethod As New DeliveryMethod(mSysArgs, mDbTransaction)
				DeliveryMethod.OpenRecordByDataRow(dr)
				objList.Add(DeliveryMethod)
			Next

			result = objList

		Catch ex As Exception
			Throw ex
		End Try

		Return result

	End Function

#Region "TableKey Linq Based Member Functions"

	''' <summary>Function to the query the table for rows against the TableKey index DeliveryMethodModeId.</summary>
	''' <param name="Value">Integer value used to match a record in the database with the TableKey column DeliveryMethodModeId</param>
	''' <returns>Returns Data in a IQueryable datastructure.</returns>
	Public Function DeliveryMethodsByDeliveryMethodModeId(ByVal Value As Integer, ByVal deletedDate As Date) As IQueryable(Of DeliveryMethod)
		' DeletedDate(">=") stores the date with the >= operator and the mode id with the default
		' =, so both predicates apply together.
		Dim filterArgs As New DeliveryMethod.FilterArguments
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.DeliveryMethodModeId = Value
		End With
		Return DeliveryMethods(filterArgs)
	End Function

	Public Function ListAsDataTableByDeliveryMethodModeId(ByVal value As Integer, ByVal DeletedDate As Date) As DataTable
		Dim filterArgs As New DeliveryMethod.FilterArguments
		With filterArgs
			.DeletedDate(">=") = DeletedDate
			.DeliveryMethodModeId = value
		End With
		' Goes through ListAsDataTable, so provider client types are routed to the provider.
		Return ListAsDataTable(filterArgs)
	End Function

	Public Function ListAsDeliveryMethodsByDeliveryMethodModeId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of DeliveryMethod)
		Dim filterArgs As New DeliveryMethod.FilterArguments
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.DeliveryMethodModeId = value
		End With
		Return ListAsDeliveryMethods(filterArgs)
	End Function

	Public Function FetchListForComboControlByDeliveryMethodModeId(ByVal value As Integer, ByVal DeletedDate As Date) As DataTable
		Dim filterArgs As New DeliveryMethod.FilterArguments
		With filterArgs
			.DeletedDate(">=") = DeletedDate
			.DeliveryMethodModeId = value
		End With
		Return FetchListForComboControl(filterArgs)
	End Function

	''' <summary>Function to the query the table for rows against the TableKey index DeletedDate.</summary>
	''' <param name="Value">Date value used to match a record in the database with the TableKey column DeletedDate</param>
	''' <returns>Returns Data in a IQueryable datastructure.</returns>
	Public Function DeliveryMethodsByDeletedDate(ByVal Value As DateTime) As IQueryable(Of DeliveryMethod)
		Dim filterArgs As New DeliveryMethod.FilterArguments
		With filterArgs
			' Only the deleted-date predicate is set, using the >= operator.
			.DeletedDate(">=") = Value
		End With
		Return DeliveryMethods(filterArgs)
	End Function

	Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
		Dim filterArgs As New DeliveryMethod.FilterArguments
		With filterArgs
			.DeletedDate(">=") = value
		End With
		Return ListAsDataTable(filterArgs)
	End Function

	Public Function ListAsDeliveryMethodsByDeletedDate(ByVal value As Date) As List(Of DeliveryMethod)
		Dim filterArgs As New DeliveryMethod.FilterArguments
		With filterArgs
			.DeletedDate(">=") = value
		End With
		Return ListAsDeliveryMethods(filterArgs)
	End Function

	Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
		Dim filterArgs As New DeliveryMethod.FilterArguments
		With filterArgs
			.DeletedDate(">=") = value
		End With
		Return FetchListForComboControl(filterArgs)
	End Function

#End Region

#Region "TableKey Linq Based RecordCount Functions"

	''' <summary>Function to the query the table to to get a count of records against the TableKey index DeliveryMethodModeId.</summary>
	''' <param name="Value">Integer value used to match a record in the database with the TableKey column DeliveryMethodModeId</param>
	''' <returns>Returns a Integer record count</returns>
	Public Function RecordCountByDeliveryMethodModeId(ByVal value As Integer, ByVal DeletedDate As Date) As Integer
		Dim filterArgs As New DeliveryMethod.FilterArguments
		With filterArgs
			.DeletedDate(">=") = DeletedDate
			.DeliveryMethodModeId = value
		End With
		Return RecordCount(filterArgs)
	End Function

	''' <summary>Function to the query the table to to get a count of records against the TableKey index DeletedDate.</summary>
	''' <param name="Value">Date value used to match a record in the database with the TableKey column DeletedDate</param>
	''' <returns>Returns a Integer record count</returns>
	Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
		Dim filterArgs As New DeliveryMethod.FilterArguments
		With filterArgs
			.DeletedDate(">=") = value
		End With
		Return RecordCount(filterArgs)
	End Function

#End Region

#Region "Constructor etc"

	''' <summary>
	''' NewCommon is not called here, so system arguments, ClassNameAsWords and UsesDeletedDate are
	''' left unset.
	''' </summary>
	Public Sub New()
	End Sub

	Public Sub New(ByVal sysArgs As ISystemArguments)
		NewCommon(sysArgs, Nothing)
	End Sub

	''' <summary>
	''' Only the transaction reaches the base constructor; this class's constructor does not call
	''' NewCommon.
	''' </summary>
	Public Sub New(ByVal transaction As DbTransaction)
		MyBase.New(transaction)
	End Sub

	Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
		NewCommon(sysArgs, transaction)
	End Sub

	Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
		MyBase.NewCommon(sysArgs, transaction)
		' Runs after MyBase.NewCommon. Both constructors that take system arguments end here, so
		' each of them gets the display name and UsesDeletedDate.
		ClassNameAsWords = ClassNameToText
		UsesDeletedDate = True
	End Sub
#End Region

#Region "OpenRecord Support"

	Public Overrides Function GetOpenRecordSelect() As String
		' Lists the same seven columns, in the same order, as mDataTableInit and
		' FieldNames.ToArray. Adding a column means changing all three.
		Return "SELECT  DeliveryMethodId, DeliveryMethodCode, DeliveryMethodDescription, DeliveryMethodModeId, DeletedDate, CreatedDateTime, ConcurTimeStamp" &
		       " FROM [Core].[DeliveryMethod]"
	End Function

#End Region

	''' <summary>
	''' Record Data Property for Web Transmission
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks>
	''' Intended to be used for Web based applications to keep object and data connections apart as Torvovia Design dictates.
	''' </remarks>
	Public Overrides Property RecordData As Dictionary(Of Object, Object)
		Get
			Return Data.DataRowToRecordData(Me.mDataRow)
		End Get
		Set(value As Dictionary(Of Object, Object))
			' A missing row is created first so the incoming values have somewhere to go.
			If mDataRow Is Nothing Then NewData()
			Data.RecordDataToDataRow(value, mDataRow)
			' The derived state is rebuilt from the incoming data. For example, a dictionary with
			' DeliveryMethodId 12 gives OldId 12 and mbIsNew False, while 0 makes the next save an
			' insert.
			OldId = ID
			mbIsNew = (CInt(mDataRow("DeliveryMethodId")) = 0)
			RecordIsDeleted = (DeletedDate <> EmptyDateValue)

		End Set
	End Property

	''' <summary>
	''' Specification for DataTable data structure
	''' </summary>
	Protected Overrides Sub mDataTableInit()
		' Columns get defaults, so a new row reads as 0 ids, empty strings and EmptyDateValue.
		' CreatedDateTime has no default and stays DBNull until AddNew or a load fills it.
		mDataTable = New DataTable

		With mDataTable.Columns

			' Add Columns with Defaults
			.Add(New DataColumn("DeliveryMethodId", GetType(System.Int32)) With {.DefaultValue = 0})
			.Add(New DataColumn("DeliveryMethodCode", GetType(System.String)) With {.DefaultValue = ""})
			.Add(New DataColumn(DISPLAY_FIELDNAME, GetType(System.String)) With {.DefaultValue = ""})
			.Add(New DataColumn("DeliveryMethodModeId", GetType(System.Int32)) With {.DefaultValue = 0})
			.Add(New DataColumn("DeletedDate", GetType(System.DateTime)) With {.DefaultValue = EmptyDateValue})
			.Add(New DataColumn("CreatedDateTime", GetType(System.DateTime)))
			.Add(New DataColumn("ConcurTimeStamp", GetType(System.Byte())) With {.DefaultValue = Nothing})

		End With

	End Sub

#Region "FilterArguments"

	Partial Public Class FilterArguments

		Inherits BaseFilterArguments

#Region "FilterArguments DataStructure Properties"

		''' <summary>Filter Argument for field Id, type integer</summary>
		''' <value>value to Store in filter argument</value>
		''' <returns>Returns filter argument stored under name DeliveryMethodId from FilterArguments</returns>
		''' <remarks>Different arithOperator values produce different result values</remarks>
		<System.Runtime.CompilerServices.IndexerName("Id")>
		Public Property [Id](Optional ByVal arithOperator As String = "=") As Integer
			Get
				' The getter ignores arithOperator and returns the stored value, or 0 when none is
				' set; the operator matters only when setting. For example, Id("<>") = 5 stores a
				' not-equal predicate on DeliveryMethodId.
				Return GetFilterValue(Of Integer)(TABLE_NAME, "DeliveryMethodId", 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, "DeliveryMethodId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		''' <summary>Filter Argument for field DeliveryMethodCode, type String</summary>
		''' <value>value to Store in filter argument</value>
		''' <returns>Returns filter argument stored under name DeliveryMethodCode from FilterArguments</returns>
		''' <remarks>Different arithOperator values produce different result values</remarks>
		Public Property DeliveryMethodCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "DeliveryMethodCode", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "DeliveryMethodCode", DbType.String, value, arithOperator)
			End Set
		End Property

		''' <summary>Filter Argument for field DeliveryMethodDescription, type String</summary>
		''' <value>value to Store in filter argument</value>
		''' <returns>Returns filter argument stored under name DeliveryMethodDescription from FilterArguments</returns>
		''' <remarks>Different arithOperator values produce different result values</remarks>
		Public Property DeliveryMethodDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
			End Set
		End Property

		''' <summary>Filter Argument for field DeliveryMethodModeId, type integer</summary>
		''' <value>value to Store in filter argument</value>
		''' <returns>Returns filter argument stored under name DeliveryMethodModeId from FilterArguments</returns>
		''' <remarks>Different arithOperator values produce different result values</remarks>
		Public Property DeliveryMethodModeId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "DeliveryMethodModeId", 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, "DeliveryMethodModeId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		''' <summary>Filter Argument for field DeletedDate, type DateTime</summary>
		''' <value>value to Store in filter argument</value>
		''' <returns>Returns filter argument stored under name DeletedDate from FilterArguments</returns>
		''' <remarks>Different arithOperator values produce different result values</remarks>
		Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
			Get
				' When no DeletedDate filter is stored, Nothing gives DateTime.MinValue.
				Return GetFilterValue(Of DateTime)(TABLE_NAME, "DeletedDate", Nothing)
			End Get
			Set(ByVal value As DateTime)
				SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Sets a from/to range on DeletedDate in one call instead of two separate operator
		''' predicates.
		''' </summary>
		Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
			SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
		End Sub

		''' <summary>Filter Argument for field CreatedDateTime, type DateTime</summary>
		''' <value>value to Store in filter argument</value>
		''' <returns>Returns filter argument stored under name CreatedDateTime from FilterArguments</returns>
		''' <remarks>Different arithOperator values produce different result values</remarks>
		Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
			Get
				Return GetFilterValue(Of DateTime)(TABLE_NAME, "CreatedDateTime", Nothing)
			End Get
			Set(ByVal value As DateTime)
				SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
			End Set
		End Property

		Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
			SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
		End Sub

		''' <summary>Filter Argument for field ConcurTimeStamp, type Byte()</summary>
		''' <value>value to Store in filter argument</value>
		''' <returns>Returns filter argument stored under name ConcurTimeStamp from FilterArguments</returns>
		''' <remarks>Different arithOperator values produce different result values</remarks>
		Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
			Get
				' Stored as DbType.Binary, matching the byte array compared in IsTimeStampCurrent.
				Return GetFilterValue(Of [Byte]())(TABLE_NAME, "ConcurTimeStamp", Nothing)
			End Get
			Set(ByVal value As Byte())
				SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
			End Set
		End Property

#End Region

		Public Sub New()
			' Add the DeletedDate predicate by default set to EmptyDateValue
			AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
		End Sub

	End Class
#End Region

	Partial Public Class FieldNames
		Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
		Public Const CreatedDateTime As String = "CreatedDateTime"
		Public Const DeletedDate As String = "DeletedDate"
		Public Const DeliveryMethodCode As String = "DeliveryMethodCode"
		Public Const DeliveryMethodModeId As String = "DeliveryMethodModeId"
		Public Shared Function ToArray() As String()
			' DeliveryMethodId and DeliveryMethodDescription have no constants here and are
			' written as literals. The order is the same as in mDataTableInit and
			' GetOpenRecordSelect.
			Return {"DeliveryMethodId", DeliveryMethodCode, "DeliveryMethodDescription", DeliveryMethodModeId, DeletedDate, CreatedDateTime, ConcurTimeStamp}
		End Function
	End Class
End Class
