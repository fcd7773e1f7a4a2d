' Represents one row of the [dbo].[IdentifyingTag] table as a business object held in a single
' DataRow. It carries typed properties, SQL for insert, update, delete and list queries, and a
' nested FilterArguments class that builds WHERE clauses. Many operations first check
' mSysArgs.ClientType: smart and web clients forward the call to mSysArgs.DalvaVanProvider, and
' other clients run the SQL here through the base class helpers. A save runs ValidateRecord, then
' ValidateRecordUsingDatabase, then an INSERT or an UPDATE guarded by ConcurTimeStamp, and writes
' the new key and timestamp back into the row before AcceptChanges. OldId, mbIsNew and
' RecordIsDeleted are shared state that AddNew, Clone, the RecordData setter and SaveRecord keep
' in step.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Runtime.Serialization
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia
Imports DorleZa
Imports Torvovia.Interfaces
Imports System.Reflection
Imports System.Text
Imports DorleZa.BusinessObjects.RadQueryBuilder
Imports SerialPort

''' <summary>
''' Every property reads and writes mDataRow by column name, so each name used in this class must
''' match a column added in mDataTableInit.
''' </summary>
<DataContract()> _
Public Class IdentifyingTag
	Inherits Torvovia.Core.BaseBusinessClass
	' <summary>
	' IdentifyingTag Class.
	' This class manipulates data in the [IdentifyingTag] table.
	' </summary>

#Region " Declarations "

	' Added this new Property which will be used on the Edit Form to set Enabled = False
	' for all controls if its value is True
	Public Overrides ReadOnly Property GenericUIEnabled As Boolean
		Get
			' Returns a constant False, so under the rule in the comment above the edit form never
			' disables its controls for this type.
			Return False
		End Get
	End Property

	' Field name for display
	Public Const DISPLAY_FIELDNAME As String = "IdentifyingTagDescription"
	'   Class name for display
	Public Const ClassNameToText As String = "Identifying Tag"

	' TABLE INFO:
	Public Const TABLE_NAME As String = "[dbo].[IdentifyingTag]"

	''' <summary>
	''' Cache behind the TagType property: one TagType instance that is reopened whenever TagTypeId
	''' no longer matches its ID.
	''' </summary>
	Private _tagType As TagType

	Public SkipDbUniquesness As Boolean

#End Region

#Region "Code Tables"

#End Region

#Region " Constant Declarations "

	''' <summary>
	''' Added to the validation errors when IsTimeStampCurrent finds that the stored timestamp has
	''' moved on since this record was read.
	''' </summary>
	Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
	''' <summary>
	''' Holds "ConcurTimeStamp", so the Length &gt; 0 tests in SaveRecord and IsTimeStampCurrent
	''' always pass and the timestamp logic always runs.
	''' </summary>
	Private Const ConcurTimeStampField As String = FieldNames.ConcurTimeStamp
	' Use these constants to prevent runtime errors when referencing field names in the database. 
	' If database changes are made then these can be modified in one place.

	Const LIST_SQL As String = _
	"SELECT IdentifyingTagId, " & _
	"IdentifyingTagCode As [Identifying Tag Code], " & _
	"IdentifyingTagDescription As [Identifying Tag Description] " & _
	"FROM [dbo].[IdentifyingTag]"

	''' <summary>
	''' Passed with LIST_SQL to the command builder in ListAsDataTable, so that list is sorted by
	''' description.
	''' </summary>
	Const LIST_SQL_ORDER_BY As String = " ORDER BY IdentifyingTagDescription"

#End Region

#Region " Properties "

	''' <summary>
	''' Lets the base class create filters of the nested FilterArguments type, whose properties know
	''' this table's column names and DbTypes.
	''' </summary>
	Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
		Return New IdentifyingTag.FilterArguments
	End Function

	''' <summary>
	''' Provide the name of the field in the database associated with the passed property
	''' </summary>
	Public Shared Function GetPropertysFieldName(m As MemberInfo) As String

		' Maps a property name to its column for filter expressions. ID maps to IdentifyingTagId,
		' and any name not listed here, TagType included, throws NotSupportedException, so a new
		' filterable property needs its own case.
		Select Case m.Name

			Case "ID" : Return "IdentifyingTagId"
			Case "IdentifyingTagCode" : Return "IdentifyingTagCode"
			Case "IdentifyingTagDescription" : Return "IdentifyingTagDescription"
			Case "DeletedDate" : Return "DeletedDate"
			Case "CreatedDateTime" : Return "CreatedDateTime"
			Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
			Case "TagTypeId" : Return "TagTypeId"
			Case "PalletTypeFilter" : Return "PalletTypeFilter"
			Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")

		End Select

	End Function

	''' <summary>
	''' Returns UniqueDescription, so a list or combo that shows these objects directly displays
	''' their codes.
	''' </summary>
	Public Overrides Function ToString() As String
		Return UniqueDescription
	End Function

	''' <summary>
	''' The text is built from IdentifyingTagCode alone, the same column FindMember names as the
	''' search field.
	''' </summary>
	Public Overrides ReadOnly Property UniqueDescription() As String
		Get
			Dim sb As StringBuilder = New StringBuilder
			If sb.Length > 0 Then
				sb.Append(", ")
			End If
			sb.Append(IdentifyingTagCode)
			Return sb.ToString()
		End Get
	End Property

	Public Overrides ReadOnly Property FindMember() As String
		Get
			Return "IdentifyingTagCode"
		End Get
	End Property

	Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
		Get
			Return "IdentifyingTagId"
		End Get
	End Property

	Public Overrides ReadOnly Property ValueMember() As String
		Get
			Return "IdentifyingTagId"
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
	''' A DBNull key reads as 0, the same value an unsaved row holds through its column default.
	''' Both Nothing and DBNull are stored back as DBNull.
	''' </summary>
	Public Overrides Property ID() As Object
		Get
			If IsDBNull(mDataRow("IdentifyingTagId")) Then
				Return 0
			Else
				Return mDataRow("IdentifyingTagId")
			End If
		End Get
		Set(ByVal value As Object)
			If value Is Nothing OrElse IsDBNull(value) Then
				mDataRow("IdentifyingTagId") = DBNull.Value
			Else
				mDataRow("IdentifyingTagId") = value
			End If
		End Set
	End Property

	<DisplayName("Code"), _
	RadPropertyKey(TABLE_NAME, "IdentifyingTagCode"), _
	StringLength(50), _
	Required(ErrorMessage:="Code is required")> _
	Public Property IdentifyingTagCode() As String
		Get
			Return CType(mDataRow("IdentifyingTagCode"), String)
		End Get
		Set(ByVal Value As String)
			' Trim removes leading and trailing spaces, so " AB " is stored as "AB", and the
			' duplicate-code check in ValidateRecordUsingDatabase compares the trimmed value.
			mDataRow("IdentifyingTagCode") = Trim(Value)
		End Set
	End Property

	<DisplayName("Description"), _
	RadPropertyKey(TABLE_NAME, "IdentifyingTagDescription"), _
	StringLength(50), _
	Required(ErrorMessage:="Description is required")> _
	Public Property IdentifyingTagDescription() As String
		Get
			' DISPLAY_FIELDNAME holds the column name IdentifyingTagDescription, so this property
			' and DisplayMember point at the same column.
			Return CType(mDataRow(DISPLAY_FIELDNAME), String)
		End Get
		Set(ByVal Value As String)
			mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
		End Set
	End Property

	<DisplayName("Deleted Date"), _
	RadPropertyKey(TABLE_NAME, "DeletedDate"), _
	DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
	Public Property DeletedDate() As DateTime
		Get
			Return CType(mDataRow("DeletedDate"), DateTime)
		End Get
		Set(ByVal Value As DateTime)
			' A DateTime of Nothing, which is DateTime.MinValue, is replaced by EmptyDateValue.
			' RecordIsDeleted then follows the result: any other date marks the record deleted,
			' and EmptyDateValue marks it live.
			If Value = Nothing Then Value = Constants.EmptyDateValue
			Me.RecordIsDeleted = (Value <> Constants.EmptyDateValue)
			mDataRow("DeletedDate") = Value
		End Set
	End Property

	<DisplayName("Created Date Time"), _
	RadPropertyKey(TABLE_NAME, "CreatedDateTime"), _
	DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
	Public ReadOnly Property CreatedDateTime() As DateTime
		Get
			' The column has no default, so it stays DBNull until AddNew or a load fills it, and
			' in that case this returns Nothing (DateTime.MinValue). The column is not in the
			' INSERT column list, so the value AddNew sets is never sent to the database.
			If IsDBNull(mDataRow("CreatedDateTime")) Then
				Return Nothing
			Else
				Return CType(mDataRow("CreatedDateTime"), DateTime)
			End If
		End Get
	End Property

	<DisplayName("Concur Time Stamp"), _
	RadPropertyKey(TABLE_NAME, "ConcurTimeStamp"), _
	UIHint("HiddenInput")> _
	Public Overrides Property ConcurTimeStamp() As Byte()
		Get
			' An unsaved row holds no timestamp and returns Nothing. On update, this value fills
			' the @ConcurTimeStamp parameter that the WHERE clause compares.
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

	<DisplayName("Tag Type"), _
	RadPropertyKey(TABLE_NAME, "TagTypeId"), _
	Required(ErrorMessage:="Tag Type is required"), _
	UIHint("DDLTagTypes"), _
	RadListFilter(True, 0)> _
	Public Property TagTypeId() As Integer
		Get
			' The column default is 1, so a fresh row passes the TagTypeId = 0 check in
			' ValidateRecord unless a caller sets 0.
			Return CType(mDataRow("TagTypeId"), Integer)
		End Get
		Set(ByVal Value As Integer)
			mDataRow("TagTypeId") = Value
		End Set
	End Property

	Public ReadOnly Property TagType() As TagType
		Get
			' The cached TagType is created once, blank via AddNew, and below it is reloaded only
			' when its ID no longer matches TagTypeId. For example, with TagTypeId 3 and a cached
			' type with ID 2, OpenRecord(3) runs; a TagTypeId of -1 resets it to a blank record
			' instead.
			If _tagType Is Nothing Then
				_tagType = New TagType(mSysArgs, mDbTransaction)
				_tagType.AddNew()
			End If
			With _tagType
				If CInt(.ID) <> Me.TagTypeId Then
					If Me.TagTypeId = -1 Then
						.AddNew()
					Else
						Dim ret As IMethodResult = .OpenRecord(Me.TagTypeId)
						If ret.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
							' The cache is cleared so the next read starts fresh. The With block
							' keeps its own reference, so .ClassNameAsWords below still reads the
							' instance that failed to open.
							_tagType = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & ret.ErrorMessage)
						End If
					End If
				End If
			End With
			Return _tagType
		End Get
	End Property

	<DisplayName("Pallet Type Filter"), _
	RadPropertyKey(TABLE_NAME, "PalletTypeFilter"), _
	UIHint("CheckBox")> _
	Public Property PalletTypeFilter() As Boolean
		Get
			Return CType(mDataRow("PalletTypeFilter"), Boolean)
		End Get
		Set(ByVal Value As Boolean)
			mDataRow("PalletTypeFilter") = Value
		End Set
	End Property

#End Region ' End properties

#Region " Methods "

	' Create a blank record
	Public Overrides Sub AddNew()

		' Starts a blank record. mbIsNew makes SaveRecord choose the INSERT, OldId 0 means there
		' is no existing row, and the new DataRow takes the column defaults from mDataTableInit
		' before CreatedDateTime and DeletedDate are set explicitly.
		mbIsNew = True
		Me.OldId = 0 ' This property returns the field value marked as the primary key. It is passed in both insert & update SQL
		Me.RecordIsDeleted = False
		mDataRow = CreateDataRow()
		mDataRow("CreatedDateTime") = DateTime.Now
		mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue

	End Sub

	''' <summary>
	''' Turns the loaded record into a copy: the field values stay, but ID and OldId become 0 and
	''' mbIsNew True, so the next SaveRecord inserts a new row instead of updating the source row.
	''' </summary>
	Public Overrides Sub Clone()
		mbIsNew = True
		Me.OldId = 0 ' This property returns the field value marked as the primary key. It is passed in both insert & update SQL
		mDataRow("IdentifyingTagId") = 0
	End Sub

	' Does a ceratin record exist ?
	Public Overloads Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean

		Return MyBase.RecordExists(filterArgs)

	End Function

	Public Overrides Function RecordExists(ByVal value As Object) As Boolean

		' DBNull means there is no key and returns False without a query; any other value becomes
		' an Id equality filter.
		If IsDBNull(value) Then Return False


		Dim args As FilterArguments = New FilterArguments()
		With args
			.ClearFilterParameters()
			.Id() = value
		End With

		Return RecordExists(args)

	End Function

	Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)

		' Borrows a new row from a fresh instance's mDataTable, so the base InitDataRow gets a
		' source holding the column defaults from mDataTableInit, copied for each name in
		' FieldNames.ToArray.
		Dim dat As IdentifyingTag = New IdentifyingTag(mSysArgs, mDbTransaction)
		Dim sourceRow As DataRow = dat.mDataTable.NewRow

		InitDataRow(dataRow, sourceRow, FieldNames.ToArray)

	End Sub

	Public Function GetIdByCode(ByVal value As String) As Integer
		' Looks up the key for a code through the base class, typed as Integer to match the
		' IdentifyingTagId column.
		Return MyBase.GetIdByCode(Of Integer)(value)
	End Function

	Public Overrides Function GetFieldNames() As String()
		' Returns the eight column names in the order mDataTableInit declares them.
		Return FieldNames.ToArray
	End Function

	' Open existing record using key
	''' <returns>Result object indicating if the record has been successfully opend</returns>
	Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

		' A key that converts to 0, including Nothing, is refused with ReturnsNoRows before any
		' query is built.
		If CInt(value) = 0 Then
			Return New MethodResult(IMethodResult.MethodResultStatus.ReturnsNoRows, "Unable to open record where Id has not been specified.")
		End If

		Dim args As FilterArguments = New FilterArguments()
		With args
			.ClearFilterParameters()
			.Id() = value
		End With

		Return OpenRecordByFilterArguments(args)

	End Function

	Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As Torvovia.Interfaces.IMethodResult

		Return MyBase.OpenRecordByFilterArguments(filterArgs)

	End Function

	Public Function OpenRecordByIdentifyingTagCode(ByVal identifyingTagCode As String) As Torvovia.Interfaces.IMethodResult

		' Finds the record by exact code instead of by key; the result comes from
		' OpenRecordByFilterArguments, as it does for OpenRecord.
		Dim args As FilterArguments = New FilterArguments()
		With args
			.ClearFilterParameters()
			.IdentifyingTagCode() = identifyingTagCode
		End With

		Return OpenRecordByFilterArguments(args)

	End Function

	Public Function RecordExistsForIdentifyingTagCode(ByVal identifyingTagCode As String) As Boolean

		' Uses the same code filter as OpenRecordByIdentifyingTagCode, but only asks whether a row
		' matches.
		Dim args As FilterArguments = New FilterArguments()
		With args
			.ClearFilterParameters()
			.IdentifyingTagCode() = identifyingTagCode
		End With

		Return RecordExists(args)

	End Function


	Public Overrides Function SaveRecord() As IMethodResult

		Return MyBase.SaveRecord()

	End Function

	Public Overloads Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

		Dim ret As IMethodResult = New MethodResult
		Dim Errors As List(Of IValidateRecordResult)

		Dim eventAction As IObjectEvents.zalbeRexAction
		' The action is chosen before the save because mbIsNew is reset to False after a
		' successful insert, and the same action is used for both the audit and the broadcast.
		If mbIsNew Then
			eventAction = IObjectEvents.zalbeRexAction.rsaObjectInsert
		Else
			eventAction = IObjectEvents.zalbeRexAction.rsaObjectUpdate
		End If

		' Smart and web clients hand the whole save to DalvaVanProvider. None of the local
		' validation, concurrency or audit steps below run for them.
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.SmartClient, ISystemArguments.ClientTypeIndex.WebClient
				Dim result As New MethodResult
				If mSysArgs.DalvaVanProvider.SaveRecordData(Me,
																			result.ErrorMessage) Then
					If broadCastEvents Then
						Me.Broadcast(eventAction, Me.ID)
					End If
					result.Result = IMethodResult.MethodResultStatus.Success
				Else
					result.Result = IMethodResult.MethodResultStatus.ApplicationSpecificError
				End If
				Return result
		End Select

		' Cleared at the start so that afterwards it is True only when the UPDATE below matched no
		' row.
		Me.ReOpenRequired = False

		' Field checks run first, then the database checks append to the same list. Any error
		' returns all of them together without touching the table.
		Errors = ValidateRecord()
		ValidateRecordUsingDatabase(Errors)
		If Errors.Count > 0 Then
			Return New MethodResult(Errors)
		End If

		' A record with no pending DataRow changes counts as saved and skips the command, the
		' audit and the broadcast.
		If Not Me.HasChanges Then
			Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
		End If

		Try
			Dim execComand As DbCommand
			execComand = SaveRecordDbCommandCreate(mDb,
															mbIsNew)

			' The UPDATE matches only when both IdentifyingTagId and ConcurTimeStamp still equal
			' the values read, so 0 rows means another save changed the timestamp or the row is
			' gone.
			If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, execComand) = 0 Then
				' Concurrency error (nothing updated)
				Me.ReOpenRequired = True
				Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
			End If

			If mbIsNew Then
				' The INSERT's trailing SELECT fills the ReturnId output parameter from
				' SCOPE_IDENTITY, and only a new record takes it as its key; an update leaves the
				' ID as it was.
				mDataRow("IdentifyingTagId") = CInt(mDb.GetParameterValue(execComand, "ReturnId"))
			End If
			' The timestamp the database now holds is copied back, so the next update's WHERE
			' clause compares against it.
			If Me.ConcurTimeStampField.Length > 0 Then mDataRow(Me.ConcurTimeStampField) = mDb.GetParameterValue(execComand, "ConcurTimeStamp")

			Me.SaveRecordAudit(eventAction)

			' AcceptChanges comes after the new key and timestamp are written, so those writes are
			' not left as pending changes and HasChanges reads False until the next edit.
			mDataRow.AcceptChanges()
			If broadCastEvents Then Me.Broadcast(eventAction, Me.ID)

			' OldId follows the saved key so that a later update's @WhereId targets this row; for
			' a new record it goes from 0 to the inserted id.
			Me.OldId = Me.ID
			mbIsNew = False
			ret.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success

		Catch ex As Exception
			' Any exception, including one from the audit, becomes a failed result. When the throw
			' comes before AcceptChanges, the DataRow keeps its pending changes and mbIsNew is
			' unchanged.
			ret = New MethodResult("Error Saving Identifying Tag", ex)
		End Try


		Return ret

	End Function

	Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject,
																								 ByVal parentObjectTypeName As String,
																								 ByVal parentId As Object,
																								 ByVal checkedValues As Object(),
																								 ByVal unCheckedValues As Object(),
																								 ByVal optionalArgument As Object) As IMethodResult

		' Smart and web clients pass the checked and unchecked values to DalvaVanProvider and get
		' back only Success, or ApplicationSpecificError with its message.
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.SmartClient, ISystemArguments.ClientTypeIndex.WebClient
				Dim result As New MethodResult
				If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me,
																				parentObjectTypeName,
																				parentId,
																				checkedValues,
																				unCheckedValues,
																				optionalArgument,
																				result.ErrorMessage) Then
					result.Result = IMethodResult.MethodResultStatus.Success
				Else
					result.Result = IMethodResult.MethodResultStatus.ApplicationSpecificError
				End If
				Return result
		End Select

		' ****
		' App specific code goes here
		' This method executed when updating the identifying tags for a packaging material

		Dim iPackagingMaterialId As Integer = CInt(parentId)
		Dim ret As IMethodResult

		Dim identifyingTagsArgs As New BusinessObjects.IdentifyingTag.FilterArguments

		With identifyingTagsArgs

			' Loop through any items marked as checked and create new records if not already existent
			For intItemLoop As Integer = 0 To checkedValues.Length - 1

				' Each checked value is read as an IdentifyingTag key. When no row has that key,
				' AddNew and SaveRecord(False) insert a fresh blank record, with no events
				' broadcast.
				Dim intChecked As Integer = CInt(checkedValues(intItemLoop))
				.ClearFilterParameters()
				.Id() = intChecked


				' Do we need to create a new record ?

				If Not RecordExists(identifyingTagsArgs) Then

					AddNew()

					ret = SaveRecord(False)
					If ret.Result <> IMethodResult.MethodResultStatus.Success Then
						' The first failed save ends the whole call, and the method itself undoes
						' nothing that earlier passes of the loop already saved.
						Return ret
					End If
				End If
			Next


			' Now we will delete any records marked as unchecked
			For intItemLoop As Integer = 0 To unCheckedValues.Length - 1

				Dim intUnChecked As Integer = CInt(unCheckedValues(intItemLoop))

				' Now delete any existing record

				.ClearFilterParameters()
				' Id("=") sets the same filter as Id(), since "=" is the default operator.
				.Id("=") = intUnChecked

				If RecordExists(identifyingTagsArgs) Then

					' EnforceDelete is set on this instance and is not reset here, so it stays
					' True for later DeleteRecord and GetDeleteFilterArguments calls on the same
					' object.
					Me.EnforceDelete = True
					' Deletes by the Id filter with events off and warnings ignored.
					ret = DeleteRecordsByFilterArguments(identifyingTagsArgs, False, True)
					If ret.Result <> IMethodResult.MethodResultStatus.Success Then
						Return ret
					End If

				End If

			Next

		End With

		Return New MethodResult(IMethodResult.MethodResultStatus.Success)

		' End of app specific code
		' ****

	End Function

	Public Overrides ReadOnly Property HasChanges() As Boolean
		Get
			Return MyBase.HasChanges
		End Get
	End Property

	' Creates SQL code to save this record.
	Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database,
															  ByVal bIsInsert As Boolean) As DbCommand

		Dim execCommand As DbCommand

		' The SQL is picked from mbIsNew while the parameter directions follow bIsInsert.
		' SaveRecord passes mbIsNew for both, and other callers must keep the two equal so the
		' INSERT gets the output-only timestamp parameter.
		If mbIsNew Then
			execCommand = CreateInsertDbCommand(myDb)
		Else
			execCommand = CreateUpdateDbCommand(myDb)
		End If

		SaveRecordDbCommandCreateAddParameters(myDb, execCommand, bIsInsert)

		Return execCommand

	End Function

	Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand

		Dim sSql As StringBuilder = New StringBuilder

		' IdentifyingTagId, CreatedDateTime and ConcurTimeStamp are not inserted. The database
		' supplies them, and the trailing SELECT reads back the identity and the new timestamp
		' through the output parameters.
		sSql.Append("INSERT INTO [dbo].[IdentifyingTag](")
		sSql.Append("IdentifyingTagCode")
		sSql.Append(", IdentifyingTagDescription")
		sSql.Append(", DeletedDate")
		sSql.Append(", TagTypeId")
		sSql.Append(", PalletTypeFilter")
		sSql.Append(") VALUES(")
		sSql.Append(" @IdentifyingTagCode")
		sSql.Append(", @IdentifyingTagDescription")
		sSql.Append(", @DeletedDate")
		sSql.Append(", @TagTypeId")
		sSql.Append(", @PalletTypeFilter")
		' SCOPE_IDENTITY returns the identity created in this batch's scope, so the readback finds
		' this insert's row rather than one created by another session.
		sSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[IdentifyingTag] WHERE IdentifyingTagId= SCOPE_IDENTITY()")

		Return myDb.GetSqlStringCommand(sSql.ToString())

	End Function

	Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand

		Dim sSql As StringBuilder = New StringBuilder

		sSql.Append("UPDATE [dbo].[IdentifyingTag] SET ")

		' SaveRecordUpdateSQLGet in the base class supplies the SET list; the WHERE clause adds
		' the optimistic concurrency test on the timestamp.
		sSql.Append(SaveRecordUpdateSQLGet())
		sSql.Append(" WHERE IdentifyingTagId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")

		' After the update, the trailing SELECT returns the key unchanged and the timestamp the
		' update produced, filling the same output parameters the INSERT uses.
		sSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[IdentifyingTag] WHERE IdentifyingTagId=@WhereId")

		Dim sqlCommand As DbCommand = myDb.GetSqlStringCommand(sSql.ToString())
		' OldId, not ID, is the row matched, so the update targets the row as it was loaded.
		myDb.AddInParameter(sqlCommand, "WhereId", DbType.Int32, Me.OldId)

		Return sqlCommand

	End Function

	Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database,
																									ByVal myDbCommand As DbCommand,
																									ByVal bIsInsert As Boolean)

		' Parameter names must match the @ names in both SQL texts; these five value parameters
		' are shared by INSERT and UPDATE.
		myDb.AddInParameter(myDbCommand, "IdentifyingTagCode", DbType.String, IdentifyingTagCode)
		myDb.AddInParameter(myDbCommand, "IdentifyingTagDescription", DbType.String, IdentifyingTagDescription)
		myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
		myDb.AddInParameter(myDbCommand, "TagTypeId", DbType.Int32, TagTypeId)
		myDb.AddInParameter(myDbCommand, "PalletTypeFilter", DbType.Boolean, PalletTypeFilter)

		' The timestamp parameter is added on the SqlCommand directly as 14-byte binary so that
		' its direction can be set. It is output only on insert, where no old value exists, and
		' input-output on update, where it carries the old value in and the new one out. The cast
		' requires the database object to produce SqlCommand instances.
		Dim param As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", _
																						SqlDbType.Binary, 14)
		If bIsInsert Then
			param.Direction = ParameterDirection.Output
		Else
			param.Direction = ParameterDirection.InputOutput
			param.Value = Me.ConcurTimeStamp
		End If

		' Receives SCOPE_IDENTITY on insert and @WhereId on update; SaveRecord reads it only for
		' new records.
		myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

	End Sub

	Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

		Dim Errors As List(Of IValidateRecordResult)

		Errors = New List(Of IValidateRecordResult)

		' String.IsNullOrEmpty treats Nothing and "" alike. The column default is "", so a fresh
		' row fails both text checks until the code and description are set.
		If String.IsNullOrEmpty(Me.IdentifyingTagCode) Then
			Errors.Add(New ValidateRecordResult("IdentifyingTagCode", "Code must be specified."))
		End If

		If String.IsNullOrEmpty(Me.IdentifyingTagDescription) Then
			Errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
		End If

		' 0 is the only value rejected, so both the column default of 1 and -1 pass.
		If Me.TagTypeId = 0 Then
			Errors.Add(New ValidateRecordResult("TagTypeId", "Tag Type must be specified."))
		End If


		Return Errors


	End Function

	Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

		' Counts other rows with the same code. The Id("<>") filter excludes this record, so
		' saving an existing row with its unchanged code is not a duplicate, and a new row with ID
		' 0 is compared against all rows.
		Dim existingItemArgs As IdentifyingTag.FilterArguments = New FilterArguments()

		With existingItemArgs
			.ClearFilterParameters()
			.IdentifyingTagCode() = Me.IdentifyingTagCode
			.Id("<>") = Me.ID

			If RecordCount(existingItemArgs) > 0 Then
				' Removed reference the checking Deleted Date
				errors.Add(New ValidateRecordResult("IdentifyingTagCode", "A record with this Code already exists.  " &
																		  "Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
			End If
		End With


		' Runs on every local save, inserts included; the concurrency error joins the validation
		' list instead of being returned alone.
		If Not Me.IsTimeStampCurrent Then
			errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
		End If

	End Sub

	' Vital for checking record 'freshness'.
	Public Overrides Function IsTimeStampCurrent() As Boolean

		' ConcurTimeStampField holds "ConcurTimeStamp", so this early return never fires.
		If Me.ConcurTimeStampField.Length = 0 Then Return True

		Dim args As FilterArguments = New FilterArguments()
		With args

			.ClearFilterParameters()
			' Matches the row by OldId and by the timestamp read with it; the base
			' IsTimeStampCurrent decides from these filters whether the row still carries that
			' timestamp.
			.Id("=") = Me.OldId
			.ConcurTimeStamp() = Me.ConcurTimeStamp

		End With

		Return IsTimeStampCurrent(args)

	End Function

	Public Overrides Function DeleteRecord(ByVal value As Object,
																		ByVal broadCastEvents As Boolean,
																		ByVal ignoreWarnings As Boolean) As IMethodResult

		' Only a boxed Integer 0 equals 0 here. The refusal happens before the client check, so it
		' also applies to smart and web clients.
		If value.Equals(0) Then

			Return New MethodResult(IMethodResult.MethodResultStatus.ReturnsNoRows, "Unable to delete " & Me.ClassNameAsWords & " & record where IdentifyingTagId has not been specified.")

		End If

		Dim ret As IMethodResult

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.SmartClient, ISystemArguments.ClientTypeIndex.WebClient
				ret = New MethodResult
				' The remote provider also receives EnforceDelete, so a forced delete carries
				' through on that path.
				If mSysArgs.DalvaVanProvider.DeleteRecord(Me,
																value,
																ignoreWarnings,
																Me.EnforceDelete,
																ret.ErrorMessage) Then
					If broadCastEvents Then
						Me.Broadcast(IObjectEvents.zalbeRexAction.rsaObjectDelete, value)
					End If
					ret.Result = IMethodResult.MethodResultStatus.Success
				Else
					ret.Result = IMethodResult.MethodResultStatus.ApplicationSpecificError
				End If
				Return ret
		End Select

		Try

			' Opening the record loads this instance with the stored row, replacing its current
			' field values, so DeletedDate below is the stored value.
			ret = OpenRecord(value)

			If ret.Result <> IMethodResult.MethodResultStatus.Success Then
				Return ret
			End If

			' Check that recordDeletedDate is not current
			If Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not Me.EnforceDelete Then
				Return New MethodResult(IMethodResult.MethodResultStatus.Success)
			End If

			' DeleteRecordOK is called with ignoreWarnings True whatever the caller passed, so
			' only its errors can stop the delete here.
			ret = DeleteRecordOK(value, True)
			If ret.Result <> IMethodResult.MethodResultStatus.Success Then
				Return ret
			End If

			' Children are handled before the parent row; DeleteChildren has no child deletes and
			' returns Success.
			ret = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
			If ret.Result <> IMethodResult.MethodResultStatus.Success Then
				Return ret
			End If

			Dim args As IdentifyingTag.FilterArguments = New FilterArguments()

			With args
				.ClearFilterParameters()

				.Id() = value
			End With

			' CreateDeleteDbCommand in the base class builds the statement from an Id filter on
			' this key, and its row count is not checked.
			Using execCommand As DbCommand = CreateDeleteDbCommand(args)
				Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, execCommand)
			End Using

			Me.RecordIsDeleted = True
			DeleteRecordAudit()

			If broadCastEvents Then
				Me.Broadcast(IObjectEvents.zalbeRexAction.rsaObjectDelete, value)
			End If

		Catch ex As Exception
			' Trap a foreign key error
			Const cForeignKeyError As Integer = 547
			' SQL Server error 547 is mapped to the shared foreign-key message; every other
			' exception keeps its own text, prefixed with the record type.
			Dim sqlEx As SqlException = TryCast(ex, SqlException)
			If Not (sqlEx Is Nothing) AndAlso (sqlEx.Number = cForeignKeyError) Then
				' Simplified and centralized the text of message
				Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
			Else
				Return New MethodResult("Error Deleting 'Identifying Tag' Record: " & ex.Message, ex)
			End If
		End Try

		Return New MethodResult(IMethodResult.MethodResultStatus.Success)

	End Function

	' ... use whenever code to bypass delete prior to soft or hard delete.  
	' Typically, you may want to override and check relationships with other entities 
	' before allowing record deletion. Return MethodResult(IMethodResult.MethodResultStatus.Warning) with
	' non-empty WarningMessage if ignoreWarnings = False. Set WarningMessage to vbNullString to bypass
	' any warnings.  
	Public Overrides Function DeleteRecordOK(ByVal value As Object, _
																  ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

		' Locally, nothing in this method fills ErrorMessage or WarningMessage. Relationship
		' checks added here must set one of them before the tests below for an early return to
		' stop the delete.
		Dim ret As New MethodResult(IMethodResult.MethodResultStatus.ReturnsNoRows)
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.SmartClient, ISystemArguments.ClientTypeIndex.WebClient
				If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me,
																		value,
																		ret.ErrorMessage,
																		ret.WarningMessage,
																		ignoreWarnings) Then
					ret.Result = IMethodResult.MethodResultStatus.Success
				Else
					ret.Result = IMethodResult.MethodResultStatus.ReturnsNoRows
				End If
				Return ret
		End Select

		Dim sMessage As String = Me.ClassNameAsWords

		If Len(ret.ErrorMessage) > 0 Then
			Return ret
		Else
			' With ignoreWarnings True, a warning is dropped and a fresh Success is returned, so
			' only an error message stops the delete.
			If ignoreWarnings Then
				' All ok so delete
				Return New MethodResult(IMethodResult.MethodResultStatus.Success)
			End If
			If Len(ret.WarningMessage) > 0 Then
				Return ret
			End If
		End If

		ret.Result = IMethodResult.MethodResultStatus.Success

		Return ret

	End Function

	Public Overrides Function DeleteRecordsByIds(ids() As Object,
																							broadCastEvents As Boolean,
																							ignoreWarnings As Boolean,
																							allowEnforcedDelete As Boolean) As IMethodResult

		' The new instance gets mSysArgs but not mDbTransaction, so the deletes it drives are not
		' given this object's transaction.
		Return DeleteRecordsByIds(New IdentifyingTag(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

	End Function

	Public Overrides Function DeleteAllRecords() As IMethodResult

		' A new FilterArguments holds only its constructor's default DeletedDate parameter, so the
		' delete covers whatever that default selects, with events off and warnings not ignored.
		Dim args = New FilterArguments
		Return DeleteRecordsByFilterArguments(args, False, False)

	End Function

	Protected Overrides Function DeleteChildren(ByVal value As Object,
																			broadCastEvents As Boolean,
																			ignoreWarnings As Boolean) As IMethodResult

		Try

			' Has no child deletes and always returns Success; per-child deletes placed inside the
			' Try have their failures returned as a result.
			Return New MethodResult(IMethodResult.MethodResultStatus.Success)

		Catch e As Exception
			Return New MethodResult("Error deleting child records for Identifying Tag", e)
		End Try

	End Function

	Private Function GetDeleteFilterArguments() As IdentifyingTag.FilterArguments

		Dim args As IdentifyingTag.FilterArguments = New FilterArguments
		' When EnforceDelete is set, ClearFilterParameters runs on the new filter before the
		' caller adds its own; otherwise the constructor's default DeletedDate parameter is left
		' in place.
		If Me.EnforceDelete Then args.ClearFilterParameters()
		Return args

	End Function

	Public Function DeleteRecordsByTagTypeId(ByVal value As Integer,
																  ByVal bBroadCastEvents As Boolean,
																  ByVal bIgnoreWarnings As Boolean) As IMethodResult

		Dim args As IdentifyingTag.FilterArguments = GetDeleteFilterArguments()
		' TagTypeId uses the default "=" operator, so every identifying tag of that type that the
		' filter matches is deleted.
		args.TagTypeId() = value

		Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)

	End Function

	Public Overrides Sub ReActivateRecord(value As Object)

		If "DeletedDate".Length = 0 Then Exit Sub

		' A separate instance does the open and the save, so this object's own row is left as it
		' is.
		Dim obj As New IdentifyingTag(mSysArgs, mDbTransaction)
		Dim ret As IMethodResult

		ret = obj.OpenRecord(value)

		If ret.Result <> IMethodResult.MethodResultStatus.Success Then
			Throw New ApplicationException(ret.ErrorMessage)
		End If

		' The date is taken before DeletedDate is cleared and is one minute earlier than the
		' stored deletion time; for example, a record deleted at 10:30 passes 10:29 to the child
		' reactivation.
		Dim originalDeletedDate As DateTime = obj.DeletedDate.AddMinutes(-1)
		' Setting EmptyDateValue also sets RecordIsDeleted False through the DeletedDate setter.
		obj.DeletedDate = Constants.EmptyDateValue

		' SaveRecord runs full validation, so a duplicate code or a stale timestamp stops the
		' reactivation with an ApplicationException.
		ret = obj.SaveRecord()

		If ret.Result <> IMethodResult.MethodResultStatus.Success Then
			Throw New ApplicationException(ret.ErrorMessage)
		End If

		ReActivateChildRecords(value, originalDeletedDate)

	End Sub

	''' <summary>
	''' Empty, so ReActivateRecord restores only the tag itself.
	''' </summary>
	Public Overrides Sub ReActivateChildRecords(value As Object,
																							 originalDeletedDate As DateTime)

	End Sub

	Public Overloads Function IdentifyingTags() As System.Linq.IQueryable(Of IdentifyingTag)

		' Passes a new FilterArguments, so only its default DeletedDate parameter filters the
		' rows.
		Return IdentifyingTags(New FilterArguments)

	End Function

	''' <summary>
	''' Loads every matching row into its own IdentifyingTag through OpenRecordByDataRow. The result
	''' is an in-memory array, so any LINQ applied to the returned IQueryable runs in memory, not as
	''' SQL.
	''' </summary>
	Private Overloads Function IdentifyingTags(ByVal filterArgs As IFilterArguments) As System.Linq.IQueryable(Of IdentifyingTag)

		Dim retList As List(Of IdentifyingTag) = New List(Of IdentifyingTag)
		Dim obj As IdentifyingTag

		Dim selectSql As String = "SELECT " &
			 " IdentifyingTagId, IdentifyingTagCode, IdentifyingTagDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, TagTypeId, PalletTypeFilter" &
			 " FROM [dbo].[IdentifyingTag]"
		Dim orderBySql As String = String.Empty

		Dim datTable As DataTable
		Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, orderBySql)
			datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
		End Using

		For Each dr As DataRow In datTable.Rows
			obj = New IdentifyingTag(mSysArgs, mDbTransaction)
			obj.OpenRecordByDataRow(dr)
			retList.Add(obj)
		Next

		Return retList.ToArray.AsQueryable

	End Function

	' This version should be used when intending to bind to the client UI
	Public Overrides Function ListAsDataTable() As DataTable
		Return ListAsDataTable(New FilterArguments)
	End Function

	' Return a datatable from the table.  
	Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable

		' Smart and web clients get the list from DalvaVanProvider, and none of the SQL below
		' is used.
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.SmartClient, ISystemArguments.ClientTypeIndex.WebClient
				Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me,
																				filterArgs)
			Case Else

		End Select

		Dim sSelectSql As String
		Dim sOrderBySql As String
		Dim sGroupBySql As String

		' Only an empty OptionalStringArgument is handled and any other value throws, so a new
		' list variant needs its own Case with its own SQL.
		Select Case filterArgs.OptionalStringArgument
			Case ""

				' Just use the LIST_SQL_ORDER_BY
				sSelectSql = LIST_SQL
				sOrderBySql = LIST_SQL_ORDER_BY
				sGroupBySql = ""

			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

		End Select

		' The WHERE text is built from the filter parameters and passed alongside the select,
		' order and group parts.
		Dim sWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

		Dim datTable As DataTable
		Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb,
																																	  mDbTransaction,
																																	filterArgs,
																																	sSelectSql,
																																	sWhere,
																																	sOrderBySql,
																																	sGroupBySql)
			datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)

		End Using

		Return datTable

	End Function

	Public Overrides Function FetchListForComboControl() As DataTable

		Return FetchListForComboControl(New FilterArguments)

	End Function

	Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable

		Dim sSelectSql As String
		Dim sOrderBySql As String
		Dim sGroupBySql As String

		Select Case filterArgs.OptionalStringArgument
			Case ""
				sGroupBySql = ""
				sOrderBySql = ""
				' Returns only two columns, ID and Code, sorted by code ascending, for binding to
				' a combo box.
				sSelectSql = "SELECT  [dbo].[IdentifyingTag].IdentifyingTagId As [ID], [dbo].[IdentifyingTag].IdentifyingTagCode AS [Code] FROM [dbo].[IdentifyingTag]"
				sOrderBySql = " ORDER BY [dbo].[IdentifyingTag].IdentifyingTagCode ASC"
			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select

		Dim sWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

		Return FetchListForComboControl(filterArgs, sSelectSql, sWhere, sOrderBySql, sGroupBySql)

	End Function

	Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable,
																							ByVal row As DataRow) As Boolean
		' Uniqueness is tested on the code alone; GetMappedFieldNames translates the name before
		' the in-memory check over the given table.
		Dim testFields As String() = New String() {"IdentifyingTagCode"}
		testFields = GetMappedFieldNames(testFields)
		Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, testFields)

	End Function

	Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object

		Dim orderBySql As String = String.Empty
		Return FetchList(filterArgs, orderBySql)

	End Function

	' This version should be used when intending to bind to the client UI
	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments,
																		ByVal orderBySql As String) As Object

		' Nothing is allowed and becomes a new FilterArguments carrying the default DeletedDate
		' parameter.
		If filterArgs Is Nothing Then filterArgs = New FilterArguments

		Dim sSelectSql As String
		Dim sGroupBySql As String

		Select Case filterArgs.OptionalStringArgument
			Case ""

				' The INNER JOIN to TagType drops any tag whose TagTypeId has no TagType row, and
				' TagType's own TagTypeId column is returned under that name.
				sSelectSql = "SELECT" &
																	  " [dbo].[IdentifyingTag].IdentifyingTagId AS [ID]" &
																	  ", [dbo].[IdentifyingTag].IdentifyingTagCode AS [Code]" &
																	  ", [dbo].[IdentifyingTag].IdentifyingTagDescription AS [Description]" &
																	  ", [dbo].[IdentifyingTag].DeletedDate AS [Deleted Date]" &
																	  ", [dbo].[IdentifyingTag].ConcurTimeStamp AS [Concur Time Stamp]" &
																	  ", [dbo].[TagType].TagTypeId" &
																	  ", [dbo].[TagType].TagTypeDescription AS [Tag Type]" &
																	  ", [dbo].[IdentifyingTag].PalletTypeFilter AS [Pallet Type Filter]" &
																	  " FROM [dbo].[IdentifyingTag] " &
																		" INNER JOIN dbo.[TagType] ON [dbo].[IdentifyingTag].[TagTypeId] = dbo.[TagType].[TagTypeId]"

				sGroupBySql = ""

			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

		End Select

		Dim sWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

		' The ordering comes only from the caller's orderBySql; the single-argument overload
		' passes an empty string.
		Return (FetchList(filterArgs,
															sSelectSql,
															sWhere,
															orderBySql,
															sGroupBySql))

	End Function

	Public Overrides Function FetchDataSet(ByVal fetchName As String, _
																		ByVal filterArgs As IFilterArguments) As System.Data.DataSet

		' Locally no fetch names are defined, so every call on this path throws, and only smart
		' and web clients can serve a data set, through the provider.
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.SmartClient, ISystemArguments.ClientTypeIndex.WebClient
				Return mSysArgs.DalvaVanProvider.FetchDataSet(Me,
																			fetchName,
																			filterArgs)
			Case Else
				Select Case fetchName
					Case Else
						Throw New SystemException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name)
				End Select
		End Select

	End Function

	Public Overloads Overrides Function PerformGenericOperation(ByVal methodName As String, _
															  ByVal szData As String, _
															  ByRef errmsg As String) As Boolean

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.SmartClient, ISystemArguments.ClientTypeIndex.WebClient
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me,
																methodName,
																szData,
																errmsg)
			Case Else
				' Locally no method names are handled: errmsg names the unsupported operation and
				' the call returns False.
				Select Case methodName
					Case Else
						errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType.Name
						Return False
				End Select
		End Select

	End Function

	Public Overloads Overrides Function PerformGenericOperation(ByVal fetchName As String, _
														   ByVal dsData As DataSet, _
														   ByRef errMsg As String) As Boolean

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.SmartClient, ISystemArguments.ClientTypeIndex.WebClient
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me,
																fetchName,
																dsData,
																errMsg)
			Case Else
				Select Case fetchName
					Case Else
						' As in the string overload, no fetch name is handled locally, so the
						' DataSet is never read on this path.
						errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name
						Return False
				End Select
		End Select

	End Function

	Public Overloads Function ListAsIdentifyingTags() As List(Of IdentifyingTag)

		' Passes Nothing instead of a new FilterArguments, so the default DeletedDate parameter
		' that the FilterArguments constructor adds is not part of this query, unlike in
		' IdentifyingTags().
		Return ListAsIdentifyingTags(Nothing)

	End Function

	''' <summary>
	''' Uses the same loading loop as IdentifyingTags, but returns the List itself.
	''' </summary>
	Private Overloads Function ListAsIdentifyingTags(ByVal filterArgs As IFilterArguments) As List(Of IdentifyingTag)

		Dim retList As List(Of IdentifyingTag) = New List(Of IdentifyingTag)()
		Dim obj As IdentifyingTag

		Dim sSelectSql As String = "SELECT " & _
			 " IdentifyingTagId, IdentifyingTagCode, IdentifyingTagDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, TagTypeId, PalletTypeFilter" & _
			 " FROM [dbo].[IdentifyingTag]"
		Dim sOrderBySql As String = String.Empty

		Dim datTable As DataTable
		Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb,
																	  mDbTransaction,
																	filterArgs,
																	sSelectSql,
																	sOrderBySql)

			datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)

		End Using

		For Each dr As DataRow In datTable.Rows
			obj = New IdentifyingTag(mSysArgs, mDbTransaction)
			obj.OpenRecordByDataRow(dr)
			retList.Add(obj)
		Next

		Return retList

	End Function

	Public Function ListAsIdentifyingTagsWithProperties(ByVal filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of IdentifyingTag)

		Dim retList As List(Of IdentifyingTag) = New List(Of IdentifyingTag)()
		Dim obj As IdentifyingTag

		Dim datTable As DataTable
		' FetchListWithProperties in the base class selects only the requested properties, and
		' each object is then built with OpenRecordByDataRow from that narrower row.
		datTable = MyBase.FetchListWithProperties(filterArgs, propertyList)

		For Each dr As DataRow In datTable.Rows
			obj = New IdentifyingTag(mSysArgs, mDbTransaction)
			obj.OpenRecordByDataRow(dr)
			retList.Add(obj)
		Next

		Return retList

	End Function

	Public Function IdentifyingTagsByDeletedDate(ByVal value As DateTime) As System.Linq.IQueryable(Of IdentifyingTag)

		Dim filterArgs As FilterArguments = New FilterArguments
		With filterArgs
			' The ">=" operator keeps rows whose DeletedDate is on or after the value; the other
			' ...ByDeletedDate methods build the same filter and differ only in the shape of the
			' result.
			.DeletedDate(">=") = value
		End With

		Return IdentifyingTags(filterArgs)

	End Function

	Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable

		Dim filterArgs As FilterArguments = New FilterArguments
		With filterArgs
			.DeletedDate(">=") = value
		End With

		Return ListAsDataTable(filterArgs)

	End Function

	Public Function ListAsIdentifyingTagsByDeletedDate(ByVal value As DateTime) As List(Of IdentifyingTag)

		Dim filterArgs As FilterArguments = New FilterArguments
		With filterArgs
			.DeletedDate(">=") = value
		End With

		Return ListAsIdentifyingTags(filterArgs)

	End Function

	Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable

		Dim filterArgs As FilterArguments = New FilterArguments
		With filterArgs
			.DeletedDate(">=") = value
		End With

		Return FetchListForComboControl(filterArgs)

	End Function

	Public Function IdentifyingTagsByTagTypeId(ByVal value As Integer, _
																ByVal deletedDate As DateTime) As System.Linq.IQueryable(Of IdentifyingTag)

		Dim filterArgs As FilterArguments = New FilterArguments
		With filterArgs
			' Both filters are set on one FilterArguments: DeletedDate on or after the given date,
			' and TagTypeId equal to the value. The other ...ByTagTypeId methods build the same
			' pair.
			.DeletedDate(">=") = deletedDate
			.TagTypeId() = value
		End With

		Return IdentifyingTags(filterArgs)

	End Function

	Public Function ListAsDataTableByTagTypeId(ByVal value As Integer, _
																ByVal deletedDate As DateTime) As DataTable

		Dim filterArgs As FilterArguments = New FilterArguments
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.TagTypeId() = value
		End With

		Return ListAsDataTable(filterArgs)

	End Function

	Public Function ListAsIdentifyingTagsByTagTypeId(ByVal value As Integer, _
																ByVal deletedDate As DateTime) As List(Of IdentifyingTag)

		Dim filterArgs As FilterArguments = New FilterArguments
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.TagTypeId() = value
		End With

		Return ListAsIdentifyingTags(filterArgs)

	End Function

	Public Function FetchListForComboControlByTagTypeId(ByVal value As Integer, _
																ByVal deletedDate As DateTime) As DataTable

		Dim filterArgs As FilterArguments = New FilterArguments
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.TagTypeId() = value
		End With

		Return FetchListForComboControl(filterArgs)

	End Function

	Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer

		Dim filterArgs As FilterArguments = New FilterArguments
		With filterArgs
			.DeletedDate(">=") = value
		End With

		Return RecordCount(filterArgs)

	End Function

	Public Function RecordCountByTagTypeId(ByVal value As Integer, _
																ByVal deletedDate As DateTime) As Integer

		Dim filterArgs As FilterArguments = New FilterArguments
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.TagTypeId() = value
		End With

		Return RecordCount(filterArgs)

	End Function

#End Region

#Region " Constructors "

	''' <summary>
	''' Each overload forwards to the matching base constructor, which supplies the mSysArgs and
	''' mDbTransaction used throughout the class.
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

	Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, _
					   ByVal transaction As System.Data.Common.DbTransaction)

		MyBase.New(sysArgs, transaction)

	End Sub

	Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments,
																	ByVal transaction As System.Data.Common.DbTransaction)

		' Runs the base setup first, then sets the name used in error messages and sets
		' UsesDeletedDate True for the base class.
		MyBase.NewCommon(sysArgs, transaction)

		ClassNameAsWords = ClassNameToText
		UsesDeletedDate = True

	End Sub

#End Region


	Public Overrides Function GetOpenRecordSelect() As String

		' The column list matches FieldNames.OpenRecordSelect and the selects in IdentifyingTags
		' and ListAsIdentifyingTags, and it must match the columns in mDataTableInit for loaded
		' rows to fill every property.
		Return "SELECT " &
			" IdentifyingTagId, IdentifyingTagCode, IdentifyingTagDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, TagTypeId, PalletTypeFilter" &
			" FROM [dbo].[IdentifyingTag]"

	End Function

	''' Get and Set Methods
	Public Overrides Property RecordData() As Generic.Dictionary(Of Object, Object)
		Get
			' Copies the current row into a dictionary keyed by column, the form the remote
			' provider path exchanges.
			Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
		End Get
		Set(ByVal value As Generic.Dictionary(Of Object, Object))
			' A missing row is created first so the dictionary values have a row to land in.
			If mDataRow Is Nothing Then Me.NewData()
			Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)

			' Set obvious system fields
			Me.OldId = Me.ID
			' ID 0 marks the record new, so the next SaveRecord inserts. For example, a dictionary
			' with IdentifyingTagId 12 gives OldId 12, mbIsNew False and an UPDATE on the next
			' save.
			mbIsNew = (CType(mDataRow("IdentifyingTagId"), Integer) = 0)

			' These record specific Deleted Date fields need to be set, as these are returned from a dictionary separately
			Me.RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)

		End Set
	End Property

	''' Table Information
	Protected Overrides Sub mDataTableInit()
		' Column order and defaults here feed every new row, and FieldNames.ToArray lists the same
		' eight columns in this order. The defaults are key 0, empty strings, DeletedDate
		' EmptyDateValue, TagTypeId 1 and PalletTypeFilter False; CreatedDateTime has none.
		mDataTable = New DataTable
		With mDataTable
			Dim col As System.Data.DataColumn

			' Add columns for each database column in which a value is to be inserted. 
			' Primary key should be first, if defined. AutoIncrement fields should be omitted.

			col = New System.Data.DataColumn("IdentifyingTagId", GetType(Integer)) With {.DefaultValue = 0}
			.Columns.Add(col)

			col = New System.Data.DataColumn("IdentifyingTagCode", GetType(String)) With {.DefaultValue = ""}
			.Columns.Add(col)

			col = New System.Data.DataColumn("IdentifyingTagDescription", GetType(String)) With {.DefaultValue = ""}
			.Columns.Add(col)

			col = New System.Data.DataColumn("DeletedDate", GetType(DateTime)) With {.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue}
			.Columns.Add(col)

			col = New System.Data.DataColumn("CreatedDateTime", GetType(DateTime))
			.Columns.Add(col)

			col = New System.Data.DataColumn("ConcurTimeStamp", GetType(System.Byte())) With {.DefaultValue = Nothing}
			.Columns.Add(col)

			col = New System.Data.DataColumn("TagTypeId", GetType(Integer)) With {.DefaultValue = 1}
			.Columns.Add(col)

			col = New System.Data.DataColumn("PalletTypeFilter", GetType(Boolean)) With {.DefaultValue = False}
			.Columns.Add(col)

		End With
	End Sub

	Public Function FetchListForComboByTagType(tagTypeId As TagType.TagTypeIndex,
																									Optional usePalletTypeFilter As Boolean = False) As DataTable

		' Both branches query through a new instance built with mSysArgs alone and fetch only
		' IdentifyingTagCode; with usePalletTypeFilter, the filter also requires PalletTypeFilter
		' True.
		If usePalletTypeFilter Then
			Dim obj1 As New IdentifyingTag(mSysArgs)
			Dim args1 As New IdentifyingTag.FilterArguments
			With args1
				.TagTypeId = tagTypeId
				.PalletTypeFilter = True
			End With
			Return obj1.FetchListWithProperties(args1, {"IdentifyingTagCode"})
		Else
			Dim obj As New IdentifyingTag(mSysArgs)
			Dim args As New IdentifyingTag.FilterArguments
			With args
				.TagTypeId = tagTypeId
			End With
			Return obj.FetchListWithProperties(args, {"IdentifyingTagCode"})
		End If

	End Function

	' Modified this routine quite a bit to cover dealing with relating Tags to either
	' Packaging Material or Product.
	Public Shared Function AddTagsToDataTable(sysArgs As Torvovia.Interfaces.ISystemArguments,
																						tagTypeId As TagType.TagTypeIndex,
																					 table As DataTable,
																					 relatedColumnName As String,
																			 Optional tran As System.Data.Common.DbTransaction = Nothing,
																			 Optional newColumnName As String = "Identifying Tags"
																				 ) As DataTable

		' Determine the sql we need to obtain the related tags from the database
		Dim dtTags As DataTable = Nothing
		' parentColumnId names the key column in dtTags that is matched against relatedColumnName
		' in the source table when codes are grouped. For example, a source row whose
		' relatedColumnName value is 5 receives, in the newColumnName column, the
		' IdentifyingTagCode values of the dtTags rows whose parent key is 5.
		Dim parentColumnId As String = String.Empty

		' The tag source depends on the tag type. Packaging tags come from the
		' vw_PackagingMaterialPackagingTags view keyed by PackagingMaterialId, and product tags
		' come from a query over ProductToIdentifyingTag keyed by ProductId. For any other
		' TagTypeIndex, dtTags stays Nothing and parentColumnId stays empty.
		Select Case tagTypeId
			Case TagType.TagTypeIndex.PackagingTag
				parentColumnId = "PackagingMaterialId"

				dtTags =
					New vw_PackagingMaterialPackagingTags(sysArgs, tran).ListAsDataTable(New vw_PackagingMaterialPackagingTags.FilterArguments())

			Case TagType.TagTypeIndex.ProductTag
				parentColumnId = "ProductId"
				' (1) Create a query object based on the link table between Product and Identifying Tag
				' (2) Use the query object to obtain a datatable containing Tags for each product
				' (3) Use the AddCsvColumnsToDataTableUsingGrouping method to bind the tags to the source table

				dtTags = RadQueryBuilderUtils.BuildQuery(New ProductToIdentifyingTag(sysArgs, tran)).
					Select(Of Product)("ProductId").
					Select(Of IdentifyingTag)("IdentifyingTagId", "IdentifyingTagCode").
					InnerJoin(Of ProductToIdentifyingTag)(New IdentifyingTag).
					InnerJoin(Of ProductToIdentifyingTag)(New Product).Execute()
		End Select

		' Add the tags to the source table
		Return Util.AddCsvColumnsToDataTableUsingGrouping(table, relatedColumnName, newColumnName, dtTags, parentColumnId, "IdentifyingTagCode")

	End Function

	''' <summary>
	''' Enforces that the tags in datatable "dtToFilter" are those whose IdentifyingTagId is present in the input collection "identifyingTagIds".
	''' It does this by filtering out rows in "dtToFilter" whoose tag is not present via a database call.
	''' </summary>
	Public Function FilterDataTableByIdentifyingTagIds(dtToFilter As DataTable, identifyingTagIds As List(Of Integer)) As DataTable
		Dim filterArgs As New IdentifyingTag.FilterArguments
		' One parameter carries the whole list of tag ids with the "=" operator, and
		' CreateWhereFromArrayList turns it into the WHERE text.
		filterArgs.AddParameter(IdentifyingTag.TABLE_NAME, "IdentifyingTagId", DbType.Int32, identifyingTagIds, "=")
		' Walks from tag to packaging material to pallet type through inner joins, so a tag with
		' no linked material or pallet type contributes no id.
		Dim selectSql As String = _
				 "
                        SELECT        
                                PalletType.PalletTypeID
                        FROM    
                                PackagingMaterialToPackagingTag INNER JOIN
                                IdentifyingTag ON PackagingMaterialToPackagingTag.IdentifyingTagId = IdentifyingTag.IdentifyingTagId INNER JOIN
                                PackagingMaterial ON PackagingMaterialToPackagingTag.PackagingMaterialId = PackagingMaterial.PackagingMaterialId INNER JOIN
                                PalletType ON PackagingMaterial.PackagingMaterialId = PalletType.PackagingMaterialId"
		Dim whereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs.FilterParameters)
		Dim dt As New DataTable
		Dim idsToKeep As New List(Of Integer)
		' Nothing is passed as the transaction, so this query runs outside mDbTransaction.
		Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(Me.SysArgs, Nothing, filterArgs, selectSql, whereSql, String.Empty, String.Empty)
			idsToKeep = (From dr In Torvovia.Core.Data.ExecuteDataTable(Me.SysArgs, dbCommand)
								Select dr.NzInt("PalletTypeId")).ToList()
		End Using

		'Determines if we need to remove any rows because the current tag is not selected
		If idsToKeep.Count > 0 Then
			'Determine the id to use
			Dim idColumn As String = "ID"
			' When the query finds no pallet types, the table is returned untouched. Otherwise
			' rows are matched by PalletTypeID when that column exists, and by ID when it does
			' not.
			If dtToFilter.Columns.Contains("PalletTypeID") Then
				idColumn = "PalletTypeID"
			End If

			'Remove any rows but the selected tags
			For rowCounter As Integer = dtToFilter.Rows.Count - 1 To 0 Step -1
				'Determine if the current row is to be kept
				If Not idsToKeep.Contains(dtToFilter.Rows(rowCounter).NzInt(idColumn)) Then
					' Walking from the last row down keeps RemoveAt from shifting rows not yet
					' visited. For example, with ids {3, 7} kept and rows 3, 5 and 7, only the row
					' with 5 is removed; the passed table itself is changed and returned.
					dtToFilter.Rows.RemoveAt(rowCounter)
				End If
			Next
		End If

		'Return the filtered table
		Return dtToFilter

	End Function

	''' <summary>
	''' Gets the Pallet Types that are linked to/associated with the Tag(s) specified.
	''' </summary>
	Public Function GetPalletTypeIdsByIdentifyingTagIds(identifyingTagIds As List(Of Integer)) As List(Of Integer)
		Dim filterArgs As New IdentifyingTag.FilterArguments
		filterArgs.AddParameter(IdentifyingTag.TABLE_NAME, "IdentifyingTagId", DbType.Int32, identifyingTagIds, "=")
		' Uses the same join path as FilterDataTableByIdentifyingTagIds. No DISTINCT is applied,
		' so a pallet type reached through two of the tags appears twice in the list.
		Dim selectSql As String = _
				 "
                        SELECT        
                                 PalletType.PalletTypeID
                        FROM     
                                 PackagingMaterialToPackagingTag INNER JOIN
                                 IdentifyingTag ON PackagingMaterialToPackagingTag.IdentifyingTagId = IdentifyingTag.IdentifyingTagId INNER JOIN
                                 PackagingMaterial ON PackagingMaterialToPackagingTag.PackagingMaterialId = PackagingMaterial.PackagingMaterialId INNER JOIN
                                 PalletType ON PackagingMaterial.PackagingMaterialId = PalletType.PackagingMaterialId"
		Dim whereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs.FilterParameters)
		Dim palletTypeIds As New DataTable()
		Dim retVal As New List(Of Integer)
		Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(Me.SysArgs, Nothing, filterArgs, selectSql, whereSql, String.Empty, String.Empty)
			retVal = (From dr In Torvovia.Core.Data.ExecuteDataTable(Me.SysArgs, dbCommand)
								Select dr.NzInt("PalletTypeId")).ToList()
		End Using
		Return retVal
	End Function

#Region " Filter Arguments "

	''' <summary>
	''' Each property reads or sets one filter parameter keyed by table and column. The optional
	''' operator defaults to "=", and getters return 0, an empty string, DateTime.MinValue, Nothing
	''' or False when the parameter is unset.
	''' </summary>
	Public Class FilterArguments
		Inherits Torvovia.Core.BaseFilterArguments

		Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(IdentifyingTag.TABLE_NAME, "IdentifyingTagId", 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(IdentifyingTag.TABLE_NAME, "IdentifyingTagId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property IdentifyingTagCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(IdentifyingTag.TABLE_NAME, "IdentifyingTagCode", "")
			End Get
			Set(ByVal value As String)
				' Code and description filters use AnsiString, not String, as their DbType.
				SetFilter(IdentifyingTag.TABLE_NAME, "IdentifyingTagCode", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Property IdentifyingTagDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(IdentifyingTag.TABLE_NAME, IdentifyingTag.DISPLAY_FIELDNAME, "")
			End Get
			Set(ByVal value As String)
				SetFilter(IdentifyingTag.TABLE_NAME, IdentifyingTag.DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
			Get
				Return Me.GetFilterValue(Of DateTime)(IdentifyingTag.TABLE_NAME, "DeletedDate", DateTime.MinValue)
			End Get
			Set(ByVal value As DateTime)
				SetFilter(IdentifyingTag.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Sets a from/to range on DeletedDate in one call through the base SetDateRange.
		''' </summary>
		Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
			SetDateRange(IdentifyingTag.TABLE_NAME, "DeletedDate", fromDate, toDate)
		End Sub

		Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
			Get
				Return Me.GetFilterValue(Of DateTime)(IdentifyingTag.TABLE_NAME, "CreatedDateTime", DateTime.MinValue)
			End Get
			Set(ByVal value As DateTime)
				SetFilter(IdentifyingTag.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
			End Set
		End Property

		Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
			SetDateRange(IdentifyingTag.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
		End Sub

		Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
			Get
				Return Me.GetFilterValue(Of Byte())(IdentifyingTag.TABLE_NAME, "ConcurTimeStamp", Nothing)
			End Get
			Set(ByVal value As Byte())
				SetFilter(IdentifyingTag.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
			End Set
		End Property

		Public Property TagTypeId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(IdentifyingTag.TABLE_NAME, "TagTypeId", 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(IdentifyingTag.TABLE_NAME, "TagTypeId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property PalletTypeFilter(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return Me.GetFilterValue(Of Boolean)(IdentifyingTag.TABLE_NAME, "PalletTypeFilter", False)
			End Get
			Set(ByVal value As Boolean)
				SetFilter(IdentifyingTag.TABLE_NAME, "PalletTypeFilter", DbType.Boolean, value, arithOperator)
			End Set
		End Property

		Public Sub New()
			' Every new FilterArguments starts with the base class's default DeletedDate
			' parameter, which the methods above inherit whenever they create a filter.
			MyBase.AddDefaultDeletedDateParameter(IdentifyingTag.TABLE_NAME, "DeletedDate")
		End Sub

	End Class

#End Region

#Region " Field Names "

	''' <summary>
	''' Id and IdentifyingTagId hold the same name, and ToArray lists IdentifyingTagId once, giving
	''' the eight names in the mDataTableInit order used by InitDataRow and GetFieldNames.
	''' </summary>
	Public Class FieldNames

		Public Const Id As String = "IdentifyingTagId"
		Public Const IdentifyingTagId As String = "IdentifyingTagId"
		Public Const IdentifyingTagCode As String = "IdentifyingTagCode"
		Public Const IdentifyingTagDescription As String = "IdentifyingTagDescription"
		Public Const DeletedDate As String = "DeletedDate"
		Public Const CreatedDateTime As String = "CreatedDateTime"
		Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
		Public Const TagTypeId As String = "TagTypeId"
		Public Const PalletTypeFilter As String = "PalletTypeFilter"
		''' <summary>
		''' Holds the same select as GetOpenRecordSelect, as a constant.
		''' </summary>
		Public Const OpenRecordSelect As String = "SELECT  IdentifyingTagId, IdentifyingTagCode, IdentifyingTagDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, TagTypeId, PalletTypeFilter FROM [dbo].[IdentifyingTag]"

		Public Shared Function ToArray() As String()
			Return New String() {IdentifyingTagId, IdentifyingTagCode, IdentifyingTagDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, TagTypeId, PalletTypeFilter}
		End Function

	End Class

#End Region

End Class
