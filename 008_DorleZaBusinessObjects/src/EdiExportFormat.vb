' Maps one row of [dbo].[EdiExportFormat] onto a business object whose property values live in
' mDataRow, a row built to the layout set in mDataTableInit. It also builds the SQL, parameters
' and filters used to open, list, save, delete and reactivate those rows. Most data methods first
' branch on mSysArgs.ClientType: WCF and Web clients hand the work to DalvaVanProvider, while
' other client types run SQL through mDb inside mDbTransaction. A local save runs ValidateRecord,
' then the database checks for code uniqueness and the concurrency time stamp, then an insert or
' update command whose output parameters return the id and new time stamp. The nested
' FilterArguments class records per-column conditions, and FieldNames supplies the column names
' shared by the SQL, the data row and the filters.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Text
Imports System.Data.Common
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

<Runtime.Serialization.DataContractAttribute()>
Public Class EdiExportFormat
	Inherits BaseBusinessClass
	''' <summary>
	''' Holds the description column name, and also names the description property. It is used as
	''' the display member, as the data row key in the description property, and as the filter
	''' column in FilterArguments.
	''' </summary>
	Public Const DISPLAY_FIELDNAME As String = "EdiExportFormatDescription"
	''' <summary>
	''' Readable class name. NewCommon copies it into ClassNameAsWords, and DeleteRecord puts it in
	''' its error text.
	''' </summary>
	Public Const ClassNameToText As String = "Edi Export Format"
	''' <summary>
	''' Bracketed schema-qualified table name. It is shared by the property attributes, the nested
	''' FilterArguments and TableName.
	''' </summary>
	Public Const TABLE_NAME As String = "[dbo].[EdiExportFormat]"
	Public SkipDbUniquesness As Boolean

	''' <summary>
	''' Text added by ValidateRecordUsingDatabase when IsTimeStampCurrent reports that the stored
	''' time stamp no longer matches the loaded one.
	''' </summary>
	Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
	''' <summary>
	''' Used by ListAsDataTable only when OptionalStringArgument is empty. The id column keeps its
	''' own name, while the aliased columns come back with spaced captions such as "Edi Export
	''' Format Code".
	''' </summary>
	Private Const LIST_SQL As String = "SELECT EdiExportFormatId, EdiExportFormatCode As [Edi Export Format Code], " +
		"EdiExportFormatDescription As [Edi Export Format Description] FROM [dbo].[EdiExportFormat]"
	''' <summary>
	''' The leading space lets this clause follow the generated WHERE text directly without running
	''' into it.
	''' </summary>
	Private Const LIST_SQL_ORDER_BY As String = " ORDER BY EdiExportFormatDescription"

	''' <summary>
	''' Gives base class code a filter object that knows this table's columns and already carries
	''' the default deleted-date parameter added in the FilterArguments constructor.
	''' </summary>
	Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
		Return New FilterArguments
	End Function

	''' <summary>
	''' Return the class property name related to a tables field name
	''' </summary>
	''' <param name="m"></param>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
		' Resolves a property, given as MemberInfo, to its column name. For example, the property
		' "ID" resolves to "EdiExportFormatId". Any property without a case here, such as
		' RecordData, throws NotSupportedException, so a new column that must be filterable needs
		' its own case.
		Select Case m.Name
			Case "ID"
				Return FieldNames.Id
			Case "EdiExportFormatCode"
				Return FieldNames.EdiExportFormatCode
			' DISPLAY_FIELDNAME equals the description property's name, so this case matches that
			' property.
			Case DISPLAY_FIELDNAME
				Return FieldNames.EdiExportFormatDescription
			Case "DeletedDate"
				Return FieldNames.DeletedDate
			Case "CreatedDateTime"
				Return FieldNames.CreatedDateTime
			Case "ConcurTimeStamp"
				Return FieldNames.ConcurTimeStamp
			Case "ExportFolder"
				Return FieldNames.ExportFolder
			Case "ExportUrl"
				Return FieldNames.ExportUrl
			Case "ExportUsername"
				Return FieldNames.ExportUsername
			Case "ExportPassword"
				Return FieldNames.ExportPassword
			Case "UseSsl"
				Return FieldNames.UseSsl
			Case "EdiTestMode"
				Return FieldNames.EdiTestMode
			Case "ExportEmailAddresses"
				Return FieldNames.ExportEmailAddresses
			Case Else
				Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
		End Select

	End Function

	Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
		Get
			Return False
		End Get
	End Property

	''' <summary>
	''' ToString for a combo box control
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Overrides Function ToString() As String
		' Combo boxes that call ToString therefore show the same text as UniqueDescription, which
		' is the code.
		Return UniqueDescription
	End Function

	Public Overrides ReadOnly Property UniqueDescription() As String
		Get
			' The builder starts empty, so the separator check is false on this first append and
			' the result is exactly EdiExportFormatCode. For example, code "EX1" gives "EX1".
			Dim sb As New StringBuilder
			If sb.Length > 0 Then sb.Append(", ")
			sb.Append(EdiExportFormatCode)

			Return sb.ToString
		End Get
	End Property

	''' <summary>
	''' Names the code column as the member used to find a record, the same column GetIdByCode and
	''' OpenRecordByEdiExportFormatCode match on.
	''' </summary>
	Public Overrides ReadOnly Property FindMember() As String
		Get
			Return "EdiExportFormatCode"
		End Get
	End Property

	''' <summary>
	''' The identity column. The insert command reads its generated value back through
	''' SCOPE_IDENTITY.
	''' </summary>
	Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
		Get
			Return "EdiExportFormatId"
		End Get
	End Property

	''' <summary>
	''' Combo lists bind their value to the id column, while DisplayMember shows the description.
	''' </summary>
	Public Overrides ReadOnly Property ValueMember() As String
		Get
			Return "EdiExportFormatId"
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
			' A DBNull id reads as 0, the same value mDataTableInit gives new rows, and OpenRecord
			' and RecordData both treat 0 as "no record".
			If IsDBNull(mDataRow(FieldNames.EdiExportFormatId)) Then Return 0
			Return mDataRow(FieldNames.EdiExportFormatId)
		End Get
		Set(ByVal value As Object)
			' Nothing and DBNull are both stored as DBNull.Value, so the getter then reports 0 for
			' either.
			If value Is Nothing OrElse IsDBNull(value) Then
				mDataRow(FieldNames.EdiExportFormatId) = DBNull.Value
			Else
				mDataRow(FieldNames.EdiExportFormatId) = value
			End If
		End Set
	End Property

	''' <summary>
	''' The code is required and limited to 20 characters by attribute. ValidateRecord checks only
	''' that it is present, and ValidateRecordUsingDatabase checks that no other record already uses
	''' it.
	''' </summary>
	<RadPropertyKey(TABLE_NAME, FieldNames.EdiExportFormatCode),
	DisplayName("Code"),
	StringLength(20),
	Required(ErrorMessage:="Code is required")>
	Public Property EdiExportFormatCode() As String
		Get
			' CStr would throw on DBNull, so this getter relies on the column default of "" from
			' mDataTableInit, or on a loaded value.
			Return CStr(mDataRow(FieldNames.EdiExportFormatCode))
		End Get
		Set(ByVal Value As String)
			' Values are trimmed before storage. For example, "  EX1 " is stored as "EX1", and a
			' blank entry becomes "", which ValidateRecord then rejects.
			mDataRow(FieldNames.EdiExportFormatCode) = Trim(Value)
		End Set
	End Property

	''' <summary>
	''' The description is required and limited to 50 characters. It is also the display member of
	''' combo lists.
	''' </summary>
	<RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME),
	DisplayName("Description"),
	StringLength(50),
	Required(ErrorMessage:="Description is required")>
	Public Property EdiExportFormatDescription() As String
		Get
			Return CStr(mDataRow(DISPLAY_FIELDNAME))
		End Get
		Set(ByVal Value As String)
			mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
		End Set
	End Property

	<RadPropertyKey(TABLE_NAME, "DeletedDate"),
	DisplayName("Deleted Date"),
	DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public Property DeletedDate As Date
		Get
			' No DBNull check is made here. Rows created by mDataTableInit default to
			' Constants.EmptyDateValue, so the CDate conversion has a value to work on.
			Return CDate(mDataRow(FieldNames.DeletedDate))
		End Get
		Set(value As Date)
			' Date.MinValue is normalised to the empty-date constant. RecordIsDeleted then becomes
			' True for any other date, so setting a real date marks the record deleted and setting
			' the constant reactivates it.
			If value = Date.MinValue Then value = Constants.EmptyDateValue
			RecordIsDeleted = (value <> Constants.EmptyDateValue)
			mDataRow(FieldNames.DeletedDate) = value
		End Set
	End Property

	<RadPropertyKey(TABLE_NAME, "CreatedDateTime"),
	DisplayName("Created Date Time"),
	DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public ReadOnly Property CreatedDateTime As Date
		Get
			' This column has no default in mDataTableInit, so a row not filled by AddNew or a
			' load can hold DBNull, which is reported as Date.MinValue.
			If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then Return Date.MinValue
			Return CDate(mDataRow(FieldNames.CreatedDateTime))
		End Get
	End Property

	<RadPropertyKey(TABLE_NAME, "ConcurTimeStamp"),
	DisplayName("Concur Time Stamp"),
	UIHint("HiddenInput")>
	Public Overrides Property ConcurTimeStamp() As Byte()
		Get
			' DBNull reads as Nothing. After a successful save the column is overwritten with the
			' value from the @ConcurTimeStamp output parameter, and that value is sent back as
			' input on the next update.
			If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then Return Nothing
			Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
		End Get
		Set(ByVal Value As Byte())
			mDataRow(FieldNames.ConcurTimeStamp) = Value
		End Set
	End Property

	''' <summary>
	''' Multiline text with no StringLength attribute, unlike the username and password fields. The
	''' value is trimmed like the other string properties.
	''' </summary>
	<RadPropertyKey(TABLE_NAME, "ExportFolder"),
	DisplayName("Export Folder"),
	DataType(DataType.MultilineText)>
	Public Property ExportFolder() As String
		Get
			Return CStr(mDataRow(FieldNames.ExportFolder))
		End Get
		Set(ByVal Value As String)
			mDataRow(FieldNames.ExportFolder) = Trim(Value)
		End Set
	End Property

	<RadPropertyKey(TABLE_NAME, "ExportUrl"),
	DisplayName("Export Url"),
	DataType(DataType.MultilineText)>
	Public Property ExportUrl() As String
		Get
			Return CStr(mDataRow(FieldNames.ExportUrl))
		End Get
		Set(ByVal Value As String)
			mDataRow(FieldNames.ExportUrl) = Trim(Value)
		End Set
	End Property

	''' <summary>
	''' Username and password are each limited to 50 characters by attribute. Both are trimmed and
	''' written as plain string parameters by SaveRecordDbCommandCreateAddParameters.
	''' </summary>
	<RadPropertyKey(TABLE_NAME, "ExportUsername"),
	DisplayName("Export Username"),
	StringLength(50)>
	Public Property ExportUsername() As String
		Get
			Return CStr(mDataRow(FieldNames.ExportUsername))
		End Get
		Set(ByVal Value As String)
			mDataRow(FieldNames.ExportUsername) = Trim(Value)
		End Set
	End Property

	<RadPropertyKey(TABLE_NAME, "ExportPassword"),
	DisplayName("Export Password"),
	StringLength(50)>
	Public Property ExportPassword() As String
		Get
			Return CStr(mDataRow(FieldNames.ExportPassword))
		End Get
		Set(ByVal Value As String)
			mDataRow(FieldNames.ExportPassword) = Trim(Value)
		End Set
	End Property

	''' <summary>
	''' CBool relies on the column default of False for rows that have not been loaded from the
	''' database.
	''' </summary>
	<RadPropertyKey(TABLE_NAME, "UseSsl"),
	DisplayName("Use Ssl"),
	UIHint("CheckBox")>
	Public Property UseSsl() As Boolean
		Get
			Return CBool(mDataRow(FieldNames.UseSsl))
		End Get
		Set(ByVal Value As Boolean)
			mDataRow(FieldNames.UseSsl) = Value
		End Set
	End Property

	<RadPropertyKey(TABLE_NAME, "EdiTestMode"),
	DisplayName("Edi Test Mode"),
	UIHint("CheckBox")>
	Public Property EdiTestMode() As Boolean
		Get
			Return CBool(mDataRow(FieldNames.EdiTestMode))
		End Get
		Set(ByVal Value As Boolean)
			mDataRow(FieldNames.EdiTestMode) = Value
		End Set
	End Property

	<RadPropertyKey(TABLE_NAME, "ExportEmailAddresses"),
	DisplayName("Export Email Addresses"),
	DataType(DataType.MultilineText)>
	Public Property ExportEmailAddresses() As String
		Get
			Return CStr(mDataRow(FieldNames.ExportEmailAddresses))
		End Get
		Set(ByVal Value As String)
			mDataRow(FieldNames.ExportEmailAddresses) = Trim(Value)
		End Set
	End Property


	Public Overrides Sub AddNew()
		' Marking the object new with OldId 0 makes the next SaveRecord build an insert. It also
		' makes IsTimeStampCurrent check against id 0.
		mbIsNew = True
		OldId = 0

		RecordIsDeleted = False

		' Replaces the whole row, so every earlier field value is dropped and the mDataTableInit
		' defaults apply again.
		mDataRow = CreateDataRow()
		' Set locally from the client clock. The insert column list does not include
		' CreatedDateTime, so this value is not written by CreateInsertDbCommand.
		mDataRow(FieldNames.CreatedDateTime) = Date.Now()
		mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue

	End Sub

	Public Overrides Sub Clone()
		' Keeps every current field value but resets the id, OldId and new flag, so the next save
		' inserts a copy. The copy's unchanged code then fails the uniqueness check unless it is
		' edited first.
		mbIsNew = True
		OldId = 0
		mDataRow(FieldNames.EdiExportFormatId) = 0

	End Sub

	Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
		'-------------------------------------------------------
		'Get the record(s) matching the filter arguments
		'-------------------------------------------------------
		Return MyBase.RecordExists(filterArgs)

	End Function

	Public Overrides Function RecordExists(ByVal value As Object) As Boolean
		' DBNull yields False without a query. Any other value is matched by id equality.
		If IsDBNull(value) Then Return False
		Dim args As New FilterArguments
		With args
			.ClearFilterParameters()
			.Id("=") = value
		End With
		Return RecordExists(args)
	End Function

	Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)

		' A temporary EdiExportFormat is built only to obtain a table with this class's column
		' layout. A fresh row from that table is passed to the base overload together with the
		' field list.
		Dim myTable As DataTable = New EdiExportFormat(mSysArgs, mDbTransaction).mDataTable
		Dim row As DataRow = myTable.NewRow
		InitDataRow(dataRow, row, FieldNames.ToArray)
	End Sub

	Public Function GetIdByCode(ByVal value As String) As Integer

		' The generic base lookup is fixed to Integer, matching the Int32 id column.
		Return MyBase.GetIdByCode(Of Integer)(value)
	End Function

	Public Overrides Function GetFieldNames() As String()
		Return FieldNames.ToArray
	End Function

	Public Overrides Function OpenRecord(value As Object) As IMethodResult
		' CInt turns Nothing into 0, so both 0 and Nothing fail here without a query. A value that
		' cannot convert, such as "abc", throws InvalidCastException instead.
		If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to open record where Id has not been specified.")
		Dim args As New FilterArguments
		With args
			.ClearFilterParameters()
			.Id("=") = value
		End With
		Return OpenRecordByFilterArguments(args)

	End Function

	Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult

		Return MyBase.OpenRecordByFilterArguments(filterArgs)
	End Function


	''' <summary>
	''' Opens the record whose code equals the argument exactly. Any conditions FilterArguments adds
	''' by default also take part in the match.
	''' </summary>
	Public Overloads Function OpenRecordByEdiExportFormatCode(ByVal ediExportFormatCode As String) As IMethodResult

		Dim args As New FilterArguments
		With args
			.ClearFilterParameters()
			.EdiExportFormatCode("=") = ediExportFormatCode
		End With

		Return OpenRecordByFilterArguments(args)

	End Function

	''' <summary>
	''' Same code-equality filter as OpenRecordByEdiExportFormatCode, used only to test existence.
	''' </summary>
	Public Overloads Function RecordExistsForEdiExportFormatCode(ByVal ediExportFormatCode As String) As Boolean

		Dim args As New FilterArguments
		With args
			.ClearFilterParameters()
			.EdiExportFormatCode("=") = ediExportFormatCode
		End With

		Return RecordExists(args)

	End Function

	''' <summary>
	''' Standard save data method for self object.
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Overrides Function SaveRecord() As IMethodResult

		' Delegates to the base implementation.
		Return MyBase.SaveRecord()

	End Function

	''' <summary>
	''' Save record data
	''' </summary>
	''' <param name="broadCastEvents">Flag to indicate if change is to be broadcast to other notification subscribers </param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
		Dim MethodResult As IMethodResult = New MethodResult
		' The action is fixed before saving because a successful local save sets mbIsNew to False.
		' Without this, a broadcast would report an insert as an update.
		Dim saveAction As IObjectEvents.zalbeRexAction
		Dim returnCode As Boolean

		If mbIsNew Then
			saveAction = IObjectEvents.zalbeRexAction.eRecordNew
		Else
			saveAction = IObjectEvents.zalbeRexAction.eRecordUpdate
		End If

		' WCF and Web clients pass the whole save, including validation, to DalvaVanProvider.
		' Every other client type validates and writes locally below.
		Select Case mSysArgs.ClientType

			' For WCF and Web clients, DalvaVanProvider does the saving and validating.
			' Only the broadcast after a successful save happens locally.
			Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.Web
				'----------------
				'Client/Server
				'----------------
				Dim ClientMethodResult As IMethodResult = New MethodResult

				' The result is Pass or Fail from this Boolean alone, and events are broadcast
				' only when it is True.
				returnCode = mSysArgs.DalvaVanProvider.SaveRecordData(Me, ClientMethodResult.ErrorMessage)

				If returnCode Then

					'------------------------------------------
					'Notify other local and remote subscribers
					'------------------------------------------
					If broadCastEvents Then Broadcast(saveAction, ID)

					ClientMethodResult.Result = IMethodResult.MethodResultStatus.Pass
				Else
					ClientMethodResult.Result = IMethodResult.MethodResultStatus.Fail
				End If

				Return ClientMethodResult

			Case Else
				'----------------------------
				'Assume standalone or Server
				'----------------------------
				ReOpenRequired = False
				' Field checks and database checks fill one list. Any entry returns every message
				' together before any SQL is built.
				Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
				ValidateRecordUsingDatabase(errors)

				If errors.Count > 0 Then Return New MethodResult(errors)

				' Returning early means no SQL, no audit and no broadcast. It also leaves mbIsNew
				' and OldId unchanged.
				If Not HasChanges Then Return New MethodResult(IMethodResult.MethodResultStatus.Pass)

				Try

					' The same mbIsNew value chooses both the command text and how
					' @ConcurTimeStamp is set up.
					Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
					Dim RecordsAffected As Integer = ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)

					' The update's WHERE clause requires both the old id and the loaded time
					' stamp. Zero affected rows therefore means the row was changed or removed
					' since it was opened, so nothing is written here.
					If RecordsAffected = 0 Then
						ReOpenRequired = True
						Return New MethodResult(IMethodResult.MethodResultStatus.RecordHasBeenChanged)
					End If

					'--------------
					'Extract Id
					'--------------
					If mbIsNew Then
						' Only inserts read ReturnId, which the batch filled from
						' SCOPE_IDENTITY(). Updates keep their existing id.
						mDataRow(FieldNames.EdiExportFormatId) = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
					End If

						'----------------------------------------------------------------
						'Extract concurrency time stamp of the updated/Created Record
						'----------------------------------------------------------------
						If "ConcurTimeStamp".Length > 0 Then
							mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
						End If

						'--------------------
						'Record saved OK, 
						'--------------------

						SaveRecordAudit(saveAction)

						' Marks the row unchanged, so the saved values become its original values.
						mDataRow.AcceptChanges()

						'--------------------------------------
						'Notify other local and remote clients
						'-------------------------------------
						If broadCastEvents Then Broadcast(saveAction, ID)

						' The next update's @WhereId comes from OldId, so OldId must track the
						' saved id before the object leaves the new state.
						OldId = ID
						mbIsNew = False
						MethodResult.Result = IMethodResult.MethodResultStatus.Pass
				Catch ex As Exception
					' Any exception, including one from audit or broadcast, becomes a failed
					' result. Because mbIsNew is reset only after those steps, retrying after a
					' failed insert builds another insert.
					MethodResult = New MethodResult("Error Saving Edi Export Format", ex)
				End Try
				Return MethodResult
		End Select

	End Function

	''' <summary>
	''' Save details from check list 
	''' </summary>
	''' <param name="datObject">Parent object to save items to</param>
	''' <param name="parentObjectTypeName"> Name of the parent object type</param>
	''' <param name="parentId">Id of the parent object</param>
	''' <param name="checkedValues">List of checked items values</param>
	''' <param name="unCheckedValues">List of unchecked items values</param>
	''' <param name="optionalArgument">Passed through to data provider</param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult

		' Holds the current CInt conversion of each checked or unchecked value. Conversion throws
		' for values that are not numeric.
		Dim intValue As Integer


		Select Case mSysArgs.ClientType

			Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.Web
				'----------------
				'Client/Server
				'----------------
				Dim ClientMethodResult As IMethodResult = New MethodResult

				' Remote clients hand both lists to DalvaVanProvider, and the Boolean it returns
				' becomes Pass or Fail.
				If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, ClientMethodResult.ErrorMessage) Then

					ClientMethodResult.Result = IMethodResult.MethodResultStatus.Pass
				Else
					ClientMethodResult.Result = IMethodResult.MethodResultStatus.Fail
				End If

				Return ClientMethodResult

			Case Else
				'---------------
				'Standalone
				'---------------
				Dim args As FilterArguments
				Dim ParentIdInt32 As Integer

				' CInt throws here for a parent id that is not numeric, before any list item is
				' processed.
				ParentIdInt32 = CInt(parentId)

				'----------------
				'Save Check Data
				'----------------
				args = New FilterArguments
				With args
					' For each checked value the filter is cleared and RecordExists is called on
					' it. AddNew and SaveRecord(False) run only when that returns False, with no
					' broadcast.
					For index = 0 To checkedValues.Length - 1
						intValue = CInt(checkedValues(index))

						.ClearFilterParameters()
						If (Me.RecordExists(args)) Then Continue For

						Me.AddNew()
						Me.SaveRecord(False)

					Next
					'-------------------------------------
					'Delete any unchecked items from table
					'--------------------------------------
					For index = 0 To unCheckedValues.Length - 1
						intValue = CInt(unCheckedValues(index))

						.ClearFilterParameters()
						.Id("=") = intValue
						If Not (Me.RecordExists(args)) Then Continue For

						' EnforceDelete stays True on this object after the loop, which also
						' changes how a later DeleteRecord call on the same object behaves.
						Me.EnforceDelete = True
						Me.DeleteRecordsByFilterArguments(args, False, True)

					Next
				End With

				' Pass is returned whenever the loops finish. Empty arrays give Pass without any
				' query, and results from the inner saves and deletes are not examined.
				Return New MethodResult(IMethodResult.MethodResultStatus.Pass)

		End Select

	End Function

	Public Overrides ReadOnly Property HasChanges() As Boolean
		Get
			Return MyBase.HasChanges
		End Get
	End Property

	Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database,
		  bIsInsert As Boolean) As Common.DbCommand

		Dim myDbCommand As System.Data.Common.DbCommand

		' The command text follows mbIsNew while the parameters follow bIsInsert. SaveRecord
		' passes mbIsNew for both, which keeps them consistent.
		If mbIsNew Then
			myDbCommand = CreateInsertDbCommand(myDb)
		Else
			myDbCommand = CreateUpdateDbCommand(myDb)
		End If

		SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
		Return myDbCommand
	End Function

	''' <summary>
	''' Creates the insert command used by SaveRecordDbCommandCreate when adding a new record.
	''' </summary>
	''' <returns>Command inserting the record and returning its id and concurrency time stamp</returns>
	''' <remarks></remarks>
	Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand

		' The column list leaves out the id, CreatedDateTime and ConcurTimeStamp. The parameter
		' names match the column names added in SaveRecordDbCommandCreateAddParameters.
		Dim sql As New StringBuilder
		sql.Append("INSERT INTO [dbo].[EdiExportFormat](")
		sql.Append(FieldNames.EdiExportFormatCode)
		sql.Append(", " & FieldNames.EdiExportFormatDescription)
		sql.Append(", " & FieldNames.DeletedDate)
		sql.Append(", " & FieldNames.ExportFolder)
		sql.Append(", " & FieldNames.ExportUrl)
		sql.Append(", " & FieldNames.ExportUsername)
		sql.Append(", " & FieldNames.ExportPassword)
		sql.Append(", " & FieldNames.UseSsl)
		sql.Append(", " & FieldNames.EdiTestMode)
		sql.Append(", " & FieldNames.ExportEmailAddresses)
		sql.Append(") VALUES(")
		sql.Append(" @" & FieldNames.EdiExportFormatCode)
		sql.Append(", @" & FieldNames.EdiExportFormatDescription)
		sql.Append(", @" & FieldNames.DeletedDate)
		sql.Append(", @" & FieldNames.ExportFolder)
		sql.Append(", @" & FieldNames.ExportUrl)
		sql.Append(", @" & FieldNames.ExportUsername)
		sql.Append(", @" & FieldNames.ExportPassword)
		sql.Append(", @" & FieldNames.UseSsl)
		sql.Append(", @" & FieldNames.EdiTestMode)
		sql.Append(", @" & FieldNames.ExportEmailAddresses)
		' The trailing SELECT runs in the same batch. It copies the new identity and the stored
		' time stamp into the ReturnId and @ConcurTimeStamp output parameters, which SaveRecord
		' reads after ExecuteNonQuery.
		sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[EdiExportFormat] WHERE " & FieldNames.EdiExportFormatId & "= SCOPE_IDENTITY()")

		Return myDb.GetSqlStringCommand(sql.ToString)

	End Function
	Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand

		Dim sql As New StringBuilder
		sql.Append("UPDATE [dbo].[EdiExportFormat] SET ")
		' The SET list comes from the base SaveRecordUpdateSQLGet, so the columns it writes are
		' decided there rather than here.
		sql.Append(SaveRecordUpdateSQLGet)
		' Matching on both id and time stamp makes the update affect zero rows when someone else
		' saved first. SaveRecord turns that into RecordHasBeenChanged.
		sql.Append(" WHERE " & FieldNames.EdiExportFormatId & " = @WhereId" &
				   " AND " & FieldNames.ConcurTimeStamp & " = @ConcurTimeStamp")
		' After the update, the stored time stamp is read back into @ConcurTimeStamp so SaveRecord
		' can keep the new value.
		sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[EdiExportFormat] WHERE " & FieldNames.EdiExportFormatId & "=@WhereId")
		Dim command As Common.DbCommand = myDb.GetSqlStringCommand(sql.ToString)
		' WhereId comes from OldId, not ID, so the update targets the row as it was loaded or last
		' saved.
		myDb.AddInParameter(command, "WhereId", DbType.Int32, OldId)

		Return command

	End Function

	Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)


		'--------------------------------------------
		'Setup @ Parameters to replace sql in values
		'--------------------------------------------

		myDb.AddInParameter(myDbCommand, FieldNames.EdiExportFormatCode, DbType.String, EdiExportFormatCode)
		myDb.AddInParameter(myDbCommand, FieldNames.EdiExportFormatDescription, DbType.String, EdiExportFormatDescription)
		myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
		myDb.AddInParameter(myDbCommand, FieldNames.ExportFolder, DbType.String, ExportFolder)
		myDb.AddInParameter(myDbCommand, FieldNames.ExportUrl, DbType.String, ExportUrl)
		myDb.AddInParameter(myDbCommand, FieldNames.ExportUsername, DbType.String, ExportUsername)
		myDb.AddInParameter(myDbCommand, FieldNames.ExportPassword, DbType.String, ExportPassword)
		myDb.AddInParameter(myDbCommand, FieldNames.UseSsl, DbType.Boolean, UseSsl)
		myDb.AddInParameter(myDbCommand, FieldNames.EdiTestMode, DbType.Boolean, EdiTestMode)
		myDb.AddInParameter(myDbCommand, FieldNames.ExportEmailAddresses, DbType.String, ExportEmailAddresses)
		' The cast requires a SqlClient command, so any other provider throws InvalidCastException
		' here. The time stamp is added as a fixed-size binary parameter.
		Dim dbParam As SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
		' For an insert there is no loaded value, so the parameter is output only. An update sends
		' the loaded time stamp for the WHERE match and receives the new one back.
		If bIsInsert Then
			dbParam.Direction = ParameterDirection.Output
		Else
			dbParam.Direction = ParameterDirection.InputOutput
			dbParam.Value = ConcurTimeStamp
		End If
		' Filled by the SELECT at the end of either batch. SaveRecord reads it only after an
		' insert.
		myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

	End Sub

	''' <summary>
	''' Only presence is checked here. Length limits are left to the attributes, and uniqueness to
	''' ValidateRecordUsingDatabase, which appends to the same list.
	''' </summary>
	Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
		Dim errors As New List(Of IValidateRecordResult)
		'--------------------------
		'Check record field values
		'--------------------------

		If String.IsNullOrEmpty(EdiExportFormatCode) Then errors.Add(New ValidateRecordResult(FieldNames.EdiExportFormatCode, "Code must be specified."))
		' Because the setter trims, a description made only of spaces is stored as "" and fails
		' this check.
		If String.IsNullOrEmpty(EdiExportFormatDescription) Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))

		Return errors
	End Function

	''' <summary>
	''' Adds database-dependent errors to the list passed in. SaveRecord calls it after
	''' ValidateRecord and before any write.
	''' </summary>
	Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
		Dim args As New FilterArguments


		With args
			.ClearFilterParameters()
			' Counts other rows with the same code, excluding this record's id. For example,
			' saving a new record (id 0) with code "EX1" while row 5 holds "EX1" gives a count of
			' 1 and adds the error.
			.EdiExportFormatCode("=") = EdiExportFormatCode
			.Id("<>") = ID
		End With
		If RecordCount(args) > 0 Then
			errors.Add(New ValidateRecordResult(FieldNames.EdiExportFormatCode, "A record with this " &
														  "Code already exists.  Note: Check for any deleted " &
														  "record(s) which may conflict and reactivate if necessary."))
		End If

		' A failed check adds an error under the ConcurTimeStamp column name instead of stopping,
		' so the caller sees it alongside any field errors.
		If IsTimeStampCurrent() = False Then
			errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
		End If
	End Sub


	Public Overrides Function IsTimeStampCurrent() As Boolean

		' The literal is never empty, so the check below always runs.
		If "ConcurTimeStamp".Length = 0 Then Return True

		Dim args As New FilterArguments
		With args
			.ClearFilterParameters()
			' Matches on OldId and the loaded time stamp, so the check looks at the row as it was
			' opened, not at any id assigned since.
			.Id("=") = OldId
			.ConcurTimeStamp("=") = ConcurTimeStamp
		End With
		Return IsTimeStampCurrent(args)


	End Function


	Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

		' Equals(0) matches only a boxed Integer zero. A Long 0 or "0" passes through, and Nothing
		' throws NullReferenceException.
		If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to delete " & ClassNameAsWords & " & record where EdiExportFormatId has not been specified.")

		Select Case mSysArgs.ClientType

			Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.Web
				'----------------
				'Client/Server
				'----------------
				Dim ClientMethodResult As IMethodResult = New MethodResult

				' Remote clients pass the value, ignoreWarnings and the current EnforceDelete flag
				' to DalvaVanProvider, and broadcast only when it reports success.
				If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, ClientMethodResult.ErrorMessage) Then

					'------------------------------------------
					'Notify other local and remote subscribers
					'------------------------------------------
					If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.eRecordDelete, value)

					ClientMethodResult.Result = IMethodResult.MethodResultStatus.Pass
				Else
					ClientMethodResult.Result = IMethodResult.MethodResultStatus.Fail
				End If

				Return ClientMethodResult

			Case Else
				'----------------------------
				'Assume standalone or Server
				'----------------------------
				Try

					Dim myMethodResult As IMethodResult
					' Opening the record loads its DeletedDate, which the next check compares with
					' the server date.
					myMethodResult = OpenRecord(value)

					' When the record opened and its DeletedDate is earlier than the server date,
					' Pass is returned without checks, child handling or SQL, unless EnforceDelete
					' is set.
					If myMethodResult.Result = IMethodResult.MethodResultStatus.Pass AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then Return New MethodResult(IMethodResult.MethodResultStatus.Pass)

					' A record that could not be opened stops the delete with the open result, for
					' example the id-not-specified failure from OpenRecord.
					If myMethodResult.Result <> IMethodResult.MethodResultStatus.Pass Then Return myMethodResult
					' The call passes True for ignoreWarnings, so the standalone DeleteRecordOK
					' branch returns Pass whatever the caller's ignoreWarnings was.
					myMethodResult = DeleteRecordOK(value, True)
					If myMethodResult.Result <> IMethodResult.MethodResultStatus.Pass Then Return myMethodResult

					myMethodResult = DeleteChildren(value, broadCastEvents, ignoreWarnings)
					If myMethodResult.Result <> IMethodResult.MethodResultStatus.Pass Then Return myMethodResult

					'---------------------------
					'Get the Delete filter args
					'---------------------------
					Dim args As New FilterArguments
					With args
						.ClearFilterParameters()
						.Id("=") = value
					End With

					' The delete SQL comes from the base CreateDeleteDbCommand, filtered on this
					' id. Its affected row count is not checked.
					Using myDbCommand As DbCommand = CreateDeleteDbCommand(args)
						ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
					End Using

					' Set after the command runs and before audit and broadcast, so both see the
					' deleted state.
					RecordIsDeleted = True

					DeleteRecordAudit()

					If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.eRecordDelete, value)

					'----------------------------
					'Deleted ok, return success
					'----------------------------
					Return New MethodResult(IMethodResult.MethodResultStatus.Pass)

				Catch ex As Exception
					' SQL Server error 547 is a constraint conflict. It gets a readable foreign
					' key message, and every other error gets the class text plus the raw message.
					If TypeOf ex Is SqlClient.SqlException AndAlso
							CType(ex, SqlClient.SqlException).Number = 547 Then

						Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
					Else
						Return New MethodResult("Error Deleting '" & ClassNameToText & "' Record: " & ex.Message, ex)
					End If

				End Try

		End Select
	End Function

	Public Overrides Function DeleteRecordOK(ByVal value As Object, ignoreWarnings As Boolean) As IMethodResult

		Dim sClassDescription As String
		Dim ClientMethodResult As IMethodResult
		' Starts as Fail so that only a positive check below or from DalvaVanProvider can turn it
		' into Pass.
		ClientMethodResult = New MethodResult(IMethodResult.MethodResultStatus.Fail)

		Select Case mSysArgs.ClientType

			Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.Web
				'----------------
				'Client/Server
				'----------------
				If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, ClientMethodResult.ErrorMessage, ClientMethodResult.WarningMessage, ignoreWarnings) Then
					ClientMethodResult.Result = IMethodResult.MethodResultStatus.Pass
				Else
					ClientMethodResult.Result = IMethodResult.MethodResultStatus.Fail
				End If

				'------------------
				'Return the result
				'------------------
				Return ClientMethodResult

			Case Else
				'----------------------------
				'Assume standalone or Server
				'----------------------------
				sClassDescription = ClassNameAsWords

				'----------------------
				'Check for any errors all ready set - if so return these.
				'----------------------
				If Len(ClientMethodResult.ErrorMessage) > 0 Then Return ClientMethodResult
				'------------------------------------------------------------------
				'If ignore warinings has been specified then warning messages have  been all ready addresed
				'------------------------------------------------------------------
				If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Pass)

				'---------------------------
				'Check for any warnings set 
				'---------------------------
				If Len(ClientMethodResult.WarningMessage) > 0 Then Return ClientMethodResult
				'----------------------------
				'Ok to delete - So delete it
				'----------------------------
				ClientMethodResult.Result = IMethodResult.MethodResultStatus.Pass
				Return ClientMethodResult

		End Select


	End Function

	Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
		' Passes a fresh instance built from mSysArgs only, without this object's transaction, to
		' the base overload.
		Return DeleteRecordsByIds(New EdiExportFormat(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
	End Function

	Public Overrides Function DeleteAllRecords() As IMethodResult
		' A new FilterArguments holds only the default deleted-date parameter from its
		' constructor, so the delete covers whatever that parameter leaves in scope.
		Dim args As New FilterArguments

		' Deletes without broadcasting events and without ignoring warnings.
		Return DeleteRecordsByFilterArguments(args, False, False)

	End Function

	''' <summary>
	''' Placeholder to perform any deletion of children (if needed) prior to the 
	'''	"Parent" object being deleted/logically deleted.
	''' </summary>
	''' <param name="value">ID of parent record</param>
	'''	<param name="broadcastEvents">Flag indicating if events are to be broadcast for children records</param>
	''' <param name="ignoreWarnings">When true a warning issued for any child objects will be ignored.</param>
	''' <returns></returns>
	''' <remarks>
	''' Note: - When iterating through child records, to minimize this objects memory footprint,
	''' Open the child object and delete it rather than loading child objects as a collection.
	''' </remarks>
	Protected Overloads Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

		' Returns Pass because this table has no child records to delete. The Try keeps the
		' failure message shape used by types that do.
		Try

			Return New MethodResult(IMethodResult.MethodResultStatus.Pass)

		Catch ex As Exception
			Return New MethodResult("Error deleting child records for Edi Export Format", ex)
		End Try
	End Function

	''' <summary>
	''' Return the argument (filter) setup with the correct fields to delete
	''' Data rows from this tables data.
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Private Function GetDeleteFilterArguments() As FilterArguments

		' A new filter is returned, with its parameters cleared when EnforceDelete is True and its
		' constructor defaults kept otherwise.
		Dim myFilterArgs As New FilterArguments
		If EnforceDelete = True Then

			myFilterArgs.ClearFilterParameters()

		End If

		Return myFilterArgs

	End Function

	''' <summary>
	''' Remove the deleted flag setting for the specified parent record. 
	''' </summary>
	''' <param name="value">ID of parent record</param>
	Public Overrides Sub ReActivateRecord(value As Object)
		'----------------------------------------------------------------
		'Change the deleted flag for this record to "not deleted" state
		'----------------------------------------------------------------
		Dim dBusObj As EdiExportFormat
		Dim oResult As IMethodResult
		Dim dDeletedDate As Date

		' The literal is never empty, so reactivation always runs.
		If "DeletedDate".Length <> 0 Then

			' A separate instance on the same transaction does the reopen and save, so this
			' object's own row is not changed.
			dBusObj = New EdiExportFormat(mSysArgs, mDbTransaction)
			oResult = dBusObj.OpenRecord(value)

			' Reactivation reports failure by throwing ApplicationException with the result
			' message, not by returning a result.
			If oResult.Result <> IMethodResult.MethodResultStatus.Pass Then Throw New ApplicationException(oResult.ErrorMessage)

			'-----------------------------------------------
			'Update record to indicate a non deleted status
			'-----------------------------------------------
			dDeletedDate = dBusObj.DeletedDate.AddMinutes(-1.0#)

			' Setting the empty-date constant clears RecordIsDeleted through the DeletedDate
			' setter, and SaveRecord then writes the change.
			dBusObj.DeletedDate = Constants.EmptyDateValue

			oResult = dBusObj.SaveRecord()

			If oResult.Result <> IMethodResult.MethodResultStatus.Pass Then Throw New ApplicationException(oResult.ErrorMessage)

			'------------------------------------------------------
			'Reactivate the children records which matched
			'------------------------------------------------------
			ReActivateChildRecords(value, dDeletedDate)
		End If


	End Sub

	''' <summary>
	''' Override if this item contains child records which also need to be reactivated
	''' </summary>
	''' <param name="value">Record id of the parent record</param>
	''' <param name="originalDeletedDate">Original Delete date, used when deleted records have been previously deleted themselves.
	''' </param>
	''' <remarks></remarks>
	Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)


	End Sub

	'---------------------------------------------*
	'												*
	' Set up collections to access table data by:	*
	'												*	
	'---------------------------------------------*
	Public Shadows Function EdiExportFormats() As IQueryable(Of BusinessObjects.EdiExportFormat)

		' A new FilterArguments carries its default deleted-date parameter, unlike
		' ListAsEdiExportFormats, which passes Nothing.
		Return Me.EdiExportFormats(New FilterArguments)

	End Function

	''' <summary>
	''' Runs the full column select, then opens one new object per returned row with the same system
	''' arguments and transaction.
	''' </summary>
	Private Shadows Function EdiExportFormats(filterArgs As IFilterArguments) As IQueryable(Of BusinessObjects.EdiExportFormat)

		Dim myDataTable As DataTable
		Dim ediExportFormatRow As EdiExportFormat
		Dim ediExportFormatFetchList As New List(Of EdiExportFormat)

		Dim sqlSelect As String = "SELECT  EdiExportFormatId, EdiExportFormatCode, EdiExportFormatDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, ExportFolder, ExportUrl, ExportUsername, ExportPassword, UseSsl, EdiTestMode, ExportEmailAddresses FROM [dbo].[EdiExportFormat]"
		Dim sqlOrderBy As String = String.Empty
		Using myDbCommand As Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlOrderBy)
			myDataTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
		End Using

		For Each datRow As DataRow In myDataTable.Rows
			ediExportFormatRow = New EdiExportFormat(mSysArgs, mDbTransaction)
			ediExportFormatRow.OpenRecordByDataRow(datRow)
			ediExportFormatFetchList.Add(ediExportFormatRow)
		Next

		' The array is wrapped with AsQueryable, so further LINQ operators run in memory over the
		' loaded objects and send no SQL.
		Return ediExportFormatFetchList.ToArray.AsQueryable()

	End Function

	''' <summary>
	''' Uses a new FilterArguments with its default deleted-date parameter.
	''' </summary>
	Public Overrides Function ListAsDataTable() As DataTable
		Return ListAsDataTable(New FilterArguments)
	End Function

	Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
		Dim sqlSelect As String
		Dim sqlOrderBy As String
		Dim sqlGroupBy As String
		Dim oWhere As String
		Dim myDataTable As DataTable

		Select Case mSysArgs.ClientType

			Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.Web
				'----------------
				'Client/Server
				'----------------
				Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

			Case Else
				'---------------------------
				'Assume standalone or Server
				'---------------------------

				Select Case filterArgs.OptionalStringArgument
					Case ""

						sqlSelect = LIST_SQL
						sqlOrderBy = LIST_SQL_ORDER_BY
						sqlGroupBy = ""


					Case Else
						Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
				End Select
				' The WHERE text is built from the filter arguments and passed with the select,
				' order and group clauses to CreateCommand.
				oWhere = CreateWhereFromArrayList(filterArgs)
				Using myDbCommand As Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, oWhere, sqlOrderBy, sqlGroupBy)

					myDataTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)

				End Using

				Return myDataTable

		End Select

	End Function

	Public Overrides Function FetchListForComboControl() As DataTable

		' Uses a new FilterArguments with its default deleted-date parameter.
		Return FetchListForComboControl(New FilterArguments)

	End Function

	Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable

		Dim orderSql As String
		Dim groupBySql As String
		Dim listSql As String
		Dim whereSql As String

		Select Case filterArgs.OptionalStringArgument
			Case ""
				groupBySql = ""
				' orderSql is set to "" and then replaced just below, so the list is always
				' ordered by code ascending.
				orderSql = ""
				' Returns only the id and code, aliased ID and Code, which the base
				' FetchListForComboControl overload receives.
				listSql =
					"SELECT  [dbo].[EdiExportFormat].EdiExportFormatId As [ID], [dbo].[EdiExportFormat].EdiExportFormatCode AS [Code] FROM [dbo].[EdiExportFormat]"
				orderSql = " ORDER BY [dbo].[EdiExportFormat].EdiExportFormatCode ASC"


			Case Else
				' Any OptionalStringArgument other than empty throws before any SQL is built.
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select
		whereSql = CreateWhereFromArrayList(filterArgs)
		Return FetchListForComboControl(filterArgs, listSql, whereSql, orderSql, groupBySql)

	End Function

	Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean

		' The code is the only field that must be unique. It is mapped through GetMappedFieldNames
		' before IsRecordUniqueInDataTable compares rows.
		Dim uniqueFieldNames() As String = {FieldNames.EdiExportFormatCode}
		uniqueFieldNames = GetMappedFieldNames(uniqueFieldNames)

		Return IsRecordUniqueInDataTable(datTable, row, uniqueFieldNames)
	End Function


	Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object

		' An empty ORDER BY leaves row order to the base FetchList.
		Dim orderBy As String = String.Empty

		Return FetchList(filterArgs, orderBy)

	End Function

	Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
		' Nothing is replaced by a new FilterArguments, so callers may omit filters and still get
		' the default deleted-date parameter.
		If filterArgs Is Nothing Then filterArgs = New FilterArguments
		Dim listSql As String
		Dim groupBySql As String
		Dim whereSql As String
		groupBySql = ""
		Select Case filterArgs.OptionalStringArgument
			Case ""
				listSql =
					"SELECT [dbo].[EdiExportFormat].EdiExportFormatId AS [ID], " &
					"[dbo].[EdiExportFormat].EdiExportFormatCode AS [Code], " &
					"[dbo].[EdiExportFormat].EdiExportFormatDescription AS [Description], " &
					"[dbo].[EdiExportFormat].DeletedDate AS [Deleted Date], " &
					"[dbo].[EdiExportFormat].ConcurTimeStamp AS [Concur Time Stamp], " &
					"[dbo].[EdiExportFormat].ExportFolder AS [Export Folder], " &
					"[dbo].[EdiExportFormat].ExportUrl AS [Export Url], " &
					"[dbo].[EdiExportFormat].ExportUsername AS [Export Username], " &
					"[dbo].[EdiExportFormat].ExportPassword AS [Export Password], " &
					"[dbo].[EdiExportFormat].UseSsl AS [Use Ssl], " &
					"[dbo].[EdiExportFormat].EdiTestMode AS [Edi Test Mode], " &
					"[dbo].[EdiExportFormat].ExportEmailAddresses AS [Export Email Addresses] " &
					"FROM [dbo].[EdiExportFormat] "
			' The "PO" variant returns a fixed masked literal instead of the stored password and
			' omits the email addresses column. Every other column matches the empty-argument
			' variant.
			Case "PO"
				listSql =
					"SELECT [dbo].[EdiExportFormat].EdiExportFormatId AS [ID], " &
					"[dbo].[EdiExportFormat].EdiExportFormatCode AS [Code], " &
					"[dbo].[EdiExportFormat].EdiExportFormatDescription AS [Description], " &
					"[dbo].[EdiExportFormat].DeletedDate AS [Deleted Date], " &
					"[dbo].[EdiExportFormat].ConcurTimeStamp AS [Concur Time Stamp], " &
					"[dbo].[EdiExportFormat].ExportFolder AS [Export Folder], " &
					"[dbo].[EdiExportFormat].ExportUrl AS [Export Url], " &
					"[dbo].[EdiExportFormat].ExportUsername AS [Export Username], " &
					"'******' AS [Export Password], " &
					"[dbo].[EdiExportFormat].UseSsl AS [Use Ssl], " &
					"[dbo].[EdiExportFormat].EdiTestMode AS [Edi Test Mode] " &
					"FROM [dbo].[EdiExportFormat] "
			' Any other OptionalStringArgument throws SystemException before SQL is built.
			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select
		' The WHERE text from the filters is combined with the chosen select and the caller's
		' ORDER BY in the base FetchList.
		whereSql = CreateWhereFromArrayList(filterArgs)
		Return FetchList(filterArgs, listSql, whereSql, orderBySql, groupBySql)
	End Function
	''' <summary>
	''' Main method for loading edi export format table data or generating other related data.
	'''
	''' </summary>
	''' <param name="fetchName">
	''' Null is used to load the dataset with edi export format data after setting up the filter arguments.
	''' Alternative names are used to define other filter queries the results of which can be 
	''' </param>
	''' <param name="filterArgs">Filter arguments to define how filtering is to be applied</param>
	''' <returns>DataSet object containing query results</returns>
	''' <remarks>This method normally requires overrides for specific fetchNAme queries</remarks>
	Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.Web
				'----------------
				'Client/Server
				'----------------
				Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

			Case Else
				'---------------------------
				'Assume standalone or Server
				'---------------------------

				Select Case fetchName
					' No named fetch is defined locally, so every fetchName, including Nothing,
					' throws SystemException.
					Case Else
						Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
				End Select

		End Select

	End Function

	Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean

		Select Case mSysArgs.ClientType

			Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.Web
				'----------------
				'Client/Server
				'----------------
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

			Case Else
				'---------------------------
				'Assume standalone or Server
				'---------------------------

				Select Case methodName
					' No local operation is defined, so every methodName sets errmsg and the
					' method returns False.
					Case Else
						errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
				End Select
		End Select

		Return False
	End Function

	Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
		'Some tasks may involve passing multiple tables of data to the Radius interface API.
		'This can be done by adding these as datatables within a dataset structure.
		Select Case mSysArgs.ClientType

			Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.Web
				'----------------
				'Client/Server
				'----------------
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

			Case Else
				'---------------------------
				'Assume standalone or Server
				'---------------------------

				Select Case fetchName
					' No local data set operation is defined, so every fetchName sets errMsg and
					' the method returns False.
					Case Else
						errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
				End Select
		End Select

		Return False

	End Function

	Public Shadows Function ListAsEdiExportFormats() As List(Of BusinessObjects.EdiExportFormat)

		' Passes Nothing rather than a new FilterArguments, so the default deleted-date parameter
		' is not added here. Filtering then depends on how CreateCommand handles a missing filter.
		Return Me.ListAsEdiExportFormats(Nothing)

	End Function
	Private Shadows Function ListAsEdiExportFormats(filterArgs As IFilterArguments) As List(Of BusinessObjects.EdiExportFormat)

		Dim myDataTable As DataTable
		Dim ediExportFormatRow As EdiExportFormat
		Dim ediExportFormatFetchList As New List(Of EdiExportFormat)

		Dim sqlSelect As String = "SELECT  EdiExportFormatId, EdiExportFormatCode, EdiExportFormatDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, ExportFolder, ExportUrl, ExportUsername, ExportPassword, UseSsl, EdiTestMode, ExportEmailAddresses FROM [dbo].[EdiExportFormat]"
		Dim sqlOrderBy As String = String.Empty
		' Same select and per-row loading as EdiExportFormats, but it returns the list itself
		' instead of an in-memory queryable.
		Using myDbCommand As Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlOrderBy)
			myDataTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
		End Using

		For Each datRow As DataRow In myDataTable.Rows
			ediExportFormatRow = New EdiExportFormat(mSysArgs, mDbTransaction)
			ediExportFormatRow.OpenRecordByDataRow(datRow)
			ediExportFormatFetchList.Add(ediExportFormatRow)
		Next

		Return ediExportFormatFetchList

	End Function
	Public Function ListAsEdiExportFormatsWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of BusinessObjects.EdiExportFormat)

		Dim exportFormat As EdiExportFormat
		Dim exportFormats As New List(Of EdiExportFormat)
		' The base returns Object, so the cast assumes a DataTable. The select is limited to
		' propertyList, and each row is then opened into its own object.
		Dim myDataTable As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)

		For Each datRow As DataRow In myDataTable.Rows

			exportFormat = New EdiExportFormat(mSysArgs, mDbTransaction)
			exportFormat.OpenRecordByDataRow(datRow)

			exportFormats.Add(exportFormat)

		Next

		Return exportFormats
	End Function

	Public Function EdiExportFormatsByDeletedDate(value As Date) As IQueryable(Of BusinessObjects.EdiExportFormat)
		Dim args As New FilterArguments
		' Keeps records whose deleted date is on or after the given value. The same condition is
		' used by the four ByDeletedDate methods that follow.
		args.DeletedDate(">=") = value

		Return EdiExportFormats(args)

	End Function

	Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
		Dim args As New FilterArguments
		args.DeletedDate(">=") = value

		Return ListAsDataTable(args)

	End Function

	Public Function ListAsEdiExportFormatsByDeletedDate(value As Date) As List(Of BusinessObjects.EdiExportFormat)
		Dim args As New FilterArguments
		args.DeletedDate(">=") = value

		Return ListAsEdiExportFormats(args)

	End Function

	Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
		Dim args As New FilterArguments
		args.DeletedDate(">=") = value

		Return FetchListForComboControl(args)

	End Function


	Public Function RecordCountByDeletedDate(value As Date) As Integer
		Dim args As New FilterArguments
		args.DeletedDate(">=") = value

		Return RecordCount(args)

	End Function


	''' <summary>
	''' EdiExportFormatIndex Enum values
	''' </summary>
	''' <remarks></remarks>
	Public Enum EdiExportFormatIndex

		''' <summary>
		''' Undefined is 0, the same value ID reports when no id is set. Na is -1, and 1 to 7 name
		''' individual export formats.
		''' </summary>
		Undefined = 0
		Na = -1
		MarketGardenersedIFileExport = 1
		SyviVikedIExport = 2
		SFedIExport = 3
		JPExports = 4
		B2BeExport = 5
		TrueCommerceExport = 6
		PrilaVikOrderExport = 7
	End Enum

	''' <summary>
	''' Each property stores a condition on one column of this table. The optional operator defaults
	''' to "=", and the getter returns the stored filter value or a default such as 0, "" or
	''' Date.MinValue.
	''' </summary>
	Public Class FilterArguments
		Inherits BaseFilterArguments

		Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "EdiExportFormatId", 0)
			End Get
			Set(ByVal value As Integer)
				' The Int32 type matches the identity column. The operator argument allows forms
				' such as Id("<>"), which ValidateRecordUsingDatabase uses to exclude the current
				' record.
				MyBase.SetFilter(TABLE_NAME, "EdiExportFormatId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property EdiExportFormatCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "EdiExportFormatCode", "")
			End Get
			Set(ByVal value As String)
				' Code and the other text filters use AnsiString, while
				' SaveRecordDbCommandCreateAddParameters writes the same columns as DbType.String.
				MyBase.SetFilter(TABLE_NAME, "EdiExportFormatCode", DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		Public Property EdiExportFormatDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
			End Get
			Set(ByVal value As String)
				MyBase.SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
			Get
				Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Date.MinValue)
			End Get
			Set(ByVal value As Date)
				MyBase.SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' Sets an inclusive-style range on DeletedDate through the base SetDateRange rather than a
		''' single operator condition.
		''' </summary>
		Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
			MyBase.SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
		End Sub
		Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
			Get
				Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Date.MinValue)
			End Get
			Set(ByVal value As Date)
				MyBase.SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
			End Set
		End Property
		Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
			MyBase.SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
		End Sub
		Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
			Get
				Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
			End Get
			Set(ByVal value As Byte())
				' Used with "=" by IsTimeStampCurrent to match the loaded time stamp byte array.
				MyBase.SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
			End Set
		End Property
		Public Property ExportFolder(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "ExportFolder", "")
			End Get
			Set(ByVal value As String)
				MyBase.SetFilter(TABLE_NAME, "ExportFolder", DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		Public Property ExportUrl(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "ExportUrl", "")
			End Get
			Set(ByVal value As String)
				MyBase.SetFilter(TABLE_NAME, "ExportUrl", DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		Public Property ExportUsername(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "ExportUsername", "")
			End Get
			Set(ByVal value As String)
				MyBase.SetFilter(TABLE_NAME, "ExportUsername", DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		Public Property ExportPassword(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "ExportPassword", "")
			End Get
			Set(ByVal value As String)
				MyBase.SetFilter(TABLE_NAME, "ExportPassword", DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		Public Property UseSsl(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return GetFilterValue(Of Boolean)(TABLE_NAME, "UseSsl", False)
			End Get
			Set(ByVal value As Boolean)
				MyBase.SetFilter(TABLE_NAME, "UseSsl", DbType.Boolean, value, arithOperator)
			End Set
		End Property
		Public Property EdiTestMode(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return GetFilterValue(Of Boolean)(TABLE_NAME, "EdiTestMode", False)
			End Get
			Set(ByVal value As Boolean)
				MyBase.SetFilter(TABLE_NAME, "EdiTestMode", DbType.Boolean, value, arithOperator)
			End Set
		End Property
		Public Property ExportEmailAddresses(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "ExportEmailAddresses", "")
			End Get
			Set(ByVal value As String)
				MyBase.SetFilter(TABLE_NAME, "ExportEmailAddresses", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Sub New()
			' Every new filter starts with the default deleted-date parameter for this table.
			' Callers that build filters from New therefore include it unless they clear it.
			MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
		End Sub
	End Class

	Public Class FieldNames
		''' <summary>
		''' Id and EdiExportFormatId name the same column. Id serves the "ID" property mapping, and
		''' ToArray lists the column only once.
		''' </summary>
		Public Const Id As String = "EdiExportFormatId"
		Public Const EdiExportFormatId As String = "EdiExportFormatId"
		Public Const EdiExportFormatCode As String = "EdiExportFormatCode"
		Public Const EdiExportFormatDescription As String = "EdiExportFormatDescription"
		Public Const DeletedDate As String = "DeletedDate"
		Public Const CreatedDateTime As String = "CreatedDateTime"
		Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
		Public Const ExportFolder As String = "ExportFolder"
		Public Const ExportUrl As String = "ExportUrl"
		Public Const ExportUsername As String = "ExportUsername"
		Public Const ExportPassword As String = "ExportPassword"
		Public Const UseSsl As String = "UseSsl"
		Public Const EdiTestMode As String = "EdiTestMode"
		Public Const ExportEmailAddresses As String = "ExportEmailAddresses"

		''' <summary>
		''' Its column order matches ToArray and the columns built in mDataTableInit, which
		''' GetOpenRecordSelect returns to the base open logic.
		''' </summary>
		Public Const OpenRecordSelect As String = "SELECT  EdiExportFormatId, EdiExportFormatCode, EdiExportFormatDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, ExportFolder, ExportUrl, ExportUsername, ExportPassword, UseSsl, EdiTestMode, ExportEmailAddresses FROM [dbo].[EdiExportFormat]"

		Public Shared Function ToArray() As String()
			' Thirteen names in the same order as the mDataTableInit columns. A new column must be
			' added here, to OpenRecordSelect and to mDataTableInit together.
			Return {EdiExportFormatId, EdiExportFormatCode, EdiExportFormatDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, ExportFolder, ExportUrl, ExportUsername, ExportPassword, UseSsl, EdiTestMode, ExportEmailAddresses}
		End Function

	End Class

	''' <summary>
	''' Record data as a dictionary of field names and values.
	''' </summary>
	''' <remarks></remarks>
	Public Overrides Property RecordData() As Dictionary(Of Object, Object)
		Get

			' Converts the current row into a dictionary of column names and values through the
			' base helper.
			Return DataRowToRecordData(mDataRow)

		End Get
		Set(value As Dictionary(Of Object, Object))

			' A missing row is created first, so a dictionary can be applied to an object that was
			' never opened.
			If mDataRow Is Nothing Then Me.NewData()

			RecordDataToDataRow(value, mDataRow)
			' After copying, OldId follows the incoming id, and an id of 0 marks the object new.
			' An incoming id of 5 therefore makes the next save update row 5.
			OldId = ID
			mbIsNew = (CInt(mDataRow(FieldNames.EdiExportFormatId)) = 0)
			' Deleted state is derived from the incoming DeletedDate, the same rule the
			' DeletedDate setter applies.
			RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)

		End Set
	End Property

	Protected Overrides Sub mDataTableInit()
		Dim myCol As DataColumn
		' Rebuilds the table layout that mDataRow, InitDataRow and the property getters rely on.
		' The defaults keep CStr, CBool and CDate from meeting DBNull on new rows.
		mDataTable = New DataTable

		With mDataTable

			myCol = New DataColumn(FieldNames.EdiExportFormatId, GetType(Integer))
			myCol.DefaultValue = 0
			.Columns.Add(myCol)

			myCol = New DataColumn(FieldNames.EdiExportFormatCode, GetType(String))
			myCol.DefaultValue = ""
			.Columns.Add(myCol)

			myCol = New DataColumn(FieldNames.EdiExportFormatDescription, GetType(String))
			myCol.DefaultValue = ""
			.Columns.Add(myCol)

			myCol = New DataColumn(FieldNames.DeletedDate, GetType(Date))
			myCol.DefaultValue = Constants.EmptyDateValue
			.Columns.Add(myCol)

			' No default is set here, so a new row holds DBNull until AddNew or a load fills it.
			' The CreatedDateTime getter covers that case.
			myCol = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
			.Columns.Add(myCol)

			myCol = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
			myCol.DefaultValue = Nothing
			.Columns.Add(myCol)

			myCol = New DataColumn(FieldNames.ExportFolder, GetType(String))
			myCol.DefaultValue = ""
			.Columns.Add(myCol)

			myCol = New DataColumn(FieldNames.ExportUrl, GetType(String))
			myCol.DefaultValue = ""
			.Columns.Add(myCol)

			myCol = New DataColumn(FieldNames.ExportUsername, GetType(String))
			myCol.DefaultValue = ""
			.Columns.Add(myCol)

			myCol = New DataColumn(FieldNames.ExportPassword, GetType(String))
			myCol.DefaultValue = ""
			.Columns.Add(myCol)

			myCol = New DataColumn(FieldNames.UseSsl, GetType(Boolean))
			myCol.DefaultValue = False
			.Columns.Add(myCol)

			myCol = New DataColumn(FieldNames.EdiTestMode, GetType(Boolean))
			myCol.DefaultValue = False
			.Columns.Add(myCol)

			myCol = New DataColumn(FieldNames.ExportEmailAddresses, GetType(String))
			myCol.DefaultValue = ""
			.Columns.Add(myCol)

		End With

	End Sub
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

	Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
		MyBase.NewCommon(sysArgs, transaction)
		' ClassNameAsWords feeds the messages built in DeleteRecord and DeleteRecordOK.
		' UsesDeletedDate is set True for every instance.
		ClassNameAsWords = ClassNameToText
		UsesDeletedDate = True
	End Sub

	''' <summary>
	''' Returns the select statement used to open records.
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Overrides Function GetOpenRecordSelect() As String

		' Gives the base open logic the same full column select used by FieldNames.
		Return FieldNames.OpenRecordSelect
	End Function

End Class
