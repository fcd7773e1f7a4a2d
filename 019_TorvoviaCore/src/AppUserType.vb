' Wraps one row of the [Core].[AppUserType] table in an in-memory DataRow (mDataRow) and provides
' its validation, saving, deleting and listing. A caller opens a record, or calls AddNew, then
' sets properties and calls SaveRecord, which validates the row, builds an INSERT or UPDATE, and
' reads the new id and ConcurTimestamp back into the row. Most data methods first check
' mSysArgs.ClientType: for EntityFramework and RadRestClient they hand the work to
' mSysArgs.DalvaVanProvider, and for any other client they run SQL here. FilterArguments is the
' nested filter builder that every lookup uses. A row counts as deleted when its DeletedDate
' differs from Constants.EmptyDateValue.
Imports System.Text
Imports System.Reflection
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Runtime.Serialization
Imports System.Data.Common
Imports System.Data.SqlClient
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations


<DataContract()> Partial Public Class AppUserType
	Inherits BaseBusinessClass
#Region "Enums"
	''' <summary>
	''' [Core].[AppUserType] ids of the user types that the logon treats specially.
	''' </summary>
	Public Enum AppUserTypeIndex
		SoftwareTester = 3
		VelleVikProgrammer = 4
	End Enum
#End Region
#Region "Class Constants"
    Public Const ClassNameToText As String = "App User Type"
    Public Const TABLE_NAME As String = "[Core].[AppUserType]"
    Public Const DISPLAY_FIELDNAME As String = "AppUserTypeName"
    ''' <summary>
    ''' The column aliases contain spaces so they can be shown directly as grid headers. LIST_SQL is
    ''' used only by the local path of ListAsDataTable, which appends LIST_SQL_ORDER_BY to it.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT AppUserTypeId, AppUserTypeName AS [App User Type Name], IsProtected AS [Is Protected] FROM [Core].[AppUserType]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY AppUserTypeName"
#End Region

#Region "FilterArguments"

	''' <summary>
	''' Each property writes to or reads from a filter keyed by table and column. The optional
	''' arithOperator picks the comparison, e.g. DeletedDate("&gt;=") = someDate adds a "DeletedDate
	''' &gt;= someDate" condition.
	''' </summary>
	Public Class FilterArguments
		Inherits BaseFilterArguments
		Public Sub New()
			' Every new FilterArguments starts with a DeletedDate > Now condition, so by default
			' only rows whose DeletedDate lies after the current time match. Methods that want
			' only their own filter call ClearFilterParameters before setting anything.
			FilterParameters.Add(New FilterParameter(TABLE_NAME, "DeletedDate", DbType.DateTime, Now, ">"))
		End Sub
		''' <summary>
		''' The getter returns 0 when no Id filter has been set, because 0 is the default passed to
		''' GetFilterValue.
		''' </summary>
		Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "AppUserTypeId", 0)
			End Get
			Set(ByVal value As Integer)
				Me.SetFilter(TABLE_NAME, "AppUserTypeId", DbType.Int32, value, arithOperator)
			End Set
		End Property
		Public Property AppUserTypeName(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
			End Get
			Set(ByVal value As String)
				Me.SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
			End Set
		End Property
		Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
			Get
				Return Me.GetFilterValue(Of DateTime)(TABLE_NAME, "CreatedDateTime", DateTime.MinValue)
			End Get
			Set(ByVal value As DateTime)
				Me.SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' Sets a from/to condition on CreatedDateTime through the base SetDateRange;
		''' DeletedDateRangeSet below does the same for DeletedDate.
		''' </summary>
		Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
			Me.SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
		End Sub
		Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
			Get
				Return Me.GetFilterValue(Of DateTime)(TABLE_NAME, "DeletedDate", DateTime.MinValue)
			End Get
			Set(ByVal value As DateTime)
				Me.SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
			End Set
		End Property
		Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
			Me.SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
		End Sub
		''' <summary>
		''' Byte-array filter that IsTimeStampCurrent pairs with Id, so it can match one row with
		''' one exact ConcurTimestamp value.
		''' </summary>
		Public Property ConcurTimestamp(Optional ByVal arithOperator As String = "=") As Byte()
			Get
				Return Me.GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimestamp", Nothing)
			End Get
			Set(ByVal value As Byte())
				Me.SetFilter(TABLE_NAME, "ConcurTimestamp", DbType.Binary, value, arithOperator)
			End Set
		End Property
		Public Property IsProtected(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, "IsProtected", False)
			End Get
			Set(ByVal value As Boolean)
				Me.SetFilter(TABLE_NAME, "IsProtected", DbType.Boolean, value, arithOperator)
			End Set
		End Property
	End Class
#End Region

#Region "FieldNames"
	Partial Public Class FieldNames
		''' <summary>
		''' Column-name constants shared by the filter mapping and the column list below.
		''' </summary>
		Public Const ConcurTimestamp As String = "ConcurTimestamp"
		Public Const CreatedDateTime As String = "CreatedDateTime"
		Public Const DeletedDate As String = "DeletedDate"
		Public Const IsProtected As String = "IsProtected"
		Public Shared Function ToArray() As String()
			' The order of this list matches the order of the columns built in mDataTableInit and
			' the SELECT in GetOpenRecordSelect. InitDataRow and GetFieldNames both rely on this
			' list.
			Return {"AppUserTypeId", "AppUserTypeName", CreatedDateTime, DeletedDate, ConcurTimestamp, IsProtected}
		End Function
	End Class
#End Region

#Region "BaseBusinessClass Function Overrides"
	''' <summary>
	''' Maps a property name used in a filter expression to its column. Only ID becomes a different
	''' name (AppUserTypeId); every other listed name maps to itself. Any other property, such as
	''' AppUsers, throws NotSupportedException.
	''' </summary>
	Public Shared Shadows Function GetPropertysFieldName(ByVal m As MemberInfo) As String
		Select Case m.Name
			Case "ID" : Return "AppUserTypeId"
			Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
			Case "CreatedDateTime" : Return "CreatedDateTime"
			Case "DeletedDate" : Return "DeletedDate"
			Case "ConcurTimestamp" : Return "ConcurTimestamp"
			Case "IsProtected" : Return "IsProtected"
			Case Else : Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
		End Select
	End Function
	''' <summary>
	''' Returns current AppUserTypeName
	''' </summary>
	Public Overrides Function ToString() As String
		' Because UniqueDescription holds only AppUserTypeName, the text shown for a record is its
		' trimmed name.
		Return UniqueDescription
	End Function
	Public Overrides ReadOnly Property UniqueDescription() As String
		Get
			' The builder is empty when the check runs, so no separator is added and the result is
			' just the name.
			Dim s As New StringBuilder
			If s.Length > 0 Then s.Append(", ")
			s.Append(AppUserTypeName)
			Return s.ToString
		End Get
	End Property
	Public Overrides ReadOnly Property FindMember() As String
		Get
			Return DISPLAY_FIELDNAME
		End Get
	End Property
	''' <summary>
	''' The primary key and the ValueMember are the same column, so combo controls bind the
	''' AppUserTypeId as the value and AppUserTypeName, the DisplayMember, as the text.
	''' </summary>
	Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
		Get
			Return "AppUserTypeId"
		End Get
	End Property
	Public Overrides ReadOnly Property ValueMember() As String
		Get
			Return "AppUserTypeId"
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
	Public Overrides Property ID() As Object
		Get
			' A DBNull id reads as 0, and 0 is the value that RecordData and DeleteRecord treat as
			' "no record".
			If IsDBNull(mDataRow("AppUserTypeId")) Then Return 0
			Return mDataRow("AppUserTypeId")
		End Get
		Set(ByVal Value As Object)
			' Both Nothing and DBNull are stored as DBNull; any other value is stored as it is.
			If Value Is Nothing OrElse IsDBNull(Value) Then
				mDataRow("AppUserTypeId") = System.DBNull.Value
			Else
				mDataRow("AppUserTypeId") = Value
			End If
		End Set
	End Property

#Region "Validation"

	<DisplayName("Name"), Required(ErrorMessage:="Name is required")> Public Property AppUserTypeName() As String
		Get
			' The column default of "" means a row from AddNew returns an empty string here, so
			' ValidateRecord can catch it.
			Return CStr(mDataRow(DISPLAY_FIELDNAME))
		End Get
		Set(ByVal Value As String)
			' The value is trimmed before storing, e.g. "  Admin " is stored as "Admin", so a name
			' made only of spaces becomes "" and fails ValidateRecord.
			mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
		End Set
	End Property
	<DisplayName("Created Date Time"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> Public ReadOnly Property CreatedDateTime() As DateTime
		Get
			' Returns DateTime.MinValue when the column holds DBNull; AddNew always fills this
			' column with Now.
			If IsDBNull(mDataRow("CreatedDateTime")) Then Return DateTime.MinValue
			Return CDate(mDataRow("CreatedDateTime"))
		End Get
	End Property
	<DisplayName("Deleted Date"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> Public Property DeletedDate() As Date
		Get
			' There is no DBNull check; the getter relies on the column default or AddNew filling
			' the column with EmptyDateValue.
			Return CDate(mDataRow("DeletedDate"))
		End Get
		Set(ByVal Value As Date)
			' An unset Date (Nothing) is stored as EmptyDateValue, so RecordIsDeleted becomes
			' False. Any other date, e.g. today, makes RecordIsDeleted True, and that date is
			' stored.
			If DateTime.Compare(Value, Nothing) = 0 Then Value = Torvovia.Interfaces.Constants.EmptyDateValue
			RecordIsDeleted = (DateTime.Compare(Value, Torvovia.Interfaces.Constants.EmptyDateValue) <> 0)
			mDataRow("DeletedDate") = Value
		End Set
	End Property
	<DisplayName("Concur Timestamp"), UIHint("HiddenInput")> Public Overrides Property ConcurTimeStamp() As Byte()
		Get
			' Nothing until the row has been loaded or saved. After a save, SaveRecord copies the
			' value read back from the database into this column.
			If IsDBNull(mDataRow("ConcurTimestamp")) Then Return Nothing
			Return CType(mDataRow("ConcurTimestamp"), Byte())
		End Get
		Set(value As Byte())
			Me.mDataRow("ConcurTimestamp") = value
		End Set
	End Property
	<DisplayName("Is Protected"), UIHint("CheckBox"), DefaultValue(False)> Public Property IsProtected() As Boolean
		Get
			' A new row holds False from the column default, so CBool gets a Boolean to convert.
			Return CBool(mDataRow("IsProtected"))
		End Get
		Set(value As Boolean)
			Me.mDataRow("IsProtected") = value
		End Set
	End Property

#End Region

	''' <summary>
	''' Get a list of the always child AppUser
	''' </summary>
	Public ReadOnly Property AppUsers() As List(Of AppUser)

		Get
			' Runs a new query on every read, using the same system arguments and transaction. It
			' lists the AppUser rows linked to this ID as of the current time.
			Dim mAppUserMgr As New AppUser(mSysArgs, mDbTransaction)
			Return mAppUserMgr.ListAsAppUsersByAppUserTypeId(CInt(ID), Now)
		End Get

	End Property

	Public Overrides Sub AddNew()
		' Resets the state flags before building a fresh row, so the next SaveRecord takes the
		' INSERT branch. A new row has Id 0 and EmptyDateValue as its DeletedDate, and is
		' therefore not deleted.
		mbIsNew = True
		OldId = 0
		RecordIsDeleted = False
		mDataRow = CreateDataRow()
		mDataRow("CreatedDateTime") = Now
		mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue
	End Sub
	Public Overrides Sub Clone()
		' Keeps every field except the id. With mbIsNew True, the next save inserts a copy. The
		' kept ConcurTimestamp is not sent, because on an insert that parameter is output only.
		mbIsNew = True
		OldId = 0
		mDataRow("AppUserTypeId") = 0
	End Sub
	Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
		Return MyBase.RecordExists(filterArgs)
	End Function
	''' <summary>
	''' Checks to see if a record for the Value ID already exists
	''' </summary>
	''' <param name="Value">The ID value to check</param>
	''' <returns>True if a record for the Value ID already exists, False otherwise</returns>
	Public Overloads Overrides Function RecordExists(ByVal Value As Object) As Boolean

		' Check for valid Value
		If IsDBNull(Value) Then
			' A DBNull id cannot match a row, so no query is run.
			Return False
		End If

		Dim mFilterArgs As New FilterArguments
		With mFilterArgs
			' Clearing first removes the default DeletedDate > Now condition from the constructor,
			' so the lookup is by Id alone. The same pattern appears in OpenRecord,
			' IsTimeStampCurrent and DeleteRecord.
			.ClearFilterParameters()
			.Id = CType(Value, Integer)
		End With

		Return Me.RecordExists(mFilterArgs)

	End Function
	Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
		' Builds an empty row from a fresh instance's table, so the base method has a row with
		' this class's column defaults, plus FieldNames.ToArray, when it fills dataRow.
		Dim row As DataRow = New AppUserType(mSysArgs, mDbTransaction).mDataTable.NewRow
		MyBase.InitDataRow(dataRow, row, FieldNames.ToArray)
	End Sub
	Public Function GetIdByCode(ByVal value As String) As Integer
		Return MyBase.GetIdByCode(Of Integer)(value)
	End Function
	Public Overrides Function GetFieldNames() As String()
		Return FieldNames.ToArray
	End Function
	Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

		' Id 0 is rejected with Invalid before any query. CType throws if value cannot be
		' converted to Integer.
		If CType(value, Integer) = 0 Then
			Return New MethodResult(IMethodResult.MethodResultStatus.Invalid, "Unable to open record where Id has not been specified.")
		End If

		Dim mFilterArgs As New FilterArguments

		With mFilterArgs
			.ClearFilterParameters()
			.Id = CInt(value)
		End With

		Return Me.OpenRecordByFilterArguments(mFilterArgs)

	End Function
	Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
		Return MyBase.OpenRecordByFilterArguments(filterArgs)
	End Function
	''' <summary>
	''' Lookup by exact name only, because the filters are cleared first; the name is not trimmed
	''' here, unlike in the property setter.
	''' </summary>
	Public Function OpenRecordByAppUserTypeName(ByVal appUserTypeName As String) As IMethodResult
		Dim mFilterArguments As New FilterArguments
		With mFilterArguments
			.ClearFilterParameters()
			.AppUserTypeName = appUserTypeName
		End With
		Return Me.OpenRecordByFilterArguments(mFilterArguments)
	End Function
	''' <summary>
	''' Checks the name across every row, deleted or not, because ClearFilterParameters drops the
	''' default DeletedDate condition.
	''' </summary>
	Public Function RecordExistsForAppUserTypeName(ByVal appUserTypeName As String) As Boolean

		Dim fa As New FilterArguments
		With fa
			.ClearFilterParameters()
			.AppUserTypeName = appUserTypeName
		End With

		Return Me.RecordExists(fa)

	End Function
	Public Overrides Function SaveRecord() As IMethodResult
		Return MyBase.SaveRecord()
	End Function

	Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

		Dim mMethodResult As New MethodResult

		' Decide if create or edit
		Dim mSoftAction As IObjectEvents.zalbeRexAction
		' The add or update action is captured before saving, because the success path sets
		' mbIsNew to False. The action is later passed to the audit and to Broadcast.
		If Me.mbIsNew Then
			mSoftAction = IObjectEvents.zalbeRexAction.ObjectAdded
		Else
			mSoftAction = IObjectEvents.zalbeRexAction.ObjectUpdated
		End If

		' For EntityFramework and RadRestClient, the provider does the whole save and none of the
		' validation, command building or audit below runs. Any other client type falls through to
		' local SQL.
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.EntityFramework, ISystemArguments.ClientTypeIndex.RadRestClient
				mMethodResult = New MethodResult
				If mSysArgs.DalvaVanProvider.SaveRecordData(Me, mMethodResult.ErrorMessage) Then
					If broadCastEvents Then
						Me.Broadcast(mSoftAction, Me.ID)
					End If
					mMethodResult.Result = IMethodResult.MethodResultStatus.Valid
				Else
					mMethodResult.Result = IMethodResult.MethodResultStatus.Error
				End If
				Return mMethodResult
		End Select

		' Cleared here; it is set again only when the statement affects no rows.
		Me.ReOpenRequired = False

		' Perform validation against the business object
		Dim mValidationErrors As List(Of IValidateRecordResult) = Me.ValidateRecord

		' Perform validation against the database
		Me.ValidateRecordUsingDatabase(mValidationErrors)

		If mValidationErrors.Count > 0 Then ' Indicates error existed
			Return New MethodResult(mValidationErrors)
		Else
			' With no errors and no pending changes, the method returns Valid without touching the
			' database.
			If Not HasChanges Then
				Return New MethodResult(IMethodResult.MethodResultStatus.Valid)
			End If

		End If

		Try

			' Create the database command
			Dim mDbCommand As DbCommand = Me.SaveRecordDbCommandCreate(mDb, Me.mbIsNew)
			' Execute the SQL 
			Dim intRowsAffected As Integer = Data.ExecuteNonQuery(Me.mSysArgs, Me.mDbTransaction, mDbCommand)

			' Zero rows means the statement matched nothing, e.g. another session saved the same
			' row after the timestamp check, so the stored ConcurTimestamp no longer equals
			' @ConcurTimestamp. ReOpenRequired tells the caller to reload the row.
			If intRowsAffected = 0 Then
				Me.ReOpenRequired = True
				Return New MethodResult(IMethodResult.MethodResultStatus.NoOperationPerformed)

			Else
				' Record the returned Id (will be the new Id for an Insert)
				If Me.mbIsNew Then
					' Only an insert takes its id from the ReturnId output parameter. An update
					' keeps its id, though its SQL also sets ReturnId.
					Me.mDataRow("AppUserTypeId") = CInt(mDb.GetParameterValue(mDbCommand, "ReturnId"))
				End If
				' Stores the database's new ConcurTimestamp, so the next update's WHERE clause
				' matches this row.
				Me.mDataRow("ConcurTimestamp") = mDb.GetParameterValue(mDbCommand, "ConcurTimeStamp")
				' Create the audit record
				Me.SaveRecordAudit(mSoftAction)
				' Audit runs before AcceptChanges, while the row still holds its pending changes.
				' After AcceptChanges, HasChanges reports False until the next edit.
				Me.mDataRow.AcceptChanges()
				If broadCastEvents Then
					Me.Broadcast(mSoftAction, Me.ID)
				End If
				' OldId becomes the saved id, so a later update targets this row through @WhereId.
				Me.OldId = Me.ID
				Me.mbIsNew = False
				mMethodResult.Result = IMethodResult.MethodResultStatus.Valid
			End If

		Catch ex As Exception
			' Any exception during command creation, execution or audit becomes an error result,
			' and the exception is kept in it.
			mMethodResult = New MethodResult("Error Saving App User Type", ex)
		End Try

		Return mMethodResult

	End Function
	Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
		' This class supports no checked-list saves; every call throws.
		Throw New SystemException("SaveCheckedListData not supported for " & Me.GetTypeName)
	End Function

	Public Overrides ReadOnly Property HasChanges As Boolean
		Get
			Return MyBase.HasChanges
		End Get
	End Property
	Protected Overrides Function SaveRecordDbCommandCreate(ByRef MyDb As Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand

		Dim MyDbCommand As DbCommand = Nothing
		Dim MySQL As New StringBuilder

		' The choice between INSERT and UPDATE follows mbIsNew. bIsInsert is used only to set the
		' direction of the timestamp parameter.
		If Me.mbIsNew Then
			MyDbCommand = Me.CreateInsertDbCommand(MyDb)
		Else
			MyDbCommand = Me.CreateUpdateDbCommand(MyDb)
		End If
		Me.SaveRecordDbCommandCreateAddParameters(MyDb, MyDbCommand, bIsInsert)

		Return MyDbCommand

	End Function
	Protected Overrides Function CreateInsertDbCommand(ByVal MyDb As Database) As DbCommand

		Dim MySQL As New StringBuilder
		' Create the INSERT command
		MySQL.Append("INSERT INTO [Core].[AppUserType](")
		MySQL.Append(DISPLAY_FIELDNAME)
		' Audit fields
		MySQL.Append(", DeletedDate")
		MySQL.Append(", IsProtected")
		MySQL.Append(") VALUES(")
		MySQL.Append(" @AppUserTypeName")
		' Audit fields
		MySQL.Append(", @DeletedDate")
		MySQL.Append(", @IsProtected")
		' SCOPE_IDENTITY returns the id created by this INSERT. The same batch reads the new row's
		' ConcurTimeStamp into the output parameter, so SaveRecord gets both without a second
		' round trip.
		MySQL.Append("); SELECT @ReturnId=SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[AppUserType]WHERE AppUserTypeId=SCOPE_IDENTITY()")

		Dim mDbCommand As DbCommand = MyDb.GetSqlStringCommand(MySQL.ToString)
		MySQL = Nothing

		Return mDbCommand

	End Function
	Protected Overrides Function CreateUpdateDbCommand(ByVal MyDb As Database) As DbCommand

		Dim MySQL As New StringBuilder
		' Create the UPDATE command
		MySQL.Append("UPDATE [Core].[AppUserType] SET ")
		MySQL.Append(Me.SaveRecordUpdateSQLGet)

		' Optimistic concurrency: the row is updated only if its timestamp still equals the one
		' this object loaded.
		MySQL.Append(" WHERE AppUserTypeId = @WhereId AND ConcurTimestamp = @ConcurTimestamp")
		MySQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[AppUserType] WHERE AppUserTypeId=@WhereId")

		Dim mDbCommand As DbCommand = MyDb.GetSqlStringCommand(MySQL.ToString)
		' OldId, not ID, identifies the row, so the update goes to the row that was loaded even if
		' ID has been changed since.
		MyDb.AddInParameter(mDbCommand, "WhereId", DbType.Int32, OldId)

		MySQL = Nothing

		Return mDbCommand

	End Function
	Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef MyDb As Database, ByVal MyDbCommand As DbCommand, ByVal bIsInsert As Boolean)

		' The parameter names must match the @ names in the INSERT text and in the SET clause from
		' SaveRecordUpdateSQLGet.
		MyDb.AddInParameter(MyDbCommand, DISPLAY_FIELDNAME, DbType.AnsiString, Me.AppUserTypeName)
		' Audit fields
		MyDb.AddInParameter(MyDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
		MyDb.AddInParameter(MyDbCommand, "IsProtected", DbType.Boolean, Me.IsProtected)

		' The command is cast to SqlCommand to add a fixed-size binary parameter. This needs a SQL
		' Server command; any other command type raises InvalidCastException.
		Dim p As SqlParameter = CType(MyDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
		' An insert has no timestamp to compare, so the parameter only receives a value. An update
		' sends the held timestamp for the WHERE clause and gets the new one back.
		If bIsInsert Then
			p.Direction = ParameterDirection.Output
		Else
			p.Direction = ParameterDirection.InputOutput
			p.Value = Me.ConcurTimeStamp
		End If

		' Filled by the SELECT at the end of both INSERT and UPDATE text, and read by SaveRecord
		' only after an insert.
		MyDb.AddOutParameter(MyDbCommand, "ReturnId", DbType.Int32, 4)

	End Sub

	Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

		Dim mErrors As New List(Of IValidateRecordResult)

		' Checks the trimmed name, so an empty or all-space name adds one error for the
		' AppUserTypeName field.
		If String.IsNullOrEmpty(AppUserTypeName) Then
			mErrors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Name must be specified."))
		End If

		Return mErrors

	End Function
	Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

		' Adds an error when another row already has this name. The message says a deleted row
		' with the same name can also conflict.
		If ValueAlreadyExists(DISPLAY_FIELDNAME, DbType.String, AppUserTypeName, Me.ID) Then
			errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Name already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
		End If

		' Checked before the save, so a stale copy is reported as a validation error. The UPDATE's
		' WHERE clause guards against the row changing after this check.
		If Not IsTimeStampCurrent() Then
			errors.Add(New ValidateRecordResult("ConcurTimestamp", Me.ConcurrencyErrorMessage))
		End If

	End Sub
	Public Overrides Function IsTimeStampCurrent() As Boolean

		' Matches on both Id and ConcurTimestamp, so the check is True only when the stored row
		' still has the timestamp this object holds.
		Dim mFilterArgs As New FilterArguments
		With mFilterArgs
			.ClearFilterParameters()
			.Id = CInt(Me.ID)
			.ConcurTimestamp = Me.ConcurTimeStamp
		End With

		Return IsTimeStampCurrent(mFilterArgs)

	End Function

	''' <summary>
	''' Delete a AppUserTypeRecord record
	''' </summary>
	Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
		Dim mSoftAction As IObjectEvents.zalbeRexAction = IObjectEvents.zalbeRexAction.ObjectDeleted
		' Equals(0) compares with a boxed Integer, so an Integer id of 0 is rejected before any
		' database work.
		If value.Equals(0) Then
			Return New MethodResult(IMethodResult.MethodResultStatus.Invalid, "Unable to delete " & Me.ClassNameAsWords & " & record where AppUserTypeId has not been specified.")
		End If

		' For EntityFramework and RadRestClient, the provider runs the delete, including its own
		' checks, and the local steps below are skipped.
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.EntityFramework, ISystemArguments.ClientTypeIndex.RadRestClient
				Dim myMethodResult As New MethodResult
				If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, myMethodResult.ErrorMessage) Then
					If broadCastEvents Then
						Me.Broadcast(mSoftAction, value)
					End If
					myMethodResult.Result = IMethodResult.MethodResultStatus.Valid
				Else
					myMethodResult.Result = IMethodResult.MethodResultStatus.Error
				End If

				Return myMethodResult

			Case Else


				Dim _methodResult As IMethodResult
				Try
					_methodResult = Me.OpenRecord(value)
					' The record is loaded first so its DeletedDate can be read. If DeletedDate is
					' already before the server date and EnforceDelete is False, the row counts as
					' deleted already and Valid is returned without changes.
					If _methodResult.Result <> IMethodResult.MethodResultStatus.Valid Then
						Return _methodResult
					ElseIf Me.DeletedDate < Me.mSysArgs.GetServerDate(Me.mDbTransaction) And Me.EnforceDelete = False Then
						' Cannot delete a deleted record
						Return New MethodResult(IMethodResult.MethodResultStatus.Valid)
					End If


					' Passing True means only errors, such as linked App Users, stop the delete
					' here; warnings are ignored.
					_methodResult = Me.DeleteRecordOK(value, True)
					If _methodResult.Result <> IMethodResult.MethodResultStatus.Valid Then
						Return _methodResult
					End If

					' Children are handled before the row's own delete command runs; for this
					' class, DeleteChildren has nothing to remove.
					_methodResult = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
					If _methodResult.Result <> IMethodResult.MethodResultStatus.Valid Then
						Return _methodResult
					End If

					Dim mFilterArgs As New FilterArguments
					With mFilterArgs
						.ClearFilterParameters()
						.Id = CInt(value)
					End With

					' The filter is cleared and then set to this Id, so the delete command covers
					' only this row. Using disposes the command after it runs.
					Using mDbCommand As DbCommand = Me.CreateDeleteDbCommand(mFilterArgs)
						Data.ExecuteNonQuery(Me.mSysArgs, Me.mDbTransaction, mDbCommand)
					End Using

					' The flag is set before the audit and the broadcast, which run after the
					' command succeeds.
					Me.RecordIsDeleted = True

					Me.DeleteRecordAudit()

					If broadCastEvents Then
						Me.Broadcast(mSoftAction, value)
					End If
					Return New MethodResult(IMethodResult.MethodResultStatus.Valid)

				Catch ex As Exception
					' SQL Server error 547 is a constraint conflict. It gets a message built by
					' CoreApplication.CreateForeignKeyConstraintErrorMessage; every other
					' exception gets a generic message that includes ex.Message.
					If TypeOf ex Is SqlException AndAlso CType(ex, SqlException).Number = 547 Then
						Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
					Else
						Return New MethodResult("Error Deleting 'App User Type' Record: " & ex.Message, ex)
					End If
				End Try
		End Select

	End Function
	''' <summary>
	''' OK to delete the current App User Type record if not assigned to any App User
	''' </summary>
	''' <param name="value">The Id to check</param>
	Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

		' Starts as Invalid, so each early return of mMethodResult reports Invalid unless Result
		' is set to Valid first.
		Dim mMethodResult As New MethodResult(IMethodResult.MethodResultStatus.Invalid)

		Select Case mSysArgs.ClientType
			' Provider clients get their result and any error or warning text from
			' DalvaVanProvider.DeleteRecordOK instead of the count below.
			Case ISystemArguments.ClientTypeIndex.EntityFramework, ISystemArguments.ClientTypeIndex.RadRestClient
				If Me.mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, mMethodResult.ErrorMessage, mMethodResult.WarningMessage, ignoreWarnings) Then
					mMethodResult.Result = IMethodResult.MethodResultStatus.Valid
				Else
					mMethodResult.Result = IMethodResult.MethodResultStatus.Invalid
				End If
				Return mMethodResult
		End Select

		Dim intCount As Integer = 0
		Dim mAppUserMgr As New AppUser(Me.mSysArgs, Me.mDbTransaction)
		' Counts App User rows of this type as of now. For example, a count of 2 adds the text
		' "…assigned to 2 App User record(s), cannot delete".
		intCount = mAppUserMgr.RecordCountByAppUserTypeId(CInt(value), Now)
		If intCount > 0 Then
			mMethodResult.ErrorMessage &= "App User Type is currently assigned to " & CType(intCount, String) & " App User record(s), cannot delete" & vbNewLine
		End If

		' Any error text blocks the delete, whatever ignoreWarnings is.
		If Len(mMethodResult.ErrorMessage) > 0 Then
			' Indicates delete not allowed due to error
			Return mMethodResult
		End If

		' Once there are no errors, ignoreWarnings returns Valid without checking for warnings.
		If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Valid)

		If Len(mMethodResult.WarningMessage) > 0 Then
			' Indicates warning (such as warning only delete)
			Return mMethodResult
		End If

		' OK to delete
		mMethodResult.Result = IMethodResult.MethodResultStatus.Valid
		Return mMethodResult

	End Function
	Public Overrides Function DeleteRecordsByIds(ByVal ids As Object(), ByVal broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
		' Passes a new instance built with system arguments only, with no transaction, to the base
		' method that deletes each listed id.
		Return DeleteRecordsByIds(New AppUserType(Me.mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
	End Function

	Public Overrides Function DeleteAllRecords() As IMethodResult
		' A fresh FilterArguments holds only the default DeletedDate > Now condition, so the
		' delete covers the rows that match it.
		Dim mFilterArguments = New FilterArguments
		Return Me.DeleteRecordsByFilterArguments(mFilterArguments, False, False)
	End Function
	Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
		Try
			' Always Valid, because this type has no child rows to delete here.
			Return New MethodResult(IMethodResult.MethodResultStatus.Valid)
		Catch ex As Exception
			Return New MethodResult("Error deleting child records for App User Type", ex)
		End Try
	End Function

#End Region

#Region "List and FetchList functions"

	Public Function AppUserTypes() As IQueryable(Of AppUserType)
		' A fresh FilterArguments keeps the default DeletedDate > Now condition, so by default the
		' list holds only rows with a DeletedDate after the current time.
		Return Me.AppUserTypes(New FilterArguments)
	End Function
	Private Function AppUserTypes(filterArgs As IFilterArguments) As IQueryable(Of AppUserType)
		Dim mList As New List(Of AppUserType)
		Dim mDataTable As DataTable
		Dim mSQL As String = "SELECT  AppUserTypeId, AppUserTypeName, CreatedDateTime, DeletedDate, ConcurTimestamp, IsProtected FROM [Core].[AppUserType]"
		Dim mWhere As String = Data.CreateWhereFromArrayList(filterArgs)
		Dim mCustomOrderBySql As String = ""
		Dim mAppUserTypeMgr As AppUserType
		Try
			' Unlike most other methods, this query always goes through DalvaVanProvider, whatever
			' the client type. Each returned row is then loaded into its own AppUserType instance.
			mDataTable = Me.mSysArgs.DalvaVanProvider.ExecuteDataTable(Me, mSQL, filterArgs, mCustomOrderBySql)
			For Each MyDataRow As DataRow In mDataTable.Rows
				mAppUserTypeMgr = New AppUserType(Me.mSysArgs, Me.mDbTransaction)
				mAppUserTypeMgr.OpenRecordByDataRow(MyDataRow)
				mList.Add(mAppUserTypeMgr)
			Next
			' The result is an in-memory IQueryable over an array copy of the list, so further
			' query operators run on the loaded objects, not in SQL.
			Return mList.ToArray.AsQueryable
		Catch ex As Exception
			Throw ex
		End Try
	End Function
	Public Overrides Function ListAsDataTable() As DataTable
		Return Me.ListAsDataTable(New FilterArguments)
	End Function
	Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

		' Provider clients get their table from DalvaVanProvider; the SQL built below is used only
		' by other client types.
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.EntityFramework, ISystemArguments.ClientTypeIndex.RadRestClient
				Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
		End Select

		Dim mSQL, mOrderSql, mGroupBySql As String

		' Only an empty OptionalStringArgument is supported; any other value throws, so a new list
		' variant needs its own Case here.
		Select Case filterArgs.OptionalStringArgument
			Case ""
				mSQL = LIST_SQL : mOrderSql = LIST_SQL_ORDER_BY : mGroupBySql = ""
			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select

		Dim mWhere As String = Data.CreateWhereFromArrayList(filterArgs)

		' The command combines LIST_SQL, the WHERE text built from the filters, and the name
		' ordering. Using disposes it after the table is read.
		Using mDbCommand As DbCommand = Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, mSQL, mWhere, mOrderSql, mGroupBySql)
			Return Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, mDbCommand)
		End Using

	End Function

	Public Overrides Function FetchListForComboControl() As DataTable
		Return Me.FetchListForComboControl(New FilterArguments)
	End Function
	Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
		Dim mSQL As String = ""
		Dim mOrderBy, mWhere As String
		' As in ListAsDataTable, only an empty OptionalStringArgument is allowed.
		Select Case filterArgs.OptionalStringArgument
			Case ""
				mWhere = ""
				mOrderBy = ""
				' The ID and Name aliases are the column names a combo control binds to; rows are
				' ordered by name, ascending.
				mSQL = "SELECT  [Core].[AppUserType].AppUserTypeId AS [ID], [Core].[AppUserType].AppUserTypeName AS [Name] FROM [Core].[AppUserType]"
				mOrderBy = " ORDER BY [Core].[AppUserType].AppUserTypeName ASC"
			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select
		Dim mWhereFields As String = Data.CreateWhereFromArrayList(filterArgs)
		Return Me.FetchListForComboControl(filterArgs, mSQL, mWhereFields, mOrderBy, mWhere)
	End Function
	Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
		' A row is unique in the DataTable when no other row has the same AppUserTypeName.
		Dim mUniqueFieldNames As String() = {DISPLAY_FIELDNAME}
		Return Data.IsRecordUniqueInDataTable(datTable, row, mUniqueFieldNames)
	End Function
	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
		Dim mOrderBy As String = ""
		Return Me.FetchList(filterArgs, mOrderBy)
	End Function
	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySQL As String) As Object
		' Sets default arguments if no filter arguments passed
		If filterArgs Is Nothing Then filterArgs = New FilterArguments
		Dim mSQL, mCustomOrderBySql As String
		Select Case filterArgs.OptionalStringArgument
			Case ""
				mSQL = "SELECT [Core].[AppUserType].AppUserTypeId AS [ID], [Core].[AppUserType].AppUserTypeName AS [Name], [Core].[AppUserType].DeletedDate AS [Deleted Date], [Core].[AppUserType].ConcurTimestamp AS [Concur Timestamp], [Core].[AppUserType].IsProtected AS [Is Protected] FROM [Core].[AppUserType] "
				mCustomOrderBySql = ""
			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select
		Dim mWhere As String = Data.CreateWhereFromArrayList(filterArgs)
		' The caller's orderBySQL is passed on as it is; mCustomOrderBySql stays empty.
		Return Me.FetchList(filterArgs, mSQL, mWhere, orderBySQL, mCustomOrderBySql)
	End Function
	Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.EntityFramework, ISystemArguments.ClientTypeIndex.RadRestClient
				Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
		End Select

		' No fetch names are handled locally, so every call from a non-provider client throws,
		' naming the unsupported fetchName.
		Select Case fetchName
			Case Else
				Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
		End Select

	End Function
	Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.EntityFramework, ISystemArguments.ClientTypeIndex.RadRestClient
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
		End Select

		' No generic operations exist locally; the method returns False and sets errmsg for any
		' name.
		Select Case methodName
			Case Else
				errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
				Return False
		End Select

	End Function
	Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errmsg As String) As Boolean

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.EntityFramework, ISystemArguments.ClientTypeIndex.RadRestClient
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errmsg)
		End Select

		' The DataSet overload behaves the same way: locally it returns False with an error
		' message for every fetchName.
		Select Case fetchName
			Case Else
				errmsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
				Return False
		End Select

	End Function

#End Region

#Region "List and FetchList functions by DeletedDate"

	Public Function ListAsAppUserTypes() As List(Of AppUserType)
		' CType(Nothing, IFilterArguments) selects the private overload that takes filter
		' arguments, so the call does not resolve to this method again.
		Return Me.ListAsAppUserTypes(CType(Nothing, IFilterArguments))
	End Function
	Private Function ListAsAppUserTypes(filterArgs As IFilterArguments) As List(Of AppUserType)
		Dim mList As New List(Of AppUserType)
		Dim mDataTable As DataTable
		Dim mSQL As String = "SELECT  AppUserTypeId, AppUserTypeName, CreatedDateTime, DeletedDate, ConcurTimestamp, IsProtected FROM [Core].[AppUserType]"
		Dim mWhere As String = Data.CreateWhereFromArrayList(filterArgs)
		Dim mCustomOrderBySql As String = ""
		Dim mAppUserTypeMgr As AppUserType
		Try
			' Same flow as AppUserTypes, but it returns the List itself instead of a queryable
			' copy.
			mDataTable = Me.mSysArgs.DalvaVanProvider.ExecuteDataTable(Me, mSQL, filterArgs, mCustomOrderBySql)
			For Each MyDataRow As DataRow In mDataTable.Rows
				mAppUserTypeMgr = New AppUserType(Me.mSysArgs, Me.mDbTransaction)
				mAppUserTypeMgr.OpenRecordByDataRow(MyDataRow)
				mList.Add(mAppUserTypeMgr)
			Next
			Return mList
		Catch ex As Exception
			Throw ex
		End Try
	End Function
	Public Function AppUserTypesByDeletedDate(Value As Date) As IQueryable(Of AppUserType)
		Dim mFilterArgs As New FilterArguments
		' Adds a DeletedDate >= value condition. For example, passing the current time asks for
		' rows not deleted before that moment; the three methods after this one build the same
		' filter.
		mFilterArgs.DeletedDate(">=") = Value
		Return Me.AppUserTypes(mFilterArgs)
	End Function
	Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
		Dim mFilterArgs As New FilterArguments
		mFilterArgs.DeletedDate(">=") = value
		Return Me.ListAsDataTable(mFilterArgs)
	End Function
	Public Function ListAsAppUserTypesByDeletedDate(value As Date) As List(Of AppUserType)
		Dim mFilterArgs As New FilterArguments
		mFilterArgs.DeletedDate(">=") = value
		Return Me.ListAsAppUserTypes(mFilterArgs)
	End Function
	Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
		Dim mFilterArgs As New FilterArguments
		mFilterArgs.DeletedDate(">=") = value
		Return Me.FetchListForComboControl(mFilterArgs)
	End Function
	''' <summary>
	''' Counts rows through the base RecordCount, using the same DeletedDate &gt;= value condition.
	''' </summary>
	Public Function RecordCountByDeletedDate(value As Date) As Integer
		Dim mFilterArgs As New FilterArguments
		mFilterArgs.DeletedDate(">=") = value
		Return Me.RecordCount(mFilterArgs)
	End Function

#End Region

#Region "Constructor"

	''' <summary>
	''' Does no setup. NewCommon is not run, so mSysArgs and ClassNameAsWords stay unset until
	''' something else sets them.
	''' </summary>
	Public Sub New()
	End Sub
	Public Sub New(ByVal sysArgs As ISystemArguments)
		MyBase.New()
		' Runs the shared setup with no transaction.
		NewCommon(sysArgs, Nothing)
	End Sub
	Public Sub New(ByVal transaction As DbTransaction)
		' Only the base constructor runs; NewCommon is not called here.
		MyBase.New(transaction)
	End Sub
	Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
		NewCommon(sysArgs, transaction)
	End Sub
	Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
		' The base setup runs first; then the display name is set and UsesDeletedDate is turned
		' on, so the base class knows the table uses the DeletedDate column.
		MyBase.NewCommon(sysArgs, transaction)
		ClassNameAsWords = ClassNameToText
		UsesDeletedDate = True
	End Sub
	Public Overrides Function GetOpenRecordSelect() As String
		' The column list and its order match mDataTableInit and FieldNames.ToArray, so rows
		' loaded by the base class fit mDataRow.
		Return "SELECT  AppUserTypeId, AppUserTypeName, CreatedDateTime, DeletedDate, ConcurTimestamp, IsProtected FROM [Core].[AppUserType]"
	End Function
	Public Overrides Property RecordData As Dictionary(Of Object, Object)
		Get
			Return Data.DataRowToRecordData(mDataRow)
		End Get
		Set(value As Dictionary(Of Object, Object))
			' A row is created first when none exists, so Data.RecordDataToDataRow always has a
			' target to fill.
			If mDataRow Is Nothing Then
				NewData()
			End If
			Data.RecordDataToDataRow(value, mDataRow)
			OldId = ID
			' The state flags come from the loaded data. For example, AppUserTypeId 0 makes the
			' record new, so the next save inserts; any other id makes it an update of that id,
			' held in OldId.
			mbIsNew = CInt(mDataRow("AppUserTypeId")) = 0
			' A DeletedDate equal to EmptyDateValue means the row is not deleted; any other date
			' marks it deleted.
			RecordIsDeleted = (DateTime.Compare(DeletedDate, Torvovia.Interfaces.Constants.EmptyDateValue) <> 0)
		End Set
	End Property

	Protected Overrides Sub mDataTableInit()
		' Builds the in-memory table. Its defaults make a new row read as Id 0, empty name,
		' EmptyDateValue as DeletedDate, and IsProtected False. CreatedDateTime has no default, so
		' AddNew sets it.
		mDataTable = New DataTable
		With mDataTable
			Dim mDataColumn As DataColumn
			' Primary key 
			mDataColumn = New DataColumn("AppUserTypeId", GetType(Integer))
			mDataColumn.DefaultValue = 0
			.Columns.Add(mDataColumn)
			' Data fields
			mDataColumn = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
			mDataColumn.DefaultValue = ""
			.Columns.Add(mDataColumn)
			' Audit fields
			mDataColumn = New DataColumn("CreatedDateTime", GetType(DateTime))
			.Columns.Add(mDataColumn)
			mDataColumn = New DataColumn("DeletedDate", GetType(Date))
			mDataColumn.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
			.Columns.Add(mDataColumn)
			mDataColumn = New DataColumn("ConcurTimestamp", GetType(Byte()))
			mDataColumn.DefaultValue = Nothing
			.Columns.Add(mDataColumn)
			mDataColumn = New DataColumn("IsProtected", GetType(Boolean))
			mDataColumn.DefaultValue = False
			.Columns.Add(mDataColumn)
		End With
	End Sub

#End Region

End Class
