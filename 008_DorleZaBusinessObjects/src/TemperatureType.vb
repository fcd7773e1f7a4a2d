' Wraps one row of the [dbo].[TemperatureType] table as a business object. The row lives in
' mDataRow, whose columns come from mDataTableInit, and every typed property reads or writes that
' row. Queries are built from the nested FilterArguments class and handed to base-class data
' helpers. Saving validates first, then runs a parameterised INSERT or UPDATE that carries a
' binary ConcurTimeStamp for optimistic concurrency, with OldId naming the row to update. When the
' client type is Remoting or WebService, most operations are passed to mSysArgs.DalvaVanProvider
' instead; deletes are blocked by child PalletTemperature or TemperatureSetToTemperatureType rows,
' and reactivation cascades to those children.
Option Explicit On
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Text
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
<Runtime.Serialization.DataContract>
Public Class TemperatureType
    Inherits BaseBusinessClass

    'NOTE: If display Object is different for the main record to original then Id/Description also need to be changed
    Public Const DISPLAY_FIELDNAME As String = "Description"
    Public Const ClassNameToText As String = "Temperature Type"
    Public Const TABLE_NAME As String = "[dbo].[TemperatureType]" 'Required for database additions from here down
    Public SkipDbUniquesness As Boolean 'If true skip checking record in the database is unique

    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' Column list for ListAsDataTable; it returns only the id, Code and Description, unlike the
    ''' full select used by OpenRecord and the object lists, so callers of the data table cannot
    ''' read Initial, SortOrder or the dates from it.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT TemperatureTypeId, Code, Description As [Description] FROM [dbo].[TemperatureType]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY Description"

	Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
		Return New TemperatureType.FilterArguments
	End Function

#Region " Generic helper methods for methods using filterArgs"

	''' <summary>
	''' Maps a property name used in a filter expression to its table column, so "ID" becomes
	''' TemperatureTypeId and the rest keep their names; any other member, including the child list
	''' properties, throws NotSupportedException rather than building SQL on an unknown column.
	''' </summary>
	Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
		Select Case m.Name
			Case "ID" : Return "TemperatureTypeId"
			Case "Code" : Return "Code"
			Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
			Case "Initial" : Return "Initial"
			Case "SortOrder" : Return "SortOrder"
			Case "DeletedDate" : Return "DeletedDate"
			Case "CreatedDateTime" : Return "CreatedDateTime"
			Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
			Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
		End Select
	End Function

#End Region

#Region "Common"

	Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
		Get
			Return False
		End Get
	End Property

	Public Overrides Function ToString() As String
		' Returns the same text as UniqueDescription, so any list or combo that falls back to
		' ToString shows the Code, not the Description.
		Return UniqueDescription
	End Function

	Public Overrides ReadOnly Property UniqueDescription() As String
		Get
			Dim sbDescription As New StringBuilder
			' Concatenate unique description elements into single description for this object
			If sbDescription.Length > 0 Then sbDescription.Append(", ")
			' The builder is always empty at the earlier length check, so the separator is never
			' added and the result is exactly the Code value.
			sbDescription.Append(Code)
			Return sbDescription.ToString
		End Get
	End Property

	Public Overrides ReadOnly Property FindMember() As String
		Get
			Return "Code"
		End Get
	End Property

	Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
		Get
			Return "TemperatureTypeId"
		End Get
	End Property

	Public Overrides ReadOnly Property ValueMember() As String
		Get
			Return "TemperatureTypeId"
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
#End Region

#Region " Constants"

	Public Overrides Property ID() As Object
		Get
			' A null key reads as 0, the same value AddNew-created rows carry through the column
			' default, which is what OpenRecord, DeleteRecord and RecordData treat as not yet
			' saved.
			If IsDBNull(mDataRow("TemperatureTypeId")) Then Return 0
			Return mDataRow("TemperatureTypeId")
		End Get
		Set(ByVal Value As Object)
			' Both Nothing and DBNull are stored as DBNull, so the getter above then reports 0 for
			' either.
			If Value Is Nothing OrElse IsDBNull(Value) Then
				mDataRow("TemperatureTypeId") = DBNull.Value
			Else
				mDataRow("TemperatureTypeId") = Value
			End If

		End Set
	End Property

	<DisplayName("Code"),
	 RadPropertyKey(TABLE_NAME, "Code"),
	DataAnnotations.StringLength(50),
	DataAnnotations.Required(ErrorMessage:="Code is required")>
	Public Property Code() As String
		Get
			' CStr throws InvalidCastException on DBNull; the column default of an empty string
			' keeps new rows safe, so only rows loaded with a database null would fail here.
			Return CStr(mDataRow("Code"))
		End Get
		Set(ByVal Value As String)
			' The VB Trim function turns Nothing into an empty string, so a null assignment stores
			' "" and is then caught by the IsNullOrEmpty checks in ValidateRecord.
			mDataRow("Code") = Trim(Value)
		End Set
	End Property

	<DisplayName("Description"),
	RadPropertyKey(TABLE_NAME, "Description"),
	DataAnnotations.StringLength(50),
	DataAnnotations.Required(ErrorMessage:="Description is required")>
	Public Property Description() As String
		Get
			Return CStr(mDataRow(DISPLAY_FIELDNAME))
		End Get
		Set(ByVal Value As String)
			mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
		End Set
	End Property

	<DisplayName("Initial"),
	RadPropertyKey(TABLE_NAME, "Initial"),
	DataAnnotations.StringLength(1),
	DataAnnotations.Required(ErrorMessage:="Initial is required")>
	Public Property Initial() As String
		Get
			Return CStr(mDataRow("Initial"))
		End Get
		Set(ByVal Value As String)
			mDataRow("Initial") = Trim(Value)
		End Set
	End Property

	<DisplayName("Sort Order"),
	RadPropertyKey(TABLE_NAME, "SortOrder"),
	DataAnnotations.Required(ErrorMessage:="Sort Order is required")>
	Public Property SortOrder() As Integer
		Get
			Return CInt(mDataRow("SortOrder"))
		End Get
		Set(ByVal Value As Integer)
			mDataRow("SortOrder") = Value
		End Set
	End Property


	<DisplayName("Deleted Date"),
	RadPropertyKey(TABLE_NAME, "DeletedDate"),
	DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public Property DeletedDate() As DateTime
		Get
			Return CDate(mDataRow("DeletedDate"))
		End Get
		Set(ByVal Value As DateTime)
			' Nothing (DateTime.MinValue) is stored as Constants.EmptyDateValue, and
			' RecordIsDeleted is recomputed on every set, so the flag and the column cannot drift
			' apart when the date is changed through this property.
			If Value = Nothing Then Value = Constants.EmptyDateValue
			RecordIsDeleted = (Value <> Constants.EmptyDateValue)
			mDataRow("DeletedDate") = Value
		End Set
	End Property

	<DisplayName("Created Date Time"),
	RadPropertyKey(TABLE_NAME, "CreatedDateTime"),
	DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public ReadOnly Property CreatedDateTime() As DateTime
		Get
			' Returns Nothing (DateTime.MinValue) while the column is DBNull, since the column has
			' no default and only AddNew fills it in.
			If IsDBNull(mDataRow("CreatedDateTime")) Then Return Nothing
			Return CDate(mDataRow("CreatedDateTime"))
		End Get
	End Property

	<DataAnnotations.UIHint("HiddenInput"),
	DisplayName("Concur Time Stamp"),
	RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
	Public Overrides Property ConcurTimeStamp() As Byte()
		Get
			' The column default leaves the timestamp null until a save reads the server value
			' back, so callers can receive Nothing for rows never saved.
			If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing
			Return CType(mDataRow("ConcurTimeStamp"), Byte())
		End Get
		Set(ByVal Value As Byte())
			mDataRow("ConcurTimeStamp") = Value
		End Set
	End Property
	Public ReadOnly Property PalletTemperatures() As List(Of PalletTemperature)
		Get
			' A new child object and query are created on every read, so each access hits the
			' database inside the current transaction; it passes this record's CreatedDateTime as
			' the date argument of the child lookup.
			Dim biz As New PalletTemperature(mSysArgs, mDbTransaction)
			Return biz.ListAsPalletTemperaturesByTemperatureTypeId(CInt(ID), CreatedDateTime)
		End Get
	End Property
	Public ReadOnly Property TemperatureSetToTemperatureTypes() As List(Of TemperatureSetToTemperatureType)
		Get
			Dim biz As New TemperatureSetToTemperatureType(mSysArgs, mDbTransaction)
			Return biz.ListAsTemperatureSetToTemperatureTypesByTemperatureTypeId(CInt(ID), CreatedDateTime)
		End Get
	End Property

#End Region

#Region " Methods"

	Public Overrides Sub AddNew()
		' Resets the object to an unsaved state: OldId 0 and mbIsNew make the next SaveRecord
		' insert, and the fresh row picks up the column defaults from mDataTableInit before the
		' two dates below are set.
		mbIsNew = True
		OldId = 0
		RecordIsDeleted = False
		mDataRow = CreateDataRow()
		'Setup default values for a new record
		mDataRow("CreatedDateTime") = Date.Now
		mDataRow("DeletedDate") = Constants.EmptyDateValue
	End Sub

	Public Overrides Sub Clone()
		' Keeps every field value of the current row but zeroes the key and OldId, so the next
		' SaveRecord inserts a copy; the copied timestamp is ignored because the insert parameter
		' is output-only.
		mbIsNew = True
		OldId = 0 'New record created when saved
		mDataRow("TemperatureTypeId") = 0
		'NOTE: if Primary Key is not []TemperatureTypeId] defined in the table then they must be modified here 
	End Sub

	Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
		Return MyBase.RecordExists(filterArgs)
	End Function

	Public Overrides Function RecordExists(ByVal value As Object) As Boolean
		' A DBNull key is answered False without a query; any other value goes through CInt, so a
		' non-numeric value throws here.
		If IsDBNull(value) Then Return False
		' Ensure that the filterArgs are for this object
		Dim filterArgs As New TemperatureType.FilterArguments()
		With filterArgs
			.ClearFilterParameters()
			.Id("=") = CInt(value)
		End With
		Return RecordExists(DirectCast(filterArgs, IFilterArguments))
	End Function

	Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
		' A throw-away instance supplies an empty row with this table's column layout; the base
		' overload then receives it together with the field list from FieldNames.
		Dim clsField As New TemperatureType(mSysArgs, mDbTransaction)
		Dim newRow As DataRow = clsField.mDataTable.NewRow
		InitDataRow(dataRow, newRow, TemperatureType.FieldNames.ToArray)
	End Sub

	Public Function GetIdByCode(ByVal value As String) As Integer
		Return MyBase.GetIdByCode(Of Integer)(value)
	End Function

	Public Overrides Function GetFieldNames() As String()
		Return TemperatureType.FieldNames.ToArray
	End Function

	Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
		' CInt turns Nothing into 0, so both a missing and a zero id are rejected here without a
		' database call.
		If CInt(value) = 0 Then
			Return New MethodResult(IMethodResult.MethodResultStatus.Error, "Unable to open record where Id has not been specified.")
		End If

		' Ensure that the filterArgs are for this object
		Dim filterArgs As New TemperatureType.FilterArguments()
		With filterArgs
			.ClearFilterParameters()
			.Id("=") = CInt(value)
		End With

		' Call the main procedure
		Return OpenRecordByFilterArguments(DirectCast(filterArgs, IFilterArguments))
	End Function

	Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
		Return MyBase.OpenRecordByFilterArguments(filterArgs)
	End Function

	Public Function OpenRecordByCode(ByVal code As String) As IMethodResult
		' Ensure that the filterArgs are for this object
		Dim filterArgs As New TemperatureType.FilterArguments
		With filterArgs
			.ClearFilterParameters()
			' Matches Code by equality only; the result depends on what the base
			' OpenRecordByFilterArguments does when several or no rows match.
			.Code("=") = code
		End With

		' Call the main procedure
		Return OpenRecordByFilterArguments(DirectCast(filterArgs, IFilterArguments))
	End Function

	Public Function RecordExistsForCode(ByVal code As String) As Boolean
		' Ensure that the filterArgs are for this object
		Dim filterArgs As New TemperatureType.FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.Code("=") = code
		End With

		' Call the main procedure
		Return RecordExists(DirectCast(filterArgs, IFilterArguments))
	End Function

	Public Overrides Function SaveRecord() As IMethodResult
		Return MyBase.SaveRecord()
	End Function

	Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
		Dim saveResult As IMethodResult
		Dim actionType As IObjectEvents.zalbeRexAction
		Dim msgResult As IMethodResult = New MethodResult

		' Chosen before saving, because mbIsNew is cleared once the insert succeeds and the audit
		' and broadcast still need to know it was a creation.
		If mbIsNew Then actionType = IObjectEvents.zalbeRexAction.Created Else actionType = IObjectEvents.zalbeRexAction.Updated

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Remoting, ISystemArguments.ClientTypeIndex.WebService
				' Call the data provider using remoting
				Dim result As New MethodResult
				' In remote clients the provider performs validation and the write, and this
				' object only maps its Boolean result to OK or Failed, so none of the local
				' concurrency or audit steps below run here.
				If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) Then
					If broadCastEvents Then Broadcast(actionType, ID)
					result.Result = IMethodResult.MethodResultStatus.OK
				Else
					result.Result = IMethodResult.MethodResultStatus.Failed
				End If
				saveResult = result
			Case Else
				' Cleared first so that a flag left by an earlier conflict does not survive a save
				' that succeeds or fails validation.
				ReOpenRequired = False
				' Business-rule checks and the database checks (unique Code and current timestamp)
				' are gathered into one list, so the caller sees all problems at once.
				Dim errors = ValidateRecord()
				ValidateRecordUsingDatabase(errors)
				If errors.Count > 0 Then
					Return New MethodResult(errors)
				End If
				' Unchanged rows return OK without touching the database, so OldId, mbIsNew and
				' the timestamp stay as they were.
				If Not HasChanges Then
					Return New MethodResult(IMethodResult.MethodResultStatus.OK)
				End If
				Try
					' put the data into the cmd object
					Using cmd As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
					' Zero affected rows means the UPDATE's WHERE on id and ConcurTimeStamp
					' matched nothing, so another save changed the row since it was read;
					' ReOpenRequired tells the caller to reload before trying again.
					If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd) = 0 Then
						ReOpenRequired = True
						Return New MethodResult(IMethodResult.MethodResultStatus.WriteTransactionConflict)
					End If
					' The identity comes back through the ReturnId output parameter set by
					' SCOPE_IDENTITY in the insert batch; without this the object would keep id 0
					' and the next save would insert again.
					If mbIsNew Then mDataRow("TemperatureTypeId") = CInt(mDb.GetParameterValue(cmd, "ReturnId"))
					' The literal is never empty, so the server's new timestamp is always copied
					' back; the next UPDATE compares against it, and skipping this would make
					' every second save report a conflict.
					If "ConcurTimeStamp".Length > 0 Then mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(cmd, "ConcurTimeStamp")
					End Using
					' create an audit log record
					SaveRecordAudit(actionType)
					' accept changes made to this row
					mDataRow.AcceptChanges()
					' Broadcast comes after AcceptChanges and the audit record, so listeners see
					' the saved id and no pending changes.
					If broadCastEvents Then Broadcast(actionType, ID)

					' OldId must follow the new key because CreateUpdateDbCommand uses OldId as
					' @WhereId; clearing mbIsNew makes the next save an UPDATE.
					OldId = ID
					mbIsNew = False
					msgResult.Result = IMethodResult.MethodResultStatus.OK

				Catch ex As Exception
					' Any exception, including SQL errors, is returned as a failed MethodResult
					' rather than thrown, and the row keeps its pending changes because
					' AcceptChanges was not reached.
					msgResult = New MethodResult("Error Saving Temperature Type", ex)
				End Try
				saveResult = msgResult
		End Select
		Return saveResult
	End Function

	Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
		Dim m_ParentId As Integer

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Remoting, ISystemArguments.ClientTypeIndex.WebService
				' Call the data provider using remoting
				Dim result As New MethodResult
				' Remote clients delegate the whole checked-list update to the provider and get
				' only OK or Failed back.
				If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
					result.Result = IMethodResult.MethodResultStatus.OK
				Else
					result.Result = IMethodResult.MethodResultStatus.Failed
				End If
				Return result
			Case Else
				Dim filterArgs As TemperatureType.FilterArguments
				'Update Link table for everything checked
				m_ParentId = CInt(parentId)

				'For each checked value that _does_not exist create it
				filterArgs = New TemperatureType.FilterArguments()
				With filterArgs
					For Each checkedId As Integer In checkedValues
						.ClearFilterParameters()
						If Not RecordExists(filterArgs) Then
							AddNew()

							Dim result = SaveRecord(False)
							If result.Result <> IMethodResult.MethodResultStatus.OK Then
								Return result
							End If

						End If
					Next checkedId

					'For each unchecked value that _does_ exist delete it
					For Each unCheckedId As Int32 In unCheckedValues
						' The filter is emptied on each pass and then holds only the current
						' unchecked id, so no condition from the previous value carries over.
						.ClearFilterParameters()
						.Id("=") = unCheckedId
						If RecordExists(filterArgs) Then
							' EnforceDelete is set on this instance and not reset afterwards, so a
							' later DeleteRecord on the same object also skips its already-deleted
							' shortcut.
							EnforceDelete = True
							' The first failed delete is returned at once; deletes already done
							' for earlier ids are not undone by this method.
							Dim result = DeleteRecordsByFilterArguments(filterArgs, False, True)
							If result.Result <> IMethodResult.MethodResultStatus.OK Then
								Return result
							End If
						End If
					Next unCheckedId
				End With

				Return New MethodResult(IMethodResult.MethodResultStatus.OK)
		End Select
	End Function

	Public Overrides ReadOnly Property HasChanges As Boolean
		Get
			Return MyBase.HasChanges
		End Get
	End Property

	Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
		Dim cmdSave As System.Data.Common.DbCommand
		' Insert versus update follows mbIsNew, while bIsInsert only decides the timestamp
		' parameter direction; SaveRecord passes mbIsNew for both, so the two agree on that path.
		If mbIsNew Then
			cmdSave = CreateInsertDbCommand(myDb)
		Else
			cmdSave = CreateUpdateDbCommand(myDb)
		End If

		SaveRecordDbCommandCreateAddParameters(myDb, cmdSave, bIsInsert)
		Return cmdSave
	End Function

	Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
		'Descriptior: Build the table insert command fields and parameters
		Dim sql As New StringBuilder
		' Column names and @parameter names here must match those added in
		' SaveRecordDbCommandCreateAddParameters, because the parameters are added to the command
		' afterwards by name.
		sql.Append("INSERT INTO [dbo].[TemperatureType](")

		sql.Append("Code")
		sql.Append(", Description")
		sql.Append(", Initial")
		sql.Append(", SortOrder")
		sql.Append(", DeletedDate")
		sql.Append(") VALUES(")

		sql.Append(" @Code")
		sql.Append(", @Description")
		sql.Append(", @Initial")
		sql.Append(", @SortOrder")
		sql.Append(", @DeletedDate")
		' SCOPE_IDENTITY returns the identity made in this batch, so triggers or other sessions
		' inserting elsewhere do not change the id handed back, and the same SELECT reads the
		' server-generated timestamp of the new row.
		sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[TemperatureType] WHERE TemperatureTypeId= SCOPE_IDENTITY()")
		Return myDb.GetSqlStringCommand(sql.ToString)
	End Function

	Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
		'Description: Create the update command
		Dim sql As New StringBuilder
		sql.Append("UPDATE [dbo].[TemperatureType] SET ")
		' The SET list comes from the base helper and uses the same parameter names as the insert.
		sql.Append(SaveRecordUpdateSQLGet())
		' The timestamp condition gives optimistic concurrency: if the stored timestamp differs,
		' no row is updated and SaveRecord reports a write conflict.
		sql.Append(" WHERE TemperatureTypeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
		sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[TemperatureType] WHERE TemperatureTypeId=@WhereId")

		Dim cmdSave As DbCommand = myDb.GetSqlStringCommand(sql.ToString)
		' The row is located by OldId, the key it was opened or last saved with, not by the
		' current ID value.
		myDb.AddInParameter(cmdSave, "WhereId", DbType.Int32, OldId)
		Return cmdSave
	End Function

	Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
		' add parameters
		myDb.AddInParameter(myDbCommand, "Code", DbType.String, Code)
		myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, Description)
		myDb.AddInParameter(myDbCommand, "Initial", DbType.String, Initial)
		myDb.AddInParameter(myDbCommand, "SortOrder", DbType.Int32, SortOrder)
		myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
		' The command is cast to SqlCommand so the timestamp can be declared as Binary with a
		' length of 14, so this method throws InvalidCastException for any database command that
		' is not SqlClient.
		Dim parameter As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
		If bIsInsert Then
			' On insert the row has no timestamp yet, so the parameter only brings back the value
			' the SELECT in the insert batch reads.
			parameter.Direction = ParameterDirection.Output
		Else
			' On update the parameter both sends the timestamp the row was read with, for the
			' WHERE check, and brings back the new one.
			parameter.Direction = ParameterDirection.InputOutput
			parameter.Value = ConcurTimeStamp
		End If
		' Filled by both the insert batch, from SCOPE_IDENTITY, and the update batch, from
		' @WhereId, so SaveRecord can read it after either.
		myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
	End Sub

	Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
		'Descriptior: Basic buisness layer validation routine to check for valid data fields.
		Dim ValidateResults As New List(Of IValidateRecordResult)
		' Checks for validity would go here
		If String.IsNullOrEmpty(Code) Then ValidateResults.Add(New ValidateRecordResult("Code", "Code must be specified."))
		If String.IsNullOrEmpty(Description) Then ValidateResults.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
		If String.IsNullOrEmpty(Initial) Then ValidateResults.Add(New ValidateRecordResult("Initial", "Initial must be specified."))
		' Zero counts as missing, so 0 cannot be used as a real sort order; negative values pass.
		If SortOrder = 0 Then ValidateResults.Add(New ValidateRecordResult("SortOrder", "Sort Order must be specified."))

		Return ValidateResults
	End Function

	Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
		Dim filterArgs As New TemperatureType.FilterArguments()
		With filterArgs
			.ClearFilterParameters()
			' Looks for another row with the same Code; for a new record ID is 0, so with Id "<>"
			' 0 any existing row with this code conflicts, while for a saved record its own row is
			' excluded.
			.Code("=") = Code
			.Id("<>") = CInt(ID)
		End With

		' Counting uses the FilterArguments defaults, so whether deleted rows take part depends on
		' the DeletedDate parameter its constructor adds, as the message about deleted records
		' hints.
		If RecordCount(filterArgs) > 0 Then
			errors.Add(New ValidateRecordResult("Code", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
		End If
		' Run before the write so a stale record is reported as a validation error with a readable
		' message rather than only as a zero-row update.
		If IsTimeStampCurrent() = False Then
			errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
		End If
	End Sub

	Public Overrides Function IsTimeStampCurrent() As Boolean
		If "ConcurTimeStamp".Length = 0 Then Return True
		Dim filterArgs As New TemperatureType.FilterArguments
		With filterArgs
			.ClearFilterParameters()
			' Compares against OldId, the key of the row as loaded, matching the WHERE id used by
			' the update command.
			.Id("=") = CInt(OldId)
			.ConcurTimeStamp("=") = ConcurTimeStamp
		End With
		Return IsTimeStampCurrent(filterArgs)
	End Function

	Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
		' Equals on the boxed value only matches an Integer zero, so a zero of another numeric
		' type passes this guard and goes on to OpenRecord, which rejects it there.
		If value.Equals(0) Then
			Return New MethodResult(IMethodResult.MethodResultStatus.Error, "Unable to delete " & ClassNameAsWords & " & record where TemperatureTypeId has not been specified.")
		End If
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Remoting, ISystemArguments.ClientTypeIndex.WebService
				' Call the data provider using remoting
				Dim result As IMethodResult = New MethodResult
				' Remote clients send the EnforceDelete flag along, so the provider can apply the
				' same forced-delete rule.
				If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
					If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
					result.Result = IMethodResult.MethodResultStatus.OK
				Else
					result.Result = IMethodResult.MethodResultStatus.Failed
				End If
				Return result
			Case Else
				Dim result As IMethodResult
				Try
					'Open record to check current status
					result = OpenRecord(value)
					'No need to process record if already deleted. Nothing to do.
					If result.Result = IMethodResult.MethodResultStatus.OK AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
						Return New MethodResult(IMethodResult.MethodResultStatus.OK)
					End If

					If result.Result <> IMethodResult.MethodResultStatus.OK Then Return result
					' Warnings are ignored here whatever the caller passed, so only errors such as
					' child records in use stop the delete; ignoreWarnings is passed on only to
					' DeleteChildren.
					result = DeleteRecordOK(value, True)
					If result.Result <> IMethodResult.MethodResultStatus.OK Then Return result
					'Delete Children
					result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
					If result.Result <> IMethodResult.MethodResultStatus.OK Then Return result
					' A fresh filter holding only this id is built for the delete command, so
					' conditions from OpenRecord or earlier calls do not widen or narrow the
					' delete.
					Dim filterArgs As New TemperatureType.FilterArguments()
					With filterArgs
						.ClearFilterParameters()
						.Id("=") = CInt(value)
					End With

					' The SQL the base CreateDeleteDbCommand builds from the filter decides how
					' the row is removed; its affected-row count is not checked.
					Using cmdDelete As DbCommand = CreateDeleteDbCommand(DirectCast(filterArgs, IFilterArguments))
						Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmdDelete)
					End Using

					' Marked deleted on this instance before the audit and broadcast, so both act
					' on the deleted state.
					RecordIsDeleted = True

					DeleteRecordAudit()

					If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)

					result = New MethodResult(IMethodResult.MethodResultStatus.OK)

				Catch ex As Exception
					' A SqlException with this Number gets the foreign-key message built by
					' CoreApplication. Any other exception becomes a generic error that includes
					' ex.Message.
					If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
						Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
					Else
						result = New MethodResult("Error Deleting 'Temperature Type' Record: " & ex.Message, ex)
					End If
				End Try
				Return result
		End Select
	End Function

	Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
		Dim MyClassNameAsWords As String
		Dim checkResult As New MethodResult(IMethodResult.MethodResultStatus.Error)
		Dim recCount As Integer
		Dim recCount2 As Integer
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Remoting, ISystemArguments.ClientTypeIndex.WebService
				' Call the data provider using remoting
				If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, checkResult.ErrorMessage, checkResult.WarningMessage, ignoreWarnings) Then
					checkResult.Result = IMethodResult.MethodResultStatus.OK
				Else
					checkResult.Result = IMethodResult.MethodResultStatus.Error
				End If
				Return checkResult
			Case Else

				'Check for child records
				MyClassNameAsWords = ClassNameAsWords

				'Object or property which is actually being accessed in the table
				'Check for multiple child relationship - 'Pallet Temperature' with application of 'TemperatureType'
				Dim g_PalletTemperature_TO_TemperatureType As New PalletTemperature(mSysArgs, mDbTransaction)
				' Children are counted by this record's id with Date.Now as the date argument; for
				' example 3 linked pallet temperatures add one line saying it is assigned to 3
				' records of that child type.
				recCount = g_PalletTemperature_TO_TemperatureType.RecordCountByTemperatureTypeId(CInt(value), Date.Now)

				If recCount > 0 Then
					'This call would also display the correct message if [HasActivityDate] is false
					checkResult.ErrorMessage &= MyClassNameAsWords & " is currently assigned to " & recCount & " " & g_PalletTemperature_TO_TemperatureType.ClassNameAsWords & " record(s), cannot delete" & vbNewLine
				End If
				'Check for multiple child relationship - 'Temperature Set To Temperature Type' with application of 'TemperatureType'
				Dim g_TemperatureSetToTemperatureType_TO_TemperatureType As New TemperatureSetToTemperatureType(mSysArgs, mDbTransaction)
				' Both child types are checked before anything is returned, so the error message
				' lists every blocking relationship, each on its own line.
				recCount2 = g_TemperatureSetToTemperatureType_TO_TemperatureType.RecordCountByTemperatureTypeId(CInt(value), Date.Now)

				If recCount2 > 0 Then
					'This call would also display the correct message if [HasActivityDate] is false
					checkResult.ErrorMessage &= MyClassNameAsWords & " is currently assigned to " & recCount2 & " " & g_TemperatureSetToTemperatureType_TO_TemperatureType.ClassNameAsWords & " record(s), cannot delete" & vbNewLine
				End If

				' Any child count above zero leaves the result with its initial Error status and
				' the collected message.
				If Len(checkResult.ErrorMessage) > 0 Then
					Return checkResult
				End If

				' With ignoreWarnings the warning branch is skipped; nothing in this local branch
				' adds a warning, so past the error check the result is OK either way.
				If ignoreWarnings Then
					Return New MethodResult(IMethodResult.MethodResultStatus.OK)
				End If

				If Len(checkResult.WarningMessage) > 0 Then
					Return checkResult
				End If

				checkResult.Result = IMethodResult.MethodResultStatus.OK
				Return checkResult
		End Select
	End Function

	''' <summary>
	''' Passes a fresh instance built without the current transaction to the base method, which does
	''' the per-id work and broadcasting.
	''' </summary>
	Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
		' Descriptior: This method calls the GenericDeleteRecordsByIds method required for sending relevent broadcast events
		Return DeleteRecordsByIds(New TemperatureType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
	End Function

	Public Overrides Function DeleteAllRecords() As IMethodResult
		Dim filterArgs As New TemperatureType.FilterArguments()
		' Uses a new FilterArguments with only its constructor defaults, so which rows are removed
		' follows that default DeletedDate parameter; events are not broadcast.
		Return DeleteRecordsByFilterArguments(DirectCast(filterArgs, IFilterArguments), False, False)
	End Function

	Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
		Try

			' No children are removed here; child rows block the delete in DeleteRecordOK instead
			' of being cascaded.
			Return New MethodResult(IMethodResult.MethodResultStatus.OK)

		Catch ex As Exception
			Return New MethodResult("Error deleting child records for Temperature Type", ex)
		End Try
	End Function

	Private Function GetDeleteFilterArguments() As TemperatureType.FilterArguments
		Dim filterArgs As New TemperatureType.FilterArguments()
		With filterArgs
			' Only a forced delete clears the parameters; otherwise the filter keeps the default
			' DeletedDate parameter added by the FilterArguments constructor.
			If EnforceDelete Then .ClearFilterParameters()
			Return filterArgs
		End With
	End Function

	Public Overrides Sub ReActivateRecord(ByVal value As Object)
		If "DeletedDate".Length = 0 Then Exit Sub

		' A separate instance does the reload and save, so this object's own row, OldId and flags
		' are left untouched.
		Dim record As New TemperatureType(mSysArgs, mDbTransaction)
		Dim result As IMethodResult = record.OpenRecord(value)
		If result.Result <> IMethodResult.MethodResultStatus.OK Then Throw New ApplicationException(result.ErrorMessage)
		' Children are looked up as of one minute before the recorded deletion time, for example
		' deleted at 10:30 gives 10:29.
		Dim originalDeletedDate As Date = record.DeletedDate.AddMinutes(-1) 'Make Current time 1 minute before it was deleted
		record.DeletedDate = Constants.EmptyDateValue
		' Clearing DeletedDate through the property also resets RecordIsDeleted; failures are
		' thrown as ApplicationException instead of returned, so children are not touched if the
		' parent save fails.
		result = record.SaveRecord()
		If result.Result <> IMethodResult.MethodResultStatus.OK Then Throw New ApplicationException(result.ErrorMessage)
		' Runs only after the parent is saved, so the children are reactivated under an active
		' parent.
		ReActivateChildRecords(value, originalDeletedDate)
	End Sub

	Public Overrides Sub ReActivateChildRecords(ByVal value As Object, originalDeletedDate As DateTime)
		'PalletTemperature is related to [dbo].TemperatureType.TemperatureTypeId
		Dim o_PalletTemperature As New PalletTemperature(mSysArgs, mDbTransaction)
		' Each child returned for that earlier date is reactivated through its own
		' ReActivateRecord, which can cascade further down its own children.
		Dim palletTemperatureList As List(Of PalletTemperature) = o_PalletTemperature.ListAsPalletTemperaturesByTemperatureTypeId(CInt(value), originalDeletedDate)
		For Each childPalletTemperature As PalletTemperature In palletTemperatureList
			childPalletTemperature.ReActivateRecord(childPalletTemperature.ID)
		Next
		'TemperatureSetToTemperatureType is related to [dbo].TemperatureType.TemperatureTypeId
		Dim o_TemperatureSetToTemperatureType As New TemperatureSetToTemperatureType(mSysArgs, mDbTransaction)
		Dim temperatureSetLinkList As List(Of TemperatureSetToTemperatureType) = o_TemperatureSetToTemperatureType.ListAsTemperatureSetToTemperatureTypesByTemperatureTypeId(CInt(value), originalDeletedDate)
		For Each childTemperatureSetLink As TemperatureSetToTemperatureType In temperatureSetLinkList
			childTemperatureSetLink.ReActivateRecord(childTemperatureSetLink.ID)
		Next
	End Sub

	Public Function TemperatureTypes() As IQueryable(Of TemperatureType)
		Return TemperatureTypes(New TemperatureType.FilterArguments())
	End Function

	''' <summary>
	''' Each row becomes its own TemperatureType sharing this transaction; the list is loaded in
	''' full first, so the returned IQueryable runs LINQ in memory rather than in SQL.
	''' </summary>
	Private Function TemperatureTypes(ByVal filterArgs As IFilterArguments) As IQueryable(Of TemperatureType)
		Dim bizList As New List(Of TemperatureType)
		Dim dat As DataTable
		Dim selectSql As String = "SELECT  TemperatureTypeId, Code, Description, Initial, SortOrder, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[TemperatureType]"
		Dim whereSql As String = String.Empty

		' The WHERE text is passed empty, so any filtering has to come from filterArgs inside
		' Data.CreateCommand.
		Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, whereSql)
			dat = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
		End Using
		For Each row As DataRow In dat.Rows
			Dim biz As New TemperatureType(mSysArgs, mDbTransaction)
			biz.OpenRecordByDataRow(row)
			bizList.Add(biz)
		Next

		Return bizList.ToArray.AsQueryable()
	End Function

	Public Overrides Function ListAsDataTable() As DataTable
		Return ListAsDataTable(New TemperatureType.FilterArguments())
	End Function

	Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
		Dim selectSql As String
		Dim orderSql As String
		Dim groupBySql As String

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Remoting, ISystemArguments.ClientTypeIndex.WebService
				Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
			Case Else
				' Only an empty OptionalStringArgument is supported locally; VB string comparison
				' treats Nothing as equal to "", so a null argument also takes the first case, and
				' any other value throws.
				Select Case filterArgs.OptionalStringArgument
					Case ""
						selectSql = LIST_SQL
						orderSql = LIST_SQL_ORDER_BY
						groupBySql = ""
					Case Else
						Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
				End Select

				' The WHERE clause is built from the filter parameters and combined with LIST_SQL
				' and the Description ordering.
				Dim whereSql As String = Data.CreateWhereFromArrayList(filterArgs)
				Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, whereSql, orderSql, groupBySql)
					Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
				End Using
		End Select
	End Function

	Public Overrides Function FetchListForComboControl() As DataTable
		Return FetchListForComboControl(New TemperatureType.FilterArguments())
	End Function

	Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
		Dim selectFrom As String
		Dim whereExp As String
		Dim groupBy As String
		Dim orderBy As String

		Select Case filterArgs.OptionalStringArgument
			Case ""
				orderBy = "" 'NOTE: Overridden from base method
				groupBy = "" 'NOTE: Overridden from base method
				' The combo list returns only ID and Code, sorted by Code ascending, no matter
				' what DisplayMember says.
				selectFrom = "SELECT  [dbo].[TemperatureType].TemperatureTypeId As [ID], [dbo].[TemperatureType].Code AS [Code] FROM [dbo].[TemperatureType]"
				orderBy = " ORDER BY [dbo].[TemperatureType].Code ASC" 'NOTE: Overridden from base method
			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select

		whereExp = Data.CreateWhereFromArrayList(filterArgs)

		Return FetchListForComboControl(filterArgs, selectFrom, whereExp, orderBy, groupBy)
	End Function

	Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
		' Uniqueness within the data table is checked on Code alone, after the names are mapped to
		' the column names actually used in the table.
		Dim fieldNames() As String = {"Code"}
		fieldNames = GetMappedFieldNames(fieldNames)
		Return Data.IsRecordUniqueInDataTable(datTable, row, fieldNames)
	End Function

	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
		Dim orderBySql As String = String.Empty
		Return FetchList(filterArgs, orderBySql)
	End Function

	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
		' A null filter is replaced with a default one, so the usual DeletedDate default still
		' applies.
		If filterArgs Is Nothing Then filterArgs = New TemperatureType.FilterArguments()

		Dim selectSql As String
		Dim orderSql As String
		Dim groupBySql As String

		Select Case filterArgs.OptionalStringArgument
			Case ""
				' Aliases with spaces are the grid column headers; ordering comes only from the
				' orderBySql argument.
				selectSql = "SELECT [dbo].[TemperatureType].TemperatureTypeId AS [ID], [dbo].[TemperatureType].Code AS [Code], [dbo].[TemperatureType].Description AS [Description], [dbo].[TemperatureType].Initial AS [Initial], [dbo].[TemperatureType].SortOrder AS [Sort Order], [dbo].[TemperatureType].DeletedDate AS [Deleted Date], [dbo].[TemperatureType].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[TemperatureType] "
				orderSql = "" 'No order required as inhereted from GetListSort
				groupBySql = "" 'No Grouping needed
			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select

		Dim whereSql As String = Data.CreateWhereFromArrayList(filterArgs)

		Return Me.FetchList(filterArgs, selectSql, whereSql, orderBySql, groupBySql)
	End Function

	Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Remoting, ISystemArguments.ClientTypeIndex.WebService
				' Call the data provider using remoting
				' NOTE: This command, like all db-specific processing, should be called in SERVER CONNECTION code. 
				Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
			Case Else
				' No fetch names are defined, so outside remote clients every call throws.
				Select Case fetchName
					Case Else
						Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
				End Select
		End Select
	End Function

	Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Remoting, ISystemArguments.ClientTypeIndex.WebService
				' Call the data provider using remoting
				' NOTE: This command, like all db-specific processing, should be called in SERVER CONNECTION code. 
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
			Case Else
				' No operations are defined, so outside remote clients this always sets errmsg and
				' returns False.
				Select Case methodName

					Case Else
						errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
						Return False
				End Select
		End Select
	End Function

	Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Remoting, ISystemArguments.ClientTypeIndex.WebService
				' Call the data provider using remoting
				' NOTE: This command, like all db-specific processing, should be called in SERVER CONNECTION code. 
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
			Case Else
				Select Case fetchName

					Case Else
						errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
						Return False
				End Select
		End Select
	End Function

	Public Function ListAsTemperatureTypes() As List(Of TemperatureType)
		' Passing Nothing gives CreateCommand no filter, unlike TemperatureTypes, which passes a
		' default FilterArguments with its DeletedDate parameter.
		Return ListAsTemperatureTypes(Nothing)
	End Function

	Private Function ListAsTemperatureTypes(ByVal filterArgs As IFilterArguments) As List(Of TemperatureType)
		Dim bizList As New List(Of TemperatureType)
		Dim dat As DataTable
		Dim selectSql As String = "SELECT  TemperatureTypeId, Code, Description, Initial, SortOrder, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[TemperatureType]"
		Dim whereSql As String = String.Empty

		Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, whereSql)
			dat = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
		End Using
		For Each row As DataRow In dat.Rows
			Dim biz As New TemperatureType(mSysArgs, mDbTransaction)
			biz.OpenRecordByDataRow(row)
			bizList.Add(biz)
		Next
		Return bizList
	End Function

	Public Function TemperatureTypesByDeletedDate(ByVal value As DateTime) As IQueryable(Of TemperatureType)
		Dim filterArgs As New TemperatureType.FilterArguments
		' Keeps rows whose DeletedDate is on or after the given value; the sibling ByDeletedDate
		' methods below set the same condition and differ only in the result shape.
		filterArgs.DeletedDate(">=") = value
		Return TemperatureTypes(filterArgs)
	End Function

	Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
		Dim filterArgs As New TemperatureType.FilterArguments
		filterArgs.DeletedDate(">=") = value
		Return ListAsDataTable(filterArgs)
	End Function

	Public Function ListAsTemperatureTypesByDeletedDate(ByVal value As DateTime) As List(Of TemperatureType)
		Dim filterArgs As New TemperatureType.FilterArguments
		filterArgs.DeletedDate(">=") = value
		Return ListAsTemperatureTypes(filterArgs)
	End Function

	Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
		Dim filterArgs As New TemperatureType.FilterArguments
		filterArgs.DeletedDate(">=") = value
		Return FetchListForComboControl(filterArgs)
	End Function

	Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
		Dim filterArgs As New TemperatureType.FilterArguments
		filterArgs.DeletedDate(">=") = value
		Return RecordCount(filterArgs)
	End Function

#End Region

#Region "New and Misc Methods"

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal sysArgs As ISystemArguments)
		MyBase.New(sysArgs)
	End Sub

	Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
		MyBase.New(transaction)
	End Sub

	Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
		MyBase.New(sysArgs, transaction)
	End Sub

	Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
		MyBase.NewCommon(sysArgs, transaction)
		' ClassNameAsWords feeds the delete error messages; UsesDeletedDate tells the base class
		' this table uses DeletedDate for deletion.
		ClassNameAsWords = ClassNameToText
		UsesDeletedDate = True
	End Sub

	Public Overrides Function GetOpenRecordSelect() As String
		' Must list the same columns as mDataTableInit and FieldNames.OpenRecordSelect, since the
		' loaded row is read by those column names.
		Return "SELECT  TemperatureTypeId, Code, Description, Initial, SortOrder, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[TemperatureType]"

	End Function

	Public Overrides Property RecordData() As Dictionary(Of Object, Object)
		Get
			Return Data.DataRowToRecordData(mDataRow)
		End Get
		Set(ByVal value As Dictionary(Of Object, Object))
			' A row is created first when none exists, so the dictionary can be applied to an
			' object that was never opened.
			If mDataRow Is Nothing Then NewData()
			Data.RecordDataToDataRow(value, mDataRow)
			' OldId is taken from the incoming data so a later update targets the row the data
			' came from, and a key of 0 marks the record as new.
			OldId = ID
			mbIsNew = CInt(mDataRow("TemperatureTypeId")) = 0
			' RecordIsDeleted is derived from the incoming DeletedDate, the same rule the
			' DeletedDate setter uses.
			RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)

		End Set
	End Property

	'Descriptior: Create mDataTable structure to store data
	Protected Overrides Sub mDataTableInit()
		' Column defaults make a new row readable at once: strings start empty and numbers at 0,
		' so the CStr and CInt getters do not meet DBNull.
		mDataTable = New DataTable
		With mDataTable
			Dim col As DataColumn
			col = New DataColumn("TemperatureTypeId", GetType(Integer))
			col.DefaultValue = 0
			.Columns.Add(col)
			col = New DataColumn("Code", GetType(String))
			col.DefaultValue = ""
			.Columns.Add(col)
			col = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
			col.DefaultValue = ""
			.Columns.Add(col)
			col = New DataColumn("Initial", GetType(String))
			col.DefaultValue = ""
			.Columns.Add(col)
			col = New DataColumn("SortOrder", GetType(Integer))
			col.DefaultValue = 0
			.Columns.Add(col)
			col = New DataColumn("DeletedDate", GetType(DateTime))
			' A new row starts as not deleted, matching what AddNew sets explicitly.
			col.DefaultValue = Constants.EmptyDateValue
			.Columns.Add(col)
			col = New DataColumn("CreatedDateTime", GetType(DateTime))
			' No default, so CreatedDateTime is DBNull until AddNew sets it, which the property
			' getter handles.
			.Columns.Add(col)
			col = New DataColumn("ConcurTimeStamp", GetType(System.Byte()))
			' A null default leaves the timestamp DBNull until a save returns the server value.
			col.DefaultValue = Nothing
			.Columns.Add(col)
		End With
	End Sub

#End Region

#Region "Filter Arguments Class"
	Public Class FilterArguments
		Inherits BaseFilterArguments

		''' <summary>
		''' The index argument picks the comparison, so Id("&lt;&gt;") = 5 adds a not-equal filter
		''' on TemperatureTypeId; reading returns the stored value or 0 when none is set.
		''' </summary>
		Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(TemperatureType.TABLE_NAME, "TemperatureTypeId", 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TemperatureType.TABLE_NAME, "TemperatureTypeId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property Code(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(TemperatureType.TABLE_NAME, "Code", "")
			End Get
			Set(ByVal Value As String)
				SetFilter(TemperatureType.TABLE_NAME, "Code", DbType.String, Value, arithOperator)
			End Set
		End Property

		Public Property Description(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(TemperatureType.TABLE_NAME, TemperatureType.DISPLAY_FIELDNAME, "")
			End Get
			Set(ByVal Value As String)
				SetFilter(TemperatureType.TABLE_NAME, TemperatureType.DISPLAY_FIELDNAME, DbType.String, Value, arithOperator)
			End Set
		End Property

		Public Property Initial(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(TemperatureType.TABLE_NAME, "Initial", "")
			End Get
			Set(ByVal Value As String)
				SetFilter(TemperatureType.TABLE_NAME, "Initial", DbType.String, Value, arithOperator)
			End Set
		End Property

		Public Property SortOrder(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(TemperatureType.TABLE_NAME, "SortOrder", 0)
			End Get
			Set(ByVal Value As Integer)
				SetFilter(TemperatureType.TABLE_NAME, "SortOrder", DbType.Int32, Value, arithOperator)
			End Set
		End Property

		Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
			Get
				' Reads back Nothing (DateTime.MinValue) when no DeletedDate filter is present.
				Return GetFilterValue(Of DateTime)(TemperatureType.TABLE_NAME, "DeletedDate", Nothing)
			End Get
			Set(ByVal Value As DateTime)
				SetFilter(TemperatureType.TABLE_NAME, "DeletedDate", DbType.DateTime, Value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Sets a from/to pair on DeletedDate in one call through the base SetDateRange.
		''' </summary>
		Public Sub DeletedDateRangeSet(fromDate As DateTime, toDate As DateTime)
			SetDateRange(TemperatureType.TABLE_NAME, "DeletedDate", fromDate, toDate)
		End Sub

		Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
			Get
				Return GetFilterValue(Of DateTime)(TemperatureType.TABLE_NAME, "CreatedDateTime", Nothing)
			End Get
			Set(ByVal Value As DateTime)
				SetFilter(TemperatureType.TABLE_NAME, "CreatedDateTime", DbType.DateTime, Value, arithOperator)
			End Set
		End Property

		Public Sub CreatedDateTimeRangeSet(fromDate As DateTime, toDate As DateTime)
			SetDateRange(TemperatureType.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
		End Sub

		Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
			Get
				Return GetFilterValue(Of Byte())(TemperatureType.TABLE_NAME, "ConcurTimeStamp", Nothing)
			End Get
			Set(ByVal Value As Byte())
				SetFilter(TemperatureType.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, Value, arithOperator)
			End Set
		End Property

		Public Sub New()
			MyBase.New()
			' Every new filter starts with the base class's default DeletedDate parameter, so
			' queries built from a fresh filter apply it unless ClearFilterParameters is called.
			AddDefaultDeletedDateParameter(TemperatureType.TABLE_NAME, "DeletedDate")
		End Sub

	End Class

#End Region

#Region "Field Names Class - Generated"
	''' <summary>
	''' Column-name constants; Id and TemperatureTypeId are both the key column name, so either can
	''' be used.
	''' </summary>
	Public Class FieldNames
		Public Const Id As String = "TemperatureTypeId"
		Public Const TemperatureTypeId As String = "TemperatureTypeId"
		Public Const Code As String = "Code"
		Public Const Description As String = "Description"
		Public Const Initial As String = "Initial"
		Public Const SortOrder As String = "SortOrder"
		Public Const DeletedDate As String = "DeletedDate"
		Public Const CreatedDateTime As String = "CreatedDateTime"
		Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
		Public Const OpenRecordSelect As String = "SELECT  TemperatureTypeId, Code, Description, Initial, SortOrder, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[TemperatureType]"
		'Descriptior: Return an array of field names

		Public Shared Function ToArray() As String()
			' Order matches the column order of OpenRecordSelect; GetFieldNames and InitDataRow
			' both use this array.
			Return New String() {"TemperatureTypeId", Code, "Description", Initial, SortOrder, DeletedDate, CreatedDateTime, ConcurTimeStamp}
		End Function
	End Class
#End Region

End Class
