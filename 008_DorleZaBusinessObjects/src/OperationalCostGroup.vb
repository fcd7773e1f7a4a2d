' Wraps one row of [dbo].[OperationalCostGroup] (code, description, soft-delete date, creation
' time and concurrency timestamp) as a business object whose values live in a single DataRow,
' mDataRow. Reads, saves and deletes follow one of two routes: for WindowsInteractive and Command
' clients they are handed to mSysArgs.DalvaVanProvider; for other clients the class builds SQL
' itself through base-class helpers and the nested FilterArguments. A local save validates
' required fields, code uniqueness and the timestamp, then runs an INSERT or a timestamp-guarded
' UPDATE, reads back the id and new timestamp, audits, accepts the row changes and optionally
' broadcasts. OldId holds the id the row was loaded or saved with and is the key for updates and
' timestamp checks, while mbIsNew decides insert versus update; AddNew, OpenRecord or RecordData
' must set these before SaveRecord. A local delete first refuses when SundryCostType records still
' point at the group.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports System.Text
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces

<DataContract()>
Public Class OperationalCostGroup
	Inherits BaseBusinessClass

	''' <summary>
	''' Column name of the description, reused as the display member, the filter field, the SQL
	''' parameter name and the DataTable column name, so all of those move together if it changes.
	''' </summary>
	Public Const DISPLAY_FIELDNAME As String = "OperationalCostGroupDescription"
	Public Const ClassNameToText As String = "Operational Cost Group"
	Public Const TABLE_NAME As String = "[dbo].[OperationalCostGroup]"
	Public SkipDbUniquesness As Boolean

	''' <summary>
	''' Added by ValidateRecordUsingDatabase under the "ConcurTimeStamp" key when IsTimeStampCurrent
	''' reports a stale row.
	''' </summary>
	Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
#Region "SQL used for FillList()"
	''' <summary>
	''' Base query for ListAsDataTable on non-provider clients; CreateCommand combines it with the
	''' WHERE text built from the filter and with LIST_SQL_ORDER_BY.
	''' </summary>
	Private Const LIST_SQL As String = "SELECT OperationalCostGroupId, OperationalCostGroupCode As [Operational Cost Group Code], OperationalCostGroupDescription As [Operational Cost Group Description] FROM [dbo].[OperationalCostGroup]"
	''' <summary>
	''' The leading space keeps the clause apart from whatever text comes before it.
	''' </summary>
	Private Const LIST_SQL_ORDER_BY As String = " ORDER BY OperationalCostGroupDescription"
#End Region

	''' <summary>
	''' Hands the base class the nested filter type, whose constructor already adds the default
	''' DeletedDate parameter.
	''' </summary>
	Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
		Return New FilterArguments()
	End Function


#Region "Property FieldNames"
	''' <summary>
	''' Maps a property name to its table column for filter expressions; for example a member named
	''' "ID" maps to "OperationalCostGroupId". Only the six listed names are accepted and any other
	''' throws NotSupportedException, so a new filterable property needs its own case here.
	''' </summary>
	Public Overloads Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
		Select Case m.Name
			Case "ID"
				Return "OperationalCostGroupId"
			Case "OperationalCostGroupCode"
				Return "OperationalCostGroupCode"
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
	''' The builder is still empty when the length is checked, so no separator is added and the
	''' result is just the code; for example code "ADM" gives "ADM", which ToString also returns.
	''' </summary>
	Public Overrides ReadOnly Property UniqueDescription As String
		Get
			Dim s As New StringBuilder
			If s.Length > 0 Then s.Append(", ")
			s.Append(OperationalCostGroupCode)
			Return s.ToString
		End Get
	End Property

	''' <summary>
	''' Lookups use the code column, display uses the description column (DisplayMember) and the
	''' bound value is the id column (ValueMember).
	''' </summary>
	Public Overrides ReadOnly Property FindMember As String
		Get
			Return "OperationalCostGroupCode"
		End Get
	End Property

	Public Overrides ReadOnly Property PrimaryKeyFieldName As String
		Get
			Return "OperationalCostGroupId"
		End Get
	End Property

	Public Overrides ReadOnly Property ValueMember As String
		Get
			Return "OperationalCostGroupId"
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

	Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
		Get
			Return MyBase.ObjectHasBeenUpdated()
		End Get
	End Property

#Region "Properties if Table"
	''' <summary>
	''' An unsaved or null id reads as 0 rather than DBNull, and callers such as OpenRecord and
	''' DeleteRecord treat 0 as "no id". The setter stores DBNull.Value for both Nothing and DBNull.
	''' </summary>
	Public Overrides Property ID As Object
		Get
			If IsDBNull(mDataRow("OperationalCostGroupId")) Then
				Return 0
			End If
			Return mDataRow("OperationalCostGroupId")
		End Get
		Set(ByVal value As Object)
			If IsNothing(value) OrElse IsDBNull(value) Then
				mDataRow("OperationalCostGroupId") = DBNull.Value
			Else
				mDataRow("OperationalCostGroupId") = value
			End If
		End Set
	End Property
	''' <summary>
	''' The setter trims, so " A1 " is stored as "A1" and a value of spaces only becomes "", which
	''' ValidateRecord then rejects. The 50-character limit is declared only through the attribute
	''' and is not checked by ValidateRecord.
	''' </summary>
	<DisplayName("Code")>
	<RadPropertyKey("[dbo].[OperationalCostGroup]", "OperationalCostGroupCode")>
	<StringLength(50)>
	<Required(ErrorMessage:="Code is required")>
	Public Property OperationalCostGroupCode As String
		Get
			' The column defaults to "", so a row created by AddNew reads "" until a value is set.
			Return mDataRow("OperationalCostGroupCode")
		End Get
		Set(ByVal value As String)
			mDataRow("OperationalCostGroupCode") = Trim(value)
		End Set
	End Property

	<DisplayName("Description")>
	<RadPropertyKey("[dbo].[OperationalCostGroup]", DISPLAY_FIELDNAME)>
	<StringLength(50)>
	<Required(ErrorMessage:="Description is required")>
	Public Property OperationalCostGroupDescription As String
		Get
			Return mDataRow(DISPLAY_FIELDNAME)
		End Get
		Set(ByVal value As String)
			mDataRow(DISPLAY_FIELDNAME) = Trim(value)
		End Set
	End Property

	''' <summary>
	''' Soft-delete marker: the setter turns Nothing (Date.MinValue) into Constants.EmptyDateValue
	''' and sets RecordIsDeleted exactly when the stored value differs from that empty date. For
	''' example, assigning Nothing leaves RecordIsDeleted False, and assigning any real date sets it
	''' True.
	''' </summary>
	<DisplayName("Deleted Date")>
	<RadPropertyKey("[dbo].[OperationalCostGroup]", "DeletedDate")>
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public Property DeletedDate As Date
		Get
			Return mDataRow("DeletedDate")
		End Get
		Set(ByVal value As Date)
			If value = Nothing Then value = Constants.EmptyDateValue
			RecordIsDeleted = (value <> Constants.EmptyDateValue)
			mDataRow("DeletedDate") = value
		End Set
	End Property

	''' <summary>
	''' CreatedDateTime is not in the INSERT column list, so the value AddNew puts in the row is not
	''' written by SaveRecord.
	''' </summary>
	<DisplayName("Created Date Time")>
	<RadPropertyKey("[dbo].[OperationalCostGroup]", "CreatedDateTime")>
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public ReadOnly Property CreatedDateTime As Date
		Get
			' A null column reads as Nothing, which for a Date is Date.MinValue.
			If IsDBNull(mDataRow("CreatedDateTime")) Then
				Return Nothing
			End If
			Return mDataRow("CreatedDateTime")
		End Get
	End Property

	''' <summary>
	''' The timestamp sent in the UPDATE WHERE clause and refreshed after every successful save; a
	''' null column reads as Nothing.
	''' </summary>
	<DisplayName("Concur Time Stamp")>
	<RadPropertyKey("[dbo].[OperationalCostGroup]", "ConcurTimeStamp")>
	<UIHint("HiddenInput")>
	Public Overrides Property ConcurTimeStamp As Byte()
		Get
			If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing
			Return mDataRow("ConcurTimeStamp")
		End Get
		Set(ByVal value As Byte())
			mDataRow("ConcurTimeStamp") = value
		End Set
	End Property

#End Region ' Properties

	''' <summary>
	''' Starts a new unsaved record: marks it new, zeroes OldId, clears the deleted flag and
	''' replaces the row, so any previously opened values are dropped. The next SaveRecord therefore
	''' inserts.
	''' </summary>
	Public Overrides Sub AddNew()
		mbIsNew = True
		OldId = 0
		RecordIsDeleted = False
		mDataRow = CreateDataRow()

		mDataRow("CreatedDateTime") = Date.Now
		mDataRow("DeletedDate") = Constants.EmptyDateValue
	End Sub

	''' <summary>
	''' Keeps the current field values but marks the object new with a zero id, so the next
	''' SaveRecord inserts a copy. The old timestamp is harmless because an insert uses the
	''' timestamp parameter as output only.
	''' </summary>
	Public Overrides Sub Clone()
		mbIsNew = True
		OldId = 0
		mDataRow("OperationalCostGroupId") = 0
	End Sub

	Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
		Return MyBase.RecordExists(filterArgs)
	End Function

	''' <summary>
	''' A DBNull value returns False without a query; any other value becomes an id equality filter.
	''' </summary>
	Public Overrides Function RecordExists(ByVal value As Object) As Boolean
		If IsDBNull(value) Then Return False
		Dim fa As OperationalCostGroup.FilterArguments = New OperationalCostGroup.FilterArguments
		With fa
			' Filter parameters are cleared before the id criterion is set.
			.ClearFilterParameters()
			.Id("=") = value
		End With
		Return RecordExists(fa)
	End Function

	''' <summary>
	''' Builds a template row from a fresh instance's table, so the column defaults come from
	''' mDataTableInit, and lets the base initialise the given row for the FieldNames columns. A new
	''' instance is constructed on every call.
	''' </summary>
	Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
		Dim templateDataRow As DataRow = (New OperationalCostGroup(Me.mSysArgs, Me.mDbTransaction)).mDataTable.NewRow()
		InitDataRow(dataRow, templateDataRow, FieldNames.ToArray())
	End Sub

	Public Function GetIdByCode(ByVal value As String) As Integer
		Return MyBase.GetIdByCode(Of Integer)(value)
	End Function

	Public Overrides Function GetFieldNames() As String()
		Return FieldNames.ToArray()
	End Function

	''' <summary>
	''' CInt turns Nothing into 0, so both 0 and Nothing return Failure without touching the
	''' database; a value CInt cannot convert throws instead.
	''' </summary>
	Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

		If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to open record where Id has not been specified.")

		Dim fa As OperationalCostGroup.FilterArguments = New OperationalCostGroup.FilterArguments
		With fa
			.ClearFilterParameters()
			.Id("=") = value
		End With
		Return OpenRecordByFilterArguments(fa)

	End Function

	Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
		Return MyBase.OpenRecordByFilterArguments(filterArgs)
	End Function

	''' <summary>
	''' Goes through the same filter route as OpenRecord, but matches on code equality instead of
	''' id.
	''' </summary>
	Public Function OpenRecordByOperationalCostGroupCode(ByVal operationalCostGroupCode As String) As IMethodResult

		Dim fa As OperationalCostGroup.FilterArguments = New OperationalCostGroup.FilterArguments
		With fa
			.ClearFilterParameters()
			.OperationalCostGroupCode("=") = operationalCostGroupCode
		End With
		Return OpenRecordByFilterArguments(fa)

	End Function

	Public Function RecordExistsForOperationalCostGroupCode(ByVal operationalCostGroupCode As String) As Boolean

		Dim fa As OperationalCostGroup.FilterArguments = New OperationalCostGroup.FilterArguments
		With fa
			.ClearFilterParameters()
			.OperationalCostGroupCode("=") = operationalCostGroupCode
		End With
		Return RecordExists(fa)

	End Function

	Public Overrides Function SaveRecord() As IMethodResult
		Return MyBase.SaveRecord()
	End Function

	''' <summary>
	''' The Add/Edit action is chosen from mbIsNew before anything runs, and that same action is
	''' used for the audit and the broadcast.
	''' </summary>
	Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
		Dim mr As IMethodResult = New MethodResult
		Dim m As IObjectEvents.zalbeRexAction

		If mbIsNew Then
			m = IObjectEvents.zalbeRexAction.Add
		Else
			m = IObjectEvents.zalbeRexAction.Edit
		End If

		Select Case mSysArgs.ClientType
			' The provider route performs the whole save; none of the local validation,
			' concurrency or audit steps below run in this case.
			Case ISystemArguments.ClientTypeIndex.WindowsInteractive, ISystemArguments.ClientTypeIndex.Command
				' Call the Data Provider through SysArgs
				Dim mr2 As MethodResult = New MethodResult
				If mSysArgs.DalvaVanProvider.SaveRecordData(Me, mr2.ErrorMessage) Then
					If broadCastEvents Then Broadcast(m, ID)
					mr2.Result = IMethodResult.MethodResultStatus.Success
				Else
					mr2.Result = IMethodResult.MethodResultStatus.[Error]
				End If
				Return mr2

			Case Else
				' Reset on every local save; it is set True only when the UPDATE matches no row.
				Me.ReOpenRequired = False
				' Required-field errors and database errors (duplicate code, stale timestamp) are
				' gathered together and returned as one result, and nothing is written while any
				' error exists.
				Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
				ValidateRecordUsingDatabase(errors)

				If errors.Count > 0 Then
					Return New MethodResult(errors)
				End If

				' This check comes after validation, so an unchanged record with a stale timestamp
				' still fails instead of reporting success.
				If Not HasChanges() Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)

				Try

					' mbIsNew is passed both to choose the statement and to set the parameter
					' directions, so the two always agree for this call.
					Dim dbCommand As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

					Dim iRows As Integer = Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
					' The UPDATE matches only when both OldId and the loaded timestamp still
					' match; if another user saved first, no row is affected and a
					' ConcurrencyError is returned with ReOpenRequired True, so the caller knows
					' to reload.
					If iRows = 0 Then
						Me.ReOpenRequired = True
						mr = New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
						Return mr
					End If

					If mbIsNew Then
						' The insert batch's SCOPE_IDENTITY output becomes the new id; for
						' example, if the database assigns 42, ID reads 42 and OldId is set to 42
						' below.
						Me.mDataRow.Item("OperationalCostGroupId") = CInt(mDb.GetParameterValue(dbCommand, "ReturnId"))
					End If

					' The literal is non-empty, so this always runs and stores the new timestamp,
					' which the next UPDATE needs in its WHERE clause.
					If "ConcurTimeStamp".Length > 0 Then
						Me.mDataRow.Item("ConcurTimeStamp") = mDb.GetParameterValue(dbCommand, "ConcurTimeStamp")
					End If

					' The audit runs while the row still holds its pending changes; AcceptChanges
					' then commits them in the DataRow.
					Me.SaveRecordAudit(m)
					Me.mDataRow.AcceptChanges()
					If broadCastEvents Then Broadcast(m, ID)
					' From here on updates and timestamp checks key on the saved id, and the
					' object counts as existing.
					OldId = ID
					mbIsNew = False

					mr.Result = IMethodResult.MethodResultStatus.Success

				Catch ex As Exception
					' Any exception, including one from the audit, comes back as an error result
					' instead of propagating.
					mr = New MethodResult("Error Saving Operational Cost Group", ex)
				End Try

				Return mr
		End Select

	End Function

	''' <summary>
	''' On the local route, each unchecked id that still exists is deleted with EnforceDelete set,
	''' and processing stops at the first failing result, which is returned. EnforceDelete stays
	''' True on this instance afterwards.
	''' </summary>
	Public Overrides Function SaveCheckedListData(
		ByVal datObject As IDataObject,
		ByVal parentObjectTypeName As String,
		ByVal parentId As Object,
		ByVal checkedValues() As Object,
		ByVal unCheckedValues() As Object,
		ByVal optionalArgument As Object) As IMethodResult

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WindowsInteractive, ISystemArguments.ClientTypeIndex.Command
				' Call the Data Provider through SysArgs
				Dim mr2 As MethodResult = New MethodResult
				If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, mr2.ErrorMessage) Then
					mr2.Result = IMethodResult.MethodResultStatus.Success
				Else
					mr2.Result = IMethodResult.MethodResultStatus.[Error]
				End If
				Return mr2

			Case Else
				Dim parent_id As Integer = parentId
				Dim fa As FilterArguments = New FilterArguments
				With fa
					For i As Integer = 0 To checkedValues.Length - 1
						Dim record_id As Integer = CType(checkedValues(i), Integer)
						.ClearFilterParameters()
						If Not RecordExists(fa) Then
							AddNew()
							Dim mr As IMethodResult = SaveRecord(False)
							If (mr.Result <> IMethodResult.MethodResultStatus.Success) Then
								Return mr
							End If
						End If
					Next

					For i As Integer = 0 To unCheckedValues.Length - 1
						Dim record_id As Integer = CType(unCheckedValues(i), Integer)
						.ClearFilterParameters()
						.Id("=") = record_id
						If RecordExists(fa) Then
							Me.EnforceDelete = True
							Dim mr As IMethodResult = DeleteRecordsByFilterArguments(fa, False, True)
							If (mr.Result <> IMethodResult.MethodResultStatus.Success) Then
								Return mr
							End If
						End If
					Next

				End With

				Return New MethodResult(IMethodResult.MethodResultStatus.Success)
		End Select

	End Function

	Public Overrides ReadOnly Property HasChanges() As Boolean
		Get
			Return MyBase.HasChanges()
		End Get
	End Property

	''' <summary>
	''' Insert or update is chosen by mbIsNew, while bIsInsert only controls the timestamp
	''' parameter's direction.
	''' </summary>
	Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand

		Dim dbCommand As System.Data.Common.DbCommand
		If mbIsNew Then
			dbCommand = CreateInsertDbCommand(myDb)
		Else
			dbCommand = CreateUpdateDbCommand(myDb)
		End If

		SaveRecordDbCommandCreateAddParameters(myDb, dbCommand, bIsInsert)
		Return dbCommand

	End Function

	''' <summary>
	''' Only code, description and deleted date are written; the database supplies the id and the
	''' timestamp. The trailing SELECT runs in the same batch, so SCOPE_IDENTITY refers to this
	''' insert and fills the ReturnId and ConcurTimeStamp outputs.
	''' </summary>
	Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

		Dim s As StringBuilder = New StringBuilder

		s.Append("INSERT INTO [dbo].[OperationalCostGroup](")
		s.Append("OperationalCostGroupCode")
		s.Append(", OperationalCostGroupDescription")
		s.Append(", DeletedDate")
		s.Append(") VALUES(")
		s.Append(" @OperationalCostGroupCode")
		s.Append(", @OperationalCostGroupDescription")
		s.Append(", @DeletedDate")
		s.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[OperationalCostGroup] WHERE OperationalCostGroupId= SCOPE_IDENTITY()")

		Return myDb.GetSqlStringCommand(s.ToString)
	End Function

	''' <summary>
	''' The SET list comes from the base SaveRecordUpdateSQLGet. The trailing SELECT reads the
	''' timestamp by id even when the UPDATE matched nothing, but SaveRecord returns before using it
	''' in that case.
	''' </summary>
	Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
		Dim s As StringBuilder = New StringBuilder
		s.Append("UPDATE [dbo].[OperationalCostGroup] SET ")
		s.Append(SaveRecordUpdateSQLGet())
		s.Append(" WHERE OperationalCostGroupId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
		s.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[OperationalCostGroup] WHERE OperationalCostGroupId=@WhereId")

		Dim dbCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(s.ToString)
		' The key is OldId, not ID, so the row is located by the id it was loaded with.
		myDb.AddInParameter(dbCommand, "WhereId", DbType.Int32, OldId)
		Return dbCommand
	End Function

	''' <summary>
	''' Parameter names must match the @ placeholders in both statements.
	''' </summary>
	Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database,
	 ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)

		myDb.AddInParameter(myDbCommand, "OperationalCostGroupCode", DbType.String, OperationalCostGroupCode)
		myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, OperationalCostGroupDescription)
		myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

		' The timestamp parameter is added through SqlClient to set its binary type, size and
		' direction, so the command must be a SqlCommand or DirectCast throws. For an insert it is
		' output only; for an update it carries the loaded timestamp into the WHERE clause and
		' receives the new one.
		Dim p As System.Data.SqlClient.SqlParameter = DirectCast(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
		If bIsInsert Then
			p.Direction = ParameterDirection.Output
		Else
			p.Direction = ParameterDirection.InputOutput
			p.Value = ConcurTimeStamp
		End If
		myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
	End Sub

	''' <summary>
	''' Checks only for empty values, and each error is keyed by its column name so the UI can
	''' attach it to a field. Because the setters trim, a code of "   " counts as empty.
	''' </summary>
	Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)
		Dim errors As System.Collections.Generic.List(Of IValidateRecordResult) = New System.Collections.Generic.List(Of IValidateRecordResult)
		If String.IsNullOrEmpty(OperationalCostGroupCode) Then
			errors.Add(New ValidateRecordResult("OperationalCostGroupCode", "Code must be specified."))
		End If
		If String.IsNullOrEmpty(OperationalCostGroupDescription) Then
			errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
		End If
		Return errors
	End Function

	''' <summary>
	''' Counts rows that have the same code and a different id. For example, saving id 7 with code
	''' "X" while row 9 holds "X" gives a count of 1 and an error. For a new record ID is 0, so any
	''' existing row with that code conflicts.
	''' </summary>
	Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As System.Collections.Generic.List(Of IValidateRecordResult))
		Dim fa As OperationalCostGroup.FilterArguments = New OperationalCostGroup.FilterArguments
		With fa
			.ClearFilterParameters()
			.OperationalCostGroupCode("=") = OperationalCostGroupCode
			.Id("<>") = ID
		End With
		If RecordCount(fa) > 0 Then
			errors.Add(New ValidateRecordResult("OperationalCostGroupCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
		End If

		If Not IsTimeStampCurrent() Then
			errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
		End If

	End Sub

	''' <summary>
	''' The literal is non-empty, so the early return never happens; the filter pairs OldId with the
	''' in-memory timestamp and the base decides whether it still matches.
	''' </summary>
	Public Overrides Function IsTimeStampCurrent() As Boolean
		If "ConcurTimeStamp".Length = 0 Then Return True

		Dim fa As OperationalCostGroup.FilterArguments = New OperationalCostGroup.FilterArguments
		With fa
			.ClearFilterParameters()
			.Id("=") = OldId
			.ConcurTimeStamp("=") = ConcurTimeStamp
		End With
		Return IsTimeStampCurrent(fa)

	End Function

	Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

		' value.Equals(0) is True only for a boxed Integer zero; a Long 0 or a string "0" passes
		' through, and a value of Nothing throws.
		If value.Equals(0) Then
			Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to delete " & ClassNameAsWords & " & record where OperationalCostGroupId has not been specified.")
		End If

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WindowsInteractive, ISystemArguments.ClientTypeIndex.Command
				' Call the Data Provider through SysArgs
				Dim mr As IMethodResult = New MethodResult
				' The provider receives EnforceDelete so that it can apply the same forced-delete
				' choice.
				If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, mr.ErrorMessage) Then
					If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
					mr.Result = IMethodResult.MethodResultStatus.Success
				Else
					mr.Result = IMethodResult.MethodResultStatus.[Error]
				End If
				Return mr

			Case Else

				Try
					' OpenRecord loads the target into this instance. If its DeletedDate is
					' already before the server date and EnforceDelete is off, the call returns
					' Success without doing anything more, so repeating a delete causes no error.
					Dim mr As IMethodResult = OpenRecord(value)
					If mr.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
						Return New MethodResult(IMethodResult.MethodResultStatus.Success)
					End If
					If mr.Result <> IMethodResult.MethodResultStatus.Success Then Return mr
					' Warnings are ignored here, so only hard errors such as SundryCostType
					' references block the delete.
					mr = DeleteRecordOK(value, True)
					If mr.Result <> IMethodResult.MethodResultStatus.Success Then Return mr
					mr = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
					If mr.Result <> IMethodResult.MethodResultStatus.Success Then Return mr
					Dim fa As FilterArguments = New FilterArguments
					With fa
						.ClearFilterParameters()
						.Id("=") = value
						' The base builds the delete command from an id-only filter and disposes
						' it after execution.
						Using command As System.Data.Common.DbCommand = CreateDeleteDbCommand(fa)
							Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, command)
						End Using
					End With
					' The flag, the audit and the broadcast follow only after the command has run
					' without throwing.
					RecordIsDeleted = True
					DeleteRecordAudit()
					If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)

					Return New MethodResult(IMethodResult.MethodResultStatus.Success)

				Catch ex As Exception
					' SQL Server error 547 is a constraint conflict, which is turned into the
					' application's foreign-key message.
					If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
						Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
					End If
					Return New MethodResult("Error Deleting 'Operational Cost Group' Record: " & ex.Message, ex)
				End Try

		End Select

	End Function

	''' <summary>
	''' The result starts as Failure. Locally, SundryCostType records that reference this id as of
	''' Date.Now block the delete; for example, 3 references produce a message naming this class,
	''' the count 3 and the other class's words. Errors block even when ignoreWarnings is True,
	''' while warnings are checked only when it is False.
	''' </summary>
	Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

		Dim mr As New MethodResult(IMethodResult.MethodResultStatus.Failure)

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WindowsInteractive, ISystemArguments.ClientTypeIndex.Command
				' Call the Data Provider through SysArgs
				If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, mr.ErrorMessage, mr.WarningMessage, ignoreWarnings) Then
					mr.Result = IMethodResult.MethodResultStatus.Success
				Else
					mr.Result = IMethodResult.MethodResultStatus.Failure
				End If
				Return mr

			Case Else

				Dim allowedObjectName As String = Me.ClassNameAsWords
				Dim sundryCostTypeObject As SundryCostType = New SundryCostType(mSysArgs, mDbTransaction)

				Dim allowed As Integer = sundryCostTypeObject.RecordCountByOperationalCostGroupId(value, Date.Now)
				If allowed > 0 Then
					mr.ErrorMessage += allowedObjectName & " is currently assigned to " & allowed & " " & sundryCostTypeObject.ClassNameAsWords & " record(s), cannot delete" & vbNewLine
				End If

				If Len(mr.ErrorMessage) > 0 Then
					' Does Not Allow Delete
					Return mr
				End If

				If ignoreWarnings Then
					Return New MethodResult(IMethodResult.MethodResultStatus.Success)
				End If

				If Len(mr.WarningMessage) > 0 Then
					' Does Not Allow Delete
					Return mr
				End If

				mr.Result = IMethodResult.MethodResultStatus.Success
				Return mr

		End Select

	End Function

	''' <summary>
	''' Passes a fresh instance built from mSysArgs alone, so that instance does not receive this
	''' object's transaction.
	''' </summary>
	Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean,
	 ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult

		Return DeleteRecordsByIds(New OperationalCostGroup(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

	End Function

	''' <summary>
	''' The new filter carries only the default DeletedDate parameter added by its constructor.
	''' </summary>
	Public Overrides Function DeleteAllRecords() As IMethodResult
		Dim fa As OperationalCostGroup.FilterArguments = New OperationalCostGroup.FilterArguments
		Return DeleteRecordsByFilterArguments(fa, False, False)
	End Function

	''' <summary>
	''' There are no child tables, so this returns Success.
	''' </summary>
	Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
		Try
			Return New MethodResult(IMethodResult.MethodResultStatus.Success)
		Catch ex As Exception
			Return New MethodResult("Error deleting child records for Operational Cost Group", ex)
		End Try
	End Function

	Private Function GetDeleteFilterArguments() As OperationalCostGroup.FilterArguments

		Dim fa As OperationalCostGroup.FilterArguments = New OperationalCostGroup.FilterArguments

		If EnforceDelete Then
			' clear any existing filter criteria to ensure all
			' deleted and undeleted fields are removed
			fa.ClearFilterParameters()
		End If

		Return fa

	End Function

	''' <summary>
	''' A separate instance does the reopen and save, so this object's fields are left untouched.
	''' The full SaveRecord validation runs, so an active duplicate code blocks reactivation, and
	''' any failure is thrown as ApplicationException. The literal check never exits.
	''' </summary>
	Public Overrides Sub ReActivateRecord(ByVal value As Object)

		If "DeletedDate".Length = 0 Then Exit Sub

		Dim obj As OperationalCostGroup = New OperationalCostGroup(mSysArgs, mDbTransaction)
		Dim mr As IMethodResult = obj.OpenRecord(value)
		If mr.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(mr.ErrorMessage)
		' Captured before the date is cleared: a stored 10:30 becomes 10:29 and is passed to the
		' child reactivation.
		Dim newDeletedDate As Date = obj.DeletedDate.AddMinutes(-1)
		obj.DeletedDate = Constants.EmptyDateValue
		mr = obj.SaveRecord()
		If mr.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(mr.ErrorMessage)

		' re-activate child records
		ReActivateChildRecords(value, newDeletedDate)

	End Sub

	Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

	End Sub

	''' <summary>
	''' Each matching row becomes its own object that shares mSysArgs and the transaction. The array
	''' is wrapped as an in-memory IQueryable, so later LINQ operators work on the already loaded
	''' list, not in SQL.
	''' </summary>
	Public Function OperationalCostGroups() As IQueryable(Of OperationalCostGroup)

		Return OperationalCostGroups(New OperationalCostGroup.FilterArguments())

	End Function

	Private Function OperationalCostGroups(ByVal filterArgs As IFilterArguments) As IQueryable(Of OperationalCostGroup)

		Dim obs As List(Of OperationalCostGroup) = New List(Of OperationalCostGroup)

		Const classSelect As String = "SELECT  OperationalCostGroupId, OperationalCostGroupCode, OperationalCostGroupDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[OperationalCostGroup]"
		Dim str_Where As String = String.Empty

		Dim table As DataTable
		Using dbCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, classSelect, str_Where)
			table = ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
		End Using

		Dim ob As OperationalCostGroup
		For Each row As DataRow In table.Rows
			ob = New OperationalCostGroup(Me.mSysArgs, Me.mDbTransaction)
			ob.OpenRecordByDataRow(row)
			obs.Add(ob)
		Next

		' The list is copied to an array before it is wrapped as a queryable.
		Return obs.ToArray.AsQueryable

	End Function

	Public Overrides Function ListAsDataTable() As DataTable

		Return ListAsDataTable(New OperationalCostGroup.FilterArguments())

	End Function

	''' <summary>
	''' The provider route passes the filter through without checking it; only the local route
	''' validates OptionalStringArgument.
	''' </summary>
	Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

		Select Case mSysArgs.ClientType

			Case ISystemArguments.ClientTypeIndex.WindowsInteractive, ISystemArguments.ClientTypeIndex.Command
				' Call the Data Provider through SysArgs
				Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

			Case Else

				Dim listSql As String
				Dim listSqlOrderBy As String
				Dim listSqlGroupBy As String
				' VB string comparison treats Nothing as equal to "", so an unset argument also
				' takes the default query, and any other value throws SystemException.
				Select Case filterArgs.OptionalStringArgument
					Case ""
						listSql = LIST_SQL
						listSqlOrderBy = LIST_SQL_ORDER_BY
						listSqlGroupBy = ""
					Case Else
						Throw New System.SystemException("filterArgs." & "OptionalStringArgument not supported.")
				End Select

				Dim s_Where As String = CreateWhereFromArrayList(filterArgs)
				Using dbCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, listSql, s_Where, listSqlOrderBy, listSqlGroupBy)
					Return ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
				End Using

		End Select

	End Function

	Public Overrides Function FetchListForComboControl() As System.Data.DataTable
		Return FetchListForComboControl(New OperationalCostGroup.FilterArguments())
	End Function

	''' <summary>
	''' Returns ID and Code columns sorted by code. There is no client-type branch here; the base
	''' overload runs the query.
	''' </summary>
	Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable

		Dim classSelect As String
		Dim classOrderBy As String
		Dim classGroupBy As String

		Select Case filterArgs.OptionalStringArgument
			Case ""
				classGroupBy = ""
				classOrderBy = ""
				classSelect = "SELECT  [dbo].[OperationalCostGroup].OperationalCostGroupId As [ID], [dbo].[OperationalCostGroup].OperationalCostGroupCode AS [Code] FROM [dbo].[OperationalCostGroup]"
				' This overwrites the empty order-by set two lines above.
				classOrderBy = " ORDER BY [dbo].[OperationalCostGroup].OperationalCostGroupCode ASC"
			Case Else
				Throw New System.SystemException("filterArgs." & "OptionalStringArgument not supported.")
		End Select

		Dim classWhere As String = CreateWhereFromArrayList(filterArgs)

		Return FetchListForComboControl(filterArgs, classSelect, classWhere, classOrderBy, classGroupBy)

	End Function

	''' <summary>
	''' Tests code uniqueness within an in-memory table after mapping the field names through
	''' GetMappedFieldNames.
	''' </summary>
	Public Overridable Function FetchListTestUnique(ByVal datTable As System.Data.DataTable, ByVal row As System.Data.DataRow) As Boolean
		Dim dataFieldNames() As String = {"OperationalCostGroupCode"}
		dataFieldNames = GetMappedFieldNames(dataFieldNames)
		Return IsRecordUniqueInDataTable(datTable, row, dataFieldNames)
	End Function

	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
		Dim orderBySql As String = String.Empty
		Return FetchList(filterArgs, orderBySql)
	End Function

	''' <summary>
	''' A Nothing filter is replaced with a default one. The ORDER BY comes from the caller and is
	''' empty when the one-argument overload is used.
	''' </summary>
	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

		If filterArgs Is Nothing Then
			filterArgs = New OperationalCostGroup.FilterArguments
		End If

		Dim listSql As String
		Dim listSqlGroupBy As String
		Select Case filterArgs.OptionalStringArgument
			Case ""
				listSql = "SELECT [dbo].[OperationalCostGroup].OperationalCostGroupId AS [ID], [dbo].[OperationalCostGroup].OperationalCostGroupCode AS [Code], [dbo].[OperationalCostGroup].OperationalCostGroupDescription AS [Description], [dbo].[OperationalCostGroup].DeletedDate AS [Deleted Date], [dbo].[OperationalCostGroup].ConcurTimeStamp AS [Concur Time Stamp]" & " FROM [dbo].[OperationalCostGroup] "
				listSqlGroupBy = ""
			Case Else
				Throw New System.SystemException("filterArgs." & "OptionalStringArgument not supported.")
		End Select

		Dim s_Where As String = CreateWhereFromArrayList(filterArgs)

		Return FetchList(filterArgs, listSql, s_Where, orderBySql, listSqlGroupBy)

	End Function

	''' <summary>
	''' No fetch names are handled locally, so every name throws on non-provider clients.
	''' </summary>
	Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet

		Select Case mSysArgs.ClientType

			Case ISystemArguments.ClientTypeIndex.WindowsInteractive, ISystemArguments.ClientTypeIndex.Command
				' Call the Data Provider through SysArgs
				Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

			Case Else

				Select Case fetchName
					Case Else
						Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
				End Select

		End Select

	End Function

	''' <summary>
	''' Locally no method name is supported: errmsg is filled in and the result is False.
	''' </summary>
	Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

		Select Case mSysArgs.ClientType

			Case ISystemArguments.ClientTypeIndex.WindowsInteractive, ISystemArguments.ClientTypeIndex.Command
				' Call the Data Provider through SysArgs
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

			Case Else

				Select Case methodName
					Case Else
						errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
						PerformGenericOperation = False
				End Select

		End Select

	End Function

	Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean

		Select Case mSysArgs.ClientType

			Case ISystemArguments.ClientTypeIndex.WindowsInteractive, ISystemArguments.ClientTypeIndex.Command
				' Call the Data Provider through SysArgs
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

			Case Else

				Select Case fetchName
					Case Else
						errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
						Return False
				End Select

		End Select

	End Function

	Public Function ListAsOperationalCostGroups() As List(Of OperationalCostGroup)
		' Passes Nothing instead of a new FilterArguments, so the default DeletedDate parameter
		' that OperationalCostGroups() receives is not supplied here.
		Return ListAsOperationalCostGroups(Nothing)
	End Function

	Private Function ListAsOperationalCostGroups(ByVal filterArgs As IFilterArguments) As List(Of OperationalCostGroup)

		Dim obs As List(Of OperationalCostGroup) = New List(Of OperationalCostGroup)

		Const classSelect As String = "SELECT  OperationalCostGroupId, OperationalCostGroupCode, OperationalCostGroupDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[OperationalCostGroup]"
		Dim str_Where As String = String.Empty

		Dim table As DataTable
		Using dbCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, classSelect, str_Where)
			table = ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
		End Using

		Dim ob As OperationalCostGroup
		For Each row As DataRow In table.Rows
			ob = New OperationalCostGroup(Me.mSysArgs, Me.mDbTransaction)
			ob.OpenRecordByDataRow(row)
			obs.Add(ob)
		Next

		Return obs

	End Function

	''' <summary>
	''' Adds a DeletedDate "&gt;=" criterion to a filter that already holds the constructor's
	''' default DeletedDate parameter, then delegates; the helpers below do the same for each list
	''' form.
	''' </summary>
	Public Function OperationalCostGroupsByDeletedDate(ByVal value As Date) As IQueryable(Of OperationalCostGroup)
		Dim fa As OperationalCostGroup.FilterArguments = New OperationalCostGroup.FilterArguments()
		fa.DeletedDate(">=") = value
		Return OperationalCostGroups(fa)
	End Function

	Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
		Dim fa As OperationalCostGroup.FilterArguments = New OperationalCostGroup.FilterArguments()
		fa.DeletedDate(">=") = value
		Return ListAsDataTable(fa)
	End Function

	Public Function ListAsOperationalCostGroupsByDeletedDate(ByVal value As Date) As List(Of OperationalCostGroup)
		Dim fa As OperationalCostGroup.FilterArguments = New OperationalCostGroup.FilterArguments()
		fa.DeletedDate(">=") = value
		Return ListAsOperationalCostGroups(fa)
	End Function

	Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
		Dim fa As OperationalCostGroup.FilterArguments = New OperationalCostGroup.FilterArguments()
		fa.DeletedDate(">=") = value
		Return FetchListForComboControl(fa)
	End Function

	Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
		Dim fa As OperationalCostGroup.FilterArguments = New OperationalCostGroup.FilterArguments()
		fa.DeletedDate(">=") = value
		Return RecordCount(fa)
	End Function


#Region "Constructors"

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
		MyBase.New(sysArgs)
	End Sub

	Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
		MyBase.New(transaction)
	End Sub

	Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
		MyBase.New(sysArgs, transaction)
	End Sub

#End Region ' New

	''' <summary>
	''' Runs after the base setup, sets the class words used in delete messages and turns on
	''' soft-delete handling.
	''' </summary>
	Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
		MyBase.NewCommon(sysArgs, transaction)
		ClassNameAsWords = ClassNameToText
		UsesDeletedDate = True
	End Sub

	''' <summary>
	''' This column list matches FieldNames.OpenRecordSelect and the list queries, so a new column
	''' needs adding in each of them.
	''' </summary>
	Public Overrides Function GetOpenRecordSelect() As String
		Return "SELECT  OperationalCostGroupId, OperationalCostGroupCode, OperationalCostGroupDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[OperationalCostGroup]"
	End Function

#Region "Public Properties"

	''' <summary>
	''' The getter converts the row to a dictionary. The setter creates a row if needed, copies the
	''' values in and rebuilds the state: for example, id 15 gives OldId 15 and not new, while id 0
	''' marks the record new so SaveRecord inserts. RecordIsDeleted is set from DeletedDate.
	''' </summary>
	Public Overrides Property RecordData() As Dictionary(Of Object, Object)
		Get
			Return Torvovia.Core.Data.DataRowToRecordData(Me.mDataRow)
		End Get
		Set(ByVal value As Dictionary(Of Object, Object))
			If mDataRow Is Nothing Then NewData()
			Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
			OldId = ID

			mbIsNew = (CInt(mDataRow("OperationalCostGroupId")) = 0)

			RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
		End Set
	End Property

#End Region 'Properties

#Region "Protected Methods"
	''' <summary>
	''' Column names must match the property getters and the SQL. The id defaults to 0, text to "",
	''' DeletedDate to the empty date and the timestamp to Nothing, while CreatedDateTime has no
	''' default and stays DBNull until it is set.
	''' </summary>
	Protected Overrides Sub mDataTableInit()
		mDataTable = New DataTable

		With mDataTable
			Dim col As DataColumn

			col = New DataColumn("OperationalCostGroupId", GetType(Integer))
			col.DefaultValue = 0
			.Columns.Add(col)

			col = New DataColumn("OperationalCostGroupCode", GetType(String))
			col.DefaultValue = ""
			.Columns.Add(col)

			col = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
			col.DefaultValue = ""
			.Columns.Add(col)

			col = New DataColumn("DeletedDate", GetType(Date))
			col.DefaultValue = Constants.EmptyDateValue
			.Columns.Add(col)

			col = New DataColumn("CreatedDateTime", GetType(Date))
			.Columns.Add(col)

			col = New DataColumn("ConcurTimeStamp", GetType(Byte()))
			col.DefaultValue = Nothing
			.Columns.Add(col)

		End With
	End Sub


#End Region ' Protected Methods

	''' <summary>
	''' Each typed property stores one criterion through SetFilter with the table, column, DbType
	''' and operator, which defaults to "=". The getters ignore the operator argument.
	''' </summary>
	Public Class FilterArguments
		Inherits BaseFilterArguments

#Region "Property FieldNames"
		Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(OperationalCostGroup.TABLE_NAME, "OperationalCostGroupId")
			End Get
			Set(ByVal value As Integer)
				SetFilter(OperationalCostGroup.TABLE_NAME, "OperationalCostGroupId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property OperationalCostGroupCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(OperationalCostGroup.TABLE_NAME, "OperationalCostGroupCode")
			End Get
			Set(ByVal value As String)
				SetFilter(OperationalCostGroup.TABLE_NAME, "OperationalCostGroupCode", DbType.String, value, arithOperator)
			End Set
		End Property

		Public Property OperationalCostGroupDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(OperationalCostGroup.TABLE_NAME, DISPLAY_FIELDNAME)
			End Get
			Set(ByVal value As String)
				SetFilter(OperationalCostGroup.TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
			End Set
		End Property

		Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
			Get
				Return Me.GetFilterValue(Of Date)(OperationalCostGroup.TABLE_NAME, "DeletedDate")
			End Get
			Set(ByVal value As Date)
				SetFilter(OperationalCostGroup.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Sets a from/to range on DeletedDate through the base SetDateRange.
		''' </summary>
		Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
			SetDateRange(OperationalCostGroup.TABLE_NAME, "DeletedDate", fromDate, toDate)
		End Sub

		Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
			Get
				Return Me.GetFilterValue(Of Date)(OperationalCostGroup.TABLE_NAME, "CreatedDateTime")
			End Get
			Set(ByVal value As Date)
				SetFilter(OperationalCostGroup.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
			End Set
		End Property

		Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
			SetDateRange(OperationalCostGroup.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
		End Sub

		Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
			Get
				Return Me.GetFilterValue(Of Byte())(OperationalCostGroup.TABLE_NAME, "ConcurTimeStamp")
			End Get
			Set(ByVal value As Byte())
				SetFilter(OperationalCostGroup.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
			End Set
		End Property

#End Region ' Property FieldNames

		''' <summary>
		''' Every new instance starts with the default DeletedDate parameter, which stays until
		''' ClearFilterParameters is called.
		''' </summary>
		Public Sub New()
			MyBase.New()

			AddDefaultDeletedDateParameter(OperationalCostGroup.TABLE_NAME, "DeletedDate")

		End Sub

	End Class

	''' <summary>
	''' Id and OperationalCostGroupId name the same column. ToArray lists each column once in table
	''' order and feeds both GetFieldNames and InitDataRow.
	''' </summary>
	Public Class FieldNames
		Public Const Id As String = "OperationalCostGroupId"
		Public Const OperationalCostGroupId As String = "OperationalCostGroupId"
		Public Const OperationalCostGroupCode As String = "OperationalCostGroupCode"
		Public Const OperationalCostGroupDescription As String = "OperationalCostGroupDescription"
		Public Const DeletedDate As String = "DeletedDate"
		Public Const CreatedDateTime As String = "CreatedDateTime"
		Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

		Public Const OpenRecordSelect As String = "SELECT  OperationalCostGroupId, OperationalCostGroupCode, OperationalCostGroupDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[OperationalCostGroup]"

		Public Shared Function ToArray() As String()
			Return New String() {OperationalCostGroupId, OperationalCostGroupCode, OperationalCostGroupDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp}
		End Function

	End Class

End Class
