Imports System.Data.Common
Imports Torvovia.Interfaces
Imports System.Linq
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Text
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

<DataContract>
Partial Public Class ScheduleTimeInterval
	Inherits BaseBusinessClass
#Region "Enums"
	''' <summary>
	''' The [Core].[ScheduleTimeInterval] ids: how often a scheduled process recurs.
	''' </summary>
	Public Enum ScheduleTimeIntervalIndex
		OneTime = 1
		Daily = 2
		Weekly = 3
		Monthly = 4
	End Enum
#End Region
#Region "Class Constants"
	Public Const ClassNameToText As String = "Schedule Time Interval"
	Public Const TABLE_NAME As String = "[Core].[ScheduleTimeInterval]"
	Public Const DISPLAY_FIELDNAME As String = "ScheduleTimeIntervalName"
	Private Const LIST_SQL As String = "SELECT ScheduleTimeIntervalId, ScheduleTimeIntervalName AS [Schedule Time Interval Name] FROM [Core].[ScheduleTimeInterval]"
	Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ScheduleTimeIntervalName"
#End Region

	''' <summary>
	'''  Creates new instance of FilterArguments
	''' </summary>
	''' <returns>FilterArguments object</returns>
	Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments

		Return New ScheduleTimeInterval.FilterArguments

	End Function

	''' <summary>
	''' resolves field name to be used for extended properties used for filter expressions
	''' </summary>
	''' <param name="m">MemberInfo object</param>
	''' <returns>string</returns>
	Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String

		' Only these five members can be used in filter expressions; any other property throws
		' NotSupportedException. The name property is matched through DISPLAY_FIELDNAME, so it
		' resolves only when its member name equals that constant.
		Select Case m.Name

			Case "ID"
				Return FieldNames.ScheduleTimeIntervalId

			Case DISPLAY_FIELDNAME
				Return DISPLAY_FIELDNAME

			Case FieldNames.DeletedDate
				Return FieldNames.DeletedDate

			Case FieldNames.CreatedDateTime
				Return FieldNames.CreatedDateTime

			Case FieldNames.ConcurTimeStamp
				Return FieldNames.ConcurTimeStamp

			Case Else
				Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
		End Select

	End Function

	''' <summary>
	'''  returns whether the generic UI is enabled for this object
	'''  and entry points are to be displayed in Generic menus
	''' </summary>
	Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
		Get
			Return False
		End Get
	End Property

	''' <summary>
	'''  Get a string describing the record
	''' </summary>
	''' <returns>String describing the object</returns>
	Public Overrides Function ToString() As String

		Return UniqueDescription

	End Function

	''' <summary>
	'''   Get a string describing the record that is unique
	'''   e.g. includes all unique fields in the record
	'''   the base object takes the displayname
	''' </summary>
	''' <returns>String describing the record</returns>
	Public Overrides ReadOnly Property UniqueDescription() As String
		Get
			Dim sb As New StringBuilder
			If sb.Length > 0 Then
				sb.Append(", ")
			End If
			' The description consists of the name alone.
			sb.Append(ScheduleTimeIntervalName)
			Return sb.ToString
		End Get
	End Property

	''' <summary>
	'''   default field name to use as default field
	'''  in find operations
	''' </summary>
	Public Overrides ReadOnly Property FindMember As String
		Get
			Return DISPLAY_FIELDNAME
		End Get
	End Property

	''' <summary>
	'''  get the name of the primary key field
	''' </summary>
	Public Overrides ReadOnly Property PrimaryKeyFieldName As String
		Get
			Return FieldNames.ScheduleTimeIntervalId
		End Get
	End Property

	''' <summary>
	'''  the value member to use if setting up comobo data source
	''' </summary>
	Public Overrides ReadOnly Property ValueMember As String
		Get
			Return FieldNames.ScheduleTimeIntervalId
		End Get
	End Property

	''' <summary>
	'''  Gets the Display member field(s)
	''' </summary>
	Public Overrides ReadOnly Property DisplayMember As String
		Get
			Return DISPLAY_FIELDNAME
		End Get
	End Property

	''' <summary>
	'''  the database table name used for this business object
	''' </summary>
	Public Overrides ReadOnly Property TableName As String
		Get
			Return TABLE_NAME
		End Get
	End Property

	''' <summary>
	'''  wehether object has ben updated
	''' </summary>
	Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
		Get
			Return MyBase.ObjectHasBeenUpdated
		End Get
	End Property

#Region "Properties"

	''' <summary>
	'''  get and set the ID for this row
	''' </summary>
	Public Overrides Property ID As Object
		Get
			' A missing id reads as 0, the same value the column defaults to and the value
			' OpenRecord and DeleteRecord treat as not specified.
			If IsDBNull(mDataRow(FieldNames.ScheduleTimeIntervalId)) Then Return 0
			Return mDataRow(FieldNames.ScheduleTimeIntervalId)
		End Get
		Set(value As Object)
			' Nothing and DBNull are both stored as DBNull, which the getter then reports as
			' 0.
			If value Is Nothing OrElse IsDBNull(value) Then
				mDataRow(FieldNames.ScheduleTimeIntervalId) = DBNull.Value
			Else
				mDataRow(FieldNames.ScheduleTimeIntervalId) = value
			End If
		End Set
	End Property

	''' <summary>
	'''   get/set Schedule Time Interval Name
	''' </summary>
	<DisplayName("Name")>
	<StringLength(50)>
	<Required(ErrorMessage:="Name is required")>
	Public Property ScheduleTimeIntervalName() As String
		Get
			Return mDataRow.Item(DISPLAY_FIELDNAME)
		End Get
		Set(Value As String)
			' Leading and trailing spaces are removed before storing, so "   " is stored as ""
			' and fails with "Name must be specified." ValidateRecord only rejects an empty
			' name; the 50-character limit is declared by the StringLength attribute and is
			' not checked there.
			mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
		End Set
	End Property

	''' <summary>
	'''   get/set Deleted Date property
	''' </summary>
	<DisplayName("Deleted Date")>
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public Property DeletedDate() As Date
		Get
			Return mDataRow(FieldNames.DeletedDate)
		End Get
		Set(value As Date)
			' A Nothing date (Date.MinValue) is stored as EmptyDateValue. RecordIsDeleted is
			' derived from the stored value, so the flag and the column always agree.
			If value = Nothing Then value = EmptyDateValue
			RecordIsDeleted = (value <> EmptyDateValue)
			mDataRow(FieldNames.DeletedDate) = value
		End Set
	End Property


	''' <summary>
	'''   get Created Date Time property
	''' </summary>
	<DisplayName("Created Date Time")>
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public ReadOnly Property CreatedDateTime() As Date
		Get
			' The column has no default, so a row with no value set reads back as Nothing
			' (Date.MinValue) instead of failing on the conversion.
			If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then Return Nothing Else Return mDataRow(FieldNames.CreatedDateTime)
		End Get
	End Property


	''' <summary>
	'''   get/set ConcurTimeStamp (timestamp) 
	''' </summary>
	<DisplayName("Concur Time Stamp")>
	<UIHint("HiddenInput")>
	Public Overrides Property ConcurTimeStamp() As Byte()
		Get
			If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then Return Nothing Else Return mDataRow(FieldNames.ConcurTimeStamp)
		End Get
		Set(Value As Byte())
			mDataRow(FieldNames.ConcurTimeStamp) = Value
		End Set
	End Property
#End Region

#Region "Public Child Lists"

	''' <summary>
	'''  get child list for related ScheduleProcess objects
	''' </summary>
	''' <returns>List(Of ScheduleProcess)</returns>
	Public ReadOnly Property ScheduleProcesss As List(Of ScheduleProcess)
		Get

			Dim coreScheduleProcess As New ScheduleProcess(mSysArgs, mDbTransaction)
			' Every read of this property creates a new ScheduleProcess and calls its list
			' method. Hold on to the returned list rather than reading the property
			' repeatedly.
			Return coreScheduleProcess.ListAsScheduleProcesssByScheduleTimeIntervalId(CInt(Me.ID), Me.CreatedDateTime)

		End Get
	End Property

#End Region

#Region " Public Methods "

	''' <summary>
	'''  create a new record
	''' </summary>
	Public Overrides Sub AddNew()

		mbIsNew = True
		' OldId 0 keeps the first save on the insert path.
		OldId = 0
		RecordIsDeleted = False

		mDataRow = CreateDataRow()
		' CreatedDateTime is not part of the INSERT, so this local time is held in memory
		' only. Whatever the table stores for it is seen only after the record is reopened.
		mDataRow("CreatedDateTime") = Date.Now
		' The empty date marks the new record as active.
		mDataRow("DeletedDate") = EmptyDateValue

	End Sub

	''' <summary>
	'''  clone an existing row
	''' </summary>
	Public Overrides Sub Clone()
		mbIsNew = True
		OldId = 0
		' Only the id is reset; every other value, including the name, is kept. The copy
		' therefore fails the duplicate-name check until it is renamed. The carried-over
		' ConcurTimeStamp is ignored because the insert treats that parameter as output only.
		mDataRow("ScheduleTimeIntervalId") = 0
	End Sub

	''' <summary>
	'''  test if record exists
	''' </summary>
	''' <param name="filterArgs">record filterargs</param>
	''' <returns>Boolean</returns>
	Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
		Return MyBase.RecordExists(filterArgs)
	End Function

	''' <summary>
	'''  test if record exists for passed Id or passed String Value
	''' </summary>
	''' <param name="Value">Id to be tested</param>
	''' <returns>Boolean</returns>
	Public Overrides Function RecordExists(Value As Object) As Boolean

		' DBNull returns False. Nothing becomes 0 through CInt and is looked up as Id 0, and a
		' non-numeric string throws InvalidCastException.
		If IsDBNull(Value) Then Return False

		Dim filterArgs As New ScheduleTimeInterval.FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.Id("=") = CInt(Value)
		End With

		Return RecordExists(filterArgs)

	End Function

	''' <summary>
	'''   init a new datarow object for this object type
	''' </summary>
	''' <param name="dataRow">the datarow object to be initialised</param>
	Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)

		' A row from a new instance's table supplies this type's column layout and default
		' values.
		Dim scheduleTimeInterval As New ScheduleTimeInterval(mSysArgs, mDbTransaction)
		Dim newDataRow As DataRow = scheduleTimeInterval.mDataTable.NewRow()

		MyBase.InitDataRow(dataRow, newDataRow, FieldNames.ToArray)

	End Sub

	''' <summary>
	''' gets the Id value from the table for the passed Code value
	''' the primary key of the record must be the Id field and 
	''' the Code field must be a unique safename or code value
	''' e.g. a value for which a prospective user would find acceptable
	''' e.g. a username
	''' </summary>
	''' <param name="value">the unique name or code</param>
	''' <returns>the id value</returns>
	Public Function GetIdByCode(value As String) As Integer

		Return MyBase.GetIdByCode(Of Integer)(value)

	End Function

	''' <summary>
	''' return list of field names
	''' </summary>
	''' <returns>FieldNames list of strings</returns>
	Public Overrides Function GetFieldNames() As String()
		Return ScheduleTimeInterval.FieldNames.ToArray
	End Function

	''' <summary>
	''' open the record with the passed value for this object
	''' </summary>
	''' <param name="value">the id value</param>
	''' <returns>MethodResult : If Result is success then call was successful
	''' 						     Result may be InvalidArgument if Id is not passed otherwise the db call result status
	''' 						     ErrorMessage contains any error text
	''' </returns >
	Public Overrides Function OpenRecord(value As Object) As IMethodResult
		' CInt turns Nothing into 0, which is rejected here. DBNull or a non-numeric string
		' throws InvalidCastException instead of returning a result.
		If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.InvalidArgument, "Unable to open record where Id has not been specified.")

		Dim filterargs As New ScheduleTimeInterval.FilterArguments
		With filterargs : .ClearFilterParameters() : .Id("=") = CInt(value) : End With

		OpenRecord = OpenRecordByFilterArguments(filterargs)

	End Function

	''' <summary>
	''' open the record for the current values
	''' </summary>
	''' <param name="filterArgs">Filter Arguments</param>
	''' <returns>MethodResult : If Result is success then call was successful
	''' 						     Result may be InvalidArgument if Id is not passed otherwise the db call result status
	''' 						     ErrorMessage contains any error text
	''' </returns >
	Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult

		Return MyBase.OpenRecordByFilterArguments(filterArgs)

	End Function

	''' <summary>
	''' open the record for the current values
	''' </summary>
	''' <param name="scheduleTimeIntervalName">Schedule Time Interval Name value</param>
	''' <returns>MethodResult : If Result is success then call was successful
	''' 						     Result may be InvalidArgument if Id is not passed otherwise the db call result status
	''' 						     ErrorMessage contains any error text
	''' </returns >
	Public Function OpenRecordByScheduleTimeIntervalName(scheduleTimeIntervalName As String) As IMethodResult

		Dim filterargs As New ScheduleTimeInterval.FilterArguments
		With filterargs
			.ClearFilterParameters()
			.ScheduleTimeIntervalName("=") = scheduleTimeIntervalName
		End With

		OpenRecordByScheduleTimeIntervalName = OpenRecordByFilterArguments(filterargs)

	End Function

	''' <summary>
	''' test if a record exists for the current Schedule Time Interval Name values
	''' </summary>
	''' <param name="scheduleTimeIntervalName">Schedule Time Interval Name value</param>
	''' <returns>Boolean. ' returns True if record with primary key values exists
	'''                    ' returns False if no record found
	''' </returns >
	Public Function RecordExistsForScheduleTimeIntervalName(scheduleTimeIntervalName As String) As Boolean

		Dim filterArgs As New ScheduleTimeInterval.FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.ScheduleTimeIntervalName("=") = scheduleTimeIntervalName
		End With

		RecordExistsForScheduleTimeIntervalName = RecordExists(filterArgs)

	End Function

	''' <summary>
	''' save the current record values
	''' </summary>
	''' <returns>MethodResult
	'''     If Result is success then call was successful 
	'''     Otherwise call failed and Result is one of the following types
	''' 	    BrokenRules then object in invalid state 				ErrorMessage is pipe separated list of broken rules for object
	'''	        ConcurrencyError : Data changed by another user 		ErrorMessage indicates concurrency error
	''' 	    DbError : SQL Server error							    ErrorMessage is error message from SQL Server
	''' 	    UnhandledError : General .Net error					    ErrorMessage is error message from Exception
	''' </returns>
	Public Overrides Function SaveRecord() As IMethodResult
		Return MyBase.SaveRecord()

	End Function

	''' <summary>
	''' save the current record values
	''' </summary>
	''' <param name="broadCastEvents">indicates wehether or not to broadcast events</param>
	''' <returns>MethodResult
	'''     If Result is success then call was successful 
	'''     Otherwise call failed and Result is one of the following types
	''' 	    BrokenRules then object in invalid state 				ErrorMessage is pipe separated list of broken rules for object
	'''	        ConcurrencyError : Data changed by another user 		ErrorMessage indicates concurrency error
	''' 	    DbError : SQL Server error							    ErrorMessage is error message from SQL Server
	''' 	    UnhandledError : General .Net error					    ErrorMessage is error message from Exception
	''' </returns>

	Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
		Dim MyDbCommand As System.Data.Common.DbCommand
		Dim retResult As IMethodResult = New MethodResult
		Dim eAction As IObjectEvents.zalbeRexAction

		' The action must be chosen before saving, because mbIsNew is cleared once the insert
		' succeeds.
		If mbIsNew Then eAction = IObjectEvents.zalbeRexAction.softAdd Else eAction = IObjectEvents.zalbeRexAction.softEdit

		' For the layer and WCF data server client types the whole save is handed to
		' DalvaVanProvider, and the local validation, concurrency and audit steps below are
		' skipped. Any provider failure is reported as DbError, with the provider's text in
		' ErrorMessage.
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex._Layer, ISystemArguments.ClientTypeIndex._WCFDataServer
				Dim providerResult As New MethodResult
				If mSysArgs.DalvaVanProvider.SaveRecordData(Me, providerResult.ErrorMessage) Then
					If broadCastEvents Then Broadcast(eAction, ID)
					providerResult.Result = IMethodResult.MethodResultStatus.Success
				Else
					providerResult.Result = IMethodResult.MethodResultStatus.DbError
				End If
				Return providerResult
		End Select

		' Reset on every local save; only the zero-rows branch sets it back to True.
		' Validation runs before the HasChanges test, so even an unchanged record fails if it
		' has broken rules or a stale timestamp.
		ReOpenRequired = False

		' perform validation
		Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
		' perform more detailed validation using database
		ValidateRecordUsingDatabase(errors)

		' if record has errors exit function
		If errors.Count > 0 Then Return New MethodResult(errors)
		' if has not been updated set to success and exit function
		If Not HasChanges Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)

		Try

			MyDbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

			Dim recsAffected As Integer = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, MyDbCommand)

			' For an update, zero rows means either the ConcurTimeStamp no longer matches or
			' no row with OldId is left.
			If recsAffected = 0 Then   ' no rows affected.

				' data exists but unchanged ( i think...)
				ReOpenRequired = True
				Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
			End If

			' Only an insert has a new id to take. The update batch copies WhereId into
			' ReturnId, and that value is not read here.
			If mbIsNew Then mDataRow.Item(FieldNames.ScheduleTimeIntervalId) = CInt(mDb.GetParameterValue(MyDbCommand, "ReturnId"))

			' Storing the new timestamp is what lets the next update on this object pass the
			' concurrency check. Without it, a second save in a row would match no row and
			' fail as a ConcurrencyError.
			If FieldNames.ConcurTimeStamp.Length > 0 Then mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(MyDbCommand, "ConcurTimeStamp")

			' The audit runs before AcceptChanges, while the DataRow still holds both its
			' original and current versions.
			SaveRecordAudit(eAction)

			' AcceptChanges makes the saved values the row's original values.
			mDataRow.AcceptChanges()

			If broadCastEvents Then Broadcast(eAction, ID)

			' Later updates find the row by OldId, and clearing mbIsNew makes the next save
			' build an UPDATE instead of a second INSERT. Both are set only after success;
			' when an exception is caught they keep their previous values.
			OldId = ID
			' set IsNew false because record is now saved.
			mbIsNew = False

			retResult.Result = IMethodResult.MethodResultStatus.Success
		Catch ex As Exception
			' Any exception while building or running the command becomes a failed
			' MethodResult; nothing is thrown to the caller.
			retResult = New MethodResult("Error Saving Schedule Time Interval", ex)
		End Try

		Return retResult

	End Function

	''' <summary>
	'''  save CheckedList Data from a CheckListBox selection
	''' </summary>
	''' <param name="datObject">The Object List from which checked data is saved</param>
	''' <param name="parentObjectTypeName">The related parent object name</param>
	''' <param name="parentId">The related parent object Id value</param>
	''' <param name="checkedValues">The array of Ids to save for this object and datObjects (i.e. the checked Ids)</param>
	''' <param name="unCheckedValues">The array of Ids NOT TO BE SAVED i.e. the unchecked (or saved) Ids</param>
	''' <param name="optionalArgument">optional argument to be passed and recognised by derived classes (else ignored)</param>
	''' <returns>MethodResult</returns>
	Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult

		' Checked-list saving is not supported for this type, and every call throws.
		Throw New SystemException("SaveCheckedListData not supported for " & GetTypeName())

	End Function

	''' <summary>
	''' set True if there are unsaved changes
	''' </summary>
	Public Overrides ReadOnly Property HasChanges() As Boolean
		Get
			Return MyBase.HasChanges
		End Get
	End Property

	''' <summary>
	'''  support for building save commands (internal)
	''' </summary>
	''' <param name="MyDb">database object</param>
	''' <param name="bIsInsert">True if is insert command</param>
	Protected Overrides Function SaveRecordDbCommandCreate(ByRef MyDb As Database, bIsInsert As Boolean) As System.Data.Common.DbCommand

		Dim MyDbCommand As DbCommand = Nothing
		Dim sBuilder As New StringBuilder

		' create new command if is New
		If mbIsNew Then
			MyDbCommand = CreateInsertDbCommand(MyDb)
		Else
			MyDbCommand = CreateUpdateDbCommand(MyDb)
		End If

		SaveRecordDbCommandCreateAddParameters(MyDb, MyDbCommand, bIsInsert)

		Return MyDbCommand

	End Function

	''' <summary>
	'''  create DbCommand to be used for inserting record
	''' </summary>
	''' <param name="MyDb">database object</param>
	''' <returns>DbCommand</returns>
	Protected Overrides Function CreateInsertDbCommand(MyDb As Database) As System.Data.Common.DbCommand

		Dim sBuilder As New StringBuilder
		' The id, CreatedDateTime and ConcurTimeStamp are left out of the column list. The id
		' and timestamp are read back after the insert.
		sBuilder.Append("INSERT INTO [Core].[ScheduleTimeInterval](")  'DB-DEPENDENCY
		sBuilder.Append(DISPLAY_FIELDNAME)
		sBuilder.Append(", " & FieldNames.DeletedDate)
		sBuilder.Append(") VALUES(")
		sBuilder.Append(" @ScheduleTimeIntervalName")
		sBuilder.Append(", @DeletedDate")
		'DB-DEPENDENCY
		sBuilder.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[ScheduleTimeInterval] WHERE ScheduleTimeIntervalId= SCOPE_IDENTITY()")
		Dim MyDbCommand As DbCommand = MyDb.GetSqlStringCommand(sBuilder.ToString)
		sBuilder = Nothing
		Return MyDbCommand
	End Function

	''' <summary>
	''' create DbCommand to be used for updating record
	''' </summary>
	''' <param name="MyDb">database object</param>
	''' <returns>DbCommand</returns>
	Protected Overrides Function CreateUpdateDbCommand(MyDb As Database) As System.Data.Common.DbCommand

		Dim sBuilder As New StringBuilder

		sBuilder.Append("UPDATE [Core].[ScheduleTimeInterval] SET ")  'DB-DEPENDENCY
		sBuilder.Append(SaveRecordUpdateSQLGet())
		' Putting the timestamp in the WHERE clause makes this an optimistic concurrency
		' check. If another save has changed the row since it was loaded, no row matches,
		' ExecuteNonQuery reports 0 and SaveRecord returns ConcurrencyError. The trailing
		' SELECT then reads the row's new ConcurTimeStamp back into the InputOutput parameter.
		sBuilder.Append(" WHERE ScheduleTimeIntervalId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
		sBuilder.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[ScheduleTimeInterval] WHERE ScheduleTimeIntervalId=@WhereId")
		Dim MyDbCommand As System.Data.Common.DbCommand = MyDb.GetSqlStringCommand(sBuilder.ToString)
		' The row is found by OldId, not ID, so the update targets the record as it was loaded
		' or last saved. OldId is set after each successful save and by the RecordData setter.
		' If it is stale the update matches nothing and is reported as a concurrency error.
		MyDb.AddInParameter(MyDbCommand, "WhereId", DbType.Int32, OldId)

		sBuilder = Nothing
		Return MyDbCommand

	End Function

	''' <summary>
	''' support for building save commands (internal)
	''' </summary>
	''' <param name="MyDb">Database object</param>
	''' <param name="MyDbCommand">DbCommand object</param>
	''' <param name="bIsInsert">indicates if command is an insert</param>
	Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef MyDb As Database, MyDbCommand As DbCommand, bIsInsert As Boolean)

		MyDb.AddInParameter(MyDbCommand, DISPLAY_FIELDNAME, DbType.String, ScheduleTimeIntervalName)
		MyDb.AddInParameter(MyDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)

		' The direct cast to SqlCommand requires the database object to produce SqlClient
		' commands. Any other provider throws InvalidCastException here, and SaveRecord turns
		' that into a failed result.
		Dim MyParameter As System.Data.SqlClient.SqlParameter = CType(MyDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)

		If bIsInsert = True Then
			' On insert the timestamp is only read back. On update it also supplies the loaded
			' value that the WHERE clause compares against.
			MyParameter.Direction = ParameterDirection.Output
		Else
			MyParameter.Direction = ParameterDirection.InputOutput
			MyParameter.Value = ConcurTimeStamp
		End If

		' ReturnId is declared for both commands; the update batch sets it to WhereId.
		MyDb.AddOutParameter(MyDbCommand, "ReturnId", DbType.Int32, 4)

	End Sub

	''' <summary>
	''' validate current record rules
	''' </summary>
	''' <returns>List of strings with broken rules (if any)</returns>
	Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
		Dim errors As New List(Of IValidateRecordResult)
		' ensure that name property set etc etc.
		If String.IsNullOrEmpty(ScheduleTimeIntervalName) Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Name must be specified."))

		Return errors

	End Function

	''' <summary>
	''' validate current record rules that involve database access
	''' </summary>
	''' <param name="errors">list of validaation errors to be added to</param>
	Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))

		Dim FilterArgs As New ScheduleTimeInterval.FilterArguments
		With FilterArgs
			.ClearFilterParameters()
			' The name was trimmed when it was assigned, so " Daily " and "Daily" count as the
			' same name here.
			.ScheduleTimeIntervalName("=") = Me.ScheduleTimeIntervalName
			' Excluding the record's own id lets a record keep its name when it is saved
			' again. For a new record ID is 0, so the name is compared with every row the
			' filter's default deleted-date parameter lets through.
			.Id("<>") = CInt(Me.ID)
		End With

		If RecordCount(FilterArgs) > 0 Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Name already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
		' check that the concurrency id is unchanged
		If Not IsTimeStampCurrent() Then errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))

	End Sub


	''' <summary>
	''' checks if ConcurTimeStamp value is current i.e. not changed by another user
	''' </summary>
	''' <returns>True if is current</returns>
	Public Overrides Function IsTimeStampCurrent() As Boolean
		' A type with no timestamp column has nothing to compare, so the record is treated as
		' current.
		If FieldNames.ConcurTimeStamp.Length = 0 Then Return True

		Dim FilterArgs As New ScheduleTimeInterval.FilterArguments
		With FilterArgs
			.ClearFilterParameters()
			' The check uses OldId, the same row the UPDATE will target.
			.Id("=") = CInt(OldId)
			.ConcurTimeStamp("=") = ConcurTimeStamp
		End With

		Return IsTimeStampCurrent(FilterArgs)

	End Function

	''' <summary>
	''' delete the record with the passed value for this object
	''' </summary>
	''' <param name="value">the id value</param>
	''' <param name="broadCastEvents">indicates if event is broadcast</param>
	''' <param name="ignoreWarnings">indicates if warnings should be ignored</param>
	''' <returns>MethodResult: If Result is success then call was successful
	''' 						Result may be BrokenRules indicating delete was not OK
	''' 						       ErrorMessage will contain an error message
	''' 						       WarningMessage will contain a warning message (if any)
	''' 						       
	''' 			   otherwise result holds the failure status type
	''' 				   ConcurrencyError : Data changed by another user 	    ErrorMessage indicates concurrency error
	''' 				   DbError : SQL Server error							ErrorMessage is error message from SQL Server
	''' 				   UnhandledError : General .Net error					ErrorMessage is error message from Exception
	'''
	''' 			   ErrorMessage contain any error text, dependning on the result type set above
	''' 			   WarningMessage contains any warning text
	''' </returns >
	Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

		Dim myResult = IObjectEvents.zalbeRexAction.softDelete
		' Object.Equals only matches a boxed Integer zero. A zero held as another numeric type
		' gets past this check, and a Nothing value raises NullReferenceException.
		If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.InvalidArgument, "Unable to delete " & Me.ClassNameAsWords & " & record where ScheduleTimeIntervalId has not been specified.")

		Dim retResult As IMethodResult

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex._Layer, ISystemArguments.ClientTypeIndex._WCFDataServer
				retResult = New MethodResult
				If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, retResult.ErrorMessage) Then
					If broadCastEvents Then Broadcast(myResult, value)
					retResult.Result = IMethodResult.MethodResultStatus.Success
				Else
					retResult.Result = IMethodResult.MethodResultStatus.DbError
				End If

				Return retResult
			Case Else
				Try
					retResult = OpenRecord(value)

					' A record whose DeletedDate is earlier than the database server's current
					' date counts as already deleted. Unless EnforceDelete is set, the call
					' then returns Success without touching the database.
					If retResult.Result = IMethodResult.MethodResultStatus.Success AndAlso (Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction)) And Not EnforceDelete Then
						Return New MethodResult(IMethodResult.MethodResultStatus.Success)
					End If

					If retResult.Result <> IMethodResult.MethodResultStatus.Success Then
						Return retResult
					Else

						' Warnings are always ignored at this step; the caller's
						' ignoreWarnings value only reaches DeleteChildren. Blocking errors
						' from DeleteRecordOK still stop the delete.
						retResult = DeleteRecordOK(value, True)
						If retResult.Result <> IMethodResult.MethodResultStatus.Success Then
							Return retResult
						Else

							retResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
							If retResult.Result <> IMethodResult.MethodResultStatus.Success Then
								Return retResult
							Else

								Dim FilterargsLocal As New ScheduleTimeInterval.FilterArguments
								With FilterargsLocal
									.ClearFilterParameters()
									.Id("=") = CInt(value)
								End With

								' The row is identified by value, which was opened and checked
								' above.
								Using MyDbCommand As System.Data.Common.DbCommand = CreateDeleteDbCommand(FilterargsLocal)
									Data.ExecuteNonQuery(mSysArgs, mDbTransaction, MyDbCommand)
								End Using

								RecordIsDeleted = True
								DeleteRecordAudit()
								' The event carries the passed value, which is the id of the
								' row just deleted.
								If broadCastEvents Then Broadcast(myResult, value)
								Return New MethodResult(IMethodResult.MethodResultStatus.Success)
							End If
						End If
					End If
				Catch ex As Exception
					If TypeOf (ex) Is SqlClient.SqlException Then
						Dim sqlex As SqlClient.SqlException = ex
						' Delete failed due to foreign key constraint
						If sqlex.Number = 547 Then
							Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
						End If
					End If
					' All other failures keep the exception and prefix its message with the
					' record type.
					Return New MethodResult("Error Deleting 'Schedule Time Interval' Record: " & ex.Message, ex)
				End Try
		End Select

	End Function

	''' <summary>
	''' check if the record with the passed value(s) for this object can be deleted
	''' </summary>
	''' <param name="value">Id value</param>
	''' <param name="ignoreWarnings">indicates if warnings should be ignored</param>
	''' <returns>MethodResult: If Result is success then call was successful
	''' 						Result may be BrokenRules indicating delete was not OK
	''' 						       ErrorMessage will contain an error message
	''' 						       WarningMessage will contain a warning message (if any)
	''' 						       
	''' 			   otherwise result holds the failure status type
	''' 				   ConcurrencyError : Data changed by another user 	    ErrorMessage indicates concurrency error
	''' 				   DbError : SQL Server error							ErrorMessage is error message from SQL Server
	''' 				   UnhandledError : General .Net error					ErrorMessage is error message from Exception
	'''
	''' 			   ErrorMessage contain any error text, dependning on the result type set above
	''' 			   WarningMessage contains any warning text
	''' </returns >
	Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult

		Dim retResult As New MethodResult(IMethodResult.MethodResultStatus.InvalidArgument)

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex._Layer, ISystemArguments.ClientTypeIndex._WCFDataServer
				If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, retResult.ErrorMessage, retResult.WarningMessage, ignoreWarnings) Then
					retResult.Result = IMethodResult.MethodResultStatus.Success
				Else
					retResult.Result = IMethodResult.MethodResultStatus.InvalidArgument
				End If
				Return retResult
			Case Else
				Dim iRecordCount As Integer = 0
				Dim sTableName As String = Me.ClassNameAsWords

				Dim MyScheduleProcess As New ScheduleProcess(mSysArgs, mDbTransaction)

				' Any schedule process counted against this interval at the local current time
				' blocks the delete. With 3 such processes the message reads "<this class> is
				' currently assigned to 3 <process class> record(s), cannot delete". This
				' check uses Date.Now, while DeleteRecord compares against the server date.
				iRecordCount = MyScheduleProcess.RecordCountByScheduleTimeIntervalId(CInt(value), Date.Now)
				If iRecordCount > 0 Then retResult.ErrorMessage &= sTableName & " is currently assigned to " & iRecordCount & " " & MyScheduleProcess.ClassNameAsWords & " record(s), cannot delete" & vbNewLine

				' Errors are checked before ignoreWarnings, so ignoreWarnings never overrides
				' a blocking dependency. retResult still holds the InvalidArgument status it
				' was created with.
				If Len(retResult.ErrorMessage) > 0 Then
					' a dependent item is present that prevents delete
					Return retResult
				End If

				' With ignoreWarnings set, a new Success result is returned and any
				' WarningMessage gathered so far is dropped.
				If ignoreWarnings Then
					Return New MethodResult(IMethodResult.MethodResultStatus.Success)
				End If

				If Len(retResult.WarningMessage) > 0 Then
					' dependent item is present that is warned about
					Return retResult
				End If

				retResult.Result = IMethodResult.MethodResultStatus.Success
				Return retResult

		End Select

	End Function

	''' <summary>
	''' delete the passed array of id records
	''' </summary>
	''' <param name="ids">the record ids to be deleted</param>
	''' <param name="broadCastEvents">indicates if event is broadcast</param>
	''' <param name="ignoreWarnings">indicates if warnings should be ignored</param>
	''' <param name="allowEnforcedDelete">indicates if sycnhro deletion is allowed
	'''         syncro delete overrides Me.EnforceDelete flag value for the current record
	''' </param>
	''' <returns>MethodResult: If Result is success then call was successful
	''' 						Result may be BrokenRules indicating delete was not OK
	''' 						       ErrorMessage will contain an error message
	''' 						       WarningMessage will contain a warning message (if any)
	''' 						Result may be BrokenRules indicating delete was not OK
	''' 						       ErrorMessage will contain an error message
	''' 						       WarningMessage will contain a warning message (if any)
	''' 						       
	''' 			   otherwise result holds the failure status type
	''' 				   ConcurrencyError : Data changed by another user 	    ErrorMessage indicates concurrency error
	''' 				   DbError : SQL Server error							ErrorMessage is error message from SQL Server
	''' 				   UnhandledError : General .Net error					ErrorMessage is error message from Exception
	'''
	''' 			   ErrorMessage contain any error text, dependning on the result type set above
	''' 			   WarningMessage contains any warning text
	''' </returns >
	Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult

		' The worker instance is built from mSysArgs alone; mDbTransaction is not passed to
		' it.
		Return DeleteRecordsByIds(New ScheduleTimeInterval(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

	End Function

	''' <summary>
	''' delete all Schedule Time Interval records
	''' ' if enforceDelete is false: only delete if there are no dependencies
	''' i.e. check db referential integrity exceptions and return failure status if exists
	''' '
	''' NOTE should be used with care; this method is not usually used in typical 
	'''       client server scenarios
	''' </summary>
	''' <returns>MethodResult: If Result is success then call was successful
	''' 						Result may be BrokenRules indicating delete was not OK
	''' 						       ErrorMessage will contain an error message
	''' 						       WarningMessage will contain a warning message (if any)
	''' 			   otherwise result holds the failure status type
	''' 				   ConcurrencyError : Data changed by another user 	    ErrorMessage indicates concurrency error
	''' 				   DbError : SQL Server error							ErrorMessage is error message from SQL Server
	''' 				   UnhandledError : General .Net error					ErrorMessage is error message from Exception
	'''
	''' 			ErrorMessage contain any error text, dependning on the result type set above
	''' 			WarningMessage contains any warning text
	''' </returns >
	Public Overrides Function DeleteAllRecords() As IMethodResult

		Dim filterArgs As New ScheduleTimeInterval.FilterArguments
		' An empty filter selects every row the deleted-date default allows, and both boolean
		' arguments are False.
		Return DeleteRecordsByFilterArguments(filterArgs, False, False)

	End Function

	''' <summary>
	''' delete all Schedule Time Interval records for the passed parent id value
	''' ' if enforceDelete is false: only delete if there are no dependencies
	''' i.e. check db referential integrity exceptions and return failure status if exists
	''' '
	''' NOTE should be used with care; this method is not usually used in typical 
	'''      client server scenarios 
	''' </summary>
	''' <param name="value">the id value of the parent Id</param>
	''' <param name="broadCastEvents">indicates if event is broadcast</param>
	''' <param name="ignoreWarnings">indicates if warnings should be ignored</param>
	''' <returns>MethodResult: If Result is success then call was successful
	''' 						Result may be BrokenRules indicating delete was not OK
	''' 						       ErrorMessage will contain an error message
	''' 						       WarningMessage will contain a warning message (if any)
	''' 			   otherwise result holds the failure status type
	''' 				   ConcurrencyError : Data changed by another user 	    ErrorMessage indicates concurrency error
	''' 				   DbError : SQL Server error							ErrorMessage is error message from SQL Server
	''' 				   UnhandledError : General .Net error					ErrorMessage is error message from Exception
	'''
	''' 			ErrorMessage contain any error text, dependning on the result type set above
	''' 			WarningMessage contains any warning text
	''' </returns>
	Protected Overloads Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

		Try
			' There are no child records to remove, so this always succeeds.
			Return New MethodResult(IMethodResult.MethodResultStatus.Success)
		Catch ex As Exception
			Return New MethodResult("Error deleting child records for Schedule Time Interval", ex)
		End Try

	End Function

	''' <summary>
	'''  support for re-activating deleted record
	''' </summary>
	''' <param name="value">The Primary Key value</param>
	Public Overrides Sub ReActivateRecord(value As Object)

		If "DeletedDate".Length = 0 Then Exit Sub

		' A separate instance is used so that this object's own row and state are left
		' unchanged.
		Dim tmpScheduleTimeInterval As New ScheduleTimeInterval(mSysArgs, mDbTransaction)

		Dim retResult As IMethodResult
		retResult = tmpScheduleTimeInterval.OpenRecord(value)
		If retResult.Result <> IMethodResult.MethodResultStatus.Success Then
			' Failures surface as an ApplicationException carrying the result's error text,
			' not as a returned result.
			Throw New ApplicationException(retResult.ErrorMessage)
		End If
		' The DeletedDate setter also clears RecordIsDeleted. Reactivation goes through the
		' full SaveRecord, so the name-uniqueness and timestamp checks apply, and an active
		' record with the same name stops it.
		tmpScheduleTimeInterval.DeletedDate = EmptyDateValue

		retResult = tmpScheduleTimeInterval.SaveRecord()
		If retResult.Result <> IMethodResult.MethodResultStatus.Success Then
			Throw New ApplicationException(retResult.ErrorMessage)
		End If

		' Child records are reactivated only after the interval itself has been saved.
		ReActivateChildRecords(value)

	End Sub

#End Region

#Region "List Functions"
	''' <summary>
	''' get list of ScheduleTimeInterval objects as queryable type
	''' </summary>
	''' <returns>IQueryable of ScheduleTimeInterval objects</returns>
	Public Function ScheduleTimeIntervals() As IQueryable(Of ScheduleTimeInterval)

		Return ScheduleTimeIntervals(New ScheduleTimeInterval.FilterArguments)

	End Function

	''' <summary>
	''' get list of ScheduleTimeInterval objects as queryable type
	''' </summary>
	''' <param name="filterArgs">filter arguments to be applied</param>
	''' <returns>IQueryable of ScheduleTimeInterval objects</returns>
	Private Function ScheduleTimeIntervals(filterArgs As IFilterArguments) As IQueryable(Of ScheduleTimeInterval)

		Dim coll As New List(Of ScheduleTimeInterval)
		Dim sql As String = "SELECT " &
			" " & FieldNames.ScheduleTimeIntervalId &
			", " & FieldNames.ScheduleTimeIntervalName &
			", " & FieldNames.DeletedDate &
			", " & FieldNames.CreatedDateTime &
			", " & FieldNames.ConcurTimeStamp &
			" FROM [Core].[ScheduleTimeInterval]"  'DB-DEPENDENCY
		Dim orderBy As String = ""
		Dim dt As DataTable
		Try
			Using MyDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBy)
				dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, MyDbCommand)
			End Using
			Dim o As ScheduleTimeInterval
			For Each datRow As DataRow In dt.Rows
				o = New ScheduleTimeInterval(mSysArgs, mDbTransaction)
				o.OpenRecordByDataRow(datRow)
				coll.Add(o)
			Next

			' All matching rows are loaded into objects before AsQueryable. Further LINQ
			' operators therefore run in memory on this array, not as SQL.
			Return coll.ToArray.AsQueryable
		Catch ex As Exception
			Throw ex
		End Try

	End Function

	''' <summary>
	''' return list as a datatable
	''' </summary>
	''' <returns>DataTable</returns>
	Public Overrides Function ListAsDataTable() As DataTable

		Return ListAsDataTable(New ScheduleTimeInterval.FilterArguments)

	End Function

	''' <summary>
	''' return list as a datatable using passed arguments
	''' </summary>
	''' <param name="filterArgs">Filter Arguments</param>
	''' <returns>DataTable</returns>
	Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable

		Dim listSql As String
		Dim orderBySelectionText As String
		Dim orderBySelectionValue As String
		Dim strWhere As String

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex._Layer, ISystemArguments.ClientTypeIndex._WCFDataServer
				' Remote client types return before the OptionalStringArgument check, so that
				' check applies only to local queries.
				Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
		End Select

		Select Case filterArgs.OptionalStringArgument
			' VB treats Nothing as equal to "", so an unset OptionalStringArgument also takes
			' this branch; any other value throws.
			Case ""
				listSql = LIST_SQL
				orderBySelectionText = LIST_SQL_ORDER_BY
				orderBySelectionValue = ""
			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select

		strWhere = Data.CreateWhereFromArrayList(filterArgs)

		' The where text from CreateWhereFromArrayList and the filter's parameters are
		' combined into one command.
		Using MyDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, listSql, strWhere, orderBySelectionText, orderBySelectionValue)
			ListAsDataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, MyDbCommand)
		End Using

	End Function

	''' <summary>
	''' return list for display selection combo
	''' </summary>
	''' <returns>DataTable</returns>
	Public Overrides Function FetchListForComboControl() As DataTable

		Return FetchListForComboControl(New ScheduleTimeInterval.FilterArguments)

	End Function

	''' <summary>
	''' return list for display selection combo using passed arguments
	''' </summary>
	''' <param name="filterArgs">Filter Arguments</param>
	''' <returns>DataTable</returns>
	Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
		Dim sql As String = ""
		Dim orderBySQL As String
		Dim listName As String
		Dim strWhere As String

		' This method has no client-type branch of its own.
		Select Case filterArgs.OptionalStringArgument
			Case ""
				listName = ""
				orderBySQL = ""
				sql = "SELECT  [Core].[ScheduleTimeInterval].ScheduleTimeIntervalId As [ID], [Core].[ScheduleTimeInterval].ScheduleTimeIntervalName AS [Name] FROM [Core].[ScheduleTimeInterval]" 'DB-DEPENDENCY
				orderBySQL = " ORDER BY .[Core].[ScheduleTimeInterval].ScheduleTimeIntervalName ASC" 'DB-DEPENDENCY
			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select

		strWhere = Data.CreateWhereFromArrayList(filterArgs)

		Return FetchListForComboControl(filterArgs, sql, strWhere, orderBySQL, listName)

	End Function

	''' <summary>
	'''   return boolean indicating if DataRow is unique list in DataTable
	''' </summary>
	''' <param name="datTable">DataTable object</param>
	''' <param name="row">The DataRow to be tested</param>
	''' <returns>Boolean</returns>
	Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean

		Dim fields As String() = {DISPLAY_FIELDNAME}
		fields = GetMappedFieldNames(fields)
		Return Data.IsRecordUniqueInDataTable(datTable, row, fields)

	End Function

	''' <summary>
	'''  return list as a dataTable from FetchList call
	''' </summary>
	''' <param name="filterArgs">Filter Arguments</param>
	''' <returns>DataTable</returns>
	Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
		Dim defaultOrderBySql As String = ""
		Return FetchList(filterArgs, defaultOrderBySql)
	End Function

	''' <summary>
	'''  return list as a dataTable from FetchList call
	'''  using passed orderby sql string
	''' </summary>
	''' <param name="filterArgs">Filter Arguments</param>
	''' <param name="orderBySQL">Order by SQL</param>
	''' <returns>DataTable</returns>
	Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySQL As String) As Object

		' Nothing is accepted here and replaced by a default filter, which carries the
		' deleted-date default from its constructor.
		If filterArgs Is Nothing Then filterArgs = New ScheduleTimeInterval.FilterArguments

		Dim fetchSql As String
		Dim fieldList As String
		Dim listName As String

		Select Case filterArgs.OptionalStringArgument
			Case ""
				fieldList = "SELECT [Core].[ScheduleTimeInterval].ScheduleTimeIntervalId AS [ID], [Core].[ScheduleTimeInterval].ScheduleTimeIntervalName AS [Name], [Core].[ScheduleTimeInterval].DeletedDate AS [Deleted Date], [Core].[ScheduleTimeInterval].ConcurTimeStamp AS [Concur Time Stamp] FROM [Core].[ScheduleTimeInterval] "
				listName = ""
			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select

		fetchSql = Data.CreateWhereFromArrayList(filterArgs)

		FetchList = FetchList(filterArgs, fieldList, fetchSql, orderBySQL, listName)

	End Function

	''' <summary>
	''' return dataset using passed fetch
	''' </summary>
	''' <param name="fetchName">the fetchName for the list to be returned</param>
	''' <param name="filterArgs">Filter Arguments</param>
	''' <returns>DataSet</returns>
	Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex._Layer, ISystemArguments.ClientTypeIndex._WCFDataServer
				Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
		End Select

		Select Case fetchName
			Case Else
				' No fetch names are defined locally, so every local call throws.
				Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
		End Select

	End Function

	''' <summary>
	'''   do generic existing update
	''' </summary>
	''' <param name="methodName">Method Name to be called</param>
	''' <param name="szData">Passed argument string</param>
	''' <param name="errmsg">Returned Error Message value</param>
	''' <returns>Boolean</returns>
	Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex._Layer, ISystemArguments.ClientTypeIndex._WCFDataServer
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
		End Select

		Select Case methodName
			Case Else
				' No generic operations are defined locally; the call returns False with a
				' message naming the method.
				errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
				Return False
		End Select

	End Function

	''' <summary>
	'''   do generic existing update
	''' </summary>
	''' <param name="fetchName">Fetch Name to be called</param>
	''' <param name="dsData">Passed DataSet object</param>
	''' <param name="errmsg">Returned Error Message value</param>
	''' <returns>Boolean</returns>
	Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errmsg As String) As Boolean

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex._Layer, ISystemArguments.ClientTypeIndex._WCFDataServer
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errmsg)
		End Select

		Select Case fetchName
			Case Else
				' No dataset operations are defined locally; the call returns False with a
				' message naming the fetch.
				errmsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
				Return False
		End Select

	End Function
#End Region

#Region " List as a collection of typed ScheduleTimeInterval Objects "

	''' <summary>
	''' get list of ScheduleTimeInterval objects as list of ScheduleTimeInterval type
	''' </summary>
	''' <returns>List of ScheduleTimeInterval objects</returns>
	Public Function ListAsScheduleTimeIntervals() As List(Of ScheduleTimeInterval)

		' A new FilterArguments supplies the default deleted-date parameter that its
		' constructor adds, as ScheduleTimeIntervals() does.
		Return ListAsScheduleTimeIntervals(New ScheduleTimeInterval.FilterArguments)

	End Function

	''' <summary>
	''' return list as a collection of objects
	''' </summary>
	''' <param name="filterArgs">FilterArguments to be used in list</param>
	''' <returns>List of ScheduleTimeInterval objects</returns>
	Private Function ListAsScheduleTimeIntervals(filterArgs As IFilterArguments) As List(Of ScheduleTimeInterval)

		Dim coll As New List(Of ScheduleTimeInterval)
		Dim sql As String = "SELECT " &
			" " & FieldNames.ScheduleTimeIntervalId &
			", " & FieldNames.ScheduleTimeIntervalName &
			", " & FieldNames.DeletedDate &
			", " & FieldNames.CreatedDateTime &
			", " & FieldNames.ConcurTimeStamp &
			" FROM [Core].[ScheduleTimeInterval]"  'DB-DEPENDENCY
		Dim orderBy As String = ""
		Dim dt As DataTable

		Try
			Using MyDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBy)
				dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, MyDbCommand)
			End Using

			Dim o As ScheduleTimeInterval
			For Each datRow As DataRow In dt.Rows
				o = New ScheduleTimeInterval(mSysArgs, mDbTransaction)
				o.OpenRecordByDataRow(datRow)
				coll.Add(o)
			Next

			' Each row is loaded into its own instance, which shares this object's system
			' arguments and transaction.
			Return coll
		Catch ex As Exception
			Throw ex
		End Try

	End Function

	''' <summary>
	''' return list of Schedule Time Interval where DeletedDate is greater than 
	''' or equal to passed value, as queryable type
	''' </summary>
	''' <param name="Value">The DeletedDate value</param>
	''' <returns>IQueryable of ScheduleTimeInterval objects</returns>
	Public Function ScheduleTimeIntervalsByDeletedDate(ByVal Value As Date) As IQueryable(Of ScheduleTimeInterval)

		Dim filterArgs As New ScheduleTimeInterval.FilterArguments
		' Active records hold EmptyDateValue in DeletedDate, so whether they are returned
		' depends on how EmptyDateValue compares with the passed date.
		filterArgs.DeletedDate(">=") = Value
		Return ScheduleTimeIntervals(filterArgs)

	End Function

	''' <summary>
	''' return list of Schedule Time Interval by DeletedDate is greater than 
	''' or equal to passed value
	''' </summary>
	''' <param name="value">The DeletedDate value</param>
	''' <returns>DataTable</returns>
	Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable

		Dim filterArgs As New ScheduleTimeInterval.FilterArguments
		filterArgs.DeletedDate(">=") = value
		Return ListAsDataTable(filterArgs)

	End Function

	''' <summary>
	''' return list as a collection of objects
	''' </summary>
	''' <param name="value">The DeletedDate value</param>
	''' <returns>List of ScheduleTimeInterval objects</returns>
	Public Function ListAsScheduleTimeIntervalsByDeletedDate(value As Date) As List(Of ScheduleTimeInterval)

		Dim filterArgs As New ScheduleTimeInterval.FilterArguments
		filterArgs.DeletedDate(">=") = value
		Return ListAsScheduleTimeIntervals(filterArgs)

	End Function

	''' <summary>
	''' return list for display selection combo
	''' </summary>
	''' <param name="value">The DeletedDate value</param>
	''' <returns>DataTable</returns>
	Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable

		Dim filterArgs As New ScheduleTimeInterval.FilterArguments
		filterArgs.DeletedDate(">=") = value
		FetchListForComboControlByDeletedDate = FetchListForComboControl(filterArgs)

	End Function

	''' <summary>
	''' get record count for all records where DeletedDate is greater than 
	''' or equal to passed value
	''' </summary>
	''' <param name="value">The DeletedDate value</param>
	''' <returns>Integer</returns>
	Public Function RecordCountByDeletedDate(value As Date) As Integer
		Dim filterArgs As New ScheduleTimeInterval.FilterArguments
		filterArgs.DeletedDate(">=") = value
		Return RecordCount(filterArgs)
	End Function

#End Region

#Region " Public Constructors "


	''' <summary>
	'''   new record
	''' </summary>
	Public Sub New()

	End Sub

	''' <summary>
	'''   new record referencing sysArgs
	''' </summary>
	''' <param name="sysArgs">System Arguments</param>
	Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments)
		MyBase.New()
		' The base constructor runs first, then NewCommon sets the class text and
		' UsesDeletedDate with no transaction.
		NewCommon(sysArgs, Nothing)
	End Sub

	''' <summary>
	'''  added to support the DBTransaction
	''' </summary>
	''' <param name="transaction">DbTransaction object</param>
	Public Sub New(transaction As DbTransaction)
		' This constructor does not call NewCommon, so this class leaves mSysArgs,
		' ClassNameAsWords and UsesDeletedDate unset.
		MyBase.New(transaction)

	End Sub

	''' <summary>
	'''  new record referencing sysArgs and transaction
	''' </summary>
	''' <param name="sysArgs">System Arguments</param>
	''' <param name="transaction">DbTransaction object</param>
	Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As DbTransaction)

		NewCommon(sysArgs, transaction)

	End Sub

	''' <summary>
	''' internal new record function
	''' </summary>
	''' <param name="sysArgs">System Arguments</param>
	''' <param name="transaction">DbTransaction object</param>
	Protected Overrides Sub NewCommon(sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As DbTransaction)

		MyBase.NewCommon(sysArgs, transaction)

		MyBase.ClassNameAsWords = ClassNameToText
		' Marks records of this type as carrying a DeletedDate column.
		MyBase.UsesDeletedDate = True
	End Sub

#End Region

#Region "getOpenRecordSelect"
	''' <summary>
	'''   the SQL Statement to select open record 
	'''  (see OpenRecord implementation)
	''' </summary>
	Public Overrides Function GetOpenRecordSelect() As String

		' These five columns must match mDataTableInit so that an opened row fills every
		' column.
		Return "SELECT " &
			" " & FieldNames.ScheduleTimeIntervalId &
			", " & FieldNames.ScheduleTimeIntervalName &
			", " & FieldNames.DeletedDate &
			", " & FieldNames.CreatedDateTime &
			", " & FieldNames.ConcurTimeStamp &
			" FROM [Core].[ScheduleTimeInterval]"  'DB-DEPENDENCY

	End Function
#End Region

#Region "recordData"
	''' <summary>
	''' get/set whole record data object
	''' </summary>
	''' <value>Dictionary(Of Object, Object)</value>
	''' <returns>Dictionary(Of Object, Object)</returns>
	Public Overrides Property RecordData() As Dictionary(Of Object, Object)

		Get
			Return Data.DataRowToRecordData(mDataRow)
		End Get

		Set(value As Dictionary(Of Object, Object))
			' if no record is open then call the New method to 
			' populate a new datarow object
			If mDataRow Is Nothing Then NewData()
			' set listspaceDatarow values with values passed
			Data.RecordDataToDataRow(value, mDataRow)
			' The values are copied in first, so OldId, mbIsNew and RecordIsDeleted all come
			' from the incoming data. An id of 0 means the next save inserts; any other id is
			' the row the next update targets.
			OldId = ID
			' set new flag
			mbIsNew = CInt(mDataRow("ScheduleTimeIntervalId")) = 0
			RecordIsDeleted = (DeletedDate <> EmptyDateValue)
		End Set

	End Property

#End Region

#Region " MyDataTableInit Function "

	''' <summary>
	'''   Creates the data table and columns... etc.
	''' </summary>
	Protected Overrides Sub mDataTableInit()

		mDataTable = New DataTable
		With mDataTable
			Dim dtCol As DataColumn

			' autogen code from schema High
			dtCol = New DataColumn("ScheduleTimeIntervalId", GetType(Integer))
			' 0 is the "no id yet" value used throughout this class.
			dtCol.DefaultValue = 0
			.Columns.Add(dtCol)

			dtCol = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
			dtCol.DefaultValue = ""
			.Columns.Add(dtCol)

			dtCol = New DataColumn("DeletedDate", GetType(DateTime))
			' A new row is active by default.
			dtCol.DefaultValue = EmptyDateValue
			.Columns.Add(dtCol)

			dtCol = New DataColumn("CreatedDateTime", GetType(DateTime))
			' With no default, CreatedDateTime holds DBNull until it is set, which the
			' property getter handles.
			.Columns.Add(dtCol)

			dtCol = New DataColumn("ConcurTimeStamp", GetType(Byte()))
			dtCol.DefaultValue = Nothing
			.Columns.Add(dtCol)
			' autogen code from schema low
		End With

	End Sub

#End Region

#Region "FilterArguments class"

	''' <summary>
	'''    class providing filter arguments for this object
	''' </summary>
	Public Class FilterArguments
		Inherits BaseFilterArguments

		Public Sub New()
			' Every filter starts with the default deleted-date parameter, including the empty
			' filters the list methods create.
			AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
		End Sub

		Public Property Id(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ScheduleTimeIntervalId, 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, FieldNames.ScheduleTimeIntervalId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property ScheduleTimeIntervalName(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
			End Set
		End Property

		Public Property DeletedDate(Optional arithOperator As String = "=") As Date
			Get
				Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
			End Get
			Set(value As Date)
				SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
			End Set
		End Property

		Public Sub DeletedDateRangeSet(FromDate As Date, toDate As Date)
			SetDateRange(TABLE_NAME, FieldNames.DeletedDate, FromDate, toDate)
		End Sub

		Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
			Get
				Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
			End Get
			Set(value As Date)
				SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
			End Set
		End Property

		Public Sub CreatedDateTimeRangeSet(FromDate As Date, toDate As Date)
			SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, FromDate, toDate)
		End Sub

		Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
			Get
				Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
			End Get
			Set(value As Byte())
				SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
			End Set
		End Property

	End Class

#End Region

#Region "FieldNames Class"

	Partial Public Class FieldNames
		Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
		Public Const CreatedDateTime As String = "CreatedDateTime"
		Public Const DeletedDate As String = "DeletedDate"
		Public Const ScheduleTimeIntervalId As String = "ScheduleTimeIntervalId"
		Public Const ScheduleTimeIntervalName As String = "ScheduleTimeIntervalName"

		Public Shared Function ToArray() As String()

			Return {
				ScheduleTimeIntervalId,
				ScheduleTimeIntervalName,
				DeletedDate,
				CreatedDateTime,
				ConcurTimeStamp
			}

		End Function

	End Class

#End Region

End Class
