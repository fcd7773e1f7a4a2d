' Represents one row of the LevyProduce join table, which pairs a levy with a produce item, and
' keeps that row in a single in-memory DataRow that the properties read and write. Saving
' validates the row, checks the concurrency timestamp, then runs an INSERT or UPDATE through
' Enterprise Library database commands. It reads back the new identity and timestamp, writes an
' audit entry and can broadcast the change. Delete, list and generic calls follow the same path,
' except for the RadWare and PhoneApp client types, where each call is handed to DalvaVanProvider
' instead. Rows carry a DeletedDate: new filter arguments add a default deleted-date parameter,
' and ReActivateRecord clears the date again. SaveCheckedListData uses the single-record methods
' to bring the pairs for one levy into line with a checked-list selection.
Imports System
Imports System.Data
Imports System.Data.Common
Imports System.Collections.Generic
Imports Microsoft.Practices.EnterpriseLibrary.Data.Sql
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.SqlClient
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Runtime.Serialization
Imports Torvovia.Core.Data
Imports System.Text
Imports System.Linq
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

''' <summary>
''' Each instance holds one record in mDataRow, along with OldId and mbIsNew from the base class.
''' mbIsNew chooses between INSERT and UPDATE, and OldId is the key the UPDATE and the timestamp
''' check look up, so both must match the row before SaveRecord is called.
''' </summary>
<DataContract()> Public Class LevyProduce
	Inherits BaseBusinessClass
	''' <summary>
	''' Serves as the display member and also as the LevyId column name, SQL parameter name and
	''' filter key, so changing it changes all of these at once.
	''' </summary>
	Public Const DISPLAY_FIELDNAME As String = "LevyId"
	Public Const ClassNameToText As String = "Levy Produce"
	Public Const TABLE_NAME As String = "[dbo].[LevyProduce]"
	''' <summary>
	''' Cached related objects, created on first access by the Levy and Produce properties and
	''' reloaded whenever the foreign key no longer matches the cached ID.
	''' </summary>
	Private _levy As Levy
	Private _produce As Produce
	Public SkipDbUniquesness As Boolean
	Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

	''' <summary>
	''' The LevyId value is returned under the column alias [Levy]; ListAsDataTable uses this query
	''' together with LIST_SQL_ORDER_BY.
	''' </summary>
	Private Const LIST_SQL As String = "SELECT LevyProduceId, LevyId As [Levy] FROM [dbo].[LevyProduce]"
	Private Const LIST_SQL_ORDER_BY As String = " ORDER BY LevyId"

	Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
		Return New LevyProduce.FilterArguments
	End Function


	''' <summary>
	''' Maps a property name from a filter expression to its column, for example ID to LevyProduceId
	''' and LevyId to LevyId. Any other property, including the Levy and Produce object properties,
	''' throws NotSupportedException, so a new filterable property needs its own Case here.
	''' </summary>
	Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
		Select Case m.Name
			Case "ID"
				Return "LevyProduceId"
			Case DISPLAY_FIELDNAME
				Return DISPLAY_FIELDNAME
			Case "ProduceId"
				Return "ProduceId"
			Case "DeletedDate"
				Return "DeletedDate"
			Case "CreatedDateTime"
				Return "CreatedDateTime"
			Case "ConcurTimeStamp"
				Return "ConcurTimeStamp"
			Case Else
				Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
		End Select
	End Function


	Public Overrides ReadOnly Property GenericUIEnabled As Boolean
		Get
			Return False
		End Get
	End Property
	' ********************************************************************************
	'   UniqueDescription
	'
	'   Description:    Returns string containing values that correspond to
	'                   the fields that are unique in the table
	'		
	'   Parameters:     None
	'                   
	'   Returns:        Composite description
	'
	' ********************************************************************************
	Public Overrides Function ToString() As String
		Return Me.UniqueDescription
	End Function
	''' <summary>
	''' The builder starts empty, so the separator is never added and the result is just LevyId as
	''' text; for example, LevyId 7 gives "7". ToString returns the same value.
	''' </summary>
	Public Overrides ReadOnly Property UniqueDescription() As String
		Get
			Dim sUniqueDescription As New System.Text.StringBuilder

			If sUniqueDescription.Length > 0 Then sUniqueDescription.Append(", ")
			sUniqueDescription.Append(Me.LevyId.ToString())

			Return sUniqueDescription.ToString()
		End Get
	End Property
	Public Overrides ReadOnly Property FindMember() As String
		Get
			Return ""
		End Get
	End Property
	Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
		Get
			Return "LevyProduceId"
		End Get
	End Property
	Public Overrides ReadOnly Property ValueMember() As String
		Get
			Return "LevyProduceId"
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
	''' A DBNull key reads as 0, which OpenRecord rejects and RecordData treats as a new record.
	''' Setting Nothing or DBNull stores DBNull.
	''' </summary>
	Public Overrides Property ID() As Object
		Get
			If IsDBNull(mDataRow("LevyProduceId")) Then
				Return 0
			Else
				Return mDataRow("LevyProduceId")
			End If
		End Get
		Set(ByVal Value As Object)
			If Value Is Nothing OrElse IsDBNull(Value) Then
				mDataRow("LevyProduceId") = System.DBNull.Value
			Else
				mDataRow("LevyProduceId") = Value
			End If
		End Set
	End Property


	<DisplayName("Levy"),
RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME),
Required(ErrorMessage:="Levy is required"),
UIHint("DDLLevys"),
RadListFilter(True)>
	Public Property LevyId() As Integer

		Get
			Return CInt(mDataRow(DISPLAY_FIELDNAME))
		End Get

		Set(ByVal Value As Integer)

			mDataRow(DISPLAY_FIELDNAME) = Value
		End Set

	End Property
	''' <summary>
	''' Lazily builds a Levy that shares this object's system arguments and transaction, then keeps
	''' it in step with LevyId. For example, if the cached Levy has ID 3 and LevyId is now 8, record
	''' 8 is opened. A LevyId of -1 gives a blank new Levy. If the open fails, the cache is cleared
	''' and an ApplicationException carries the error message.
	''' </summary>
	Public ReadOnly Property Levy() As Levy
		Get
			If _levy Is Nothing Then
				_levy = New Levy(mSysArgs, mDbTransaction)
				_levy.AddNew()
			End If
			With _levy
				If CInt(.ID) <> Me.LevyId Then
					If Me.LevyId = -1 Then
						.AddNew()
					Else
						Dim result As IMethodResult = .OpenRecord(Me.LevyId)
						If result.Result <> IMethodResult.MethodResultStatus.Success Then
							_levy = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
						End If
					End If
				End If
			End With
			Return _levy
		End Get
	End Property
	<DisplayName("Produce"),
RadPropertyKey(TABLE_NAME, "ProduceId"),
Required(ErrorMessage:="Produce is required"),
UIHint("DDLProduces"),
RadListFilter(True)>
	Public Property ProduceId() As Integer

		Get
			Return CInt(mDataRow("ProduceId"))
		End Get

		Set(ByVal Value As Integer)

			mDataRow("ProduceId") = Value
		End Set

	End Property
	''' <summary>
	''' Works the same way as Levy, but is keyed on ProduceId; ProduceId starts at -1 in a new row,
	''' so a fresh record yields a blank Produce.
	''' </summary>
	Public ReadOnly Property Produce() As Produce
		Get
			If _produce Is Nothing Then
				_produce = New Produce(mSysArgs, mDbTransaction)
				_produce.AddNew()
			End If
			With _produce
				If CInt(.ID) <> Me.ProduceId Then
					If Me.ProduceId = -1 Then
						.AddNew()
					Else
						Dim result As IMethodResult = .OpenRecord(Me.ProduceId)
						If result.Result <> IMethodResult.MethodResultStatus.Success Then
							_produce = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
						End If
					End If
				End If
			End With
			Return _produce
		End Get
	End Property
	<DisplayName("Deleted Date"),
RadPropertyKey(TABLE_NAME, "DeletedDate"),
DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
Public Property DeletedDate() As Date
		Get
			Return CDate(mDataRow("DeletedDate"))
		End Get
		Set(ByVal Value As Date)
			' Date.MinValue is normalised to Constants.EmptyDateValue, and RecordIsDeleted is then
			' derived from the stored value, so any other date marks the record as deleted.
			If Value = Date.MinValue Then
				Value = Constants.EmptyDateValue
			End If

			RecordIsDeleted = (Value <> Constants.EmptyDateValue)
			mDataRow("DeletedDate") = Value
		End Set
	End Property
	<DisplayName("Created Date Time"),
RadPropertyKey(TABLE_NAME, "CreatedDateTime"),
DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
	Public ReadOnly Property CreatedDateTime() As Date
		Get
			' A row that has not been saved or loaded can hold DBNull here; Date.MinValue is
			' returned instead of letting CDate throw.
			If IsDBNull(mDataRow("CreatedDateTime")) Then
				Return Date.MinValue
			Else

				Return CDate(mDataRow("CreatedDateTime"))
			End If
		End Get
	End Property

	<DisplayName("Concur Time Stamp"),
RadPropertyKey(TABLE_NAME, "ConcurTimeStamp"),
System.ComponentModel.DataAnnotations.UIHint("HiddenInput")>
	Public Overrides Property ConcurTimeStamp() As Byte()
		Get
			' Nothing stands for a missing timestamp. The value read from the database after a
			' save is written back here and sent as the InputOutput parameter on the next update.
			If IsDBNull(mDataRow("ConcurTimeStamp")) Then
				Return Nothing
			Else
				Return mDataRow("ConcurTimeStamp")
			End If
		End Get
		Set(ByVal value As Byte())
			mDataRow("ConcurTimeStamp") = value
		End Set
	End Property

	''' <summary>
	''' Replaces the whole row, so any values set before this call are discarded. Key, LevyId and
	''' ProduceId come from the column defaults in mDataTableInit, CreatedDateTime gets the local
	''' clock time, and DeletedDate gets the empty value so the new record counts as not deleted.
	''' </summary>
	Public Overrides Sub AddNew()
		mbIsNew = True
		Me.OldId = 0
		Me.RecordIsDeleted = False
		mDataRow = CreateDataRow()
		mDataRow("CreatedDateTime") = Date.Now()
		mDataRow("DeletedDate") = Constants.EmptyDateValue
	End Sub

	''' <summary>
	''' Keeps every field value but zeroes the key and OldId and marks the object as new, so the
	''' next SaveRecord inserts a copy of the same LevyId and ProduceId pair.
	''' </summary>
	Public Overrides Sub Clone()
		mbIsNew = True
		Me.OldId = 0
		mDataRow("LevyProduceId") = 0
	End Sub
	Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
		Return MyBase.RecordExists(filterArgs)
	End Function

	''' <summary>
	''' DBNull is reported as not existing without a database query; any other value must convert to
	''' Integer, or CType throws.
	''' </summary>
	Public Overloads Overrides Function RecordExists(ByVal value As Object) As Boolean
		If IsDBNull(value) Then Return False

		Dim filterArgs As New LevyProduce.FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.Id() = CType(value, Integer)

			Return RecordExists(filterArgs)
		End With
	End Function
	''' <summary>
	''' Takes a fresh row from a new instance's table so the base overload can fill the passed row
	''' using this class's column defaults and the FieldNames order.
	''' </summary>
	Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
		Dim s As New LevyProduce(mSysArgs, mDbTransaction)
		Dim r As DataRow = s.mDataTable.NewRow

		InitDataRow(dataRow, r, LevyProduce.FieldNames.ToArray)
	End Sub

	Public Overloads Function GetIdByCode(ByVal value As String) As Integer
		Return MyBase.GetIdByCode(Of Integer)(value)
	End Function
	Public Overrides Function GetFieldNames() As String()
		Return LevyProduce.FieldNames.ToArray
	End Function

	Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

		' An Id of 0 returns InvalidId without a query; values that cannot convert to Integer
		' throw from CType before that check.
		If CType(value, Integer) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.InvalidId, "Unable to open record where Id has not been specified.")

		Dim filterArgs As New LevyProduce.FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.Id() = CType(value, Integer)

			Return OpenRecordByFilterArguments(filterArgs)
		End With
	End Function
	Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
		Return MyBase.OpenRecordByFilterArguments(filterArgs)
	End Function

	Public Overrides Function SaveRecord() As IMethodResult
		Return MyBase.SaveRecord
	End Function
	''' <summary>
	''' For RemoteWare-style clients (RadWare and PhoneApp) the provider saves the record and only
	''' the broadcast runs locally, so validation, the concurrency check and audit are skipped on
	''' that path. Otherwise the steps run in order: validate, check the timestamp, skip the write
	''' if nothing changed, execute, read back the key and timestamp, audit, accept changes,
	''' broadcast, then record OldId.
	''' </summary>
	Public Overloads Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult


		Dim result As IMethodResult
		Dim eAction As IObjectEvents.zalbeRexAction
		Dim res As New MethodResult

		If mbIsNew Then
			eAction = IObjectEvents.zalbeRexAction.Insert
		Else
			eAction = IObjectEvents.zalbeRexAction.Update
		End If
		Select Case mSysArgs.ClientType
			Case Is = ISystemArguments.ClientTypeIndex.RadWare, ISystemArguments.ClientTypeIndex.PhoneApp
				Dim rval As New MethodResult
				If Not mSysArgs.DalvaVanProvider.SaveRecordData(Me, rval.ErrorMessage) Then
					rval.Result = IMethodResult.MethodResultStatus.DBError
				Else
					If broadCastEvents Then
						Me.Broadcast(eAction, Me.ID)
					End If
					rval.Result = IMethodResult.MethodResultStatus.Success
				End If
				result = rval
				Return result
		End Select
		' Cleared at the start so that only a concurrency failure in this save can leave it set.
		Me.ReOpenRequired = False

		' Field rules and the database timestamp check go into one list; any entry stops the save
		' and is returned inside the MethodResult.
		Dim validateResults As List(Of IValidateRecordResult) = ValidateRecord()
		ValidateRecordUsingDatabase(validateResults)

		If validateResults.Count > 0 Then
			Return New MethodResult(validateResults)
		Else
			' An unchanged record returns Success without touching the database, audit or
			' broadcast.
			If Not Me.HasChanges Then
				Return New MethodResult(IMethodResult.MethodResultStatus.Success)
			End If

			Try
				Dim myCmd As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

				' Zero affected rows means the UPDATE's WHERE found no row with this OldId and
				' timestamp, for example because another user saved first. The caller must reopen
				' the record before saving again.
				If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myCmd) = 0 Then
					Me.ReOpenRequired = True
					Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
				End If

				If mbIsNew Then
					' ReturnId is an output parameter filled by SCOPE_IDENTITY() in the INSERT
					' batch; it becomes this record's new key.
					mDataRow("LevyProduceId") = CInt(mDb.GetParameterValue(myCmd, "ReturnId"))
				End If
				' The literal is non-empty, so the refreshed timestamp is always copied back;
				' without it the next update would send a stale value and fail the concurrency
				' match.
				If "ConcurTimeStamp".Length > 0 Then ' Get the change to ConcurrencyColumn if necessary
					Me.mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myCmd, "ConcurTimeStamp")
				End If

				' The audit is written before AcceptChanges, while the row still holds its
				' changes; after AcceptChanges, HasChanges reports False until the row is edited
				' again.
				Me.SaveRecordAudit(eAction)
				Me.mDataRow.AcceptChanges()
				If broadCastEvents Then
					Me.Broadcast(eAction, Me.ID)
				End If

				' OldId now holds the saved key, so a following update targets this row through
				' @WhereId and IsTimeStampCurrent checks this row.
				OldId = ID
				mbIsNew = False

				res.Result = IMethodResult.MethodResultStatus.Success
			Catch ex As Exception
				res = New MethodResult("Error Saving Levy Produce", ex)
			End Try

			result = res
			Return result


		End If


	End Function
	'****************************************************************************************
	' SaveCheckedListData
	'
	'   Description: Save the values for a checked list control of an object that are
	'                joined to this object via a many-to-many relationship in the
	'                database.
	'
	'   Parameters: datObject       - Object being saved that gives the context.
	'               parentId        - Id of the object of the record being saved.
	'               checkedValues   - Array containing the Id fields of this object that
	'                                 are associated with the parent object.
	'               unCheckedValues - Array containing all other values of this object
	'                                 that are not associated with the parent object.
	'
	'   Notes:      It works out whether records need to be inserted or deleted in the
	'               joining table
	'
	'****************************************************************************************
	Public Overrides Function SaveCheckedListData(datObject As IDataObject,
																								parentObjectTypeName As String,
																								parentId As Object,
																								checkedValues As Object(),
																								unCheckedValues As Object(),
																								optionalArgument As Object) As IMethodResult

		' Remote client types hand the whole synchronisation to the provider. Otherwise each
		' checked Produce id is ensured to be paired with parentId, and each unchecked id has its
		' pair removed. For example, parent 5 with checked {2,3} and unchecked {4} inserts (5,2)
		' and (5,3) if missing and deletes (5,4) if present. The first failure returns at once,
		' and this method does not undo the saves it has already made.
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.RadWare, ISystemArguments.ClientTypeIndex.PhoneApp
				Dim rval As New MethodResult
				If Not mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, rval.ErrorMessage) Then
					rval.Result = IMethodResult.MethodResultStatus.DBError
				Else
					rval.Result = IMethodResult.MethodResultStatus.Success
				End If
				Return rval
			Case Else
				Dim iLoop As Integer
				Dim iLen As Integer
				Dim filterArgs As LevyProduce.FilterArguments
				Dim res As IMethodResult

				' parentId is always treated as a LevyId, and every checked or unchecked value as
				' a ProduceId; each must convert to Integer.
				Dim iParentId As Integer = CInt(parentId)

				filterArgs = New LevyProduce.FilterArguments
				With filterArgs
					iLen = checkedValues.Length - 1
					For iLoop = 0 To iLen
						Dim iValue As Integer = CInt(checkedValues(iLoop))
						.ClearFilterParameters()
						.LevyId() = iParentId
						.ProduceId() = iValue
						' Not member of role -> member of role
						If Not Me.RecordExists(filterArgs) Then
							' This instance's own row is reused for each insert, so after the call
							' the object holds the last pair inserted. SaveRecord is called with
							' broadcasting off.
							Me.AddNew()
							Me.LevyId = iParentId
							Me.ProduceId = iValue
							res = Me.SaveRecord(False)
							If res.Result <> IMethodResult.MethodResultStatus.Success Then
								Return res
							End If
						End If
					Next

					' Filter parameters are cleared and rebuilt for every id, so no condition from
					' the previous pair carries over.
					iLen = unCheckedValues.Length - 1
					For iLoop = 0 To iLen
						Dim iValue As Integer = CInt(unCheckedValues(iLoop))
						' Member of role -> not member of role
						.ClearFilterParameters()
						.LevyId() = iParentId
						.ProduceId() = iValue
						If Me.RecordExists(filterArgs) Then
							' EnforceDelete is set on this instance and stays True after the
							' method returns, which affects later DeleteRecord and
							' GetDeleteFilterArguments calls.
							Me.EnforceDelete = True
							res = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
							If res.Result <> IMethodResult.MethodResultStatus.Success Then
								Return res
							End If
						End If
					Next
				End With
				Return New MethodResult(IMethodResult.MethodResultStatus.Success)
		End Select

	End Function
	Public Overrides ReadOnly Property HasChanges() As Boolean
		Get
			Return MyBase.HasChanges
		End Get
	End Property
	''' <summary>
	''' The command type follows mbIsNew, but parameter direction follows bIsInsert; SaveRecord
	''' passes mbIsNew for both, and other callers must do the same so the SQL and the parameters
	''' agree.
	''' </summary>
	Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
		Dim myCmd As DbCommand

		If mbIsNew Then
			myCmd = CreateInsertDbCommand(myDb)
		Else
			myCmd = CreateUpdateDbCommand(myDb)
		End If
		SaveRecordDbCommandCreateAddParameters(myDb, myCmd, bIsInsert)
		Return myCmd
	End Function

	Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
		Dim sInsertSql As New System.Text.StringBuilder

		sInsertSql.Append("INSERT INTO [dbo].[LevyProduce](")
		sInsertSql.Append(Me.DISPLAY_FIELDNAME)
		sInsertSql.Append(", ProduceId")
		sInsertSql.Append(", DeletedDate")
		sInsertSql.Append(") VALUES(")
		sInsertSql.Append(" @LevyId")
		sInsertSql.Append(", @ProduceId")
		sInsertSql.Append(", @DeletedDate")
		' The trailing SELECT reads the new identity and the timestamp the database assigned,
		' through the @ReturnId and @ConcurTimeStamp output parameters.
		sInsertSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[LevyProduce] WHERE LevyProduceId= SCOPE_IDENTITY()")

		Return myDb.GetSqlStringCommand(sInsertSql.ToString)

	End Function
	Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
		Dim sUpdateSql As New System.Text.StringBuilder

		sUpdateSql.Append("UPDATE [dbo].[LevyProduce] SET ")
		sUpdateSql.Append(SaveRecordUpdateSQLGet())
		' The update succeeds only when the stored timestamp still equals the one loaded with the
		' record; otherwise no rows change and SaveRecord reports a concurrency error.
		sUpdateSql.Append(" WHERE LevyProduceId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
		sUpdateSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[LevyProduce] WHERE LevyProduceId=@WhereId")

		' Create an appropriate command object 
		Dim dm As DbCommand = myDb.GetSqlStringCommand(sUpdateSql.ToString)
		' The WHERE key is OldId rather than ID, so the row is found by the key it was loaded
		' with.
		myDb.AddInParameter(dm, "WhereId", DbType.Int32, Me.OldId)
		Return dm

	End Function
	Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database,
																																ByVal myDbCommand As DbCommand,
																																ByVal bIsInsert As Boolean)
		myDb.AddInParameter(myDbCommand, Me.DISPLAY_FIELDNAME, DbType.Int32, Me.LevyId)
		myDb.AddInParameter(myDbCommand, "ProduceId", DbType.Int32, Me.ProduceId)
		myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
		' The cast requires a SqlCommand, so this only works against a SQL Server Database. The
		' 14-byte binary size applies to both the value sent and the value read back.
		Dim paramConcurTimeStamp As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
		If bIsInsert Then
			paramConcurTimeStamp.Direction = ParameterDirection.Output
		Else
			' On update the current timestamp goes in for the WHERE comparison, and the new one
			' comes back out through the same parameter.
			paramConcurTimeStamp.Direction = ParameterDirection.InputOutput
			paramConcurTimeStamp.Value = ConcurTimeStamp
		End If
		' Add an Output Parameter to return the newly assigned identity value
		myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

	End Sub
	Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
		Dim saveRecordErrors As New List(Of IValidateRecordResult)

		' A LevyId or ProduceId of 0 is rejected, and each failing field adds its own entry, so a
		' record missing both returns two errors.
		If LevyId = 0 Then
			saveRecordErrors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Levy must be specified."))
		End If

		If ProduceId = 0 Then
			saveRecordErrors.Add(New ValidateRecordResult("ProduceId", "Produce must be specified."))
		End If

		Return saveRecordErrors

	End Function
	Protected Overridable Overloads Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

		' A stale timestamp becomes an ordinary validation entry, so SaveRecord stops before
		' issuing any SQL.
		If Not Me.IsTimeStampCurrent() Then
			errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
		End If

	End Sub
	Public Overrides Function IsTimeStampCurrent() As Boolean
		' Simply check to see if the ConcurTimeStamp has changed
		If "ConcurTimeStamp".Length = 0 Then Return True

		' Looks up the row by OldId together with the loaded timestamp; the base overload decides
		' whether that combination still exists.
		Dim filterArgs As New LevyProduce.FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.Id() = CInt(Me.OldId)
			.ConcurTimeStamp() = Me.ConcurTimeStamp
			Return Me.IsTimeStampCurrent(filterArgs)
		End With
	End Function
	Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

		' Equals(0) matches only a boxed Integer zero, so other numeric types holding zero go on
		' to OpenRecord.
		If value.Equals(0) Then
			Return New MethodResult(IMethodResult.MethodResultStatus.InvalidId, "Unable to delete " & ClassNameAsWords & " & record where LevyProduceId has not been specified.")
		End If

		Select Case mSysArgs.ClientType
			Case Is = ISystemArguments.ClientTypeIndex.RadWare, ISystemArguments.ClientTypeIndex.PhoneApp
				Dim rval As IMethodResult = New MethodResult
				If Not mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, rval.ErrorMessage) Then
					rval.Result = IMethodResult.MethodResultStatus.DBError
				Else
					If broadCastEvents Then
						Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
					End If
					rval.Result = IMethodResult.MethodResultStatus.Success
				End If
				Return rval
			Case Else
				Try
					Dim res As IMethodResult

					res = OpenRecord(value)
					If res.Result <> IMethodResult.MethodResultStatus.Success Then
						Return res
					End If
					' EnforceDelete overrides this skip. SaveCheckedListData sets it, so the join
					' rows it removes are deleted even if already dated.
					If Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
						Return New MethodResult(IMethodResult.MethodResultStatus.Success)
						' In this case we are just skipping deleting the record because
						' it is actually deleted already. We do this when importing data
					End If

					' DeleteRecordOK is called with ignoreWarnings set to True, so only errors,
					' not warnings, can block the delete here; the parameter of this method is
					' passed on to DeleteChildren and the remote provider instead.
					res = DeleteRecordOK(value, True)
					If res.Result <> IMethodResult.MethodResultStatus.Success Then
						Return res
					End If

					res = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
					If res.Result <> IMethodResult.MethodResultStatus.Success Then
						Return res
					End If

					Dim filterArgs As New LevyProduce.FilterArguments
					With filterArgs
						.ClearFilterParameters()
						.Id() = CInt(value)
						' The delete command is built from a filter on the key alone; its
						' affected-row count is not checked.
						Using myCmd As DbCommand = CreateDeleteDbCommand(filterArgs)
							Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myCmd)
						End Using
					End With

					Me.RecordIsDeleted = True
					Me.DeleteRecordAudit()

					If broadCastEvents Then
						Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
					End If

					Return New MethodResult(IMethodResult.MethodResultStatus.Success)
				Catch ex As Exception
					' If this is a check constraint violation, then give the user a generic message
					If TypeOf ex Is SqlException AndAlso CType(ex, SqlException).Number = 547 Then
						Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
					End If
					Return New MethodResult("Error Deleting 'Levy Produce' Record: " & ex.Message, ex)
				End Try
		End Select

	End Function

	''' <summary>
	''' For the remote client types the provider decides and fills the error and warning text.
	''' Otherwise there are no local delete rules: the result starts as InvalidId and becomes
	''' Success unless the new result already carries an error, or a warning while ignoreWarnings is
	''' False.
	''' </summary>
	Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
		Dim rval As New MethodResult(IMethodResult.MethodResultStatus.InvalidId)
		Select Case mSysArgs.ClientType
			Case Is = ISystemArguments.ClientTypeIndex.RadWare, ISystemArguments.ClientTypeIndex.PhoneApp
				If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, rval.ErrorMessage, rval.WarningMessage, ignoreWarnings) Then
					rval.Result = IMethodResult.MethodResultStatus.Success
				Else
					rval.Result = IMethodResult.MethodResultStatus.InvalidId
				End If
			Case Else
				Dim sClassName As String = Me.ClassNameAsWords
				If Len(rval.ErrorMessage) > 0 Then Return rval
				If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
				If Len(rval.WarningMessage) > 0 Then Return rval
				rval.Result = IMethodResult.MethodResultStatus.Success
		End Select

		Return rval

	End Function
	Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object,
																							 ByVal broadCastEvents As Boolean,
																							 ByVal ignoreWarnings As Boolean,
																							 ByVal allowEnforcedDelete As Boolean) As IMethodResult
		' Hands the work to the base overload, which is given a fresh LevyProduce built from the
		' same system arguments.
		Return DeleteRecordsByIds(New LevyProduce(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

	End Function

	''' <summary>
	''' Uses new filter arguments, which carry the default deleted-date parameter added in their
	''' constructor, with broadcasting off and warnings not ignored.
	''' </summary>
	Public Overrides Function DeleteAllRecords() As IMethodResult
		Dim filterArgs As New LevyProduce.FilterArguments
		Return DeleteRecordsByFilterArguments(filterArgs, False, False)
	End Function


	''' <summary>
	''' LevyProduce has no child tables here, so this always returns Success; DeleteRecord still
	''' calls it as part of its sequence.
	''' </summary>
	Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
		Try
			Return New MethodResult(IMethodResult.MethodResultStatus.Success)
		Catch ex As Exception
			Return New MethodResult("Error deleting child records for Levy Produce", ex)
		End Try
	End Function

	''' <summary>
	''' When EnforceDelete is True, clearing the parameters removes the default deleted-date
	''' condition the constructor added, so the filtered delete also reaches rows already marked
	''' deleted.
	''' </summary>
	Private Function GetDeleteFilterArguments() As LevyProduce.FilterArguments
		Dim filterArgs As New LevyProduce.FilterArguments
		If EnforceDelete Then
			filterArgs.ClearFilterParameters()
		End If
		Return filterArgs
	End Function

	''' <summary>
	''' Deletes every pair for one levy; DeleteRecordsByProduceId below does the same for one
	''' produce item.
	''' </summary>
	Public Function DeleteRecordsByLevyId(ByVal value As Integer,
									ByVal bBroadCastEvents As Boolean,
									ByVal bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArgs = Me.GetDeleteFilterArguments
		filterArgs.LevyId() = value
		Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
	End Function

	Public Function DeleteRecordsByProduceId(ByVal value As Integer,
									ByVal bBroadCastEvents As Boolean,
									ByVal bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArgs = Me.GetDeleteFilterArguments
		filterArgs.ProduceId() = value
		Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
	End Function


	Public Overrides Sub ReActivateRecord(value As Object)
		If "DeletedDate".Length <> 0 Then
			Dim X As New LevyProduce(mSysArgs, mDbTransaction)
			Dim res = X.OpenRecord(value)
			If res.Result <> IMethodResult.MethodResultStatus.Success Then
				Throw New ApplicationException(res.ErrorMessage)
			End If
			' Captures the old deleted date less one minute before clearing it. For example, a
			' record deleted at 10:30 passes 10:29 to ReActivateChildRecords. A separate instance
			' does the work, so this object's own row is not changed, and a failed open or save
			' throws an ApplicationException.
			Dim originalDeletedDate As Date = X.DeletedDate.AddMinutes(-1)
			X.DeletedDate = Constants.EmptyDateValue
			res = X.SaveRecord
			If res.Result <> IMethodResult.MethodResultStatus.Success Then
				Throw New ApplicationException(res.ErrorMessage)
			End If
			ReActivateChildRecords(value, originalDeletedDate)
		End If
	End Sub

	''' <summary>
	''' Has no body, because there are no child records to reactivate.
	''' </summary>
	Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
	End Sub

	Public Function LevyProduces() As IQueryable(Of LevyProduce)
		Return Me.LevyProduces(New LevyProduce.FilterArguments)
	End Function

	''' <summary>
	''' Loads every matching row into its own LevyProduce that shares this object's transaction. The
	''' order comes from the database, since no ORDER BY is sent.
	''' </summary>
	Private Function LevyProduces(ByVal filterArgs As IFilterArguments) As IQueryable(Of LevyProduce)
		Dim levyProduceList As New List(Of LevyProduce)
		Dim tempLevyProduce As LevyProduce

		Const sSelect As String = "SELECT  LevyProduceId, LevyId, ProduceId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[LevyProduce]"
		Dim sOrderBy As String = String.Empty

		Dim datTable As DataTable
		Using myCmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSelect, sOrderBy)
			datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCmd)
		End Using
		For Each dataRow As DataRow In datTable.Rows
			tempLevyProduce = New LevyProduce(mSysArgs, mDbTransaction)
			tempLevyProduce.OpenRecordByDataRow(dataRow)
			levyProduceList.Add(tempLevyProduce)
		Next
		' AsQueryable over an array means any further LINQ operators run in memory, not as SQL.
		Return levyProduceList.ToArray.AsQueryable
	End Function

	Public Overrides Function ListAsDataTable() As DataTable
		Return Me.ListAsDataTable(New LevyProduce.FilterArguments)
	End Function
	''' <summary>
	''' Remote client types get the list from the provider. Otherwise any OptionalStringArgument
	''' throws; the default query returns LevyProduceId and LevyId as [Levy], ordered by LevyId,
	''' with the WHERE clause built from the filter arguments.
	''' </summary>
	Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
		Dim sSelect As String
		Dim sOrderBy As String
		Dim sWhere As String

		Select Case mSysArgs.ClientType
			Case Is = ISystemArguments.ClientTypeIndex.RadWare, ISystemArguments.ClientTypeIndex.PhoneApp
				Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
			Case Else
				Dim sOptionalArgument As String = filterArgs.OptionalStringArgument

				If sOptionalArgument = "" Then
					sSelect = LIST_SQL
					sOrderBy = LIST_SQL_ORDER_BY
					sWhere = ""
				Else
					Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
				End If

				sWhere = CreateWhereFromArrayList(filterArgs)
				Using myCmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb,
																																		mDbTransaction,
																																		filterArgs,
																																		sSelect,
																																		sWhere,
																																		sOrderBy,
																																		"")
					Return ExecuteDataTable(mSysArgs, mDbTransaction, myCmd)
				End Using
		End Select

	End Function

	Public Overrides Function FetchListForComboControl() As DataTable
		Return Me.FetchListForComboControl(New LevyProduce.FilterArguments)
	End Function
	''' <summary>
	''' The second sSelect assignment replaces the first, so the combo list returns ID, the Levy
	''' description as [Levy] and ProduceId, ordered by Levy description. The LEFT OUTER JOIN keeps
	''' pairs whose Levy row is missing, with a null description.
	''' </summary>
	Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
		Dim sSelect As String
		Dim sOrderBy As String
		Dim sSelectFields As String
		Dim sWhere As String

		Dim sOptionalArgument As String = filterArgs.OptionalStringArgument
		If sOptionalArgument = "" Then
			sSelectFields = ""
			sOrderBy = ""
			sSelect = "SELECT  [dbo].[LevyProduce].LevyProduceId As [ID], [dbo].[Levy].LevyDescription AS [Levy] FROM [dbo].[LevyProduce]  LEFT OUTER JOIN [dbo].[Levy] ON [dbo].[LevyProduce].LevyId = [dbo].[Levy].LevyId"
			sOrderBy = " ORDER BY dbo.Levy.LevyDescription ASC"
			sSelect = "SELECT  [dbo].[LevyProduce].LevyProduceId As [ID], [dbo].[Levy].LevyDescription AS [Levy], [dbo].[LevyProduce].ProduceId AS [ProduceId] FROM [dbo].[LevyProduce]  LEFT OUTER JOIN [dbo].[Levy] ON [dbo].[LevyProduce].LevyId = [dbo].[Levy].LevyId"
		Else
			Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End If
		sWhere = CreateWhereFromArrayList(filterArgs)

		Return FetchListForComboControl(filterArgs, sSelect, sWhere, sOrderBy, sSelectFields)
	End Function

	''' <summary>
	''' Starts from a zero-length array, since (-1) gives no elements, lets GetMappedFieldNames fill
	''' in the columns to compare, then checks whether the row is unique on those columns within
	''' datTable.
	''' </summary>
	Public Overridable Function FetchListTestUnique(ByVal datTable As System.Data.DataTable,
									ByVal row As System.Data.DataRow) As Boolean
		Dim arrayList(-1) As String
		arrayList = GetMappedFieldNames(arrayList)
		Return Data.IsRecordUniqueInDataTable(datTable, row, arrayList)
	End Function

	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
		Dim sOrderBySql As String = String.Empty

		Return Me.FetchList(filterArgs, sOrderBySql)
	End Function
	''' <summary>
	''' A Nothing filter becomes new filter arguments with the default deleted-date parameter. The
	''' INNER JOINs drop any pair whose Levy or Produce row is missing, and the order comes only
	''' from orderBySql, which the one-argument overload passes as an empty string.
	''' </summary>
	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
		If filterArgs Is Nothing Then filterArgs = New LevyProduce.FilterArguments


		Dim sSelect As String
		Dim sSelectFields As String
		Dim sWhere As String
		Dim sOptionalArgument As String = filterArgs.OptionalStringArgument
		If sOptionalArgument = "" Then
			sSelect = "SELECT [dbo].[LevyProduce].LevyProduceId AS [ID], [dbo].[Levy].LevyId, [dbo].[Levy].LevyDescription AS [Levy], [dbo].[Produce].ProduceId, [dbo].[Produce].ProduceDescription AS [Produce], [dbo].[LevyProduce].DeletedDate AS [Deleted Date], [dbo].[LevyProduce].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[LevyProduce]  INNER JOIN dbo.[Levy] ON [dbo].[LevyProduce].[LevyId] = dbo.[Levy].[LevyId] INNER JOIN dbo.[Produce] ON [dbo].[LevyProduce].[ProduceId] = dbo.[Produce].[ProduceId]"
			sSelectFields = ""
		Else
			Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End If

		sWhere = CreateWhereFromArrayList(filterArgs)
		Return FetchList(filterArgs, sSelect, sWhere, orderBySql, sSelectFields)
	End Function
	''' <summary>
	''' No named fetches are handled locally, so outside the remote client types every fetchName
	''' throws a SystemException that names it.
	''' </summary>
	Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet

		Select Case mSysArgs.ClientType
			Case Is = ISystemArguments.ClientTypeIndex.RadWare, ISystemArguments.ClientTypeIndex.PhoneApp
				Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
			Case Else
				Select Case fetchName

					Case Else
						Throw New SystemException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name)
				End Select
		End Select
	End Function


	''' <summary>
	''' Outside the remote client types no methodName is handled locally: errmsg is set and False is
	''' returned. The DataSet overload below behaves the same way.
	''' </summary>
	Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

		Select Case mSysArgs.ClientType
			Case Is = ISystemArguments.ClientTypeIndex.RadWare, ISystemArguments.ClientTypeIndex.PhoneApp
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
			Case Else
				Select Case methodName

					Case Else
						errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType().Name
						Return False
				End Select
		End Select
	End Function
	Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean

		Select Case mSysArgs.ClientType
			Case Is = ISystemArguments.ClientTypeIndex.RadWare, ISystemArguments.ClientTypeIndex.PhoneApp
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
			Case Else
				Select Case fetchName

					Case Else
						errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name
						Return False
				End Select
		End Select
	End Function
	Public Function ListAsLevyProduces() As List(Of LevyProduce)
		Return Me.ListAsLevyProduces(Nothing)
	End Function
	''' <summary>
	''' Works like LevyProduces but returns the List itself. ListAsLevyProduces() passes Nothing as
	''' the filter, unlike LevyProduces(), which builds default filter arguments.
	''' </summary>
	Private Function ListAsLevyProduces(ByVal filterArgs As IFilterArguments) As List(Of LevyProduce)
		Dim levyProduceList As New List(Of LevyProduce)
		Dim tempLevyProduce As LevyProduce

		Const sSelect As String = "SELECT  LevyProduceId, LevyId, ProduceId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[LevyProduce]"
		Dim sOrderBy As String = String.Empty

		Dim datTable As DataTable
		Using myCmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSelect, sOrderBy)
			datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCmd)
		End Using
		For Each dataRow As DataRow In datTable.Rows
			tempLevyProduce = New LevyProduce(mSysArgs, mDbTransaction)
			tempLevyProduce.OpenRecordByDataRow(dataRow)
			levyProduceList.Add(tempLevyProduce)
		Next
		Return levyProduceList
	End Function
	''' <summary>
	''' The following helpers each combine a DeletedDate "&gt;=" condition with an equality on one
	''' foreign key, then hand off to the matching general method: IQueryable, DataTable, object
	''' list, combo table or, further down, a count. The ByDeletedDate variants apply the date
	''' condition alone.
	''' </summary>
	Public Function LevyProducesByLevyId(ByVal value As Integer, deletedDate As Date) As IQueryable(Of LevyProduce)
		Dim filterArgs As New LevyProduce.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.LevyId() = value

		Return Me.LevyProduces(filterArgs)
	End Function
	Public Function ListAsDataTableByLevyId(ByVal value As Integer,
																					deletedDate As Date) As DataTable
		Dim filterArgs As New LevyProduce.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.LevyId() = value
		Return Me.ListAsDataTable(filterArgs)
	End Function
	Public Function ListAsLevyProducesByLevyId(ByVal value As Integer,
																	deletedDate As Date) As List(Of LevyProduce)
		Dim filterArgs As New LevyProduce.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.LevyId() = value
		Return ListAsLevyProduces(filterArgs)
	End Function
	Public Function FetchListForComboControlByLevyId(ByVal value As Integer,
																									deletedDate As Date) As DataTable
		Dim filterArgs As New LevyProduce.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.LevyId() = value
		Return Me.FetchListForComboControl(filterArgs)
	End Function
	Public Function LevyProducesByProduceId(ByVal value As Integer, deletedDate As Date) As IQueryable(Of LevyProduce)
		Dim filterArgs As New LevyProduce.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.ProduceId() = value

		Return Me.LevyProduces(filterArgs)
	End Function
	Public Function ListAsDataTableByProduceId(ByVal value As Integer,
																					deletedDate As Date) As DataTable
		Dim filterArgs As New LevyProduce.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.ProduceId() = value
		Return Me.ListAsDataTable(filterArgs)
	End Function
	Public Function ListAsLevyProducesByProduceId(ByVal value As Integer,
																	deletedDate As Date) As List(Of LevyProduce)
		Dim filterArgs As New LevyProduce.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.ProduceId() = value
		Return ListAsLevyProduces(filterArgs)
	End Function
	Public Function FetchListForComboControlByProduceId(ByVal value As Integer,
																									deletedDate As Date) As DataTable
		Dim filterArgs As New LevyProduce.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.ProduceId() = value
		Return Me.FetchListForComboControl(filterArgs)
	End Function
	Public Function LevyProducesByDeletedDate(ByVal value As DateTime) As IQueryable(Of LevyProduce)
		Dim filterArgs As New LevyProduce.FilterArguments
		filterArgs.DeletedDate(">=") = value

		Return Me.LevyProduces(filterArgs)
	End Function
	Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
		Dim filterArgs As New LevyProduce.FilterArguments
		filterArgs.DeletedDate(">=") = value
		Return Me.ListAsDataTable(filterArgs)
	End Function
	Public Function ListAsLevyProducesByDeletedDate(ByVal value As DateTime) As List(Of LevyProduce)
		Dim filterArgs As New LevyProduce.FilterArguments
		filterArgs.DeletedDate(">=") = value
		Return ListAsLevyProduces(filterArgs)
	End Function
	Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
		Dim filterArgs As New LevyProduce.FilterArguments
		filterArgs.DeletedDate(">=") = value
		Return Me.FetchListForComboControl(filterArgs)
	End Function

	''' <summary>
	''' Counts pairs for one levy whose DeletedDate is on or after the given date, using the base
	''' RecordCount with this filter.
	''' </summary>
	Public Function RecordCountByLevyId(ByVal value As Integer, deletedDate As Date) As Integer
		Dim filterArgs As New LevyProduce.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.LevyId() = value
		Return Me.RecordCount(filterArgs)
	End Function
	Public Function RecordCountByProduceId(ByVal value As Integer, deletedDate As Date) As Integer
		Dim filterArgs As New LevyProduce.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.ProduceId() = value
		Return Me.RecordCount(filterArgs)
	End Function
	Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
		Dim filterArgs As New LevyProduce.FilterArguments
		filterArgs.DeletedDate(">=") = value
		Return Me.RecordCount(filterArgs)
	End Function
	Public Sub New()
		MyBase.New()
	End Sub
	Public Sub New(ByVal sysArgs As ISystemArguments)
		MyBase.new(sysArgs)

	End Sub
	Public Sub New(ByVal transaction As DbTransaction)
		MyBase.New(transaction)
	End Sub
	Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
		MyBase.new(sysArgs, transaction)
	End Sub

	''' <summary>
	''' Every constructor overload ends up here through the base class, so the class name used in
	''' error messages and the UsesDeletedDate flag are set for each instance however it is created.
	''' </summary>
	Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)

		MyBase.NewCommon(sysArgs, transaction)

		Me.ClassNameAsWords = ClassNameToText
		Me.UsesDeletedDate = True
	End Sub
	Public Overrides Function GetOpenRecordSelect() As String
		Return "SELECT  LevyProduceId, LevyId, ProduceId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[LevyProduce]"
	End Function
	''' <summary>
	''' The getter converts the current row to a dictionary. The setter creates a row if needed,
	''' copies the dictionary in, and then derives OldId, mbIsNew (true when the key is 0) and
	''' RecordIsDeleted, so the object can be saved straight afterwards.
	''' </summary>
	Public Overrides Property RecordData() As Dictionary(Of Object, Object)
		Get
			Return Data.DataRowToRecordData(mDataRow)
		End Get
		Set(ByVal Value As Dictionary(Of Object, Object))

			If mDataRow Is Nothing Then NewData()
			Data.RecordDataToDataRow(Value, mDataRow)

			Me.OldId = Me.ID
			mbIsNew = (CInt(mDataRow("LevyProduceId")) = 0)
			Me.RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)

		End Set

	End Property
	''' <summary>
	''' Column order here matches FieldNames.ToArray. Rows from this table start with key 0, LevyId
	''' 0, ProduceId -1, the empty deleted date and no timestamp; CreatedDateTime has no default,
	''' which is why its getter handles DBNull.
	''' </summary>
	Protected Overrides Sub mDataTableInit()

		mDataTable = New System.Data.DataTable

		With mDataTable


			Dim c As DataColumn

			c = New DataColumn("LevyProduceId", GetType(System.Int32))

			c.DefaultValue = 0



			.Columns.Add(c)

			c = New DataColumn(DISPLAY_FIELDNAME, GetType(System.Int32))

			c.DefaultValue = 0



			.Columns.Add(c)

			c = New DataColumn("ProduceId", GetType(System.Int32))

			c.DefaultValue = -1


			.Columns.Add(c)

			c = New DataColumn("DeletedDate", GetType(System.DateTime))

			c.DefaultValue = Constants.EmptyDateValue


			.Columns.Add(c)

			c = New DataColumn("CreatedDateTime", GetType(System.DateTime))


			.Columns.Add(c)

			c = New DataColumn("ConcurTimeStamp", GetType(System.Byte()))

			c.DefaultValue = Nothing


			.Columns.Add(c)
		End With
	End Sub

	Public Function ListAsLevyProducesbyFilterArgs(args As IFilterArguments) As List(Of LevyProduce)
		Return ListAsLevyProduces(args)
	End Function


	''' <summary>
	''' Builds SQL filter conditions keyed on table and column. Each setter adds a condition with an
	''' optional comparison operator, defaulting to "=", and each getter returns the stored value,
	''' or 0 or Nothing when none is set.
	''' </summary>
	Public Class FilterArguments
		Inherits BaseFilterArguments

		''' <summary>
		''' Overloads declares a new Id that keys on LevyProduceId; for example, Id("&gt;") = 10
		''' requests keys greater than 10.
		''' </summary>
		Public Overloads Property Id(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(LevyProduce.TABLE_NAME, "LevyProduceId", 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(LevyProduce.TABLE_NAME, "LevyProduceId", DbType.Int32, value, arithOperator)
			End Set
		End Property
		Public Property LevyId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(LevyProduce.TABLE_NAME, LevyProduce.DISPLAY_FIELDNAME, 0)
			End Get
			Set(value As Integer)
				SetFilter(LevyProduce.TABLE_NAME, LevyProduce.DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
			End Set
		End Property
		' Field: [dbo].[LevyProduce].[ProduceId]
		Public Property ProduceId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(LevyProduce.TABLE_NAME, "ProduceId", 0)
			End Get
			Set(value As Integer)
				SetFilter(LevyProduce.TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator)
			End Set
		End Property
		' Field: [dbo].[LevyProduce].[DeletedDate]
		Public Property DeletedDate(Optional arithOperator As String = "=") As System.DateTime
			Get
				Return GetFilterValue(Of DateTime)(LevyProduce.TABLE_NAME, "DeletedDate", Nothing)
			End Get
			Set(value As DateTime)
				SetFilter(LevyProduce.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' Sets a from/to range on DeletedDate through the base SetDateRange;
		''' CreatedDateTimeRangeSet does the same for CreatedDateTime.
		''' </summary>
		Public Sub DeletedDateRangeSet(fromDate As System.DateTime, toDate As System.DateTime)
			SetDateRange(LevyProduce.TABLE_NAME, "DeletedDate", fromDate, toDate)
		End Sub

		' Field: [dbo].[LevyProduce].[CreatedDateTime]
		Public Property CreatedDateTime(Optional arithOperator As String = "=") As System.DateTime
			Get
				Return GetFilterValue(Of DateTime)(LevyProduce.TABLE_NAME, "CreatedDateTime", Nothing)
			End Get
			Set(value As DateTime)
				SetFilter(LevyProduce.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
			End Set
		End Property
		Public Sub CreatedDateTimeRangeSet(fromDate As System.DateTime, toDate As System.DateTime)
			SetDateRange(LevyProduce.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
		End Sub

		' Field: [dbo].[LevyProduce].[ConcurTimeStamp]
		Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As System.Byte()
			Get
				Return GetFilterValue(Of Byte())(LevyProduce.TABLE_NAME, "ConcurTimeStamp", Nothing)
			End Get
			Set(value As Byte())
				SetFilter(LevyProduce.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Every new instance starts with the default deleted-date condition, which
		''' ClearFilterParameters removes. Callers that want deleted rows included must clear the
		''' parameters first.
		''' </summary>
		Public Sub New()
			AddDefaultDeletedDateParameter(LevyProduce.TABLE_NAME, "DeletedDate")
		End Sub
	End Class

	''' <summary>
	''' Column-name constants shared by InitDataRow and GetFieldNames. Id and LevyProduceId name the
	''' same column, and OpenRecordSelect repeats the query that GetOpenRecordSelect returns.
	''' </summary>
	Public Class FieldNames

		Public Const Id As String = "LevyProduceId"
		Public Const LevyProduceId As String = "LevyProduceId"
		Public Const LevyId As String = "LevyId"
		Public Const ProduceId As String = "ProduceId"
		Public Const DeletedDate As String = "DeletedDate"
		Public Const CreatedDateTime As String = "CreatedDateTime"
		Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

		Public Const OpenRecordSelect As String = "SELECT  LevyProduceId, LevyId, ProduceId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[LevyProduce]"

		''' <summary>
		''' Lists each column once, without the Id alias, in the same order as the columns built in
		''' mDataTableInit; a new column has to be added here as well as to the table.
		''' </summary>
		Public Shared Function ToArray() As String()
			Dim sArray() As String = {LevyProduceId, LevyId, ProduceId, DeletedDate, CreatedDateTime, ConcurTimeStamp}
			Return sArray
		End Function

	End Class
End Class
