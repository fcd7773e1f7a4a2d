' Business object for rows of the OfflineReceiptErrorAction table: each instance wraps one DataRow
' (mDataRow) holding the id, description, deleted date, creation time and a concurrency timestamp.
' The nested FilterArguments class builds typed column conditions, which the open, exists, count,
' list and delete methods hand to base-class helpers. For Wpf and Service client types most
' operations are passed to mSysArgs.DalvaVanProvider. Other clients build and run SQL here, saving
' through an insert or a timestamp-guarded update. The flags mbIsNew and OldId tie the flow
' together: AddNew, Clone and RecordData set them, SaveRecord uses them to choose between insert
' and update and to pick the row to update, and a successful save resets them.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Runtime.Serialization
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.Common


<DataContract()>
Public Class OfflineReceiptErrorAction : Inherits BaseBusinessClass


	Enum OfflineReceiptErrorActionIndex
		Undefined = 0
		MoveToNewReceipt = 1
		KeepOnReceipt = 2
		RemoveBin = 3
	End Enum


	Public Const DISPLAY_FIELDNAME As String = "OfflineReceiptErrorActionDescription"
	Public Const ClassNameToText As String = "Offline Receipt Error Action"
	''' <summary>
	''' TABLE_NAME is passed with every filter condition and every RadPropertyKey attribute, so
	''' conditions are keyed to this table.
	''' </summary>
	Public Const TABLE_NAME As String = "[dbo].[OfflineReceiptErrorAction]"
	Public SkipDbUniquesness As Boolean

#Region "Common Code"

#Region "Filter Arguments"

	''' <summary>
	''' Returns this class's FilterArguments, so base code asking for generic filters gets one
	''' already carrying the default DeletedDate condition from its constructor.
	''' </summary>
	Public Overloads Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
		Return New FilterArguments()
	End Function

	''' <summary>
	''' Column names used as DataRow keys, SQL columns and filter names; Id and
	''' OfflineReceiptErrorActionId hold the same string, so either names the key.
	''' </summary>
	Public Class FieldNames
		Public Const Id As String = "OfflineReceiptErrorActionId"
		Public Const OfflineReceiptErrorActionId As String = "OfflineReceiptErrorActionId"
		Public Const OfflineReceiptErrorActionDescription As String = "OfflineReceiptErrorActionDescription"
		Public Const DeletedDate As String = "DeletedDate"
		Public Const CreatedDateTime As String = "CreatedDateTime"
		Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
		''' <summary>
		''' Lists the five columns in the same order as ToArray and as the columns built in
		''' mDataTableInit.
		''' </summary>
		Public Const OpenRecordSelect As String = "SELECT  OfflineReceiptErrorActionId, OfflineReceiptErrorActionDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[OfflineReceiptErrorAction]"
		Public Shared Function ToArray() As String()
			Return New String() _
				 {OfflineReceiptErrorAction.FieldNames.OfflineReceiptErrorActionId,
				   OfflineReceiptErrorAction.FieldNames.OfflineReceiptErrorActionDescription,
				   OfflineReceiptErrorAction.FieldNames.DeletedDate,
				   OfflineReceiptErrorAction.FieldNames.CreatedDateTime,
				   OfflineReceiptErrorAction.FieldNames.ConcurTimeStamp}
		End Function
	End Class

	''' <summary>
	''' Typed filter builder in which each property takes the comparison operator as an optional
	''' index. For example, .Id("&lt;&gt;") = 5 stores an OfflineReceiptErrorActionId "&lt;&gt;" 5
	''' condition for this table, and the getter reads back the stored value or a default.
	''' </summary>
	Public Class FilterArguments : Inherits BaseFilterArguments

		''' <summary>
		''' The outer class's methods call ClearFilterParameters on a fresh instance before setting
		''' their own conditions; code that skips that call, such as DeleteAllRecords, keeps this
		''' default condition.
		''' </summary>
		Public Sub New()
			AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
		End Sub

		Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
			Get
				' Yields 0 when no Id condition has been stored.
				Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.OfflineReceiptErrorActionId, 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, FieldNames.OfflineReceiptErrorActionId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property OfflineReceiptErrorActionDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.OfflineReceiptErrorActionDescription, "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.OfflineReceiptErrorActionDescription, DbType.String, value, arithOperator)
			End Set
		End Property

		Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
			Get
				' The default is Nothing, i.e. DateTime.MinValue, when no DeletedDate condition
				' has been stored.
				Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
			End Get
			Set(ByVal value As DateTime)
				SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Stores a from/to condition on DeletedDate through the base SetDateRange instead of a
		''' single-operator comparison.
		''' </summary>
		Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
			SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
		End Sub

		Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
			Get
				Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
			End Get
			Set(ByVal value As DateTime)
				SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
			End Set
		End Property

		Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
			SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
		End Sub

		Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
			Get
				' A typed Nothing default makes the generic call resolve to Byte() and return
				' Nothing when no timestamp condition exists.
				Dim ts() As Byte = Nothing
				Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, ts)
			End Get
			Set(ByVal value As Byte())
				SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
			End Set
		End Property

	End Class

#End Region

	''' <summary>
	''' Added by ValidateRecordUsingDatabase when IsTimeStampCurrent reports that the stored
	''' timestamp no longer matches the one held in memory.
	''' </summary>
	Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
	''' <summary>
	''' Used only by the non-provider path of ListAsDataTable; the description column gets a spaced
	''' alias for display headers, and LIST_SQL_ORDER_BY sorts by description.
	''' </summary>
	Private Const LIST_SQL As String = "SELECT OfflineReceiptErrorActionId, OfflineReceiptErrorActionDescription As [Offline Receipt Error Action Description] FROM [dbo].[OfflineReceiptErrorAction]"
	Private Const LIST_SQL_ORDER_BY As String = " ORDER BY OfflineReceiptErrorActionDescription"

#Region "Factory Methods"

	''' <summary>
	''' Maps a property's member name to its database column for filter expressions; for example,
	''' the member "ID" gives "OfflineReceiptErrorActionId". Any other member, such as
	''' UniqueDescription, raises NotSupportedException naming it.
	''' </summary>
	Public Shared Function GetPropertysFieldName(m As Reflection.MemberInfo) As String

		Select Case m.Name
			Case NameOf(OfflineReceiptErrorAction.ID)
				Return FieldNames.OfflineReceiptErrorActionId
			Case NameOf(OfflineReceiptErrorAction.OfflineReceiptErrorActionDescription)
				Return OfflineReceiptErrorAction.DISPLAY_FIELDNAME
			Case NameOf(OfflineReceiptErrorAction.DeletedDate)
				Return FieldNames.DeletedDate
			Case NameOf(OfflineReceiptErrorAction.CreatedDateTime)
				Return FieldNames.CreatedDateTime
			Case NameOf(OfflineReceiptErrorAction.ConcurTimeStamp)
				Return FieldNames.ConcurTimeStamp
			Case Else
				Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")

		End Select

	End Function

#End Region

#End Region

#Region "Properties"

	Public Overrides ReadOnly Property GenericUIEnabled As Boolean
		Get
			Return False
		End Get
	End Property

	''' <summary>
	''' Returns the description text through UniqueDescription, so bound lists and debug output show
	''' the description.
	''' </summary>
	Public Overrides Function ToString() As String
		Return UniqueDescription
	End Function

	''' <summary>
	''' Starts from an empty builder, so the result is just the current description, already trimmed
	''' by its setter.
	''' </summary>
	Public Overrides ReadOnly Property UniqueDescription As String
		Get
			Dim sb As New System.Text.StringBuilder
			If sb.Length > 0 Then sb.Append(", ")
			sb.Append(OfflineReceiptErrorActionDescription)
			Return sb.ToString
		End Get
	End Property

	''' <summary>
	''' FindMember and DisplayMember return the description column, while ValueMember and
	''' PrimaryKeyFieldName return the key column, so lookups show text and bind to the integer id.
	''' </summary>
	Public Overrides ReadOnly Property FindMember As String
		Get
			Return DISPLAY_FIELDNAME
		End Get
	End Property

	Public Overrides ReadOnly Property PrimaryKeyFieldName As String
		Get
			Return FieldNames.OfflineReceiptErrorActionId
		End Get
	End Property

	Public Overrides ReadOnly Property ValueMember As String
		Get
			Return FieldNames.OfflineReceiptErrorActionId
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
	''' Reads the key straight from mDataRow, and a DBNull key reads as 0. OpenRecord treats 0 as
	''' "not specified", and the RecordData setter treats it as a new record.
	''' </summary>
	Public Overrides Property ID As Object
		Get
			If IsDBNull(mDataRow("OfflineReceiptErrorActionId")) Then
				ID = 0
			Else
				ID = mDataRow("OfflineReceiptErrorActionId")
			End If
		End Get
		Set(ByVal value As Object)
			' Nothing and DBNull both store DBNull, so a later read of ID yields 0.
			If value Is Nothing OrElse IsDBNull(value) Then
				mDataRow("OfflineReceiptErrorActionId") = DBNull.Value
			Else
				mDataRow("OfflineReceiptErrorActionId") = value
			End If
		End Set
	End Property

	''' <summary>
	''' The attributes bind the property to its table column, cap it at 50 characters and mark it
	''' required; separately, ValidateRecord rejects an empty value during SaveRecord.
	''' </summary>
	<DisplayName("Description")>
	<RadPropertyKey(TABLE_NAME, FieldNames.OfflineReceiptErrorActionDescription)>
	<StringLength(50)>
	<Required(ErrorMessage:="Description is required")>
	Public Property OfflineReceiptErrorActionDescription As String
		Get
			Return CType(mDataRow(DISPLAY_FIELDNAME), String)
		End Get
		Set(ByVal value As String)
			' VB's Trim strips leading and trailing spaces and turns Nothing into "". For example,
			' "  Keep " is stored, validated and checked for duplicates as "Keep".
			mDataRow(DISPLAY_FIELDNAME) = Trim(value)
		End Set
	End Property

	<DisplayName("Deleted Date")>
	<RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)>
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public Property DeletedDate As Date
		Get
			Return CType(mDataRow(FieldNames.DeletedDate), Date)
		End Get
		Set(ByVal value As Date)
			' Assigning Nothing (DateTime.MinValue) stores EmptyDateValue instead, and any other
			' value sets RecordIsDeleted. So EmptyDateValue reads as live and any other date reads
			' as deleted.
			If value = Nothing Then value = EmptyDateValue
			RecordIsDeleted = value <> EmptyDateValue
			mDataRow(FieldNames.DeletedDate) = value
		End Set
	End Property

	<DisplayName("Created Date Time")>
	<RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)>
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public ReadOnly Property CreatedDateTime As Date
		Get
			' mDataTableInit gives this column no default, so rows not stamped by AddNew or loaded
			' with a value hold DBNull and read as Nothing here.
			If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
				CreatedDateTime = Nothing
			Else
				CreatedDateTime = CType(mDataRow(FieldNames.CreatedDateTime), Date)
			End If
		End Get
	End Property

	<DisplayName("Concur Time Stamp")>
	<RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)>
	<UIHint("HiddenInput")>
	Public Overrides Property ConcurTimeStamp() As Byte()
		Get
			' DBNull is mapped to Nothing, so callers see no timestamp rather than a failed cast.
			If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
				Return Nothing
			Else
				Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
			End If
		End Get
		Set(ByVal value As Byte())
			' SaveRecord sets this from the output parameter after each successful write, and the
			' update command sends it back for the concurrency test.
			mDataRow(FieldNames.ConcurTimeStamp) = value
		End Set
	End Property

#End Region

#Region "Methods"

	''' <summary>
	''' Starts a new unsaved record: OldId 0 and mbIsNew make the next SaveRecord insert.
	''' CreatedDateTime takes the local clock, and DeletedDate starts at EmptyDateValue so the
	''' record reads as live.
	''' </summary>
	Public Overrides Sub AddNew()
		mbIsNew = True
		OldId = 0
		RecordIsDeleted = False
		mDataRow = CreateDataRow()
		mDataRow(FieldNames.CreatedDateTime) = DateTime.Now
		mDataRow(FieldNames.DeletedDate) = EmptyDateValue
	End Sub

	''' <summary>
	''' Keeps the current field values but zeros the key and OldId and marks the object new, so the
	''' next SaveRecord inserts a copy rather than updating the source row. An unchanged description
	''' will then fail the duplicate check, because ID 0 excludes no existing row.
	''' </summary>
	Public Overrides Sub Clone()
		mbIsNew = True
		OldId = 0
		mDataRow(FieldNames.OfflineReceiptErrorActionId) = 0
	End Sub

	Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
		Return MyBase.RecordExists(filterArgs)
	End Function

	Public Overrides Function RecordExists(ByVal value As Object) As Boolean

		' Only DBNull short-circuits to False; Nothing goes on to CInt(Nothing), which yields 0
		' and so an Id = 0 lookup.
		If IsDBNull(value) Then
			Return False
		Else
			Dim filterArgs As New FilterArguments
			With filterArgs
				.ClearFilterParameters()
				.Id("=") = CInt(value)
			End With
			Return RecordExists(CType(filterArgs, Torvovia.Interfaces.IFilterArguments))
		End If

	End Function

	''' <summary>
	''' Builds a blank row from a new instance's table, which the base InitDataRow uses as a
	''' template together with the ordered field list.
	''' </summary>
	Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
		Dim dr As DataRow = New OfflineReceiptErrorAction(mSysArgs, mDbTransaction).mDataTable.NewRow()
		InitDataRow(dataRow, dr, OfflineReceiptErrorAction.FieldNames.ToArray)
	End Sub

	''' <summary>
	''' Delegates to the base generic lookup, typing the returned key as Integer.
	''' </summary>
	Public Overloads Function GetIdByCode(ByVal value As String) As Integer
		GetIdByCode = MyBase.GetIdByCode(Of Integer)(value)
	End Function

	Public Overrides Function GetFieldNames() As String()
		Return OfflineReceiptErrorAction.FieldNames.ToArray
	End Function

	Public Overrides Function OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult
		' CInt(Nothing) is 0, so a missing id and an explicit 0 both return ResultInvalidArguments
		' without touching the database; any other value opens the record by an Id "=" condition.
		If CInt(value) = 0 Then
			Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.ResultInvalidArguments, "Unable to open record where Id has not been specified.")
		Else
			Dim filterArgs As New FilterArguments
			With filterArgs
				.ClearFilterParameters()
				.Id("=") = CInt(value)
			End With
			Return OpenRecordByFilterArguments(CType(filterArgs, Torvovia.Interfaces.IFilterArguments))
		End If
	End Function

	Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As IMethodResult
		Return MyBase.OpenRecordByFilterArguments(filterArgs)
	End Function

	''' <summary>
	''' Exact-description lookup through the same OpenRecordByFilterArguments path that OpenRecord
	''' uses.
	''' </summary>
	Public Function OpenRecordByOfflineReceiptErrorActionDescription(ByVal offlineReceiptErrorActionDescription As String) As Torvovia.Interfaces.IMethodResult
		Dim filterArgs As New OfflineReceiptErrorAction.FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.OfflineReceiptErrorActionDescription("=") = offlineReceiptErrorActionDescription
		End With
		Return OpenRecordByFilterArguments(CType(filterArgs, Torvovia.Interfaces.IFilterArguments))
	End Function

	Public Function RecordExistsForOfflineReceiptErrorActionDescription(ByVal offlineReceiptErrorActionDescription As String) As Boolean
		Dim filterArgs As New OfflineReceiptErrorAction.FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.OfflineReceiptErrorActionDescription("=") = offlineReceiptErrorActionDescription
		End With
		Return RecordExists(CType(filterArgs, Torvovia.Interfaces.IFilterArguments))
	End Function

	Public Overrides Function SaveRecord() As IMethodResult
		Return MyBase.SaveRecord()
	End Function

	''' <summary>
	''' The event kind is fixed from mbIsNew before anything runs, because a successful insert
	''' clears mbIsNew and the broadcast must still report a creation.
	''' </summary>
	Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

		Dim saveResult As IMethodResult = New MethodResult
		Dim eventAction As IObjectEvents.zalbeRexAction
		If mbIsNew Then
			eventAction = IObjectEvents.zalbeRexAction.zalbeRexActionCreated
		Else
			eventAction = IObjectEvents.zalbeRexAction.zalbeRexActionChanged
		End If

		Dim errors As List(Of Torvovia.Interfaces.IValidateRecordResult)
		' Wpf and Service clients hand the save to DalvaVanProvider. ValidateRecord, the
		' uniqueness check and ReOpenRequired are not run here for them.
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Wpf, ISystemArguments.ClientTypeIndex.Service
				Dim result As New MethodResult
				If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) Then
					If broadCastEvents Then Broadcast(eventAction, ID)
					result.Result = IMethodResult.MethodResultStatus.ResultOK
				Else
					result.Result = IMethodResult.MethodResultStatus.ResultException
				End If
				Return result
			Case Else
				' Reset here so a caller reads True only when this save hit a timestamp mismatch
				' at the database.
				ReOpenRequired = False
				' Field checks and database checks (duplicate description, stale timestamp) are
				' gathered into one list, and any entry stops the save before a command is built.
				errors = ValidateRecord()
				ValidateRecordUsingDatabase(errors)
				If errors.Count > 0 Then
					Return New MethodResult(errors)
				Else
					' With no pending changes the call reports OK without writing, auditing or
					' broadcasting.
					If HasChanges = False Then
						Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.ResultOK)
					Else
						Try
							Dim myDbCommand As DbCommand
							myDbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
							' The update matches both id and timestamp, so zero affected rows
							' means the row changed or vanished since it was read. The caller then
							' gets ResultRecordHasBeenChanged, with ReOpenRequired set to signal a
							' reload.
							If ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
								ReOpenRequired = True
								Return New MethodResult(IMethodResult.MethodResultStatus.ResultRecordHasBeenChanged)
							End If
							' For an insert, the new identity arrives in the ReturnId output
							' parameter; for an update, ReturnId only echoes @WhereId and is not
							' read.
							If mbIsNew Then mDataRow(FieldNames.OfflineReceiptErrorActionId) = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
							' The fresh timestamp is copied back so the next update from this
							' object passes the concurrency test.
							If FieldNames.ConcurTimeStamp.Length > 0 Then mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, FieldNames.ConcurTimeStamp)
							SaveRecordAudit(eventAction)
							' AcceptChanges runs after the output values are written, so the new
							' id and timestamp count as saved state rather than pending edits.
							mDataRow.AcceptChanges()
							If broadCastEvents Then Broadcast(eventAction, ID)
							' OldId now follows the saved key, and CreateUpdateDbCommand binds it
							' as @WhereId on the next update.
							OldId = ID
							mbIsNew = False
							saveResult.Result = IMethodResult.MethodResultStatus.ResultOK
						Catch ex As Exception
							' Any exception, including SQL errors, comes back as a failed
							' MethodResult carrying the exception rather than being rethrown.
							saveResult = New MethodResult("Error Saving Offline Receipt Error Action", ex)
						End Try
						Return saveResult
					End If
				End If
		End Select
	End Function

	''' <summary>
	''' Wpf and Service delegate to the provider. Other clients walk checkedValues and then
	''' unCheckedValues and return the first non-OK result, so later values go unprocessed after a
	''' failure.
	''' </summary>
	Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult

		Dim errors As List(Of Torvovia.Interfaces.IValidateRecordResult)
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Wpf, ISystemArguments.ClientTypeIndex.Service
				Dim result As New MethodResult
				If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
					result.Result = IMethodResult.MethodResultStatus.ResultOK
				Else
					result.Result = IMethodResult.MethodResultStatus.ResultException
				End If
				Return result

			Case Else

				Dim pid As Integer = CInt(parentId)
				Dim filterArgs As New FilterArguments
				With filterArgs
					Dim i As Integer
					For i = 0 To checkedValues.Length - 1
						Dim _childid As Integer = CInt(checkedValues(i))
						.ClearFilterParameters()
						If Not RecordExists(filterArgs) Then
							AddNew()
							Dim result As IMethodResult = SaveRecord(False)
							If result.Result <> IMethodResult.MethodResultStatus.ResultOK Then Return result
						End If
					Next
					' Each unchecked id that exists is removed through
					' DeleteRecordsByFilterArguments, with warnings ignored and no broadcast;
					' EnforceDelete remains True on this object afterwards.
					For i = 0 To unCheckedValues.Length - 1
						Dim _childid As Integer = CInt(unCheckedValues(i))
						.ClearFilterParameters()
						.Id("=") = _childid
						If RecordExists(filterArgs) Then
							EnforceDelete = True
							Dim result As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, broadCastEvents:=False, ignoreWarnings:=True)
							If result.Result <> IMethodResult.MethodResultStatus.ResultOK Then Return result
						End If
					Next
				End With
				SaveCheckedListData = New MethodResult(IMethodResult.MethodResultStatus.ResultOK)

		End Select

	End Function

	Public Overrides ReadOnly Property HasChanges As Boolean
		Get
			Return MyBase.HasChanges
		End Get
	End Property

	''' <summary>
	''' The command kind follows mbIsNew while parameter directions follow bIsInsert; SaveRecord
	''' passes mbIsNew for both, which keeps them in step.
	''' </summary>
	Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
		If mbIsNew Then
			SaveRecordDbCommandCreate = CreateInsertDbCommand(myDb)
		Else
			SaveRecordDbCommandCreate = CreateUpdateDbCommand(myDb)
		End If
		SaveRecordDbCommandCreateAddParameters(myDb, SaveRecordDbCommandCreate, bIsInsert)
	End Function

	Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
		Dim _SQL As New StringBuilder
		_SQL.Append("INSERT INTO [dbo].[OfflineReceiptErrorAction](")
		_SQL.Append(DISPLAY_FIELDNAME)
		_SQL.Append(", DeletedDate")
		_SQL.Append(") VALUES(")
		_SQL.Append(" @OfflineReceiptErrorActionDescription")
		_SQL.Append(", @DeletedDate")
		_SQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[OfflineReceiptErrorAction] WHERE OfflineReceiptErrorActionId= SCOPE_IDENTITY()")
		CreateInsertDbCommand = myDb.GetSqlStringCommand(_SQL.ToString)
	End Function

	''' <summary>
	''' The SET list comes from the base SaveRecordUpdateSQLGet. The WHERE also requires the
	''' timestamp to match, and the trailing SELECT returns the row's new timestamp for SaveRecord
	''' to store.
	''' </summary>
	Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
		Dim _SQL As New StringBuilder
		_SQL.Append("UPDATE [dbo].[OfflineReceiptErrorAction] SET ")
		_SQL.Append(SaveRecordUpdateSQLGet())
		_SQL.Append(" WHERE OfflineReceiptErrorActionId = @WhereId AND ConcurTimeStamp = @" + FieldNames.ConcurTimeStamp)
		_SQL.Append("; SELECT @ReturnId=@WhereId, @" + FieldNames.ConcurTimeStamp + " = ConcurTimeStamp FROM [dbo].[OfflineReceiptErrorAction] WHERE OfflineReceiptErrorActionId=@WhereId")
		Dim myUpdateDbCommand As DbCommand = myDb.GetSqlStringCommand(_SQL.ToString)
		' WhereId is bound to OldId rather than ID, so the statement targets the row this object
		' was loaded or last saved as.
		myDb.AddInParameter(myUpdateDbCommand, "WhereId", DbType.Int32, OldId)
		CreateUpdateDbCommand = myUpdateDbCommand
	End Function

	Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
		myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, OfflineReceiptErrorActionDescription)
		myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
		' Added through SqlClient, so the command must be a SqlCommand or the cast throws. The
		' parameter is output-only on insert and input-output on update, where it carries the
		' timestamp read with the record.
		Dim parameter As SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
		If bIsInsert Then
			parameter.Direction = ParameterDirection.Output
		Else
			parameter.Direction = ParameterDirection.InputOutput
			parameter.Value = ConcurTimeStamp
		End If
		' ReturnId is an output in both cases because both statements assign it.
		myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
	End Sub

	''' <summary>
	''' String.IsNullOrEmpty catches Nothing and "", and because the setter trims, an all-space
	''' description arrives here as "" and fails too.
	''' </summary>
	Public Overrides Function ValidateRecord() As List(Of Torvovia.Interfaces.IValidateRecordResult)

		ValidateRecord = New List(Of Torvovia.Interfaces.IValidateRecordResult)

		If String.IsNullOrEmpty(OfflineReceiptErrorActionDescription) Then ValidateRecord.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))

	End Function

	''' <summary>
	''' Counts rows with the same description but a different id, and a new record has ID 0, so
	''' every existing row with that description counts. For example, saving id 7 as "Keep" while id
	''' 9 holds "Keep" gives a count of 1 and a duplicate error.
	''' </summary>
	Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of Torvovia.Interfaces.IValidateRecordResult))
		Dim filterArgs As New FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.OfflineReceiptErrorActionDescription("=") = OfflineReceiptErrorActionDescription
			.Id("<>") = CInt(Me.ID)
			If RecordCount(CType(filterArgs, Torvovia.Interfaces.IFilterArguments)) > 0 Then
				errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Description already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
			End If

			'Begin Concurrency Check
			If IsTimeStampCurrent() = False Then errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
		End With
	End Sub

	''' <summary>
	''' Passes OldId together with the in-memory timestamp to the base overload that takes filter
	''' arguments.
	''' </summary>
	Public Overrides Function IsTimeStampCurrent() As Boolean
		If FieldNames.ConcurTimeStamp.Length = 0 Then
			Return True
		Else
			Dim filterArgs As New FilterArguments
			With filterArgs
				.ClearFilterParameters()
				.Id("=") = CType(OldId, Integer)
				.ConcurTimeStamp("=") = ConcurTimeStamp
			End With
			Return IsTimeStampCurrent(CType(filterArgs, Torvovia.Interfaces.IFilterArguments))
		End If
	End Function

#Region "Delete Record"

	''' <summary>
	''' A value equal to 0 is rejected before the client-type branch. On Wpf and Service the
	''' provider does the work, and a deleted event is broadcast only if it succeeds.
	''' </summary>
	Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

		If value.Equals(0) Then
			Return New MethodResult(IMethodResult.MethodResultStatus.ResultInvalidArguments, "Unable to delete " & ClassNameAsWords & " & record where OfflineReceiptErrorActionId has not been specified.")
		End If

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Wpf, ISystemArguments.ClientTypeIndex.Service
				Dim result As New MethodResult
				If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
					If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.zalbeRexObjectDeleted, value)
					result.Result = IMethodResult.MethodResultStatus.ResultOK
				Else
					result.Result = IMethodResult.MethodResultStatus.ResultException
				End If
				Return result
			Case Else
				Try
					Dim result As IMethodResult
					result = OpenRecord(value)
					' An opened record whose DeletedDate is before the server date is treated as
					' already deleted and reported OK without the delete running, unless
					' EnforceDelete is set.
					If result.Result = IMethodResult.MethodResultStatus.ResultOK AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
						Return New MethodResult(IMethodResult.MethodResultStatus.ResultOK)
					End If

					If result.Result <> IMethodResult.MethodResultStatus.ResultOK Then Return result

					' The delete check, then child removal, then the delete command run in that
					' order, and any failure returns its result before the row is touched.
					result = DeleteRecordOK(value, True)
					If result.Result <> IMethodResult.MethodResultStatus.ResultOK Then Return result

					result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
					If result.Result <> IMethodResult.MethodResultStatus.ResultOK Then Return result
					Dim filterArgs As New FilterArguments
					With filterArgs
						.ClearFilterParameters()
						.Id("=") = CInt(value)
					End With
					' The command is built from an Id "=" condition and disposed right after
					' running; its affected-row count is not examined.
					Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
						ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
					End Using
					RecordIsDeleted = True

					DeleteRecordAudit()

					If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.zalbeRexObjectDeleted, value)
					Return New MethodResult(IMethodResult.MethodResultStatus.ResultOK)
				Catch ex As Exception
					If TypeOf ex Is SqlClient.SqlException Then
						' SQL Server error 547 is a constraint conflict, such as another row still
						' referencing this one, and it is turned into the shared foreign-key
						' message instead of the generic text.
						If CType(ex, SqlClient.SqlException).Number = 547 Then
							Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
						End If
					End If
					Return New MethodResult("Error Deleting 'Offline Receipt Error Action' Record: " & ex.Message, ex)
				End Try
		End Select

	End Function

	''' <summary>
	''' On Wpf and Service the provider fills the error and warning messages. Otherwise no messages
	''' are set here, so the call returns OK whether or not warnings are ignored.
	''' </summary>
	Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

		Dim result As New MethodResult(IMethodResult.MethodResultStatus.ResultInvalidArguments)
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Wpf, ISystemArguments.ClientTypeIndex.Service
				If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
					result.Result = IMethodResult.MethodResultStatus.ResultOK
				Else
					result.Result = IMethodResult.MethodResultStatus.ResultInvalidArguments
				End If
				Return result

			Case Else
				Dim classNameLowerCase As String = ClassNameAsWords
				If Len(result.ErrorMessage) > 0 Then
					Return result
				ElseIf ignoreWarnings Then
					Return New MethodResult(IMethodResult.MethodResultStatus.ResultOK)
				ElseIf Len(result.WarningMessage) > 0 Then
					Return result
				Else
					result.Result = IMethodResult.MethodResultStatus.ResultOK
					Return result
				End If

		End Select

	End Function

	''' <summary>
	''' Hands the ids to the base overload together with a fresh instance built from mSysArgs.
	''' </summary>
	Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
		Return DeleteRecordsByIds(New OfflineReceiptErrorAction(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
	End Function
	''' <summary>
	''' ClearFilterParameters is not called, so the new FilterArguments still holds the default
	''' DeletedDate condition from its constructor; no events are broadcast and warnings are not
	''' ignored.
	''' </summary>
	Public Overrides Function DeleteAllRecords() As IMethodResult
		Dim filterArgs As New FilterArguments
		Return DeleteRecordsByFilterArguments(filterArgs, False, False)
	End Function

	''' <summary>
	''' No child tables are handled, so the method returns OK and DeleteRecord moves on to the
	''' delete command.
	''' </summary>
	Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
		Try
			Return New MethodResult(IMethodResult.MethodResultStatus.ResultOK)
		Catch ex As Exception
			Return New MethodResult("Error deleting child records for Offline Receipt Error Action", ex)
		End Try
	End Function

#End Region

#Region "Delete Filter Arguments"

	Private Function GetDeleteFilterArguments() As FilterArguments

		GetDeleteFilterArguments = New FilterArguments
		If EnforceDelete Then GetDeleteFilterArguments.ClearFilterParameters()

	End Function

#End Region

	''' <summary>
	''' Works on a separate instance, so this object's own row is not altered. A failed open or save
	''' is thrown as an ApplicationException carrying the result's message, before any child
	''' reactivation.
	''' </summary>
	Public Overrides Sub ReActivateRecord(ByVal value As Object)
		If FieldNames.DeletedDate.Length <> 0 Then
			Dim o As New OfflineReceiptErrorAction(mSysArgs, mDbTransaction)
			Dim result As IMethodResult

			result = o.OpenRecord(value)
			If result.Result <> IMethodResult.MethodResultStatus.ResultOK Then Throw New ApplicationException(result.ErrorMessage)
			Dim originalDate As DateTime = o.DeletedDate.AddMinutes(-1) 'To allow for rounding of times
			o.DeletedDate = EmptyDateValue

			result = o.SaveRecord
			If result.Result <> IMethodResult.MethodResultStatus.ResultOK Then Throw New ApplicationException(result.ErrorMessage)
			ReActivateChildRecords(value, originalDate)
		End If
	End Sub

	''' <summary>
	''' No child records are reactivated for this type.
	''' </summary>
	Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
	End Sub

#Region "Fetching Lists"

#Region "List As IQueryable"

	''' <summary>
	''' Loads every row that the default DeletedDate condition allows, as full objects.
	''' </summary>
	Public Function OfflineReceiptErrorActions() As IQueryable(Of OfflineReceiptErrorAction)
		Return OfflineReceiptErrorActions(New OfflineReceiptErrorAction.FilterArguments)
	End Function

	''' <summary>
	''' Rows are loaded once into objects sharing this object's mSysArgs and transaction.
	''' AsQueryable over the array means LINQ queries on the result run in memory, not as SQL.
	''' </summary>
	Private Function OfflineReceiptErrorActions(ByVal filterArgs As IFilterArguments) As IQueryable(Of OfflineReceiptErrorAction)
		Dim lst As New List(Of OfflineReceiptErrorAction)
		Dim datTable As DataTable
		Dim _sql As String = "SELECT  OfflineReceiptErrorActionId, OfflineReceiptErrorActionDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[OfflineReceiptErrorAction]"
		Dim _OrderBy As String = String.Empty
		Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, _sql, _OrderBy)
			datTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
		End Using
		Dim d As OfflineReceiptErrorAction
		For Each dRow As DataRow In datTable.Rows
			d = New OfflineReceiptErrorAction(mSysArgs, mDbTransaction)
			d.OpenRecordByDataRow(dRow)
			lst.Add(d)
		Next
		Return lst.ToArray.AsQueryable
	End Function

#End Region

#Region "List As DataTable"

	Public Overrides Function ListAsDataTable() As System.Data.DataTable
		Return ListAsDataTable(New OfflineReceiptErrorAction.FilterArguments)
	End Function

	''' <summary>
	''' On the local path only an empty OptionalStringArgument is accepted and any other value
	''' raises SystemException. The WHERE text comes from CreateWhereFromArrayList over filterArgs.
	''' </summary>
	Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable

		Dim selectSQL As String
		Dim orderBySQL As String
		Dim filterWhere As String
		Dim whereFields As String
		Dim selectArgs As String

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Wpf, ISystemArguments.ClientTypeIndex.Service
				ListAsDataTable = mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

			Case Else
				selectArgs = filterArgs.OptionalStringArgument
				Select Case selectArgs
					Case ""
						'Select the "List" Statment
						selectSQL = LIST_SQL
						orderBySQL = LIST_SQL_ORDER_BY
						filterWhere = ""
					Case Else
						Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
				End Select
				whereFields = CreateWhereFromArrayList(filterArgs)
				Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, selectSQL, whereFields, orderBySQL, filterWhere)
					ListAsDataTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
				End Using

		End Select

	End Function

#End Region

#Region "Fetch List For Combo Control"

	Public Overrides Function FetchListForComboControl() As System.Data.DataTable
		Return FetchListForComboControl(New OfflineReceiptErrorAction.FilterArguments)
	End Function

	''' <summary>
	''' Has no client-type branch: the base overload receives the select with [ID]/[Description]
	''' aliases, the WHERE built from filterArgs and an ascending sort by description.
	''' </summary>
	Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable

		Dim selectSQL As String
		Dim orderBySQL As String
		Dim calculatedFields As String
		Dim whereFields As String

		Dim specifiedListType As String = filterArgs.OptionalStringArgument
		Select Case specifiedListType
			Case ""
				calculatedFields = ""
				orderBySQL = ""
				selectSQL = "SELECT  [dbo].[OfflineReceiptErrorAction].OfflineReceiptErrorActionId As [ID], [dbo].[OfflineReceiptErrorAction].OfflineReceiptErrorActionDescription AS [Description] FROM [dbo].[OfflineReceiptErrorAction]"
				orderBySQL = " ORDER BY [dbo].[OfflineReceiptErrorAction].OfflineReceiptErrorActionDescription ASC"
			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select
		whereFields = CreateWhereFromArrayList(filterArgs)
		Return FetchListForComboControl(filterArgs, selectSQL, whereFields, orderBySQL, calculatedFields)

	End Function

	''' <summary>
	''' Tests whether the row's description is unique within datTable, after GetMappedFieldNames
	''' maps the column name for that table.
	''' </summary>
	Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
		Dim arrFields() As String = {OfflineReceiptErrorAction.DISPLAY_FIELDNAME}
		arrFields = GetMappedFieldNames(arrFields)
		Return IsRecordUniqueInDataTable(datTable, row, arrFields)
	End Function

#End Region

#Region "Fetch List"

	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
		Dim orderBySQL As String = String.Empty
		Return FetchList(filterArgs, orderBySQL)
	End Function

	''' <summary>
	''' A Nothing filterArgs is replaced by a new FilterArguments, so the default DeletedDate
	''' condition applies; orderBySQL from the caller passes through unchanged.
	''' </summary>
	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySQL As String) As Object


		Dim selectSQL As String
		Dim filterWhere As String
		Dim calculatedFields As String

		If filterArgs Is Nothing Then
			filterArgs = New OfflineReceiptErrorAction.FilterArguments
		End If
		Select Case filterArgs.OptionalStringArgument
			Case ""
				selectSQL = "SELECT [dbo].[OfflineReceiptErrorAction].OfflineReceiptErrorActionId AS [ID], [dbo].[OfflineReceiptErrorAction].OfflineReceiptErrorActionDescription AS [Description], [dbo].[OfflineReceiptErrorAction].DeletedDate AS [Deleted Date], [dbo].[OfflineReceiptErrorAction].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[OfflineReceiptErrorAction] "
				calculatedFields = ""
			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select
		filterWhere = CreateWhereFromArrayList(filterArgs)
		Return FetchList(filterArgs, selectSQL, filterWhere, orderBySQL, calculatedFields)
	End Function

#End Region

	''' <summary>
	''' Only the Wpf and Service path returns data; locally every fetchName raises SystemException
	''' naming the type.
	''' </summary>
	Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Wpf, ISystemArguments.ClientTypeIndex.Service
				FetchDataSet = mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
			Case Else
				Select Case fetchName
					Case Else
						Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
				End Select
		End Select

	End Function

	''' <summary>
	''' Locally every method name returns False, with errmsg naming the type; for Wpf and Service
	''' the provider's answer is returned.
	''' </summary>
	Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Wpf, ISystemArguments.ClientTypeIndex.Service
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
			Case Else
				Select Case methodName
					Case Else
						errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
						Return False
				End Select
		End Select
	End Function

	Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Wpf, ISystemArguments.ClientTypeIndex.Service
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
			Case Else
				Select Case fetchName
					Case Else
						errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
						Return False
				End Select
		End Select
	End Function

#End Region

#Region " List as List(Of OfflineReceiptErrorAction)"

	''' <summary>
	''' Passes Nothing as the filter rather than a new FilterArguments, unlike the parameterless
	''' OfflineReceiptErrorActions.
	''' </summary>
	Public Function ListAsOfflineReceiptErrorActions() As List(Of OfflineReceiptErrorAction)
		Return ListAsOfflineReceiptErrorActions(Nothing)
	End Function

	''' <summary>
	''' Same row-to-object loading as OfflineReceiptErrorActions, but returned as a List.
	''' </summary>
	Private Function ListAsOfflineReceiptErrorActions(ByVal filterArgs As IFilterArguments) As List(Of OfflineReceiptErrorAction)
		Dim lst As New List(Of OfflineReceiptErrorAction)
		Dim datTable As DataTable
		Dim _sql As String = "SELECT  OfflineReceiptErrorActionId, OfflineReceiptErrorActionDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[OfflineReceiptErrorAction]"
		Dim _OrderBy As String = String.Empty
		Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, _sql, _OrderBy)
			datTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
		End Using
		Dim d As OfflineReceiptErrorAction
		For Each dRow As DataRow In datTable.Rows
			d = New OfflineReceiptErrorAction(mSysArgs, mDbTransaction)
			d.OpenRecordByDataRow(dRow)
			lst.Add(d)
		Next
		Return lst
	End Function

#End Region

	''' <summary>
	''' The ByDeletedDate helpers keep the constructor's default condition, add DeletedDate "&gt;="
	''' value, and then reuse the matching list, table, combo or count method.
	''' </summary>
	Public Function OfflineReceiptErrorActionsByDeletedDate(ByVal value As Date) As IQueryable(Of OfflineReceiptErrorAction)
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = value
		Return OfflineReceiptErrorActions(filterArgs)
	End Function

	Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As System.Data.DataTable
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = value
		Return ListAsDataTable(filterArgs)
	End Function

	Public Function ListAsOfflineReceiptErrorActionsByDeletedDate(ByVal value As DateTime) As List(Of OfflineReceiptErrorAction)
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = value
		Return ListAsOfflineReceiptErrorActions(filterArgs)
	End Function

	Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As System.Data.DataTable
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = value
		Return FetchListForComboControl(filterArgs)
	End Function

	Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = value
		Return RecordCount(filterArgs)
	End Function

#End Region

#Region "New"

	''' <summary>
	''' Each constructor defers to the base class; NewCommon supplies this type's settings.
	''' </summary>
	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal sysArgs As ISystemArguments)
		MyBase.New(sysArgs)
	End Sub

	Public Sub New(ByVal transaction As DbTransaction)
		MyBase.New(transaction)
	End Sub

	Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
		MyBase.New(sysArgs, transaction)
	End Sub

	''' <summary>
	''' ClassNameAsWords feeds messages such as DeleteRecord's invalid-id text, and UsesDeletedDate
	''' flags that the type carries a DeletedDate column.
	''' </summary>
	Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
		MyBase.NewCommon(sysArgs, transaction)
		ClassNameAsWords = ClassNameToText
		UsesDeletedDate = True
	End Sub

	Public Overrides Function GetOpenRecordSelect() As String
		Return FieldNames.OpenRecordSelect
	End Function

#End Region

#Region "Properties"

	''' <summary>
	''' The getter converts mDataRow to a dictionary through the base helper.
	''' </summary>
	Public Overrides Property RecordData() As Dictionary(Of Object, Object)
		Get
			Return DataRowToRecordData(mDataRow)
		End Get
		Set(ByVal value As Dictionary(Of Object, Object))

			' Creates a row if none exists, copies the dictionary in, and rebuilds state. OldId
			' takes the id so an update targets it, a key of 0 marks the object new, and a
			' DeletedDate other than EmptyDateValue marks it deleted. For example, id 12 with an
			' empty DeletedDate gives OldId 12, mbIsNew False and RecordIsDeleted False.
			If mDataRow Is Nothing Then Me.NewData()
			RecordDataToDataRow(value, mDataRow)
			OldId = ID
			mbIsNew = CInt(mDataRow(FieldNames.OfflineReceiptErrorActionId)) = 0
			RecordIsDeleted = DeletedDate <> EmptyDateValue

		End Set
	End Property

#End Region

#Region "Data Table Definition"

	''' <summary>
	''' Column defaults give a blank row id 0, description "", DeletedDate EmptyDateValue and no
	''' timestamp. CreatedDateTime has no default and stays DBNull until AddNew or a load sets it.
	''' </summary>
	Protected Overrides Sub mDataTableInit()

		mDataTable = New System.Data.DataTable
		With mDataTable
			Dim dc As DataColumn

			dc = New DataColumn(FieldNames.OfflineReceiptErrorActionId, GetType(Integer))
			dc.DefaultValue = 0
			.Columns.Add(dc)

			dc = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
			dc.DefaultValue = ""
			.Columns.Add(dc)
			dc = New DataColumn(FieldNames.DeletedDate, GetType(DateTime))
			dc.DefaultValue = EmptyDateValue
			.Columns.Add(dc)
			dc = New DataColumn(FieldNames.CreatedDateTime, GetType(DateTime))
			.Columns.Add(dc)
			dc = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
			dc.DefaultValue = Nothing
			.Columns.Add(dc)
		End With
	End Sub

#End Region

End Class
