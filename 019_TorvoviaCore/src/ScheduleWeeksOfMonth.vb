' Maps one row of the [Core].[ScheduleWeeksOfMonth] table, which holds a code, a description, a
' soft-delete date, a creation time and a concurrency timestamp, onto a business object whose
' values live in the inherited mDataRow. Callers open a record by id or code, change its
' properties, then call SaveRecord. SaveRecord validates locally and against the database, then
' runs an INSERT or a timestamp-guarded UPDATE and reads the new id and timestamp back into the
' row. Most read, save and delete paths first check mSysArgs.ClientType and, for REST API clients,
' hand the whole operation to DalvaVanProvider instead of touching the database. The nested
' FilterArguments class builds the WHERE conditions that every open, exists, count and list query
' here uses.
Option Strict On
Imports System.Reflection
Imports System.Runtime.Serialization
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports MethodResultStatus = Torvovia.Interfaces.IMethodResult.MethodResultStatus

<DataContract> Partial Public Class ScheduleWeeksOfMonth
	Inherits BaseBusinessClass
#Region "Class Constants"
	''' <summary>
	''' Text that NewCommon copies into ClassNameAsWords, so it is the name shown in messages built
	''' from that property.
	''' </summary>
	Public Const ClassNameToText As String = "Schedule Weeks Of Month"
	Public Const TABLE_NAME As String = "[Core].[ScheduleWeeksOfMonth]"
	Public Const DISPLAY_FIELDNAME As String = "ScheduleWeeksOfMonthDescription"
	''' <summary>
	''' The column aliases contain spaces so that grids bound to the ListAsDataTable result show
	''' readable headers; ListAsDataTable appends LIST_SQL_ORDER_BY after the WHERE clause.
	''' </summary>
	Private Const LIST_SQL As String = "SELECT ScheduleWeeksOfMonthId, ScheduleWeeksOfMonthCode AS [Schedule Weeks Of Month Code], ScheduleWeeksOfMonthDescription AS [Schedule Weeks Of Month Description] FROM [Core].[ScheduleWeeksOfMonth]"
	Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ScheduleWeeksOfMonthDescription"
#End Region

 	''' <summary>
 	''' Returns the nested FilterArguments type, so base-class queries get its default DeletedDate
 	''' parameter and its table-qualified column names.
 	''' </summary>
 	Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
		Return New FilterArguments
	End Function

	''' <summary>
	''' Translates a property, as met in a filter expression, into its table column, for example the
	''' member named ID becomes ScheduleWeeksOfMonthId. Any property not listed here, such as
	''' RecordData, throws NotSupportedException rather than producing an unknown column.
	''' </summary>
	Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
		Select Case m.Name
			Case "ID"
				Return "ScheduleWeeksOfMonthId"
			Case "ScheduleWeeksOfMonthCode"
				Return "ScheduleWeeksOfMonthCode"
			Case DISPLAY_FIELDNAME
				Return DISPLAY_FIELDNAME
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

 	''' <summary>
 	''' Returning False tells the base framework that no generic editing screen is offered for this
 	''' class.
 	''' </summary>
 	Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' The result is just the trimmed code, because the builder is empty when the separator check
    ''' runs.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim builder As New Text.StringBuilder
            If builder.Length > 0 Then builder.Append(", ")
            builder.Append(ScheduleWeeksOfMonthCode)
            Return builder.ToString
        End Get
    End Property

    ''' <summary>
    ''' Code is the column used to look a record up by its user-visible key, matching GetIdByCode
    ''' and OpenRecordByScheduleWeeksOfMonthCode.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String
        Get
			Return "ScheduleWeeksOfMonthCode"
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
			Return "ScheduleWeeksOfMonthId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "ScheduleWeeksOfMonthId"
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

    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' A DBNull id reads as 0, and 0 is the value that OpenRecord, DeleteRecord and the RecordData
    ''' setter treat as "no record yet".
    ''' </summary>
    Public Overrides Property ID As Object
        Get
			If IsDBNull(mDataRow("ScheduleWeeksOfMonthId")) Then Return 0
			Return mDataRow("ScheduleWeeksOfMonthId")
        End Get
        Set(value As Object)
			' Nothing and DBNull are both stored as DBNull, so the getter then reports 0 for them.
			If value Is Nothing OrElse IsDBNull(value) Then mDataRow("ScheduleWeeksOfMonthId") = DBNull.Value : Exit Property
			mDataRow("ScheduleWeeksOfMonthId") = value
        End Set
    End Property

    ''' <summary>
    ''' StringLength and Required are metadata for UI validation; ValidateRecord only checks for an
    ''' empty value and does not enforce the length of 10.
    ''' </summary>
    <DisplayName("Code"),
     StringLength(10),
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Code is required")>
	Public Property ScheduleWeeksOfMonthCode As String
        Get
			' CStr fails on DBNull, so this relies on the row holding a string; mDataTableInit
			' gives the column a default of "" for that reason on new rows.
			Return CStr(mDataRow("ScheduleWeeksOfMonthCode"))
        End Get
        Set(value As String)
			' VB Trim turns Nothing into "" and strips outer spaces, so "  W1 " is stored as "W1"
			' and the duplicate check in ValidateRecordUsingDatabase compares trimmed codes.
			mDataRow("ScheduleWeeksOfMonthCode") = Trim(value)
        End Set
    End Property

    <DisplayName("Description"),
     StringLength(50),
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Description is required")>
	Public Property ScheduleWeeksOfMonthDescription As String
        Get
			Return CStr(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(value As String)
			' Trimmed like the code, so a description of only spaces becomes "" and ValidateRecord
			' then rejects it.
			mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    <DisplayName("Deleted Date"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public Property DeletedDate As Date
        Get
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(value As Date)
			' Date.MinValue is folded into Constants.EmptyDateValue so both mean "not deleted";
			' RecordIsDeleted is then True only for any other date.
			If value = Date.MinValue Then value = Constants.EmptyDateValue
            RecordIsDeleted = (value <> Constants.EmptyDateValue)
			mdataRow("DeletedDate") = value
        End Set
    End Property

    <DisplayName("Created Date Time"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public ReadOnly Property CreatedDateTime As Date
        Get
            ' The column has no default in mDataTableInit, so a row that has not yet been filled
            ' reads as Date.MinValue here instead of throwing.
            If IsDBNull(mDataRow("CreatedDateTime")) Then Return Date.MinValue
            Return CDate(mDataRow("CreatedDateTime"))
        End Get
    End Property

    <DisplayName("Concur Time Stamp"), UIHint("HiddenInput")>
   Public Overrides Property ConcurTimeStamp As Byte()
        Get
            ' A DBNull timestamp is returned as Nothing; on an insert the value is only an output
            ' and is filled in by SaveRecord afterwards.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing
            Return CType(mDataRow("ConcurTimeStamp"), Byte())
        End Get
        Set(value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property


 	''' <summary>
 	''' Marks the object as new and gives it a fresh row from CreateDataRow whose columns carry the
 	''' defaults set in mDataTableInit. CreatedDateTime is set only in memory: the INSERT statement
 	''' does not write that column, so the stored value comes from the database side.
 	''' </summary>
 	Public Overrides Sub AddNew()
		mbIsNew = True
		OldId = 0
		RecordIsDeleted = False
		mDataRow = CreateDataRow()
		mDataRow("CreatedDateTime") = Date.Now()
		mDataRow("DeletedDate") = Constants.EmptyDateValue

	End Sub

	''' <summary>
	''' Keeps all field values but zeroes the id and sets the new flag, so the next SaveRecord
	''' inserts a copy instead of updating the original row.
	''' </summary>
	Public Overrides Sub Clone()
		mbIsNew = True
		OldId = 0
		mDataRow("ScheduleWeeksOfMonthId") = 0
	End Sub

	Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
		Return MyBase.RecordExists(filterArgs)
	End Function

	''' <summary>
	''' DBNull means nothing to look for and returns False; any other value must convert with CInt,
	''' so a non-numeric value throws.
	''' </summary>
	Public Overrides Function RecordExists(ByVal Value As Object) As Boolean
		If IsDBNull(Value) Then Return False

		Dim FilterArgs As New ScheduleWeeksOfMonth.FilterArguments
		With FilterArgs
			.ClearFilterParameters()
			.Id("=") = CInt(Value)
		End With
		Return RecordExists(FilterArgs)
	End Function

	''' <summary>
	''' Builds a blank row from a new instance's table so the column defaults act as the template
	''' that the base InitDataRow fills for the listed field names.
	''' </summary>
	Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
		Dim dr As DataRow = New ScheduleWeeksOfMonth(mSysArgs, mDbTransaction).mDataTable.NewRow
		MyBase.InitDataRow(dataRow, dr, ScheduleWeeksOfMonth.FieldNames.ToArray)
	End Sub

	Public Overloads Function GetIdByCode(ByVal value As String) As Integer
		Return MyBase.GetIdByCode(Of Integer)(value)
	End Function

	Public Overrides Function GetFieldNames() As String()
		Return ScheduleWeeksOfMonth.FieldNames.ToArray
	End Function

    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

		' CInt(Nothing) is 0 in VB, so both a missing id and an explicit 0 fail here before any
		' query runs.
		If CInt(value) = 0 Then
			Return New MethodResult(MethodResultStatus.Fail, "Unable to open record where Id has not been specified.")
		End If

		Dim FilterArgs As New ScheduleWeeksOfMonth.FilterArguments
		With FilterArgs
			.ClearFilterParameters()
			.Id("=") = CInt(value)
		End With
		Return OpenRecordByFilterArguments(FilterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Matches the code exactly with "=", so the caller must pass it already trimmed, the same way
    ''' the property setter stores it.
    ''' </summary>
    Public Function OpenRecordByScheduleWeeksOfMonthCode(ByVal scheduleWeeksOfMonthCode As String) As IMethodResult
		Dim FilterArgs As New ScheduleWeeksOfMonth.FilterArguments
		With FilterArgs
			.ClearFilterParameters()
			.ScheduleWeeksOfMonthCode("=") = scheduleWeeksOfMonthCode
		End With
		Return OpenRecordByFilterArguments(FilterArgs)
	End Function

	Public Function RecordExistsForScheduleWeeksOfMonthCode(ByVal scheduleWeeksOfMonthCode As String) As Boolean
		Dim FilterArgs As New ScheduleWeeksOfMonth.FilterArguments
		With FilterArgs
			.ClearFilterParameters()
			.ScheduleWeeksOfMonthCode("=") = scheduleWeeksOfMonthCode
		End With
		Return RecordExists(FilterArgs)
	End Function

	Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

	''' <summary>
	''' Saves the current row. REST clients delegate the save to DalvaVanProvider and skip the local
	''' validation and audit below. Otherwise the record is validated, written only if it changed,
	''' and the returned id and timestamp are copied back into mDataRow. The action decided here
	''' (Added or Changed) drives both the audit entry and the broadcast.
	''' </summary>
	Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
		Dim result As IMethodResult = New MethodResult
		Dim action As IObjectEvents.zalbeRexAction
		If mbIsNew Then
			action = IObjectEvents.zalbeRexAction.Added
		Else
			action = IObjectEvents.zalbeRexAction.Changed
		End If

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.VBClientViaRESTAPI,
               ISystemArguments.ClientTypeIndex.NetClientViaRESTAPI
				' Call the Save method via API.
				Dim MethodResult As New MethodResult
				' The provider reports the error text through MethodResult.ErrorMessage; the
				' broadcast is sent only when the remote save succeeds.
				If mSysArgs.DalvaVanProvider.SaveRecordData(Me, MethodResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(action, ID)
					MethodResult.Result = MethodResultStatus.Pass
                Else
					MethodResult.Result = MethodResultStatus.Failure
				End If
				Return MethodResult

			Case Else
				' Cleared first so that only a lost timestamp race on this call leaves it set.
				ReOpenRequired = False

				' Field errors and database errors (duplicate code, stale timestamp) are collected
				' into one list so the caller sees them all together; any error stops the save
				' before a command is built.
				Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
				ValidateRecordUsingDatabase(errors)
				If errors.Count > 0 Then Return New MethodResult(errors)
				' An unchanged row returns Pass without touching the database, so the timestamp
				' and id stay as they were.
				If Not HasChanges() Then Return New MethodResult(MethodResultStatus.Pass)

				Try
					Dim cmd As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
					' The UPDATE matches on both id and ConcurTimeStamp, so if another session
					' saved the row first the update affects 0 rows. ReOpenRequired is then set so
					' the caller knows to reload before trying again.
					If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd) = 0 Then
						ReOpenRequired = True
                        Return New MethodResult(MethodResultStatus.ResultNoMatch) ' no rows updated because the timestamp is different.
                    End If

					' For an insert, the ReturnId output parameter carries SCOPE_IDENTITY() from
					' the INSERT batch; the new id must be stored before audit and broadcast,
					' which both read ID.
					If mbIsNew Then mDataRow("ScheduleWeeksOfMonthId") = CInt(mDb.GetParameterValue(cmd, "ReturnId"))
					' The string literal is never empty, so the fresh timestamp from the trailing
					' SELECT is copied back on every save; without it the next update would fail
					' the concurrency match.
					If "ConcurTimeStamp".Length > 0 Then mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(cmd, "ConcurTimeStamp")

					SaveRecordAudit(action)
					' AcceptChanges comes after the audit, so that SaveRecordAudit can still see
					' the pending changes, and it resets HasChanges for the next save.
					mDataRow.AcceptChanges()

                    If broadCastEvents Then Broadcast(action, ID)

                    ' OldId must track the saved id, because the next UPDATE uses it for @WhereId
                    ' and IsTimeStampCurrent uses it for its lookup.
                    OldId = ID
					mbIsNew = False
					result.Result = MethodResultStatus.Pass
				Catch ex As Exception
					result = New MethodResult("Error Saving Schedule Weeks Of Month", ex)
				End Try
		End Select
		Return result
	End Function

	''' <summary>
	''' This class has no checked-list child data, so every call throws.
	''' </summary>
	Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
		Throw New SystemException(String.Concat("SaveCheckedListData not supported for ", Me.GetTypeName()))
	End Function

	Public Overrides ReadOnly Property HasChanges() As Boolean
		Get
			Return MyBase.HasChanges()
		End Get
	End Property

	Protected Overrides Function SaveRecordDbCommandCreate(ByRef MyDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
		Dim MyDbCommand As System.Data.Common.DbCommand = Nothing
		Dim SqlText As New System.Text.StringBuilder

		If mbIsNew Then

			MyDbCommand = CreateInsertDbCommand(MyDb)

		Else

			MyDbCommand = CreateUpdateDbCommand(MyDb)

		End If

		SaveRecordDbCommandCreateAddParameters(MyDb, MyDbCommand, bIsInsert)

		Return MyDbCommand
	End Function

	Protected Overrides Function CreateInsertDbCommand(ByVal MyDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
		Dim SqlText As New System.Text.StringBuilder

		SqlText.Append("INSERT INTO [Core].[ScheduleWeeksOfMonth](")
		SqlText.Append("ScheduleWeeksOfMonthCode")
		SqlText.Append(", ScheduleWeeksOfMonthDescription")
		SqlText.Append(", DeletedDate")
		SqlText.Append(") VALUES(")
		SqlText.Append(" @ScheduleWeeksOfMonthCode")
		SqlText.Append(", @ScheduleWeeksOfMonthDescription")
		SqlText.Append(", @DeletedDate")
		SqlText.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[ScheduleWeeksOfMonth] WHERE ScheduleWeeksOfMonthId= SCOPE_IDENTITY()")


		Dim myCmd As System.Data.Common.DbCommand

		myCmd = MyDb.GetSqlStringCommand(SqlText.ToString)
		SqlText = Nothing

		Return myCmd
	End Function

	''' <summary>
	''' The SET list comes from SaveRecordUpdateSQLGet. The WHERE uses OldId rather than the current
	''' ID so the row loaded is the one updated, and the ConcurTimeStamp condition gives the
	''' optimistic-concurrency check that SaveRecord detects as 0 rows affected.
	''' </summary>
	Protected Overrides Function CreateUpdateDbCommand(ByVal MyDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
		Dim SqlText As New System.Text.StringBuilder

		SqlText.Append("UPDATE [Core].[ScheduleWeeksOfMonth] SET ")
		SqlText.Append(SaveRecordUpdateSQLGet)
		SqlText.Append(" WHERE ScheduleWeeksOfMonthId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
		SqlText.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[ScheduleWeeksOfMonth] WHERE ScheduleWeeksOfMonthId=@WhereId")

		Dim myCmd As System.Data.Common.DbCommand

		myCmd = MyDb.GetSqlStringCommand(SqlText.ToString)
		MyDb.AddInParameter(myCmd, "WhereId", DbType.Int32, OldId)
		SqlText = Nothing

		Return myCmd
	End Function

	''' <summary>
	''' Parameter names must match the @ names in both the insert and update SQL. The timestamp
	''' parameter is added directly on the SqlCommand as fixed-size binary, so this code requires a
	''' SQL Server command.
	''' </summary>
	Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef MyDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal MyDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
		MyDb.AddInParameter(MyDbCommand, "ScheduleWeeksOfMonthCode", DbType.String, ScheduleWeeksOfMonthCode)
		MyDb.AddInParameter(MyDbCommand, DISPLAY_FIELDNAME, DbType.String, ScheduleWeeksOfMonthDescription)
		MyDb.AddInParameter(MyDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
		Dim p As System.Data.SqlClient.SqlParameter = CType(MyDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
		If bIsInsert Then
			' On insert there is no timestamp to compare yet, so the parameter only receives the
			' new value.
			p.Direction = ParameterDirection.Output
		Else
			' On update the current timestamp goes in for the WHERE match and the new one comes
			' back out through the same parameter.
			p.Direction = ParameterDirection.InputOutput
			p.Value = ConcurTimeStamp
		End If

		MyDb.AddOutParameter(MyDbCommand, "ReturnId", DbType.Int32, 4)

	End Sub

	''' <summary>
	''' Checks only that code and description are non-empty; database-dependent checks live in
	''' ValidateRecordUsingDatabase, which SaveRecord calls next with the same list.
	''' </summary>
	Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
		Dim myErrors As New List(Of IValidateRecordResult)

		If String.IsNullOrEmpty(ScheduleWeeksOfMonthCode) Then
			myErrors.Add(New ValidateRecordResult("ScheduleWeeksOfMonthCode", "Code must be specified."))
		End If

		If String.IsNullOrEmpty(ScheduleWeeksOfMonthDescription) Then
			myErrors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
		End If


		Return myErrors
	End Function

	''' <summary>
	''' Adds errors to the caller's list rather than returning a new one. The duplicate test counts
	''' rows with the same code but a different id, for example editing id 7 with code "W1" while id
	''' 3 also has "W1" gives a count of 1 and an error. A new record has id 0, so no real row is
	''' excluded.
	''' </summary>
	Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
		Dim filterArgs As New FilterArguments

		With filterArgs
			.ClearFilterParameters()
			.ScheduleWeeksOfMonthCode("=") = ScheduleWeeksOfMonthCode
			.Id("<>") = CInt(ID)
		End With

        If RecordCount(filterArgs) > 0 Then errors.Add(New ValidateRecordResult("ScheduleWeeksOfMonthCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        ' Runs on new records too, where OldId is 0, so IsTimeStampCurrent(filterArgs) decides
        ' what a missing row means.
        If Not IsTimeStampCurrent() Then errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
	End Sub

	''' <summary>
	''' Looks up the row by OldId together with the in-memory timestamp; the literal is non-empty,
	''' so the lookup branch is the one that runs.
	''' </summary>
	Public Overrides Function IsTimeStampCurrent() As Boolean
		If "ConcurTimeStamp".Length = 0 Then
			' There is no concur time stamp.
			Return True
		Else
			Dim filterArgs As New FilterArguments
			With filterArgs
				.ClearFilterParameters()
				.Id("=") = CInt(OldId)
				.ConcurTimeStamp("=") = ConcurTimeStamp
			End With
			Return IsTimeStampCurrent(filterArgs)
		End If
	End Function

	''' <summary>
	''' Deletes one record by id. A zero id fails at once, REST clients delegate to the provider,
	''' and the local path opens the record, checks DeleteRecordOK, deletes children, then runs the
	''' delete command, audits and broadcasts in that order.
	''' </summary>
	Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

		Dim action As IObjectEvents.zalbeRexAction = IObjectEvents.zalbeRexAction.Deleted

		If value.Equals(0) Then
			Return New MethodResult(MethodResultStatus.Fail, "Unable to delete " & ClassNameAsWords & " & record where ScheduleWeeksOfMonthId has not been specified.")
		End If

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.VBClientViaRESTAPI,
               ISystemArguments.ClientTypeIndex.NetClientViaRESTAPI
				' Call the Delete method via API.
				Dim MethodResult As New MethodResult
				If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, MethodResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(action, value)
					MethodResult.Result = MethodResultStatus.Pass
                Else
					MethodResult.Result = MethodResultStatus.Failure
				End If
				Return MethodResult

			Case Else
				Dim res As IMethodResult
				' OpenRecord loads the row into this object, so DeletedDate below and the later
				' audit both work on the record being deleted.
				Try
					' Cannot go any further if we can't open the record.
					res = OpenRecord(value)

					' Return success if the record has been marked as deleted previously
					If res.Result = MethodResultStatus.Pass AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
						' Treated as already deleted: if the stored DeletedDate is earlier than
						' the server date and EnforceDelete is off, nothing more is done and the
						' call still reports Pass.
						Return New MethodResult(MethodResultStatus.Pass)
					End If

					If res.Result <> MethodResultStatus.Pass Then Return res

					' Passing True means the local DeleteRecordOK returns Pass before looking at
					' warnings, so only errors can stop the delete here.
					res = DeleteRecordOK(value, True)
					If res.Result <> MethodResultStatus.Pass Then Return res

					res = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
					If res.Result <> MethodResultStatus.Pass Then Return res

					Dim filterargs As New ScheduleWeeksOfMonth.FilterArguments
					With filterargs
						.ClearFilterParameters()
						.Id("=") = CInt(value)
					End With
					' The command is built from a filter on this id only, and Using disposes it
					' even when the execute throws into the Catch below.
					Using cmdDelete As System.Data.Common.DbCommand = CreateDeleteDbCommand(filterargs)
						Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmdDelete)
					End Using

					RecordIsDeleted = True
					DeleteRecordAudit()
					If broadCastEvents Then Broadcast(action, value)
					Return New MethodResult(MethodResultStatus.Pass)
				Catch exDB As System.Exception
					' SQL Server error 547 is a constraint conflict, usually another table still
					' referencing this row, and gets a friendlier foreign-key message; any other
					' exception is wrapped with the generic text.
					If TypeOf exDB Is System.Data.SqlClient.SqlException AndAlso DirectCast(exDB, System.Data.SqlClient.SqlException).Number = 547 Then
						Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(exDB.Message), exDB)
					Else
						Return New MethodResult("Error Deleting 'Schedule Weeks Of Month' Record: " & exDB.Message, exDB)
					End If
				End Try
		End Select
	End Function

	''' <summary>
	''' Decides whether a delete may go ahead. REST clients ask the provider, and a failed call,
	''' such as a lost connection, counts as Fail. Locally an error message stops the delete,
	''' ignoreWarnings forces Pass, and a warning message is returned as the still-failed result so
	''' the caller can ask the user.
	''' </summary>
	Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
		Dim result As New MethodResult(MethodResultStatus.Fail)

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.VBClientViaRESTAPI,
               ISystemArguments.ClientTypeIndex.NetClientViaRESTAPI
				' Call the Record Delete OK method via API.  
				' Say we cannot delete this record if we cannot contact the provider.   Perhaps network failure.
				If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
					' The provider fills ErrorMessage and WarningMessage on the result that is
					' returned.
					result.Result = MethodResultStatus.Pass
				Else
					result.Result = MethodResultStatus.Fail
				End If
				Return result

			Case Else
				Dim ClassNameAsWords As String = Me.ClassNameAsWords

				If Len(result.ErrorMessage) > 0 Then
					Return result
				End If

				' If it is OK to just delete it, do that.
				If ignoreWarnings Then
					Return New MethodResult(MethodResultStatus.Pass)
				End If

				' Ignore all other warnings and report them as a warning message.
				If Len(result.WarningMessage) > 0 Then
					Return result
				End If

				' Reached only when there is no error text, warnings are not ignored and there is
				' no warning text.
				result.Result = MethodResultStatus.Pass
				Return result
		End Select
	End Function

	''' <summary>
	''' Hands a fresh instance to the base overload, which deletes each id in turn with the given
	''' flags.
	''' </summary>
	Public Overrides Function DeleteRecordsByIds(ByVal ids As Object(), ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
		Return DeleteRecordsByIds(New Torvovia.Core.ScheduleWeeksOfMonth(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
	End Function

	''' <summary>
	''' A new FilterArguments holds only its default DeletedDate parameter, so the rows affected are
	''' whatever that default selects, deleted without broadcasts or ignored warnings.
	''' </summary>
	Public Overrides Function DeleteAllRecords() As IMethodResult
		Dim FilterArgs As New ScheduleWeeksOfMonth.FilterArguments
		Return DeleteRecordsByFilterArguments(FilterArgs, False, False)
	End Function

	''' <summary>
	''' There are no child tables for this class, so this always reports Pass; DeleteRecord still
	''' calls it so the order of steps stays the same.
	''' </summary>
	Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
		Try
			Return New MethodResult(MethodResultStatus.Pass)

		Catch ex As Exception
			Return New MethodResult("Error deleting child records for Schedule Weeks Of Month", ex)
		End Try
	End Function

	''' <summary>
	''' Restores a soft-deleted record on a separate instance sharing the same transaction, by
	''' setting DeletedDate back to EmptyDateValue and saving. The literal guard is never empty, so
	''' the method always proceeds, and any failed open or save throws ApplicationException with the
	''' result's message.
	''' </summary>
	Public Overrides Sub ReActivateRecord(ByVal value As Object)
		' The 'DeletedDate' field does not seem to exist, this method is therefore not required.
		If Not "DeletedDate".Length <> 0 Then Exit Sub
		Dim dat As New ScheduleWeeksOfMonth(mSysArgs, mDbTransaction)
		Dim res As IMethodResult = dat.OpenRecord(value)
		If res.Result <> MethodResultStatus.Pass Then Throw New ApplicationException(res.ErrorMessage)
		dat.DeletedDate = Constants.EmptyDateValue
		res = dat.SaveRecord()
		If res.Result <> MethodResultStatus.Pass Then Throw New ApplicationException(res.ErrorMessage)

		' Un-Delete the child table Item(s)
		ReActivateChildRecords(value)

	End Sub

	''' <summary>
	''' Passes a new FilterArguments, so the default DeletedDate parameter from its constructor is
	''' part of the query.
	''' </summary>
	Public Function ScheduleWeeksOfMonths() As IQueryable(Of ScheduleWeeksOfMonth)
		Return ScheduleWeeksOfMonths(New FilterArguments)
	End Function

	''' <summary>
	''' Each result row is loaded into its own instance through OpenRecordByDataRow, so every item
	''' is a full business object sharing this object's transaction. The list is materialised first,
	''' so the returned IQueryable runs in memory, not against the database.
	''' </summary>
	Private Function ScheduleWeeksOfMonths(ByVal filterArgs As IFilterArguments) As IQueryable(Of ScheduleWeeksOfMonth)
		Dim datobjlist As New List(Of ScheduleWeeksOfMonth)
		Dim myDataTable As DataTable
		Dim SqlText As String = "SELECT  " & _
									"ScheduleWeeksOfMonthId, " & _
									"ScheduleWeeksOfMonthCode, " & _
									"ScheduleWeeksOfMonthDescription, " & _
									"DeletedDate, " & _
									"CreatedDateTime" & ", " & _
									"ConcurTimeStamp " & _
								"FROM [Core].[ScheduleWeeksOfMonth]"

		Dim OrderBySQL As String = ""
		Try
			Using cmd As System.Data.Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, SqlText, OrderBySQL)
				myDataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
			End Using

			For Each row As DataRow In myDataTable.Rows
				Dim datobj As New ScheduleWeeksOfMonth(mSysArgs, mDbTransaction)
				datobj.OpenRecordByDataRow(row)
				datobjlist.Add(datobj)
			Next
			' The Catch rethrows with Throw ex, which resets the exception's stack trace to this
			' method.
			Return datobjlist.ToArray.AsQueryable

		Catch ex As Exception
			Throw ex
		End Try

	End Function

	Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' REST clients get the provider's table straight away. Locally only an empty
    ''' OptionalStringArgument is accepted; any other value throws. The WHERE clause built from
    ''' filterArgs sits between LIST_SQL and its ORDER BY on description.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As System.Data.DataTable
		Dim SqlText As String
		Dim OrderBySQL As String
		Dim GroupBy As String

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.VBClientViaRESTAPI, ISystemArguments.ClientTypeIndex.NetClientViaRESTAPI
				Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
		End Select

		Select Case filterArgs.OptionalStringArgument
			Case ""
				SqlText = ScheduleWeeksOfMonth.LIST_SQL
				OrderBySQL = ScheduleWeeksOfMonth.LIST_SQL_ORDER_BY
				GroupBy = ""
			Case Else
				Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select

		Dim Where As String = Data.CreateWhereFromArrayList(filterArgs)
		Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, SqlText, Where, OrderBySQL, GroupBy)
			Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
		End Using

	End Function

	Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Returns id and code only, as ID and Code columns for a combo box, ordered by id and then
    ''' code. As in the other list methods, any non-empty OptionalStringArgument throws.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
		Dim SelectSQL As String = ""
		Dim WhereSQL As String
		Dim OrderBySQL As String
		Dim GroupBySQL As String

		Select Case filterArgs.OptionalStringArgument
			Case ""
				GroupBySQL = ""
				OrderBySQL = ""
				SelectSQL = "SELECT  " &
													"[Core].[ScheduleWeeksOfMonth].ScheduleWeeksOfMonthId As [ID], " &
													"[Core].[ScheduleWeeksOfMonth].ScheduleWeeksOfMonthCode AS [Code] " &
												"FROM [Core].[ScheduleWeeksOfMonth]"
				OrderBySQL = " ORDER BY " &
													".[Core].[ScheduleWeeksOfMonth].ScheduleWeeksOfMonthId ASC, " &
													".[Core].[ScheduleWeeksOfMonth].ScheduleWeeksOfMonthCode ASC"


			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select

		WhereSQL = Data.CreateWhereFromArrayList(filterArgs)

		Return FetchListForComboControl(filterArgs, SelectSQL, WhereSQL, OrderBySQL, GroupBySQL)
	End Function

	''' <summary>
	''' Checks uniqueness of the code within an in-memory table; GetMappedFieldNames converts the
	''' column name to whatever the table uses before comparing.
	''' </summary>
	Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
		Dim fields() As String = New String() {"ScheduleWeeksOfMonthCode"}
		fields = GetMappedFieldNames(fields)

		Return Data.IsRecordUniqueInDataTable(datTable, row, fields)
	End Function

	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
		Dim OrderBySQL As String = ""
		Return FetchList(filterArgs, OrderBySQL)
	End Function

    ''' <summary>
    ''' A Nothing filter is replaced by a new FilterArguments, which brings in the default
    ''' DeletedDate parameter. The select aliases columns with spaces for display and includes the
    ''' timestamp so rows can be saved back with a concurrency check.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySQL As String) As Object
		If filterArgs Is Nothing Then
			filterArgs = New ScheduleWeeksOfMonth.FilterArguments
		End If
		Dim SelectSQL As String
		Dim GroupBySQL As String
		Select Case filterArgs.OptionalStringArgument
			Case ""
				SelectSQL = "SELECT " & _
								"[Core].[ScheduleWeeksOfMonth].ScheduleWeeksOfMonthId AS [ID], " & _
								"[Core].[ScheduleWeeksOfMonth].ScheduleWeeksOfMonthCode AS [Code], " & _
								"[Core].[ScheduleWeeksOfMonth].ScheduleWeeksOfMonthDescription AS [Description], " & _
								"[Core].[ScheduleWeeksOfMonth].DeletedDate AS [Deleted Date], " & _
								"[Core].[ScheduleWeeksOfMonth].ConcurTimeStamp AS [Concur Time Stamp] " & _
							"FROM [Core].[ScheduleWeeksOfMonth] "
				GroupBySQL = ""
			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select
		Dim Where As String = Data.CreateWhereFromArrayList(filterArgs)

		Return FetchList(filterArgs, SelectSQL, Where, orderBySQL, GroupBySQL)
	End Function

	''' <summary>
	''' No fetch names are defined locally, so for non-REST clients every name reaches the Else
	''' branch and throws.
	''' </summary>
	Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.VBClientViaRESTAPI, ISystemArguments.ClientTypeIndex.NetClientViaRESTAPI
				Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
			Case Else
		End Select

		Select Case fetchName

			Case Else
				Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
		End Select
	End Function

    ''' <summary>
    ''' Locally no method names are handled, so errmsg is always set and False returned; only REST
    ''' clients can reach a provider that handles names.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.VBClientViaRESTAPI, ISystemArguments.ClientTypeIndex.NetClientViaRESTAPI
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
			Case Else
		End Select

		Select Case methodName

			Case Else
				errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
				Return False
		End Select
	End Function

    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errmsg As String) As Boolean
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.VBClientViaRESTAPI, ISystemArguments.ClientTypeIndex.NetClientViaRESTAPI
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errmsg)
			Case Else
		End Select

		Select Case fetchName

			Case Else
				errmsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
				Return False
		End Select
	End Function

	''' <summary>
	''' Unlike ScheduleWeeksOfMonths, this passes Nothing as the filter, so Data.CreateCommand
	''' receives no filter and the default DeletedDate parameter is not applied.
	''' </summary>
	Public Function ListAsScheduleWeeksOfMonths() As List(Of ScheduleWeeksOfMonth)
        Return ListAsScheduleWeeksOfMonths(Nothing)
    End Function

	''' <summary>
	''' Returns a plain List of fully loaded instances, one per row, each opened through
	''' OpenRecordByDataRow with this object's transaction.
	''' </summary>
	Private Function ListAsScheduleWeeksOfMonths(filterArgs As IFilterArguments) As List(Of ScheduleWeeksOfMonth)
		Dim datobjlist As New List(Of ScheduleWeeksOfMonth)
		Dim myDataTable As DataTable
		Dim SqlText As String
		Dim OrderBySQL As String

		SqlText = "SELECT  " & _
				"ScheduleWeeksOfMonthId, " & _
				"ScheduleWeeksOfMonthCode, " & _
				"ScheduleWeeksOfMonthDescription, " & _
				"DeletedDate, " & _
				"CreatedDateTime" & ", " & _
				"ConcurTimeStamp " & _
			"FROM [Core].[ScheduleWeeksOfMonth]"

		OrderBySQL = ""

		Try
			Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, SqlText, OrderBySQL)
				myDataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
			End Using
			For Each row As DataRow In myDataTable.Rows
				Dim datobj As New ScheduleWeeksOfMonth(mSysArgs, mDbTransaction)
				datobj.OpenRecordByDataRow(row)
				datobjlist.Add(datobj)
			Next
			Return datobjlist

		Catch ex As Exception
			Throw ex
		End Try
	End Function

	''' <summary>
	''' Each ByDeletedDate helper sets DeletedDate "&gt;=" the given value on a new FilterArguments,
	''' which already carries the default DeletedDate parameter from its constructor, and passes it
	''' to the matching unfiltered method.
	''' </summary>
	Public Function ScheduleWeeksOfMonthsByDeletedDate(ByVal Value As DateTime) As IQueryable(Of ScheduleWeeksOfMonth)
		Dim FilterArgs As New ScheduleWeeksOfMonth.FilterArguments
		FilterArgs.DeletedDate(">=") = Value
		Return Me.ScheduleWeeksOfMonths(FilterArgs)
	End Function

	Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
		Dim FilterArgs As New ScheduleWeeksOfMonth.FilterArguments
		FilterArgs.DeletedDate(">=") = value
		Return ListAsDataTable(FilterArgs)
	End Function

	Public Function ListAsScheduleWeeksOfMonthsByDeletedDate(ByVal value As DateTime) As List(Of ScheduleWeeksOfMonth)
		Dim FilterArgs As New ScheduleWeeksOfMonth.FilterArguments
		FilterArgs.DeletedDate(">=") = value
		Return ListAsScheduleWeeksOfMonths(FilterArgs)
	End Function

	Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
		Dim FilterArgs As New ScheduleWeeksOfMonth.FilterArguments
		FilterArgs.DeletedDate(">=") = value
		Return FetchListForComboControl(FilterArgs)
	End Function


	Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
		Dim FilterArgs As New ScheduleWeeksOfMonth.FilterArguments
		FilterArgs.DeletedDate(">=") = value
		Return RecordCount(FilterArgs)
	End Function

	Public Sub New()
		' required for serialization 
	End Sub

	Public Sub New(ByVal sysArgs As ISystemArguments)
		NewCommon(sysArgs, Nothing)
	End Sub

	''' <summary>
	''' Calls the base constructor directly and skips NewCommon, so ClassNameAsWords and
	''' UsesDeletedDate are not set by this constructor.
	''' </summary>
	Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
		MyBase.New(transaction)
	End Sub

	Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
		NewCommon(sysArgs, transaction)
	End Sub

	''' <summary>
	''' Setting UsesDeletedDate marks the class as soft-deleting through the DeletedDate column for
	''' base-class logic.
	''' </summary>
	Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
		MyBase.NewCommon(sysArgs, transaction)
		ClassNameAsWords = ClassNameToText
		UsesDeletedDate = True
	End Sub

	''' <summary>
	''' The column list matches the columns in mDataTableInit, so a row read with this SELECT loads
	''' into mDataRow one-to-one.
	''' </summary>
	Public Overrides Function GetOpenRecordSelect() As String
		Return "SELECT  ScheduleWeeksOfMonthId, " & _
						"ScheduleWeeksOfMonthCode, " & _
						"ScheduleWeeksOfMonthDescription, " & _
						"DeletedDate, " & _
						"CreatedDateTime" & ", " & _
						"ConcurTimeStamp " & _
					"FROM [Core].[ScheduleWeeksOfMonth]"
	End Function

	Public Overrides Property RecordData() As Dictionary(Of Object, Object)
		'Convert a datarow back to a data pair
		Get
			Return Data.DataRowToRecordData(mDataRow)
		End Get
		Set(ByVal value As Dictionary(Of Object, Object))
			' NewData supplies a row when the object has none yet, so the dictionary always has
			' somewhere to land.
			If mDataRow Is Nothing Then NewData()
			Data.RecordDataToDataRow(value, mDataRow)
			OldId = ID

			mbIsNew = CInt(mDataRow("ScheduleWeeksOfMonthId")) = 0
			RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
		End Set
	End Property

	''' <summary>
	''' Column names and types here must match FieldNames, GetOpenRecordSelect and the SQL text. The
	''' defaults give a new row id 0 (new), empty code and description (caught by ValidateRecord)
	''' and a not-deleted DeletedDate; CreatedDateTime has no default and stays DBNull until set.
	''' </summary>
	Protected Overrides Sub mDataTableInit()
		mDataTable = New DataTable
		With mDataTable
			Dim dc As DataColumn
			dc = New DataColumn("ScheduleWeeksOfMonthId", GetType(Integer))
			dc.DefaultValue = 0
			.Columns.Add(dc)
			dc = New DataColumn("ScheduleWeeksOfMonthCode", GetType(String))
			dc.DefaultValue = ""
			.Columns.Add(dc)
			dc = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
			dc.DefaultValue = ""
			.Columns.Add(dc)
			dc = New DataColumn("DeletedDate", GetType(Date))
			dc.DefaultValue = Constants.EmptyDateValue
			.Columns.Add(dc)
			dc = New DataColumn("CreatedDateTime", GetType(DateTime))
			.Columns.Add(dc)
			dc = New DataColumn("ConcurTimeStamp", GetType(Byte()))
			dc.DefaultValue = Nothing
			.Columns.Add(dc)
		End With
	End Sub

	''' <summary>
	''' Each property stores one condition keyed by table and column; the optional argument is the
	''' comparison operator, so Id("&lt;&gt;") = 5 means "id not equal to 5". A getter returns its
	''' default (0, "", Date.MinValue or Nothing) when that condition has not been set.
	''' </summary>
	Public Class FilterArguments
		Inherits BaseFilterArguments

		Public Sub New()
			' Every new filter starts with the base default condition on DeletedDate, so queries
			' built from it apply that condition unless the caller changes it.
			AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
		End Sub

	    Public Property Id(Optional arithOperator As String = "=") As Integer
	        Get
	            Return GetFilterValue(Of Integer)(TABLE_NAME, "ScheduleWeeksOfMonthId", 0)
	        End Get
	        Set(ByVal Value As Integer)
	            SetFilter(TABLE_NAME, "ScheduleWeeksOfMonthId", DbType.Int32, Value, arithOperator)
	        End Set
	    End Property

		Public Property ScheduleWeeksOfMonthCode(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "ScheduleWeeksOfMonthCode", "")
			End Get
			Set(ByVal Value As String)
				SetFilter(TABLE_NAME, "ScheduleWeeksOfMonthCode", DbType.String, Value, arithOperator)
			End Set
		End Property

		Public Property ScheduleWeeksOfMonthDescription(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
			End Get
			Set(ByVal Value As String)
				SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, Value, arithOperator)
			End Set
		End Property

	    Public Property DeletedDate(Optional arithOperator As String = "=") As DateTime
	        Get
	            Return GetFilterValue(Of DateTime)(TABLE_NAME, "DeletedDate", Date.MinValue)
	        End Get
	        Set(ByVal Value As DateTime)
	            SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, Value, arithOperator)
	        End Set
	    End Property

		''' <summary>
		''' SetDateRange sets both ends of a DeletedDate range in one call instead of two separate
		''' operator conditions.
		''' </summary>
		Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
			SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
		End Sub

	    Public Property CreatedDateTime(Optional arithOperator As String = "=") As DateTime
	        Get
	            Return GetFilterValue(Of DateTime)(TABLE_NAME, "CreatedDateTime", Date.MinValue)
	        End Get
	        Set(ByVal Value As DateTime)
	            SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, Value, arithOperator)
	        End Set
	    End Property

		Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
			SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
		End Sub

		''' <summary>
		''' Used by IsTimeStampCurrent with "=" to test whether the stored row still has the
		''' timestamp this object last loaded.
		''' </summary>
		Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
			Get
				Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
			End Get
			Set(ByVal Value As Byte())
				SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, Value, arithOperator)
			End Set
		End Property
	End Class

	''' <summary>
	''' Column order matches mDataTableInit; InitDataRow and GetFieldNames both use this list, so a
	''' new column must be added here as well as to the table and the SQL.
	''' </summary>
	Public Class FieldNames
		Public Shared Function ToArray() As String()
			Return New String() {"ScheduleWeeksOfMonthId", _
									"ScheduleWeeksOfMonthCode", _
									"ScheduleWeeksOfMonthDescription", _
									"DeletedDate", _
									"CreatedDateTime", _
									"ConcurTimeStamp"}
		End Function
	End Class

End Class
