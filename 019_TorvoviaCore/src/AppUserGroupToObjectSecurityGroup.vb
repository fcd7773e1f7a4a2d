' Maps one row of the [Core].[AppUserGroupToObjectSecurityGroup] link table onto a business
' object, pairing an AppUserGroupId with an ObjectSecurityGroupId; the field values live in
' mDataRow. Most operations branch on mSysArgs.ClientType. WindowsApp and WebServer clients hand
' the work to mSysArgs.DalvaVanProvider, while other client types build SQL here and run it
' through Data and mDb, passing mDbTransaction along. Reads and deletes describe their rows with a
' nested FilterArguments, which becomes the WHERE clause. A write goes through AddNew or
' OpenRecord, then the property setters, then SaveRecord, which validates, checks ConcurTimeStamp,
' runs an insert or update command and writes the returned key and timestamp back into the row.
' SaveCheckedListData adds and removes links in bulk from checked and unchecked id lists.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports System.Text
Imports Torvovia.Interfaces

<DataContract()>
Partial Public Class AppUserGroupToObjectSecurityGroup
	Inherits BaseBusinessClass
#Region "Class Constants"
	''' <summary>
	''' NewCommon copies this into ClassNameAsWords, so it becomes the readable name in messages
	''' such as DeleteRecord's Denied text.
	''' </summary>
	Public Const ClassNameToText As String = "App User Group To Object Security Group"
	''' <summary>
	''' Bracketed, schema-qualified name returned by TableName and used as the table key for every
	''' condition that FilterArguments sets.
	''' </summary>
	Public Const TABLE_NAME As String = "[Core].[AppUserGroupToObjectSecurityGroup]"
	''' <summary>
	''' Base query for the local path of ListAsDataTable. The two link columns get spaced aliases
	''' for display while the key keeps its column name. Data.CreateCommand receives this text, the
	''' WHERE built from the filter and LIST_SQL_ORDER_BY as separate pieces.
	''' </summary>
	Private Const LIST_SQL As String = "SELECT AppUserGroupToObjectSecurityGroupId, AppUserGroupId AS [App User Group Id], ObjectSecurityGroupId AS [Object Security Group Id] FROM [Core].[AppUserGroupToObjectSecurityGroup]"
	Private Const LIST_SQL_ORDER_BY As String = " ORDER BY AppUserGroupToObjectSecurityGroupId"
#End Region

	''' <summary>
	''' Translates a property name found in a filter expression into its column. Only the five
	''' listed names map, and the key property ID maps to AppUserGroupToObjectSecurityGroupId. Any
	''' other member, such as AppUserGroup or UniqueDescription, throws NotSupportedException, so a
	''' new property that should be usable in filters needs a case here.
	''' </summary>
	Public Shared Function GetPropertysFieldName(m As Reflection.MemberInfo) As String

		Select Case (m.Name)

			Case "ID"
				Return "AppUserGroupToObjectSecurityGroupId"

			Case "AppUserGroupId"
				Return "AppUserGroupId"

			Case "ObjectSecurityGroupId"
				Return "ObjectSecurityGroupId"

			Case "CreatedDateTime"
				Return "CreatedDateTime"

			Case "ConcurTimeStamp"
				Return "ConcurTimeStamp"

			Case Else
				Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
		End Select

	End Function

	''' <summary>
	''' When True, CreateInsertDbCommand wraps the insert in SET IDENTITY_INSERT ON/OFF and writes
	''' the current ID as the key instead of letting the database assign one. It is False unless a
	''' caller sets it.
	''' </summary>
	Public Property IdentityInsertOn As Boolean

	Public Overrides Function ToString() As String
		Return UniqueDescription
	End Function

	''' <summary>
	''' Produces "user group, security group" from the two related records' own descriptions.
	''' Reading it goes through the AppUserGroup and ObjectSecurityGroup properties, which may open
	''' records from the database and throw ApplicationException if either id cannot be opened.
	''' </summary>
	Public Overrides ReadOnly Property UniqueDescription As String
		Get
			Dim sbDesc As New StringBuilder()

			' The builder is still empty at this point, so no separator is written before the
			' first description.
			If sbDesc.Length > 0 Then
				sbDesc.Append(", ")
			End If
			sbDesc.Append(Me.AppUserGroup.UniqueDescription)


			' Text is present by now, so ", " always separates the two descriptions.
			If sbDesc.Length > 0 Then
				sbDesc.Append(", ")
			End If
			sbDesc.Append(Me.ObjectSecurityGroup.UniqueDescription)

			Return sbDesc.ToString
		End Get
	End Property

	''' <summary>
	''' No find column is named for this link table. Lookups by value use the key column given by
	''' ValueMember and PrimaryKeyFieldName.
	''' </summary>
	Public Overrides ReadOnly Property FindMember As String
		Get
			Return ""
		End Get
	End Property

	Public Overrides ReadOnly Property PrimaryKeyFieldName As String
		Get
			Return "AppUserGroupToObjectSecurityGroupId"
		End Get
	End Property

	Public Overrides ReadOnly Property ValueMember As String
		Get
			Return "AppUserGroupToObjectSecurityGroupId"
		End Get
	End Property

	''' <summary>
	''' No display column is named here. The readable group names come from the joins in
	''' FetchListForComboControl and FetchList instead.
	''' </summary>
	Public Overrides ReadOnly Property DisplayMember As String
		Get
			Return ""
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

#Region " Table Fields Definitions "

	''' <summary>
	''' Reads the key from mDataRow and gives 0 for DBNull; a new row also reads 0 because
	''' mDataTableInit sets that default. Setting Nothing or DBNull stores DBNull, which then reads
	''' back as 0. Other members treat 0 as "no key": OpenRecord and DeleteRecord deny it, and the
	''' RecordData setter marks the record as new.
	''' </summary>
	Public Overrides Property ID As Object
		Get
			If IsDBNull(mDataRow("AppUserGroupToObjectSecurityGroupId")) Then
				Return 0
			Else
				Return mDataRow("AppUserGroupToObjectSecurityGroupId")
			End If
		End Get
		Set(Value As Object)
			If Value Is Nothing OrElse IsDBNull(Value) Then
				mDataRow("AppUserGroupToObjectSecurityGroupId") = DBNull.Value
			Else
				mDataRow("AppUserGroupToObjectSecurityGroupId") = Value
			End If
		End Set
	End Property

	''' <summary>
	''' Read and written straight through mDataRow. A fresh row holds the column default 0, which
	''' ValidateRecord reports as "User Group must be specified." on save.
	''' </summary>
	<DisplayName("User Group")>
	<UIHint("DDLAppUserGroups")>
	<Required(ErrorMessage:="User Group is required")>
	Public Property AppUserGroupId As Integer
		Get
			Return mDataRow("AppUserGroupId")
		End Get
		Set(Value As Integer)
			mDataRow("AppUserGroupId") = Value
		End Set
	End Property

	''' <summary>
	''' Lazily created cache for the related AppUserGroup, reused across reads. It is built with
	''' this object's mSysArgs and mDbTransaction, so its lookups use the same transaction.
	''' </summary>
	Private mAppUserGroup As AppUserGroup
	''' <summary>
	''' Keeps the cached object in step with AppUserGroupId. When the cached ID differs, an id of -1
	''' resets it to a blank new record and any other id reopens it from the database. For example,
	''' after AppUserGroupId changes from 5 to 8, the next read calls OpenRecord(8), while a further
	''' read with the id still 8 makes no call.
	''' </summary>
	Public ReadOnly Property AppUserGroup As AppUserGroup
		Get
			If mAppUserGroup Is Nothing Then
				mAppUserGroup = New AppUserGroup(mSysArgs, mDbTransaction)
				mAppUserGroup.AddNew()
			End If

			With (mAppUserGroup)

				If CInt(.ID) <> AppUserGroupId Then
					If AppUserGroupId = -1 Then
						.AddNew()
					Else
						Dim rm As IMethodResult
						rm = .OpenRecord(AppUserGroupId)
						' On a failed open the cache is cleared before throwing, so the next read
						' builds a new object instead of reusing this one.
						If rm.Result <> IMethodResult.MethodResultStatus.OK Then
							mAppUserGroup = Nothing
							Throw New ApplicationException("Unable to open Torvovia.Core.AppUserGroup record. " + rm.ErrorMessage)
						End If
					End If
				End If

			End With

			Return mAppUserGroup
		End Get
	End Property

	<DisplayName("Security Group")>
	<UIHint("DDLObjectSecurityGroups")>
	<Required(ErrorMessage:="Security Group is required")>
	Public Property ObjectSecurityGroupId As Integer
		Get
			Return mDataRow("ObjectSecurityGroupId")
		End Get
		Set(Value As Integer)
			mDataRow("ObjectSecurityGroupId") = Value
		End Set
	End Property

	Private mObjectSecurityGroup As ObjectSecurityGroup
	''' <summary>
	''' Works like AppUserGroup: it is keyed by ObjectSecurityGroupId, -1 gives a blank record, any
	''' other differing id reopens the record, and a failed open clears the cache and throws.
	''' </summary>
	Public ReadOnly Property ObjectSecurityGroup As ObjectSecurityGroup
		Get
			If mObjectSecurityGroup Is Nothing Then
				mObjectSecurityGroup = New ObjectSecurityGroup(mSysArgs, mDbTransaction)
				mObjectSecurityGroup.AddNew()
			End If

			With (mObjectSecurityGroup)

				If CInt(.ID) <> ObjectSecurityGroupId Then
					If ObjectSecurityGroupId = -1 Then
						.AddNew()
					Else
						Dim rm As IMethodResult
						rm = .OpenRecord(ObjectSecurityGroupId)
						If rm.Result <> IMethodResult.MethodResultStatus.OK Then
							mObjectSecurityGroup = Nothing
							Throw New ApplicationException("Unable to open Torvovia.Core.ObjectSecurityGroup record. " + rm.ErrorMessage)
						End If
					End If
				End If

			End With

			Return mObjectSecurityGroup
		End Get
	End Property

	''' <summary>
	''' Read-only on this object; AddNew stamps it with the local clock. CreateInsertDbCommand does
	''' not include this column, so that value is not sent on insert. DBNull reads back as Nothing,
	''' which for a DateTime is DateTime.MinValue.
	''' </summary>
	<DisplayName("Created Date Time")>
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public ReadOnly Property CreatedDateTime As DateTime
		Get
			If IsDBNull(mDataRow("CreatedDateTime")) Then
				Return Nothing
			Else
				Return mDataRow("CreatedDateTime")
			End If
		End Get
	End Property

	''' <summary>
	''' Row version used for optimistic concurrency. IsTimeStampCurrent compares it before saving,
	''' the update command only changes a row whose stored value still equals it, and SaveRecord
	''' replaces it with the value the database returns. DBNull reads back as Nothing.
	''' </summary>
	<DisplayName("Concur Time Stamp")>
	<UIHint("HiddenInput")>
	Public Overrides Property ConcurTimeStamp As Global.System.Byte()
		Get
			If IsDBNull(mDataRow("ConcurTimeStamp")) Then
				Return Nothing
			Else
				Return mDataRow("ConcurTimeStamp")
			End If
		End Get
		Set(Value As Global.System.Byte())
			mDataRow("ConcurTimeStamp") = Value
		End Set
	End Property
#End Region

	''' <summary>
	''' Resets the object to an unsaved record. mbIsNew makes SaveRecord insert, OldId 0 records
	''' that no stored key exists yet, and mDataRow is replaced by a row from CreateDataRow,
	''' dropping every earlier value.
	''' </summary>
	Public Overrides Sub AddNew()
		mbIsNew = True
		OldId = 0
		RecordIsDeleted = False

		' Init public data fields to defaults
		mDataRow = CreateDataRow()
		mDataRow("CreatedDateTime") = Date.Now
	End Sub

	''' <summary>
	''' Turns the loaded record into an unsaved copy. The key becomes 0 and mbIsNew True while both
	''' group ids stay, so the next SaveRecord inserts. The uniqueness check in
	''' ValidateRecordUsingDatabase then finds the original row with the same pair and rejects the
	''' save, unless an id is changed first or SkipDbUniquesness is set.
	''' </summary>
	Public Overrides Sub Clone()
		mbIsNew = True
		OldId = 0

		mDataRow("AppUserGroupToObjectSecurityGroupId") = 0

	End Sub

	Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
		Return MyBase.RecordExists(filterArgs)
	End Function

	''' <summary>
	''' DBNull returns False without a query. Any other value becomes an Id filter, so 0 is queried
	''' like any other key.
	''' </summary>
	Public Overrides Function RecordExists(Value As Object) As Boolean
		If IsDBNull(Value) Then Return False
		Dim filterArgs = New FilterArguments
		With (filterArgs)
			.ClearFilterParameters()
			.Id = Value
			Return RecordExists(filterArgs)
		End With
	End Function

	Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
		Dim BlankDataRow As DataRow
		' A separate instance is created only to borrow a blank row from its mDataTable. The base
		' InitDataRow uses that row together with FieldNames.ToArray() to set up the given row.
		BlankDataRow = New AppUserGroupToObjectSecurityGroup(mSysArgs, mDbTransaction).mDataTable.NewRow

		MyBase.InitDataRow(dataRow, BlankDataRow, FieldNames.ToArray())
	End Sub

	Public Function GetIdByCode(value As String) As Integer
		Return (MyBase.GetIdByCode(Of Integer)(value))
	End Function

	Public Overrides Function GetFieldNames() As String()
		Return (FieldNames.ToArray())
	End Function

	''' <summary>
	''' CInt(value) = 0 is refused with Denied before any query, so an unsaved record cannot be
	''' opened. Nothing converts to 0 as well and gets the same result, while a non-numeric string
	''' makes CInt throw.
	''' </summary>
	Public Overrides Function OpenRecord(value As Object) As IMethodResult
		If CInt(value) = 0 Then
			Return (New MethodResult(IMethodResult.MethodResultStatus.Denied, "Unable to open record where Id has not been specified."))
		Else
			Dim filterArgs = New FilterArguments
			With (filterArgs)
				.ClearFilterParameters()
				.Id = value
				Return OpenRecordByFilterArguments(filterArgs)
			End With
		End If
	End Function

	Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
		Return MyBase.OpenRecordByFilterArguments(filterArgs)
	End Function

	''' <summary>
	''' Opens by the group pair rather than by the key. The pair is what ValidateRecordUsingDatabase
	''' keeps unique across rows.
	''' </summary>
	Public Function OpenRecordByAppUserGroupIdObjectSecurityGroupId(appUserGroupId As Integer, objectSecurityGroupId As Integer) As IMethodResult
		Dim filterArgs = New FilterArguments
		With (filterArgs)
			.ClearFilterParameters()
			.AppUserGroupId = appUserGroupId
			.ObjectSecurityGroupId = objectSecurityGroupId
			Return OpenRecordByFilterArguments(filterArgs)
		End With
	End Function

	Public Function RecordExistsForAppUserGroupIdObjectSecurityGroupId(appUserGroupId As Integer, objectSecurityGroupId As Integer) As Boolean
		Dim filterArgs = New FilterArguments
		With (filterArgs)
			.ClearFilterParameters()
			.AppUserGroupId = appUserGroupId
			.ObjectSecurityGroupId = objectSecurityGroupId
			Return RecordExists(filterArgs)
		End With
	End Function
	Public Overrides Function SaveRecord() As IMethodResult
		Return MyBase.SaveRecord()
	End Function

	''' <summary>
	''' The Add or Update action is fixed from mbIsNew before saving, because a successful save sets
	''' mbIsNew to False while the audit and broadcast still have to report an add.
	''' </summary>
	Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
		Dim SoftAction As IObjectEvents.zalbeRexAction
		Dim vme As List(Of IValidateRecordResult)
		Dim mrWrk As New MethodResult

		If mbIsNew Then
			SoftAction = IObjectEvents.zalbeRexAction.Add
		Else
			SoftAction = IObjectEvents.zalbeRexAction.Update
		End If

		' WindowsApp and WebServer clients hand the whole save to DalvaVanProvider, with
		' mrDEB.ErrorMessage passed for its message. That path skips the local validation, change
		' check and audit, and broadcasts only when the provider reports success.
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WindowsApp, ISystemArguments.ClientTypeIndex.WebServer
				Dim mrDEB As New MethodResult
				If mSysArgs.DalvaVanProvider.SaveRecordData(Me, mrDEB.ErrorMessage) Then
					If broadCastEvents Then
						Broadcast(SoftAction, ID)
					End If

					mrDEB.Result = IMethodResult.MethodResultStatus.OK
				Else
					mrDEB.Result = IMethodResult.MethodResultStatus.Failed
				End If
				Return (mrDEB)

			Case Else
				' Cleared first so that ReOpenRequired reports only the outcome of this save.
				ReOpenRequired = False

				' Field checks and database checks (duplicate pair and stale timestamp) are
				' gathered into one list. Any entry stops the save before SQL is built and is
				' returned inside the MethodResult.
				vme = ValidateRecord()
				ValidateRecordUsingDatabase(vme)

				If vme.Count > 0 Then
					Return New MethodResult(vme)
				End If

				Dim dbc As System.Data.Common.DbCommand

				' Check if any Data Changed
				If HasChanges = False Then
					' An unchanged record returns OK without touching the database. No audit or
					' broadcast happens and the timestamp is not refreshed.
					Return New MethodResult(IMethodResult.MethodResultStatus.OK)
				End If

				Try

					dbc = SaveRecordDbCommandCreate(mDb, mbIsNew)
					' On an update, zero affected rows means the WHERE on key and ConcurTimeStamp
					' found no match, so the row was changed or removed after validation.
					' ReOpenRequired tells the caller to reload before trying again.
					If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbc) = 0 Then
						ReOpenRequired = True      ' record has been changed during save
						Return New MethodResult(IMethodResult.MethodResultStatus.ZeroRecordsAffected)
					End If

					If mbIsNew Then
						' On an insert, ReturnId carries the new key: SCOPE_IDENTITY(), or the
						' explicit ID when IdentityInsertOn is set. The timestamp is then
						' refreshed from the output parameter so the next update matches the
						' stored row.
						mDataRow("AppUserGroupToObjectSecurityGroupId") = CInt(mDb.GetParameterValue(dbc, "ReturnId"))
					End If
					mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(dbc, "ConcurTimeStamp")

					' save the audit file
					SaveRecordAudit(SoftAction)

					' AcceptChanges comes after SaveRecordAudit, so the audit runs while the row
					' still holds its unaccepted changes. Afterwards HasChanges starts from the
					' saved state.
					mDataRow.AcceptChanges()

					If broadCastEvents Then
						Broadcast(SoftAction, ID)
					End If

					' OldId takes the saved key because CreateUpdateDbCommand filters on OldId
					' rather than ID. Together with mbIsNew = False, this makes the next
					' SaveRecord an update of this row.
					OldId = ID
					mbIsNew = False
					mrWrk.Result = IMethodResult.MethodResultStatus.OK
				Catch ex As Exception
					' Exceptions from building or running the command, from the audit or from the
					' broadcast are returned in the MethodResult instead of being thrown.
					mrWrk = New MethodResult("Error Saving App User Group To Object Security Group", ex)
				End Try

				Return (mrWrk)

		End Select

	End Function

	''' <summary>
	''' Brings the links for one parent in line with a checked list. parentObjectTypeName says which
	''' side parentId is on, and every checked or unchecked value is the id on the other side. For
	''' example, with "AppUserGroup", parentId 3, checked {7} and unchecked {9}, the pair (3,7) is
	''' inserted if missing and rows for (3,9) are deleted. Each insert reuses this instance,
	''' replacing whatever record it held.
	''' </summary>
	Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
		
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WindowsApp, ISystemArguments.ClientTypeIndex.WebServer
				Dim mrDEB As New MethodResult
				If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, mrDEB.ErrorMessage) Then
					mrDEB.Result = IMethodResult.MethodResultStatus.OK
				Else
					mrDEB.Result = IMethodResult.MethodResultStatus.Failed
				End If
				Return (mrDEB)

			Case Else
				Dim iParentId As Integer = parentId
				Dim iId As Integer
				Dim filterArgs = New FilterArguments

				' Add any checked values
				For i As Integer = 0 To checkedValues.Length - 1
					iId = CInt(checkedValues(i))

					' Check if record exists
					With filterArgs
						.ClearFilterParameters()

						' Any other parentObjectTypeName adds no id condition after
						' ClearFilterParameters.
						Select Case parentObjectTypeName
							Case "AppUserGroup"
								.AppUserGroupId = iParentId
								.ObjectSecurityGroupId = iId
							Case "ObjectSecurityGroup"
								.ObjectSecurityGroupId = iParentId
								.AppUserGroupId = iId

						End Select


					End With
					If RecordExists(filterArgs) = False Then

						' Not found - add it
						AddNew()
						' The new row copies its ids back out of the filter, so the pair saved is
						' exactly the pair just tested. SaveRecord(False) runs full validation but
						' broadcasts nothing.
						With filterArgs
							AppUserGroupId = .AppUserGroupId
							ObjectSecurityGroupId = .ObjectSecurityGroupId
						End With
						Dim mr = SaveRecord(False)
						If mr.Result <> IMethodResult.MethodResultStatus.OK Then
							' The first failed save returns at once, and inserts already made in
							' this loop are not undone here.
							Return mr
						End If

					End If

				Next

				' Delete any unchecked links
				For i As Integer = 0 To unCheckedValues.Length - 1
					iId = CInt(unCheckedValues(i))

					' Check if record exists
					With filterArgs
						.ClearFilterParameters()

						Select Case parentObjectTypeName
							Case "AppUserGroup"
								.AppUserGroupId = iParentId
								.ObjectSecurityGroupId = iId
							Case "ObjectSecurityGroup"
								.ObjectSecurityGroupId = iParentId
								.AppUserGroupId = iId

						End Select

					End With


					If RecordExists(filterArgs) Then
						' found - delete it
						EnforceDelete = True
						' EnforceDelete is set on this instance before the delete and stays set
						' afterwards. The delete runs by the pair's filter with broadcasting off
						' and ignoreWarnings True.
						Dim dmr = DeleteRecordsByFilterArguments(filterArgs, False, True)
						If dmr.Result <> IMethodResult.MethodResultStatus.OK Then
							Return dmr
						End If

					End If

				Next

				' Reached only when every insert and delete returned OK. Empty arrays reach it
				' with no database work.
				Return (New MethodResult(IMethodResult.MethodResultStatus.OK))

		End Select


	End Function

	Public Overrides ReadOnly Property HasChanges() As Boolean
		Get
			Return (MyBase.HasChanges())
		End Get
	End Property

	''' <summary>
	''' Chooses insert or update from mbIsNew, while the parameters added afterwards follow
	''' bIsInsert. SaveRecord passes mbIsNew as bIsInsert, so on that path the two agree.
	''' </summary>
	Protected Overrides Function SaveRecordDbCommandCreate(ByRef MyDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, bIsInsert As Boolean) As System.Data.Common.DbCommand
		Dim sbWrk As New StringBuilder
		Dim dbc As System.Data.Common.DbCommand = Nothing

		If mbIsNew Then
			dbc = CreateInsertDbCommand(MyDb)
		Else
			dbc = CreateUpdateDbCommand(MyDb)
		End If

		SaveRecordDbCommandCreateAddParameters(MyDb, dbc, bIsInsert)
		Return dbc

	End Function

	Protected Overrides Function CreateInsertDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
		Dim dbc As DbCommand
		Dim sql As New StringBuilder

		If IdentityInsertOn Then
			sql.AppendLine("SET IDENTITY_INSERT [Core].[AppUserGroupToObjectSecurityGroup] ON;")
		End If
		sql.Append("INSERT INTO [Core].[AppUserGroupToObjectSecurityGroup](")
		If IdentityInsertOn Then
			sql.Append("AppUserGroupToObjectSecurityGroupId,")
		End If

		sql.Append("AppUserGroupId")
		sql.Append(", ObjectSecurityGroupId")
		sql.Append(") VALUES(")
		If IdentityInsertOn Then
			sql.Append(" @WhereId,")
		End If

		sql.Append(" @AppUserGroupId")
		sql.Append(", @ObjectSecurityGroupId")
		If IdentityInsertOn Then
			' With an explicit key, the read-back goes through @WhereId instead of
			' SCOPE_IDENTITY(), and IDENTITY_INSERT is switched off again within the same batch.
			sql.Append("); SELECT @ReturnId = @WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[AppUserGroupToObjectSecurityGroup] WHERE AppUserGroupToObjectSecurityGroupId= @WhereId")
			sql.AppendLine(" ; SET IDENTITY_INSERT [Core].[AppUserGroupToObjectSecurityGroup] OFF;")
		Else
			sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[AppUserGroupToObjectSecurityGroup] WHERE AppUserGroupToObjectSecurityGroupId= SCOPE_IDENTITY()")
		End If

		dbc = myDb.GetSqlStringCommand(sql.ToString)

		If IdentityInsertOn Then
			' @WhereId is bound only when the key is written explicitly. Its value is the current
			' ID, so ID must hold the wanted key before saving.
			myDb.AddInParameter(dbc, "@WhereId", DbType.Int32, ID)
		End If


		Return dbc

	End Function

	''' <summary>
	''' The update matches on OldId, the key as last loaded or saved, and on the timestamp the
	''' object was read with. If another save changed the row in between, no row changes and
	''' SaveRecord reports ZeroRecordsAffected. The SET list comes from SaveRecordUpdateSQLGet in
	''' the base class, and the trailing SELECT returns the stored timestamp.
	''' </summary>
	Protected Overrides Function CreateUpdateDbCommand(MyDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
		Dim dbc As DbCommand
		Dim sql As New StringBuilder

		sql.Append("UPDATE [Core].[AppUserGroupToObjectSecurityGroup] SET ")
		sql.Append(SaveRecordUpdateSQLGet())
		sql.Append(" WHERE AppUserGroupToObjectSecurityGroupId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
		sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[AppUserGroupToObjectSecurityGroup] WHERE AppUserGroupToObjectSecurityGroupId=@WhereId")


		dbc = MyDb.GetSqlStringCommand(sql.ToString)
		MyDb.AddInParameter(dbc, "WhereId", DbType.Int32, OldId)

		sql = Nothing

		Return dbc

	End Function

	Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef MyDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, MyDbCommand As Common.DbCommand, bIsInsert As Boolean)
		MyDb.AddInParameter(MyDbCommand, "AppUserGroupId", DbType.Int32, AppUserGroupId)
		MyDb.AddInParameter(MyDbCommand, "ObjectSecurityGroupId", DbType.Int32, ObjectSecurityGroupId)

		Dim p = CType(MyDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
		If bIsInsert Then
			p.Direction = ParameterDirection.Output
		Else
			p.Direction = ParameterDirection.InputOutput
			p.Value = ConcurTimeStamp
		End If

		MyDb.AddOutParameter(MyDbCommand, "ReturnId", DbType.Int32, 4)
	End Sub

	''' <summary>
	''' Only zero ids are rejected here, and both errors can come back together. No check is made
	''' here that the ids refer to existing groups.
	''' </summary>
	Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
		Dim errors As New List(Of IValidateRecordResult)

		If AppUserGroupId = 0 Then
			errors.Add(New ValidateRecordResult("AppUserGroupId", "User Group must be specified."))
		End If
		If ObjectSecurityGroupId = 0 Then
			errors.Add(New ValidateRecordResult("ObjectSecurityGroupId", "Security Group must be specified."))
		End If
		Return (errors)
	End Function

	''' <summary>
	''' Counts other rows with the same pair, leaving this record out through Id &lt;&gt; ID; for a
	''' new record ID is 0, so any stored row with the pair counts. Example: saving (3,7) as id 12
	''' while row 15 holds (3,7) gives a tally of 1 and "Record already exists.". The count is
	''' skipped only when SkipDbUniquesness is set and the record is new, while the timestamp check
	''' in this method runs every time.
	''' </summary>
	Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
		Dim filterArgs As FilterArguments
		Dim sql As String

		If SkipDbUniquesness And IsNew Then
			' Uniquess checks are not required for this save
		Else
			filterArgs = New FilterArguments
			filterArgs.AppUserGroupId = AppUserGroupId
			filterArgs.ObjectSecurityGroupId = ObjectSecurityGroupId
			filterArgs.Id("<>") = ID
			sql = "SELECT COUNT(AppUserGroupToObjectSecurityGroupId) AS Tally FROM [Core].[AppUserGroupToObjectSecurityGroup] "

			Dim iTally As Integer
			' Data.CreateCommand attaches the filter's three conditions to the COUNT query, inside
			' mDbTransaction.
			Using cmd = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql)
				iTally = Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, cmd, 0)
			End Using

			If iTally > 0 Then
				errors.Add(New ValidateRecordResult("AppUserGroupToObjectSecurityGroupId", "Record already exists."))
			End If
		End If

		If IsTimeStampCurrent() = False Then
			errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
		End If

	End Sub

	''' <summary>
	''' Filters on both the key and the in-memory timestamp, and leaves it to the base overload to
	''' decide whether the stored row still matches.
	''' </summary>
	Public Overrides Function IsTimeStampCurrent() As Boolean
		Dim filterArgs = New AppUserGroupToObjectSecurityGroup.FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.Id = ID
			.ConcurTimeStamp = ConcurTimeStamp
			Return IsTimeStampCurrent(filterArgs)
		End With
	End Function

	Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
		Const SoftAction As IObjectEvents.zalbeRexAction = IObjectEvents.zalbeRexAction.Delete

		' value.Equals(0) matches only a boxed Integer 0. A zero of another type, such as a Long
		' or the string "0", passes here and is then denied by OpenRecord's CInt test.
		If value.Equals(0) Then
			Return (New MethodResult(IMethodResult.MethodResultStatus.Denied, "Unable to delete " + ClassNameAsWords + " & record where AppUserGroupToObjectSecurityGroupId has not been specified."))
		End If

		Select Case mSysArgs.ClientType
			' Remote clients hand the delete to DalvaVanProvider together with ignoreWarnings and
			' EnforceDelete, and broadcast only when it succeeds.
			Case ISystemArguments.ClientTypeIndex.WindowsApp, ISystemArguments.ClientTypeIndex.WebServer
				Dim mrDEB As New MethodResult
				If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, mrDEB.ErrorMessage) Then
					If broadCastEvents Then
						Broadcast(SoftAction, value)
					End If

					mrDEB.Result = IMethodResult.MethodResultStatus.OK
				Else
					mrDEB.Result = IMethodResult.MethodResultStatus.Failed
				End If
				Return (mrDEB)

			Case Else
				Try

					' Opening first loads the record into this instance. A key that cannot be
					' opened returns OpenRecord's result, and nothing is deleted.
					Dim wrk = OpenRecord(value)
					If wrk.Result <> IMethodResult.MethodResultStatus.OK Then
						Return (wrk)
					End If

					' True is passed for ignoreWarnings, so warnings never block this step,
					' whatever the caller's ignoreWarnings argument.
					Dim wrkOK = DeleteRecordOK(value, True)
					If wrkOK.Result <> IMethodResult.MethodResultStatus.OK Then
						Return (wrkOK)
					End If

					Dim wrkChildren = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
					If wrkOK.Result <> IMethodResult.MethodResultStatus.OK Then
						Return (wrkChildren)
					End If

					' Must Be OK to Proceed with Delete
					Dim filterArgs = New FilterArguments
					With (filterArgs)
						.ClearFilterParameters()
						.Id = value
						' CreateDeleteDbCommand builds the DELETE from the Id filter, and it runs
						' inside mDbTransaction.
						Using dbc = CreateDeleteDbCommand(filterArgs)
							Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbc)
						End Using
					End With

					' RecordIsDeleted is set before the audit is written, and any broadcast
					' reports the deleted key.
					RecordIsDeleted = True
					DeleteRecordAudit()

					If broadCastEvents Then
						Broadcast(SoftAction, value)
					End If

					Return (New MethodResult(IMethodResult.MethodResultStatus.OK))

				Catch ex As Exception
					' SQL errors with this Number get the foreign-key message. All exceptions
					' are returned in the result, not thrown.
					If TypeOf ex Is SqlClient.SqlException AndAlso DirectCast(ex, SqlClient.SqlException).Number = 547 Then
						Return (New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex))
					Else
						Return (New MethodResult("Error Deleting 'App User Group To Object Security Group' Record: " & ex.Message, ex))
					End If
				End Try

		End Select

	End Function

	''' <summary>
	''' On the local path the messages are checked in order: error first, then ignoreWarnings, then
	''' warning. This method writes neither message itself, so they hold whatever the new
	''' MethodResult starts with.
	''' </summary>
	Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
		Dim mr As New MethodResult(IMethodResult.MethodResultStatus.Denied)

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WindowsApp, ISystemArguments.ClientTypeIndex.WebServer
				If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, mr.ErrorMessage, mr.WarningMessage, ignoreWarnings) Then
					mr.Result = IMethodResult.MethodResultStatus.OK
				Else
					mr.Result = IMethodResult.MethodResultStatus.Denied
				End If
				Return (mr)

			Case Else
				If Len(mr.ErrorMessage) > 0 Then	' return if a fatal error
					Return (mr)
				End If

				If ignoreWarnings Then
					' ignore warnings if the record was restored via UNDO delete
					Return (New MethodResult(IMethodResult.MethodResultStatus.OK))
				End If

				If Len(mr.WarningMessage) > 0 Then
					Return (mr)
				End If

				mr.Result = IMethodResult.MethodResultStatus.OK
				Return (mr)

		End Select


	End Function

	Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
		' The base overload receives a fresh instance built from mSysArgs only, without
		' mDbTransaction.
		Return (DeleteRecordsByIds(New AppUserGroupToObjectSecurityGroup(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete))
	End Function

	''' <summary>
	''' An empty FilterArguments carries no conditions, so the delete is not limited to any key or
	''' pair. It neither broadcasts nor ignores warnings.
	''' </summary>
	Public Overrides Function DeleteAllRecords() As IMethodResult
		Dim filterArgs = New FilterArguments
		Return (DeleteRecordsByFilterArguments(filterArgs, False, False))
	End Function

	''' <summary>
	''' Returns OK without any database work; this link table deletes no child rows.
	''' </summary>
	Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
		Try

			Return (New MethodResult(IMethodResult.MethodResultStatus.OK))
		Catch ex As Exception
			Return (New MethodResult("Error deleting child records for App User Group To Object Security Group", ex))
		End Try

	End Function

	''' <summary>
	''' Deletes by a single equality filter on one side of the link, using the same filter path as
	''' DeleteAllRecords.
	''' </summary>
	Public Function DeleteRecordsByAppUserGroupId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArgs As New FilterArguments
		filterArgs.AppUserGroupId = value
		Return (DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings))
	End Function
	Public Function DeleteRecordsByObjectSecurityGroupId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArgs As New FilterArguments
		filterArgs.ObjectSecurityGroupId = value
		Return (DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings))
	End Function

	Public Function AppUserGroupToObjectSecurityGroups() As IQueryable(Of AppUserGroupToObjectSecurityGroup)
		Return (AppUserGroupToObjectSecurityGroups(New FilterArguments))
	End Function

	''' <summary>
	''' Unlike most members, this does not branch on ClientType and always calls
	''' DalvaVanProvider.ExecuteDataTable with the column list and filterArgs. Each row is loaded
	''' into its own new instance sharing mSysArgs and mDbTransaction. The list is returned as an
	''' in-memory IQueryable, so further LINQ operators run over the loaded objects and not in SQL.
	''' </summary>
	Private Function AppUserGroupToObjectSecurityGroups(filterArgs As Torvovia.Interfaces.IFilterArguments) As IQueryable(Of AppUserGroupToObjectSecurityGroup)
		Dim lst As New List(Of AppUserGroupToObjectSecurityGroup)
		Dim dt As DataTable
		Dim iRow As DataRow
		Dim obj As AppUserGroupToObjectSecurityGroup

		Dim fields As String = "SELECT  AppUserGroupToObjectSecurityGroupId, AppUserGroupId, ObjectSecurityGroupId, CreatedDateTime, ConcurTimeStamp FROM [Core].[AppUserGroupToObjectSecurityGroup]"
		Dim where As String = Data.CreateWhereFromArrayList(filterArgs)

		Dim wrk = ""

		Try
			dt = mSysArgs.DalvaVanProvider.ExecuteDataTable(Me, fields, filterArgs, wrk)

			For Each iRow In dt.Rows
				obj = New AppUserGroupToObjectSecurityGroup(mSysArgs, mDbTransaction)
				obj.OpenRecordByDataRow(iRow)
				lst.Add(obj)
			Next
			Return (lst.ToArray.AsQueryable)

		Catch ex As Exception
			Throw (ex)
		End Try
	End Function

	Public Overrides Function ListAsDataTable() As DataTable
		Return (ListAsDataTable(New FilterArguments))
	End Function

	''' <summary>
	''' Locally, only an empty OptionalStringArgument is accepted, and any other value throws
	''' SystemException. Remote clients get the provider's table for any argument.
	''' </summary>
	Public Overrides Function ListAsDataTable(filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
		Dim sql As String
		Dim sqlOrderBy As String
		Dim fields As String
		Dim where As String
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WindowsApp, ISystemArguments.ClientTypeIndex.WebServer
				Return (mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs))

			Case Else
				Select Case filterArgs.OptionalStringArgument
					Case ""
						sql = LIST_SQL
						sqlOrderBy = LIST_SQL_ORDER_BY
						fields = ""
					Case Else
						Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
				End Select
				where = Data.CreateWhereFromArrayList(filterArgs)
				Using dbc = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, where, sqlOrderBy, fields)
					Return (Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbc))
				End Using

		End Select

	End Function

	Public Overrides Function FetchListForComboControl() As DataTable
		Return (FetchListForComboControl(New FilterArguments))
	End Function

	''' <summary>
	''' Returns Id and both group names for a combo, sorted by user group name, then security group
	''' name. LEFT OUTER JOINs keep a link row even when a group row is missing, which then shows a
	''' null name. The assembled parts go to the base overload without a ClientType branch here.
	''' </summary>
	Public Overrides Function FetchListForComboControl(filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
		Dim fields As String = ""
		Dim sql As String
		Dim orderBy As String
		Dim where As String
		Select Case filterArgs.OptionalStringArgument
			Case ""
				orderBy = ""
				fields = ""
				sql = "SELECT  [Core].[AppUserGroupToObjectSecurityGroup].AppUserGroupToObjectSecurityGroupId AS [Id]," & _
				" AppUserGroup.AppUserGroupName AS [User Group]," & _
				" ObjectSecurityGroup.ObjectSecurityGroupName AS [Security Group]" & _
				 " FROM [Core].[AppUserGroupToObjectSecurityGroup] " & _
				 " LEFT OUTER JOIN AppUserGroup" & _
					" ON [Core].[AppUserGroupToObjectSecurityGroup].AppUserGroupId = AppUserGroup.AppUserGroupId" & _
				 " LEFT OUTER JOIN ObjectSecurityGroup ON [Core].[AppUserGroupToObjectSecurityGroup].ObjectSecurityGroupId = ObjectSecurityGroup.ObjectSecurityGroupId"
				orderBy = " ORDER BY AppUserGroup.AppUserGroupName ASC, ObjectSecurityGroup.ObjectSecurityGroupName ASC"

			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select
		where = Data.CreateWhereFromArrayList(filterArgs)

		Return (FetchListForComboControl(filterArgs, sql, where, orderBy, fields))
	End Function


	''' <summary>
	''' Names the two columns that together identify a row in datTable, the same pair rule that
	''' ValidateRecordUsingDatabase applies in the database.
	''' </summary>
	Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
		Dim uniqueCols() As String = (New String() {"AppUserGroupId", "ObjectSecurityGroupId"})
		Return (Data.IsRecordUniqueInDataTable(datTable, row, uniqueCols))
	End Function


	''' <summary>
	''' The order passed on is the schema-qualified one: user group name, then security group name.
	''' </summary>
	Public Overrides Function FetchList(filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
		Dim orderBySQL As String = ""

		orderBySQL = " ORDER BY  " & "AppUserGroup.[AppUserGroupName] ASC, ObjectSecurityGroup.[ObjectSecurityGroupName] ASC"
		orderBySQL = " ORDER BY  " & "[Core].AppUserGroup.[AppUserGroupName] ASC, [Core].ObjectSecurityGroup.[ObjectSecurityGroupName] ASC"
		Return (FetchList(filterArgs, orderBySQL))


	End Function

	''' <summary>
	''' A Nothing filter is replaced by an empty one. The query used is the second, schema-qualified
	''' SELECT, whose INNER JOINs leave out any link whose group row is missing. orderBySQL and an
	''' empty orderBy reach the base overload separately.
	''' </summary>
	Public Overrides Function FetchList(filterArgs As Torvovia.Interfaces.IFilterArguments, orderBySQL As String) As Object
		Dim fields As String
		Dim sql As String
		Dim orderBy As String

		If filterArgs Is Nothing Then filterArgs = New AppUserGroupToObjectSecurityGroup.FilterArguments

		Select Case filterArgs.OptionalStringArgument
			Case ""
				sql = "SELECT [Core].[AppUserGroupToObjectSecurityGroup].AppUserGroupToObjectSecurityGroupId AS [Id], " & _
				"[AppUserGroup].AppUserGroupId, " & _
				"[AppUserGroup].AppUserGroupName AS [User Group], " & _
				"[ObjectSecurityGroup].ObjectSecurityGroupId, " & _
				"[ObjectSecurityGroup].ObjectSecurityGroupName AS [Security Group], " & _
				"[Core].[AppUserGroupToObjectSecurityGroup].ConcurTimeStamp AS [Concur Time Stamp] " & _
				"FROM [Core].[AppUserGroupToObjectSecurityGroup] " & _
				" INNER JOIN Core.[AppUserGroup] ON [Core].[AppUserGroupToObjectSecurityGroup].[AppUserGroupId] = Core.[AppUserGroup].[AppUserGroupId]" & _
				" INNER JOIN Core.[ObjectSecurityGroup] ON [Core].[AppUserGroupToObjectSecurityGroup].[ObjectSecurityGroupId] = Core.[ObjectSecurityGroup].[ObjectSecurityGroupId]"

				orderBy = ""

				sql = "SELECT [Core].[AppUserGroupToObjectSecurityGroup].AppUserGroupToObjectSecurityGroupId AS [Id], " & _
				"[Core].[AppUserGroup].AppUserGroupId, " & _
				"[Core].[AppUserGroup].AppUserGroupName AS [User Group], " & _
				"[Core].[ObjectSecurityGroup].ObjectSecurityGroupId, " & _
				"[Core].[ObjectSecurityGroup].ObjectSecurityGroupName AS [Security Group], " & _
				"[Core].[AppUserGroupToObjectSecurityGroup].ConcurTimeStamp AS [Concur Time Stamp] " & _
				"FROM [Core].[AppUserGroupToObjectSecurityGroup] " & _
				" INNER JOIN Core.[AppUserGroup] ON [Core].[AppUserGroupToObjectSecurityGroup].[AppUserGroupId] = Core.[AppUserGroup].[AppUserGroupId]" & _
				" INNER JOIN Core.[ObjectSecurityGroup] ON [Core].[AppUserGroupToObjectSecurityGroup].[ObjectSecurityGroupId] = Core.[ObjectSecurityGroup].[ObjectSecurityGroupId]"
			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select

		Dim where As String = Data.CreateWhereFromArrayList(filterArgs)

		Return (FetchList(filterArgs, sql, where, orderBySQL, orderBy))

	End Function


	''' <summary>
	''' No fetch names are defined locally, so every name throws for clients other than WindowsApp
	''' and WebServer.
	''' </summary>
	Public Overrides Function FetchDataSet(fetchName As String, filterArgs As Torvovia.Interfaces.IFilterArguments) As DataSet

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WindowsApp, ISystemArguments.ClientTypeIndex.WebServer
				Return (mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs))

			Case Else
				Select Case fetchName
					Case Else
						Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
				End Select

		End Select

	End Function

	''' <summary>
	''' Locally this returns False with a message in errmsg for any method name, rather than
	''' throwing.
	''' </summary>
	Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WindowsApp, ISystemArguments.ClientTypeIndex.WebServer
				Return (mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg))

			Case Else
				Select Case methodName
					Case Else
						errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
						Return (False)
				End Select

		End Select

	End Function

	''' <summary>
	''' Same shape as the string overload: only the provider handles a name, and the local path
	''' returns False with errmsg set.
	''' </summary>
	Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errmsg As String) As Boolean

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WindowsApp, ISystemArguments.ClientTypeIndex.WebServer
				Return (mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errmsg))

			Case Else
				Select Case fetchName
					Case Else
						errmsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
						Return (False)
				End Select

		End Select


	End Function

	Public Function ListAsAppUserGroupToObjectSecurityGroups() As List(Of AppUserGroupToObjectSecurityGroup)
		Return (ListAsAppUserGroupToObjectSecurityGroups(Nothing))
	End Function

	''' <summary>
	''' Loads objects the same way as AppUserGroupToObjectSecurityGroups but returns the List
	''' itself. The parameterless overload passes Nothing, so the provider receives no filter
	''' object.
	''' </summary>
	Private Function ListAsAppUserGroupToObjectSecurityGroups(filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of AppUserGroupToObjectSecurityGroup)
		Dim lst As New List(Of AppUserGroupToObjectSecurityGroup)
		Dim dt As DataTable
		Dim iRow As DataRow
		Dim obj As AppUserGroupToObjectSecurityGroup

		Dim fields As String = "SELECT  AppUserGroupToObjectSecurityGroupId, AppUserGroupId, ObjectSecurityGroupId, CreatedDateTime, ConcurTimeStamp FROM [Core].[AppUserGroupToObjectSecurityGroup]"
		Dim where As String = Data.CreateWhereFromArrayList(filterArgs)

		Dim wrk = ""

		Try
			dt = mSysArgs.DalvaVanProvider.ExecuteDataTable(Me, fields, filterArgs, wrk)

			For Each iRow In dt.Rows
				obj = New AppUserGroupToObjectSecurityGroup(mSysArgs, mDbTransaction)
				obj.OpenRecordByDataRow(iRow)
				lst.Add(obj)
			Next
			Return (lst)

		Catch ex As Exception
			Throw (ex)
		End Try
	End Function

	''' <summary>
	''' Each ...ByAppUserGroupId and ...ByObjectSecurityGroupId helper from here on sets one
	''' equality condition and forwards to the general member of the same kind.
	''' </summary>
	Public Function AppUserGroupToObjectSecurityGroupsByAppUserGroupId(Value As Integer) As IQueryable(Of AppUserGroupToObjectSecurityGroup)
		Dim filterArgs = New FilterArguments

		filterArgs.AppUserGroupId = Value
		Return (AppUserGroupToObjectSecurityGroups(filterArgs))
	End Function

	Public Function ListAsDataTableByAppUserGroupId(value As Integer) As DataTable
		Dim filterArgs = New FilterArguments
		filterArgs.AppUserGroupId = value
		Return (ListAsDataTable(filterArgs))
	End Function
	Public Function ListAsAppUserGroupToObjectSecurityGroupsByAppUserGroupId(value As Integer) As List(Of AppUserGroupToObjectSecurityGroup)
		Dim filterArgs = New FilterArguments
		filterArgs.AppUserGroupId = value
		Return (ListAsAppUserGroupToObjectSecurityGroups(filterArgs))
	End Function
	Public Function FetchListForComboControlByAppUserGroupId(value As Integer) As DataTable
		Dim filterArgs = New FilterArguments
		filterArgs.AppUserGroupId = value
		Return (FetchListForComboControl(filterArgs))
	End Function
	Public Function AppUserGroupToObjectSecurityGroupsByObjectSecurityGroupId(Value As Integer) As IQueryable(Of AppUserGroupToObjectSecurityGroup)
		Dim filterArgs = New FilterArguments

		filterArgs.ObjectSecurityGroupId = Value
		Return (AppUserGroupToObjectSecurityGroups(filterArgs))
	End Function

	Public Function ListAsDataTableByObjectSecurityGroupId(value As Integer) As DataTable
		Dim filterArgs = New FilterArguments
		filterArgs.ObjectSecurityGroupId = value
		Return (ListAsDataTable(filterArgs))
	End Function
	Public Function ListAsAppUserGroupToObjectSecurityGroupsByObjectSecurityGroupId(value As Integer) As List(Of AppUserGroupToObjectSecurityGroup)
		Dim filterArgs = New FilterArguments
		filterArgs.ObjectSecurityGroupId = value
		Return (ListAsAppUserGroupToObjectSecurityGroups(filterArgs))
	End Function
	Public Function FetchListForComboControlByObjectSecurityGroupId(value As Integer) As DataTable
		Dim filterArgs = New FilterArguments
		filterArgs.ObjectSecurityGroupId = value
		Return (FetchListForComboControl(filterArgs))
	End Function
	''' <summary>
	''' The counting is done by the base RecordCount, using a single AppUserGroupId condition.
	''' </summary>
	Public Function RecordCountByAppUserGroupId(value As Integer) As Integer
		Dim filterArgs = New FilterArguments
		filterArgs.AppUserGroupId = value
		Return (RecordCount(filterArgs))
	End Function
	Public Function RecordCountByObjectSecurityGroupId(value As Integer) As Integer
		Dim filterArgs = New FilterArguments
		filterArgs.ObjectSecurityGroupId = value
		Return (RecordCount(filterArgs))
	End Function

	''' <summary>
	''' Runs only the base constructor and skips NewCommon, so ClassNameAsWords and UsesDeletedDate
	''' are not set here. The same holds for the transaction-only overload.
	''' </summary>
	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(sysArgs As ISystemArguments)
		MyBase.New()
		NewCommon(sysArgs, Nothing)
	End Sub

	Public Sub New(transaction As System.Data.Common.DbTransaction)
		MyBase.New(transaction)
	End Sub

	Public Sub New(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
		MyBase.New()
		NewCommon(sysArgs, transaction)
	End Sub

	''' <summary>
	''' The base NewCommon runs first; then the readable class name and UsesDeletedDate False are
	''' applied on top.
	''' </summary>
	Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
		MyBase.NewCommon(sysArgs, transaction)
		ClassNameAsWords = ClassNameToText
		UsesDeletedDate = False
	End Sub

	''' <summary>
	''' Column list for loading one record. It matches the columns built in mDataTableInit and the
	''' names in FieldNames.ToArray, so a new column has to be added in all three.
	''' </summary>
	Public Overrides Function GetOpenRecordSelect() As String
		Return ("SELECT  AppUserGroupToObjectSecurityGroupId, AppUserGroupId, ObjectSecurityGroupId, CreatedDateTime, ConcurTimeStamp " + _
																	"FROM [Core].[AppUserGroupToObjectSecurityGroup]")         ' List Fields
	End Function


	' *** Begin Field Definitions ***
	Public Class FilterArguments
		Inherits Torvovia.Core.BaseFilterArguments

		''' <summary>
		''' Each filter property stores a condition keyed by TABLE_NAME and column. The optional
		''' arithOperator, "=" by default, lets callers write filterArgs.Id("&lt;&gt;") = ID as
		''' ValidateRecordUsingDatabase does. The getter ignores the operator and returns the stored
		''' value, or 0 when none is set.
		''' </summary>
		Public Property Id(Optional arithOperator As String = "=") As Integer
			Get
				Return (GetFilterValue(Of Integer)(TABLE_NAME, "AppUserGroupToObjectSecurityGroupId", 0))
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, "AppUserGroupToObjectSecurityGroupId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property AppUserGroupId(Optional arithOperator As String = "=") As Integer
			Get
				Return (GetFilterValue(Of Integer)(TABLE_NAME, "AppUserGroupId", 0))
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, "AppUserGroupId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property ObjectSecurityGroupId(Optional arithOperator As String = "=") As Integer
			Get
				Return (GetFilterValue(Of Integer)(TABLE_NAME, "ObjectSecurityGroupId", 0))
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, "ObjectSecurityGroupId", DbType.Int32, value, arithOperator)
			End Set
		End Property


		Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
			Get
				Return (GetFilterValue(Of DateTime)(TABLE_NAME, "CreatedDateTime", DateTime.MinValue))
			End Get
			Set(value As DateTime)
				SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Sets a from/to condition on CreatedDateTime through the base SetDateRange, instead of a
		''' single operator.
		''' </summary>
		Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
			SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
		End Sub


		''' <summary>
		''' Binary condition that IsTimeStampCurrent pairs with Id to test whether the stored row
		''' still carries this timestamp.
		''' </summary>
		Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Global.System.Byte()
			Get
				Return (GetFilterValue(Of Global.System.Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing))
			End Get
			Set(value As Global.System.Byte())
				SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
			End Set
		End Property

	End Class

	Partial Public Class FieldNames
		Public Const AppUserGroupId As String = "AppUserGroupId"
		Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
		Public Const CreatedDateTime As String = "CreatedDateTime"
		Public Const ObjectSecurityGroupId As String = "ObjectSecurityGroupId"

		''' <summary>
		''' The key column appears as a literal because FieldNames has no constant for it. The order
		''' matches the columns created in mDataTableInit.
		''' </summary>
		Public Shared Function ToArray() As String()

			Return (New String() {
			 "AppUserGroupToObjectSecurityGroupId",
			   AppUserGroupId,
			   ObjectSecurityGroupId,
			   CreatedDateTime,
			   ConcurTimeStamp
			})
		End Function

	End Class
	' *** End Field Definitions ***

	Public Overrides Property RecordData() As Dictionary(Of Object, Object)
		Get
			Return Data.DataRowToRecordData(mDataRow)
		End Get
		Set(value As Dictionary(Of Object, Object))
			' Creates a row first when none exists, then copies the dictionary in. OldId takes the
			' incoming key, and a key of 0 marks the record as new so the next SaveRecord inserts;
			' any other key makes it an update of that row.
			If mDataRow Is Nothing Then NewData()
			Data.RecordDataToDataRow(value, mDataRow)
			OldId = ID
			mbIsNew = (CInt(mDataRow("AppUserGroupToObjectSecurityGroupId")) = 0)
		End Set
	End Property

	''' <summary>
	''' Defines the in-memory schema for mDataRow. The three integer columns default to 0, which
	''' OpenRecord, ValidateRecord and the RecordData setter treat as not set. CreatedDateTime has
	''' no default and is filled by AddNew.
	''' </summary>
	Protected Overrides Sub mDataTableInit()
		mDataTable = New DataTable
		With (mDataTable)
			Dim col As DataColumn
			col = New DataColumn("AppUserGroupToObjectSecurityGroupId", GetType(Integer))
			col.DefaultValue = 0
			.Columns.Add(col)

			col = New DataColumn("AppUserGroupId", GetType(Integer))
			col.DefaultValue = 0
			.Columns.Add(col)

			col = New DataColumn("ObjectSecurityGroupId", GetType(Integer))
			col.DefaultValue = 0
			.Columns.Add(col)

			col = New DataColumn("CreatedDateTime", GetType(DateTime))
			.Columns.Add(col)

			col = New DataColumn("ConcurTimeStamp", GetType(Byte()))
			col.DefaultValue = Nothing
			.Columns.Add(col)

		End With
	End Sub

End Class
