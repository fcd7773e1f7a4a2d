' Maps one row of the [dbo].[InvoiceApproval] table, which links an invoice type, an invoice and
' an app user with an approval date, onto a DataRow held by the base business class. It offers
' load, save, delete, reactivate and list operations for that row. Each property reads and writes
' mDataRow directly, and mDataTableInit sets up its columns and defaults; FieldNames,
' GetOpenRecordSelect and the list queries repeat the same column list. Most operations branch on
' mSysArgs.ClientType: FreshWeb and FreshWin clients hand the work to mSysArgs.DalvaVanProvider,
' while other clients build SQL here and run it through the shared data helpers inside
' mDbTransaction. Saves keep optimistic concurrency through OldId and ConcurTimeStamp, which must
' hold the values last read or saved before an update, and the nested FilterArguments class builds
' the parameterized filters that the lookups, deletes and lists hand to the base class.
Option Explicit On
Option Strict On

Imports System.Text
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports MethodResultStatus = Torvovia.Interfaces.IMethodResult.MethodResultStatus

Imports DorleZa.Models
Imports DorleZa.DapperObjects


''' <summary>
''' Holds one approval in mDataRow. OldId and mbIsNew together decide whether a save inserts or
''' updates, and which key the update targets. Code that loads a row by any other route must set
''' both, as the RecordData setter does.
''' </summary>
<DataContract()> _
Public Class InvoiceApproval
	Inherits Torvovia.Core.BaseBusinessClass

	Public Const DISPLAY_FIELDNAME As String = "InvoiceTypeId"
	Public Const ClassNameToText As String = "Invoice Approval"
	''' <summary>
	''' FilterArguments passes this as the table for every filter it sets.
	''' </summary>
	Public Const TABLE_NAME As String = "[dbo].[InvoiceApproval]"

	Public SkipDbUniquesness As Boolean

	''' <summary>
	''' Short list query used by ListAsDataTable. The [Invoice Type] alias carries the raw id, not a
	''' description, and LIST_SQL_ORDER_BY sorts it by that id.
	''' </summary>
	Private Const LIST_SQL As String = "SELECT InvoiceApprovalId, InvoiceTypeId As [Invoice Type] FROM [dbo].[InvoiceApproval]"
	Private Const LIST_SQL_ORDER_BY As String = " ORDER BY InvoiceTypeId"

#Region " Public Shared Member Functions "

	''' <summary>
	''' Returns this class's own FilterArguments, so base-class code gets the InvoiceApproval
	''' columns and the default DeletedDate parameter that its constructor adds.
	''' </summary>
	Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
		Return New FilterArguments
	End Function

	''' <summary>
	''' Translates a property name used in a filter expression to its column. For example, a member
	''' named ID yields InvoiceApprovalId, while InvoiceType or AppUser, which hold objects rather
	''' than columns, fall through to the NotSupportedException.
	''' </summary>
	Public Shared Function GetPropertysFieldName(ByVal m As Reflection.MemberInfo) As String
		Select Case m.Name
			Case "ID" : Return "InvoiceApprovalId"
			Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
			Case "InvoiceId" : Return "InvoiceId"
			Case "AppUserId" : Return "AppUserId"
			Case "DateApproved" : Return "DateApproved"
			Case "DeletedDate" : Return "DeletedDate"
			Case "CreatedDateTime" : Return "CreatedDateTime"
			Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
			Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
		End Select
	End Function

#End Region

#Region "Public Properties and Methods"

	Public Overrides ReadOnly Property GenericUIEnabled As Boolean
		Get
			Return False
		End Get
	End Property
	''' <summary>
	''' Gives the same text as UniqueDescription, so a record with InvoiceTypeId 12 prints as 12.
	''' </summary>
	Public Overrides Function ToString() As String
		Return UniqueDescription
	End Function

	''' <summary>
	''' The text is just InvoiceTypeId as a string; for example, a new row left at its column
	''' default describes itself as -1.
	''' </summary>
	Public Overrides ReadOnly Property UniqueDescription() As String
		Get
			Dim datBuffer As New System.Text.StringBuilder

			If datBuffer.Length > 0 Then datBuffer.Append(", ")
			datBuffer.Append(InvoiceTypeId.ToString)
			Return datBuffer.ToString
		End Get
	End Property

	Public Overrides ReadOnly Property FindMember() As String
		Get
			Return ""
		End Get
	End Property

	''' <summary>
	''' Key column for the base class. ValueMember returns the same column, so bound lists carry
	''' InvoiceApprovalId as their value.
	''' </summary>
	Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
		Get
			Return "InvoiceApprovalId"
		End Get
	End Property

	Public Overrides ReadOnly Property ValueMember() As String
		Get
			Return "InvoiceApprovalId"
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

	Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
		Get
			Return MyBase.ObjectHasBeenUpdated
		End Get
	End Property

	''' <summary>
	''' Returns 0 when the key is DBNull, so callers see 0 for a key not yet assigned. The setter
	''' stores Nothing and DBNull alike as DBNull.
	''' </summary>
	Public Overrides Property ID() As Object
		Get
			If IsDBNull(mDataRow("InvoiceApprovalId")) Then Return 0

			Return mDataRow("InvoiceApprovalId")
		End Get
		Set(ByVal Value As Object)
			If Value Is Nothing OrElse IsDBNull(Value) Then
				mDataRow("InvoiceApprovalId") = DBNull.Value
			Else
				mDataRow("InvoiceApprovalId") = Value
			End If
		End Set
	End Property

	''' <summary>
	''' The getter casts without a DBNull check, so it depends on the -1 column default from
	''' mDataTableInit or on a loaded value.
	''' </summary>
	<DisplayName("Invoice Type"),
	RadPropertyKey("[dbo].[InvoiceApproval]", "InvoiceTypeId"),
	Required(ErrorMessage:="Invoice Type is required"),
	UIHint("DDLInvoiceTypes"),
	RadListFilterAttribute(True)>
	Public Property InvoiceTypeId() As Integer
		Get
			Return CType(mDataRow(DISPLAY_FIELDNAME), Integer)
		End Get
		Set(ByVal Value As Integer)
			mDataRow(DISPLAY_FIELDNAME) = Value
		End Set
	End Property

	''' <summary>
	''' Cache for the related InvoiceType object. It is created on first access and reloaded
	''' whenever its ID no longer matches InvoiceTypeId.
	''' </summary>
	Private _invoiceType As InvoiceType
	''' <summary>
	''' Keeps the cached object in step with InvoiceTypeId. With InvoiceTypeId 5 and a cached ID of
	''' 3 it calls OpenRecord(5); with InvoiceTypeId -1, the column default, it resets the cache to
	''' a blank record. A failed open clears the cache before throwing, so the next access starts
	''' again from a fresh instance.
	''' </summary>
	Public ReadOnly Property InvoiceType As InvoiceType
		Get
			If _invoiceType Is Nothing Then
				' The object is built on this instance's system arguments and transaction, so its
				' reads share mDbTransaction.
				_invoiceType = New InvoiceType(Me.mSysArgs, Me.mDbTransaction)
				_invoiceType.AddNew()
			End If

			With _invoiceType
				If CType(.ID, Integer) <> Me.InvoiceTypeId Then
					If Me.InvoiceTypeId = -1 Then
						.AddNew()
					Else
						Dim mr As Torvovia.Interfaces.IMethodResult = .OpenRecord(Me.InvoiceTypeId)
						If mr.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
							_invoiceType = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
						End If
					End If
				End If
			End With

			Return _invoiceType
		End Get
	End Property

	<DisplayName("Invoice"),
	RadPropertyKey("[dbo].[InvoiceApproval]", "InvoiceId"),
	Required(ErrorMessage:="Invoice is required")>
	Public Property InvoiceId() As Integer
		Get
			Return CType(mDataRow("InvoiceId"), Integer)
		End Get
		Set(ByVal Value As Integer)
			mDataRow("InvoiceId") = Value
		End Set
	End Property

	<DisplayName("App User"),
	RadPropertyKey("[dbo].[InvoiceApproval]", "AppUserId"),
	Required(ErrorMessage:="App User is required"),
	UIHint("DDLAppUsers"),
	RadListFilterAttribute(True)>
	Public Property AppUserId() As Integer
		Get
			Return CType(mDataRow("AppUserId"), Integer)
		End Get
		Set(ByVal Value As Integer)
			mDataRow("AppUserId") = Value
		End Set
	End Property

	Private _appUser As Torvovia.Core.AppUser
	''' <summary>
	''' Same lazy pattern as InvoiceType, keyed on AppUserId: -1 gives a blank AppUser, any other
	''' differing id triggers OpenRecord, and a failed open discards the cache and throws
	''' ApplicationException.
	''' </summary>
	Public ReadOnly Property AppUser As Torvovia.Core.AppUser
		Get
			If _appUser Is Nothing Then
				_appUser = New Torvovia.Core.AppUser(Me.mSysArgs, Me.mDbTransaction)
				_appUser.AddNew()
			End If

			With _appUser
				If CType(.ID, Integer) <> Me.AppUserId Then
					If Me.AppUserId = -1 Then
						.AddNew()
					Else
						Dim mr As Torvovia.Interfaces.IMethodResult = .OpenRecord(Me.AppUserId)
						If mr.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
							_appUser = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
						End If
					End If
				End If
			End With

			Return _appUser
		End Get
	End Property

	''' <summary>
	''' ValidateRecord compares this with Constants.EmptyDateValue, which is also the column
	''' default, so a date left untouched fails validation.
	''' </summary>
	<DisplayName("Date Approved"),
	RadPropertyKey("[dbo].[InvoiceApproval]", "DateApproved"),
	Required(ErrorMessage:="Date Approved is required"),
	DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public Property DateApproved() As DateTime
		Get
			Return CType(mDataRow("DateApproved"), DateTime)
		End Get
		Set(ByVal Value As DateTime)
			mDataRow("DateApproved") = Value
		End Set
	End Property

	''' <summary>
	''' In the setter, the default Date value is turned into EmptyDateValue before RecordIsDeleted
	''' is worked out. Both therefore leave RecordIsDeleted False, and any other date sets it True.
	''' The flag is updated before the column is written.
	''' </summary>
	<DisplayName("Deleted Date"),
	RadPropertyKey("[dbo].[InvoiceApproval]", "DeletedDate"),
	DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public Property DeletedDate() As DateTime
		Get
			Return CType(mDataRow("DeletedDate"), DateTime)
		End Get
		Set(ByVal Value As DateTime)
			'Business rule - if 'Start Date' set to default show as blank in DB.
			If Value = CDate(Nothing) Then Value = Constants.EmptyDateValue

			'If 'End Date' set this object's RecordIsDeleted property, 
			'so we can write a delete log record on save
			Me.RecordIsDeleted = (Value <> Constants.EmptyDateValue)

			mDataRow("DeletedDate") = Value
		End Set
	End Property

	''' <summary>
	''' Read-only here. AddNew sets it in memory from the local clock, the INSERT column list leaves
	''' it out, and a DBNull value reads as the default Date.
	''' </summary>
	<DisplayName("Created Date Time"),
	RadPropertyKey("[dbo].[InvoiceApproval]", "CreatedDateTime"),
	DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public ReadOnly Property CreatedDateTime() As DateTime
		Get
			If IsDBNull(mDataRow("CreatedDateTime")) Then Return CDate(Nothing)

			Return CType(mDataRow("CreatedDateTime"), DateTime)
		End Get
	End Property

	''' <summary>
	''' Bytes read back from the database after each save and matched in the UPDATE WHERE clause;
	''' DBNull reads as Nothing.
	''' </summary>
	<DisplayName("Concur Time Stamp"),
	RadPropertyKey("[dbo].[InvoiceApproval]", "ConcurTimeStamp"),
	UIHint("HiddenInput")>
	Public Overrides Property ConcurTimeStamp() As Byte()
		Get
			If IsDBNull(mDataRow("ConcurTimeStamp")) Then
				Return Nothing
			End If
			Return CType(mDataRow("ConcurTimeStamp"), Byte())
		End Get
		Set(ByVal Value As Byte())
			mDataRow("ConcurTimeStamp") = Value
		End Set
	End Property

	''' <summary>
	''' Starts a blank record. mbIsNew True and OldId 0 make the next save an insert, and the fresh
	''' row from CreateDataRow replaces the current one, so unsaved values are discarded. Only
	''' CreatedDateTime and DeletedDate are set explicitly.
	''' </summary>
	Public Overrides Sub AddNew()
		mbIsNew = True
		OldId = 0

		Me.RecordIsDeleted = False

		mDataRow = CreateDataRow()
		mDataRow("CreatedDateTime") = Date.Now
		mDataRow("DeletedDate") = Constants.EmptyDateValue
	End Sub

	''' <summary>
	''' Turns the loaded record into an unsaved copy. Field values stay, while the key becomes 0 and
	''' mbIsNew True, so the next save inserts a new row. The old ConcurTimeStamp remains, but the
	''' insert sends the timestamp parameter as output only.
	''' </summary>
	Public Overrides Sub Clone()
		mbIsNew = True
		OldId = 0
		mDataRow("InvoiceApprovalId") = 0
	End Sub

	Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
		Return MyBase.RecordExists(filterArgs)
	End Function

	''' <summary>
	''' DBNull means no record. Any other value goes through CInt, so a value that cannot convert
	''' throws rather than returning False.
	''' </summary>
	Public Overrides Function RecordExists(ByVal value As Object) As Boolean
		If IsDBNull(value) Then Return False

		Dim filters As New FilterArguments
		With filters
			.ClearFilterParameters()
			.Id = CInt(value)
		End With
		Return RecordExists(filters)
	End Function

	''' <summary>
	''' Builds the template row from a new instance's table, so it carries the column defaults of
	''' mDataTableInit, and passes the FieldNames list to the base overload.
	''' </summary>
	Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
		InitDataRow(dataRow, New InvoiceApproval(mSysArgs, mDbTransaction).mDataTable.NewRow, FieldNames.ToArray)
	End Sub

	Public Overloads Function GetIdByCode(ByVal value As String) As Integer
		Return GetIdByCode(Of Integer)(value)
	End Function

	''' <summary>
	''' Names come in the same order as the columns added in mDataTableInit.
	''' </summary>
	Public Overrides Function GetFieldNames() As String()
		Return FieldNames.ToArray()
	End Function

	''' <summary>
	''' An id of 0, the default for unsaved rows, is refused with UserError before any query.
	''' Otherwise the record is looked up by primary key alone.
	''' </summary>
	Public Overrides Function OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult
		If CInt(value) = 0 Then Return New MethodResult(MethodResultStatus.UserError, "Unable to open record where Id has not been specified.")

		Dim filters As New FilterArguments
		With filters
			.ClearFilterParameters()
			.Id = CInt(value)
		End With
		Return OpenRecordByFilterArguments(filters)
	End Function

	Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
		Return MyBase.OpenRecordByFilterArguments(filterArgs)
	End Function

	Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
		Return MyBase.SaveRecord()
	End Function

	''' <summary>
	''' Remote clients hand the whole save to DalvaVanProvider with no local validation here. The
	''' direct path runs field validation, then the database timestamp check, and only then
	''' skips unchanged rows. A stale timestamp is therefore reported even when nothing changed.
	''' </summary>
	Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult
		Dim mr As New MethodResult
		' The action is fixed before the save because a successful save clears mbIsNew, yet the
		' audit and the broadcast must still report an add.
		Dim rAction As Torvovia.Interfaces.IObjectEvents.zalbeRexAction

		If mbIsNew Then
			rAction = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.ActionAdd
		Else
			rAction = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.ActionEdit
		End If

		' FreshWeb and FreshWin hand the record to DalvaVanProvider. The provider's boolean
		' decides Success or ServerError, and its error text lands in the result's ErrorMessage.
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.FreshWeb, ISystemArguments.ClientTypeIndex.FreshWin
				Dim saveResult As New MethodResult
				If mSysArgs.DalvaVanProvider.SaveRecordData(Me, saveResult.ErrorMessage) Then
					If broadCastEvents Then Me.Broadcast(rAction, Me.ID)
					saveResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
				Else
					saveResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.ServerError
				End If
				Return saveResult

			Case Else
				' Cleared at the start, so it stays True only when this save found the row changed
				' underneath it.
				Me.ReOpenRequired = False

				Dim validationErrors As List(Of Torvovia.Interfaces.IValidateRecordResult) = Me.ValidateRecord
				' Adds a ConcurTimeStamp error when the stored timestamp for OldId no longer
				' matches. That error joins the field errors in a single result.
				ValidateRecordUsingDatabase(validationErrors)
				If validationErrors.Count > 0 Then Return New MethodResult(validationErrors)
				If Me.HasChanges = False Then Return New MethodResult(MethodResultStatus.Success)

				Dim mySaveCommand As Common.DbCommand
				Try
					'Setup command to update/insert a record based on NewRecord setting	
					mySaveCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)

					Dim rowsAffected As Integer
					rowsAffected = Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, mySaveCommand)
					' The UPDATE matches on both key and timestamp, so zero rows means the row was
					' changed or removed since it was read. ReOpenRequired tells the caller to
					' reload before retrying.
					If rowsAffected = 0 Then
						Me.ReOpenRequired = True
						Return New MethodResult(MethodResultStatus.RecordHasBeenUpdated)
					End If

					' ReturnId comes from SCOPE_IDENTITY on insert. On update it only echoes
					' WhereId, so only new rows need their key written back.
					If mbIsNew Then mDataRow("InvoiceApprovalId") = CInt(mDb.GetParameterValue(mySaveCommand, "ReturnId"))
					' Takes the timestamp from the output parameter, so a second save from this
					' instance passes the concurrency check.
					If "ConcurTimeStamp".Length > 0 Then mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(mySaveCommand, "ConcurTimeStamp")

					' The audit is written before AcceptChanges sets the row state to Unchanged.
					Me.SaveRecordAudit(rAction)
					mDataRow.AcceptChanges()
					If broadCastEvents Then Me.Broadcast(rAction, Me.ID)
					' OldId follows the saved key, so the next UPDATE's WhereId and timestamp
					' check target this row.
					OldId = Me.ID
					mbIsNew = False
					mr.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
				Catch ex As Exception
					' Any exception, including a database error, comes back inside the result
					' rather than being thrown, and ReOpenRequired stays False in that case.
					mr = New MethodResult("Error Saving Invoice Approval", ex)
				End Try

				Return mr

		End Select
	End Function

	''' <summary>
	''' Remote clients pass the whole list to DalvaVanProvider. The direct path stops at the
	''' first failed save or delete and returns that result, and nothing here undoes rows
	''' already changed.
	''' </summary>
	Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As Torvovia.Interfaces.IMethodResult
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.FreshWeb, ISystemArguments.ClientTypeIndex.FreshWin
				Dim result As New MethodResult
				If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
					result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
				Else
					result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.ServerError
				End If
				Return result

			Case Else
				' On the direct path, each checked id with no existing row gets a record from
				' AddNew, saved without broadcasting. Each unchecked id that has a row is deleted
				' with EnforceDelete set.
				Dim intParentId As Integer = CInt(parentId)
				Dim filters As New FilterArguments
				'Add record within collection table for items checked, not not already in table
				With filters
					Dim i As Integer
					For i = 0 To checkedValues.Length - 1
						Dim itemId As Integer = CInt(checkedValues(i))

						' The filter is cleared and reused for each id, so only the current id is
						' tested.
						.ClearFilterParameters()
						.Id = itemId
						If Me.RecordExists(filters) = False Then
							Me.AddNew()
							' Broadcasting is off for each item, and the first failed save ends
							' the call with that result.
							Dim mr As Torvovia.Interfaces.IMethodResult = Me.SaveRecord(False)
							If mr.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Return mr
						End If
					Next
				End With

				'delete record within collection table for items unchecked
				With filters
					Dim i As Integer
					For i = 0 To unCheckedValues.Length - 1
						Dim itemId As Integer = CInt(unCheckedValues(i))

						.ClearFilterParameters()
						.Id = itemId
						If Me.RecordExists(filters) Then
							' EnforceDelete stays True on this instance after the loop, which
							' affects later DeleteRecord and GetDeleteFilterArguments calls.
							Me.EnforceDelete = True
							' Deletes by a filter on this one id, without broadcasting and with
							' warnings ignored.
							Dim mr As IMethodResult = Me.DeleteRecordsByFilterArguments(filters, False, True)
							If mr.Result <> MethodResultStatus.Success Then Return mr
						End If
					Next
				End With

				Return New MethodResult(MethodResultStatus.Success)

		End Select
	End Function

	Public Overrides ReadOnly Property HasChanges() As Boolean
		Get
			Return MyBase.HasChanges
		End Get
	End Property

	'-- Allows base class to handle call to Save Record.
	Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As Common.DbCommand
		' The SQL text is chosen by mbIsNew, while the timestamp parameter's direction follows
		' bIsInsert. SaveRecord passes mbIsNew as bIsInsert, so the two agree there, and any other
		' caller must keep them equal.
		Dim myDbCommand As Common.DbCommand

		If mbIsNew Then
			myDbCommand = CreateInsertDbCommand(myDb)
		Else
			myDbCommand = CreateUpdateDbCommand(myDb)
		End If

		SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

		Return myDbCommand
	End Function

	Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As Common.DbCommand
		Dim mySqlInsert As New StringBuilder

		mySqlInsert.Append("INSERT INTO [dbo].[InvoiceApproval](")
		mySqlInsert.Append(DISPLAY_FIELDNAME)
		mySqlInsert.Append(", InvoiceId")
		mySqlInsert.Append(", AppUserId")
		mySqlInsert.Append(", DateApproved")
		mySqlInsert.Append(", DeletedDate")
		mySqlInsert.Append(") VALUES(")
		mySqlInsert.Append(" @InvoiceTypeId")
		mySqlInsert.Append(", @InvoiceId")
		mySqlInsert.Append(", @AppUserId")
		mySqlInsert.Append(", @DateApproved")
		mySqlInsert.Append(", @DeletedDate")
		mySqlInsert.Append("); ")
		mySqlInsert.Append("SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[InvoiceApproval] WHERE InvoiceApprovalId= SCOPE_IDENTITY()")

		Return myDb.GetSqlStringCommand(mySqlInsert.ToString)
	End Function

	Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As Common.DbCommand
		Dim mySqlUpdate As New StringBuilder

		mySqlUpdate.Append("UPDATE [dbo].[InvoiceApproval] SET ")
		mySqlUpdate.Append(SaveRecordUpdateSQLGet)
		mySqlUpdate.Append(" WHERE ")
		mySqlUpdate.Append("InvoiceApprovalId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
		mySqlUpdate.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[InvoiceApproval] WHERE InvoiceApprovalId=@WhereId")

		Dim myDbCommand As Common.DbCommand = myDb.GetSqlStringCommand(mySqlUpdate.ToString)
		' WhereId uses OldId, not ID, so the row last loaded or saved is the one updated even if
		' ID was changed in memory.
		myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)

		Return myDbCommand
	End Function

	'-- Allows base class to handle call to Save Record.
	Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As Common.DbCommand, ByVal bIsInsert As Boolean)
		' Input names match the @ placeholders in the INSERT. Values are read through the
		' properties, so a DBNull in any of these columns throws here.
		myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, InvoiceTypeId)
		myDb.AddInParameter(myDbCommand, "InvoiceId", DbType.Int32, InvoiceId)
		myDb.AddInParameter(myDbCommand, "AppUserId", DbType.Int32, AppUserId)
		myDb.AddInParameter(myDbCommand, "DateApproved", DbType.DateTime, DateApproved)
		myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

		' The timestamp parameter is added on the SqlCommand directly so its type, size and
		' direction can be set. It is output only on insert, and input-output on update so the
		' held value feeds the WHERE check and the new one comes back. The cast throws
		' InvalidCastException for any command that is not a SqlCommand.
		Dim p As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
		If bIsInsert Then
			p.Direction = ParameterDirection.Output
		Else
			p.Direction = ParameterDirection.InputOutput
			p.Value = ConcurTimeStamp
		End If

		' Receives the new key on insert, or the echoed WhereId on update.
		myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
	End Sub

	''' <summary>
	''' Runs field checks only, with no database access: 0 counts as missing for the ids and
	''' EmptyDateValue for the date. For example, on a row left at the mDataTableInit defaults,
	''' InvoiceId 0 and DateApproved EmptyDateValue each add an error.
	''' </summary>
	Public Overrides Function ValidateRecord() As List(Of Torvovia.Interfaces.IValidateRecordResult)
		Dim errors As New List(Of Torvovia.Interfaces.IValidateRecordResult)

		If Me.InvoiceTypeId = 0 Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Invoice Type must be specified."))
		If Me.InvoiceId = 0 Then errors.Add(New ValidateRecordResult("InvoiceId", "Invoice must be specified."))
		If Me.AppUserId = 0 Then errors.Add(New ValidateRecordResult("AppUserId", "App User must be specified."))
		If Me.DateApproved = Constants.EmptyDateValue Then errors.Add(New ValidateRecordResult("DateApproved", "Date Approved must be specified."))
		Return errors
	End Function

	Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

	''' <summary>
	''' Overridable hook that SaveRecord runs after ValidateRecord; subclasses can add further
	''' database checks to the same list.
	''' </summary>
	Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
		If IsTimeStampCurrent() = False Then errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
	End Sub

	''' <summary>
	''' Sends OldId and the timestamp held in memory to the base filter overload, which compares
	''' them with the stored row.
	''' </summary>
	Public Overrides Function IsTimeStampCurrent() As Boolean
		If "ConcurTimeStamp".Length = 0 Then Return True

		Dim filters As New FilterArguments
		With filters
			.ClearFilterParameters()
			.Id = CInt(OldId)
			.ConcurTimeStamp = ConcurTimeStamp
		End With

		Return IsTimeStampCurrent(filters)
	End Function

	Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
		' value.Equals(0) matches only a boxed Integer 0, so a Long 0 or the string "0" gets past
		' this guard.
		If value.Equals(0) Then Return New MethodResult(MethodResultStatus.UserError, "Unable to delete " & Me.ClassNameAsWords & " & record where InvoiceApprovalId has not been specified.")

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.FreshWeb, ISystemArguments.ClientTypeIndex.FreshWin
				Dim result As New MethodResult
				If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, result.ErrorMessage) Then
					If broadCastEvents Then Me.Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.ActionDelete, value)
					result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
				Else
					result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.ServerError
				End If
				Return result

			Case Else
				Try
					Dim mr As IMethodResult

					' Opening loads the record into this instance and replaces whatever row it
					' held, so DeletedDate below and the audit refer to the record being deleted.
					mr = Me.OpenRecord(value)

					'If the record is already deleted and delete is not enforced, immediately return success
					If mr.Result = MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not Me.EnforceDelete Then
						Return New MethodResult(MethodResultStatus.Success)
					End If

					If mr.Result <> MethodResultStatus.Success Then Return mr

					' Checks run in order: DeleteRecordOK with warnings ignored, then
					' DeleteChildren. The first non-success result ends the call before the delete
					' command runs.
					mr = Me.DeleteRecordOK(value, True) : If mr.Result <> MethodResultStatus.Success Then Return mr
					mr = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings) : If mr.Result <> MethodResultStatus.Success Then Return mr

					'Record CAN be deleted, so do it	
					Dim filters As New FilterArguments
					With filters
						.ClearFilterParameters()
						.Id = CInt(value)
					End With

					' The base builds the delete command from the key filter. It runs inside
					' mDbTransaction and is disposed afterwards.
					Using myDbCommand As Common.DbCommand = Me.CreateDeleteDbCommand(filters)
						Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, Me.mDbTransaction, myDbCommand)
					End Using

					' The state change, the audit and the broadcast follow only a delete that did
					' not throw.
					Me.RecordIsDeleted = True
					Me.DeleteRecordAudit()
					If broadCastEvents Then Me.Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.ActionDelete, value)

					Return New MethodResult(MethodResultStatus.Success)

				Catch ex As Exception
					' Only SqlExceptions with this Number get the foreign-key wording.
					' Every other failure uses the generic message.
					If TypeOf (ex) Is SqlClient.SqlException Then
						If CType(ex, SqlClient.SqlException).Number = 547 Then
							Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
						End If
					End If

					Return New MethodResult("Error Deleting 'Invoice Approval' Record: " & ex.Message, ex)
				End Try

		End Select
	End Function

	''' <summary>
	''' Remote clients get the provider's verdict along with its error and warning text. The direct
	''' path has no rules of its own: with ignoreWarnings True it returns a new Success at once, and
	''' otherwise it returns Success unless the result's messages are already set.
	''' </summary>
	Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
		Dim result As New MethodResult(MethodResultStatus.UserError)

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.FreshWeb, ISystemArguments.ClientTypeIndex.FreshWin
				If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
					result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
				Else
					result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.UserError
				End If
				Return result

			Case Else
				Dim myClassNameAsWords As String = ClassNameAsWords

				'First check if fatal error already.	
				If Len(result.ErrorMessage) > 0 Then
					Return result
				End If

				'Now return warning messages IF we have not been told to ignore warning. This can be set by a user though the UI when they get a warning message.	
				If ignoreWarnings Then
					Return New MethodResult(MethodResultStatus.Success)
				Else
					If Len(result.WarningMessage) > 0 Then Return result
				End If

				'Neither error nor warning so OK to delete 
				result.Result = MethodResultStatus.Success
				Return result

		End Select
	End Function

	Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As Torvovia.Interfaces.IMethodResult
		' The base loop gets a new instance built from mSysArgs alone as its working object.
		Return MyBase.DeleteRecordsByIds(New InvoiceApproval(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
	End Function

	''' <summary>
	''' An unfiltered FilterArguments still carries the default DeletedDate parameter from its
	''' constructor. Deletes run without broadcasting and without ignoring warnings.
	''' </summary>
	Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult
		Dim filters As New FilterArguments
		Return DeleteRecordsByFilterArguments(filters, False, False)
	End Function

	''' <summary>
	''' No dependent tables are handled here, so it returns Success and DeleteRecord moves on.
	''' </summary>
	Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
		Try
			Return New MethodResult(MethodResultStatus.Success)

		Catch ex As Exception
			Return New MethodResult("Error deleting child records for Invoice Approval", ex)
		End Try
	End Function

	''' <summary>
	''' With EnforceDelete set, the filter set is cleared before the caller adds its column,
	''' dropping the default DeletedDate parameter the constructor added.
	''' </summary>
	Private Function GetDeleteFilterArguments() As FilterArguments
		Dim filterArgs As New FilterArguments
		If Me.EnforceDelete Then filterArgs.ClearFilterParameters()
		Return filterArgs
	End Function

	''' <summary>
	''' Deletes every approval for one invoice type through the base filter delete.
	''' </summary>
	Public Function DeleteRecordsByInvoiceTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArgs As FilterArguments = GetDeleteFilterArguments()

		filterArgs.InvoiceTypeId = value
		Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
	End Function

	Public Function DeleteRecordsByAppUserId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArgs As FilterArguments = GetDeleteFilterArguments()

		filterArgs.AppUserId = value
		Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
	End Function

	''' <summary>
	''' Works on a separate instance, so this object's loaded row is untouched. A failed open or
	''' save throws InvalidOperationException with the result's message.
	''' </summary>
	Public Overrides Sub ReActivateRecord(ByVal value As Object)
		Dim special = "DeletedDate"
		If special.Length = 0 Then Exit Sub

		Dim org As New InvoiceApproval(mSysArgs, Me.mDbTransaction)
		Dim mr As Torvovia.Interfaces.IMethodResult = org.OpenRecord(value)
		If mr.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Throw New InvalidOperationException(mr.ErrorMessage)

		' Captures a cutoff one minute before the stored DeletedDate, before that date is cleared.
		' For example, a record deleted at 10:15 passes 10:14 to ReActivateChildRecords.
		Dim originalDeletedDate As Date = org.DeletedDate.AddMinutes(-1)

		' Setting EmptyDateValue through the property also clears RecordIsDeleted before the save.
		org.DeletedDate = Constants.EmptyDateValue
		mr = org.SaveRecord()
		If mr.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Throw New InvalidOperationException(mr.ErrorMessage)

		ReActivateChildRecords(value, originalDeletedDate)
	End Sub

	Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
		'Nothing to do here - Cascading child ReActivation 
	End Sub

	''' <summary>
	''' Runs the full-column query with the caller's filters and no ORDER BY. Each row is wrapped in
	''' its own instance that shares mSysArgs and mDbTransaction.
	''' </summary>
	Public Function ListByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of InvoiceApproval)
		Dim datList As New List(Of InvoiceApproval)

		Dim listSql As String = "SELECT  InvoiceApprovalId, InvoiceTypeId, InvoiceId, AppUserId, DateApproved, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[InvoiceApproval]"
		Dim listSqlOrderBy As String = String.Empty

		Dim datTable As DataTable
		Using myCommand As Common.DbCommand = Torvovia.Core.Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, listSql, listSqlOrderBy)
			datTable = Torvovia.Core.Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, myCommand)
		End Using

		Dim dataRow As DataRow, oInvoiceApproval As InvoiceApproval
		For Each dataRow In datTable.Rows
			oInvoiceApproval = New InvoiceApproval(mSysArgs, mDbTransaction)
			oInvoiceApproval.OpenRecordByDataRow(dataRow)
			datList.Add(oInvoiceApproval)
		Next

		Return datList
	End Function

	Public Function InvoiceApprovals() As IQueryable(Of InvoiceApproval)
		Return Me.InvoiceApprovals(New FilterArguments)
	End Function

	''' <summary>
	''' Loads the same way as ListByFilterArguments. AsQueryable over an in-memory array means later
	''' LINQ operators run in memory, not as SQL.
	''' </summary>
	Private Function InvoiceApprovals(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As IQueryable(Of InvoiceApproval)
		Dim datList As New List(Of InvoiceApproval)

		Dim listSql As String = "SELECT  InvoiceApprovalId, InvoiceTypeId, InvoiceId, AppUserId, DateApproved, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[InvoiceApproval]"
		Dim listSqlOrderBy As String = String.Empty

		Dim datTable As DataTable
		Using myCommand As Common.DbCommand = Torvovia.Core.Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, listSql, listSqlOrderBy)
			datTable = Torvovia.Core.Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, myCommand)
		End Using

		Dim dataRow As DataRow, oInvoiceApproval As InvoiceApproval
		For Each dataRow In datTable.Rows
			oInvoiceApproval = New InvoiceApproval(mSysArgs, mDbTransaction)
			oInvoiceApproval.OpenRecordByDataRow(dataRow)
			datList.Add(oInvoiceApproval)
		Next

		Return (datList.ToArray).AsQueryable
	End Function

	Public Overrides Function ListAsDataTable() As System.Data.DataTable
		Return ListAsDataTable(New FilterArguments)
	End Function
	''' <summary>
	''' Only an empty OptionalStringArgument is handled. Nothing matches too, because VB string
	''' comparison treats Nothing as empty, and any other value throws NotImplementedException.
	''' </summary>
	Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.FreshWeb, ISystemArguments.ClientTypeIndex.FreshWin
				Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

			Case Else
				Dim listSql, listSqlOrderBy, listSqlGroupBy, whereSql As String
				Select Case filterArgs.OptionalStringArgument
					Case ""
						listSql = Me.LIST_SQL
						listSqlOrderBy = Me.LIST_SQL_ORDER_BY
						listSqlGroupBy = ""

					Case Else
						Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")

				End Select

				' The WHERE text is built from the filter set and passed to CreateCommand together
				' with LIST_SQL and its ORDER BY.
				whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

				Using myCommand As Common.DbCommand = Torvovia.Core.Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, listSql, whereSql, listSqlOrderBy, listSqlGroupBy)
					Return Torvovia.Core.Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, myCommand)
				End Using

		End Select
	End Function

	Public Overrides Function FetchListForComboControl() As System.Data.DataTable
		Return FetchListForComboControl(New FilterArguments)
	End Function
	''' <summary>
	''' The LEFT OUTER JOIN keeps approvals whose InvoiceType row is missing, with a null
	''' description. The second fetchSqlOrderBy assignment is the one that takes effect, sorting by
	''' description.
	''' </summary>
	Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
		Dim fetchSql, fetchSqlOrderBy, fetchSqlGroupBy, whereSql As String

		Select Case filterArgs.OptionalStringArgument
			Case ""
				fetchSqlGroupBy = ""
				fetchSqlOrderBy = ""
				fetchSql = "SELECT  [dbo].[InvoiceApproval].InvoiceApprovalId As [ID], [dbo].[InvoiceType].InvoiceTypeDescription AS [Invoice Type] FROM [dbo].[InvoiceApproval] " & _
					" LEFT OUTER JOIN [dbo].[InvoiceType] ON [dbo].[InvoiceApproval].InvoiceTypeId = [dbo].[InvoiceType].InvoiceTypeId"
				fetchSqlOrderBy = " ORDER BY dbo.InvoiceType.InvoiceTypeDescription ASC"

			Case Else
				Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")

		End Select

		whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

		Return FetchListForComboControl(filterArgs, fetchSql, whereSql, fetchSqlOrderBy, fetchSqlGroupBy)
	End Function

	''' <summary>
	''' Virtual function checks whether we need to have unique values for a data row
	''' in the data table created for FetchListForComboControl
	''' </summary>
	''' <param name="datTable">A data table of results</param>
	''' <param name="row">A particular data row of results</param>
	''' <returns>True or false depending on if the row that its value is unique in the data table</returns>
	''' <remarks>
	''' Same as base function unless overloaded
	''' </remarks>
	Public Overridable Function FetchListTestUnique(ByVal datTable As System.Data.DataTable, ByVal row As System.Data.DataRow) As Boolean
		' Starts with no excepted columns and lets the base GetMappedFieldNames fill the list
		' before the uniqueness test.
		Dim Exceptions() As String = {}
		Exceptions = GetMappedFieldNames(Exceptions)

		Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, Exceptions)
	End Function

	''' <summary>
	''' Passes an empty ORDER BY, so row order is left to the database.
	''' </summary>
	Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
		Dim orderBySql As String = String.Empty
		Return FetchList(filterArgs, orderBySql)
	End Function

	''' <summary>
	''' Nothing is replaced with a default FilterArguments, which brings the default DeletedDate
	''' parameter. Both joins are INNER, so approvals without a matching InvoiceType or AppUser row
	''' are left out of the result.
	''' </summary>
	Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As Object
		If filterArgs Is Nothing Then
			filterArgs = New FilterArguments
		End If

		Dim fetchSql, fetchSqlOrderBy, whereSql, fetchSqlGroupBy As String

		Select Case filterArgs.OptionalStringArgument
			Case ""
				fetchSql = "SELECT [dbo].[InvoiceApproval].InvoiceApprovalId AS [ID], " & _
						"dbo.InvoiceType.InvoiceTypeId, dbo.InvoiceType.InvoiceTypeDescription AS [Invoice Type], " & _
						"[dbo].[InvoiceApproval].InvoiceId AS [Invoice], " & _
						"Core.AppUser.AppUserId, Core.AppUser.LogonName AS [App User], " & _
						"[dbo].[InvoiceApproval].DateApproved AS [Date Approved], [dbo].[InvoiceApproval].DeletedDate AS [Deleted Date], [dbo].[InvoiceApproval].ConcurTimeStamp AS [Concur Time Stamp] " & _
					"FROM [dbo].[InvoiceApproval] " & _
					" INNER JOIN dbo.InvoiceType ON [dbo].[InvoiceApproval].[InvoiceTypeId] = dbo.InvoiceType.[InvoiceTypeId]" & _
					" INNER JOIN Core.AppUser ON [dbo].[InvoiceApproval].[AppUserId] = Core.AppUser.[AppUserId]"
				fetchSqlGroupBy = ""

			Case Else
				Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")

		End Select

		whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

		Return FetchList(filterArgs, fetchSql, whereSql, orderBySql, fetchSqlGroupBy)
	End Function

	''' <summary>
	''' Remote clients ask the provider. The direct path knows no fetch names, so any name throws
	''' NotImplementedException naming this type.
	''' </summary>
	Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet
		Select Case Me.mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.FreshWeb, ISystemArguments.ClientTypeIndex.FreshWin
				Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

			Case Else
				Select Case fetchName
					Case Else
						Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
				End Select

		End Select
	End Function

	''' <summary>
	''' The direct path supports no method names: it returns False and reports the name in errmsg
	''' instead of throwing.
	''' </summary>
	Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.FreshWeb, ISystemArguments.ClientTypeIndex.FreshWin
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

			Case Else
				Select Case methodName
					Case Else
						errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
						Return False
				End Select

		End Select
	End Function

	''' <summary>
	''' The DataSet overload follows the same rule as the string overload.
	''' </summary>
	Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.FreshWeb, ISystemArguments.ClientTypeIndex.FreshWin
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

			Case Else
				Select Case fetchName
					Case Else
						errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
						Return False
				End Select

		End Select
	End Function

	''' <summary>
	''' Passes Nothing as the filter set to CreateCommand, so unlike InvoiceApprovals no default
	''' FilterArguments is created.
	''' </summary>
	Public Function ListAsInvoiceApprovals() As List(Of InvoiceApproval)
		Return ListAsInvoiceApprovals(Nothing)
	End Function

	Private Function ListAsInvoiceApprovals(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of InvoiceApproval)
		Dim datList As New List(Of InvoiceApproval)

		Dim listSql As String = "SELECT  InvoiceApprovalId, InvoiceTypeId, InvoiceId, AppUserId, DateApproved, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[InvoiceApproval]"
		Dim listSqlOrderBy As String = String.Empty

		Dim datTable As DataTable
		Using myCommand As Common.DbCommand = Torvovia.Core.Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, listSql, listSqlOrderBy)
			datTable = Torvovia.Core.Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, myCommand)
		End Using

		Dim dataRow As DataRow, oInvoiceApproval As InvoiceApproval
		For Each dataRow In datTable.Rows
			oInvoiceApproval = New InvoiceApproval(mSysArgs, mDbTransaction)
			oInvoiceApproval.OpenRecordByDataRow(dataRow)
			datList.Add(oInvoiceApproval)
		Next

		Return datList
	End Function

	''' <summary>
	''' Each row of the table from the base FetchListWithProperties becomes its own instance. The
	''' result is cast to DataTable, so that method must return one.
	''' </summary>
	Public Function ListAsInvoiceApprovalsWithProperties(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal propertyList As System.Collections.Generic.IEnumerable(Of String)) As List(Of InvoiceApproval)
		Dim datList As New List(Of InvoiceApproval)
		Dim datTable As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
		Dim dataRow As DataRow, oInvoiceApproval As InvoiceApproval
		For Each dataRow In datTable.Rows
			oInvoiceApproval = New InvoiceApproval(mSysArgs, mDbTransaction)
			oInvoiceApproval.OpenRecordByDataRow(dataRow)
			datList.Add(oInvoiceApproval)
		Next

		Return datList
	End Function

	''' <summary>
	''' The By helpers from here on add DeletedDate with the &gt;= operator alongside their key, so
	''' the caller's date bounds DeletedDate from below.
	''' </summary>
	Public Function InvoiceApprovalsByInvoiceTypeId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of InvoiceApproval)
		Dim filters As New FilterArguments
		filters.DeletedDate(">=") = deletedDate
		filters.InvoiceTypeId = value
		Return Me.InvoiceApprovals(filters)
	End Function

	Public Function ListAsDataTableByInvoiceTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
		Dim filters As New FilterArguments
		filters.DeletedDate(">=") = deletedDate
		filters.InvoiceTypeId = value
		Return ListAsDataTable(filters)
	End Function

	Public Function ListAsInvoiceApprovalsByInvoiceTypeId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of InvoiceApproval)
		Dim filters As New FilterArguments
		filters.DeletedDate(">=") = deletedDate
		filters.InvoiceTypeId = value
		Return ListAsInvoiceApprovals(filters)
	End Function

	Public Function FetchListForComboControlByInvoiceTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
		Dim filters As New FilterArguments
		filters.DeletedDate(">=") = deletedDate
		filters.InvoiceTypeId = value
		Return FetchListForComboControl(filters)
	End Function

	Public Function InvoiceApprovalsByAppUserId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of InvoiceApproval)
		Dim filters As New FilterArguments
		filters.DeletedDate(">=") = deletedDate
		filters.AppUserId = value
		Return Me.InvoiceApprovals(filters)
	End Function

	Public Function ListAsDataTableByAppUserId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
		Dim filters As New FilterArguments
		filters.DeletedDate(">=") = deletedDate
		filters.AppUserId = value
		Return ListAsDataTable(filters)
	End Function

	Public Function ListAsInvoiceApprovalsByAppUserId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of InvoiceApproval)
		Dim filters As New FilterArguments
		filters.DeletedDate(">=") = deletedDate
		filters.AppUserId = value
		Return ListAsInvoiceApprovals(filters)
	End Function

	Public Function FetchListForComboControlByAppUserId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
		Dim filters As New FilterArguments
		filters.DeletedDate(">=") = deletedDate
		filters.AppUserId = value
		Return FetchListForComboControl(filters)
	End Function

	Public Function InvoiceApprovalsByDeletedDate(ByVal value As Date) As IQueryable(Of InvoiceApproval)
		Dim filters As New FilterArguments
		filters.DeletedDate(">=") = value
		Return Me.InvoiceApprovals(filters)
	End Function

	Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
		Dim filters As New FilterArguments
		filters.DeletedDate(">=") = value
		Return ListAsDataTable(filters)
	End Function

	Public Function ListAsInvoiceApprovalsByDeletedDate(ByVal value As Date) As List(Of InvoiceApproval)
		Dim filters As New FilterArguments
		filters.DeletedDate(">=") = value
		Return ListAsInvoiceApprovals(filters)
	End Function

	Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
		Dim filters As New FilterArguments
		filters.DeletedDate(">=") = value
		Return FetchListForComboControl(filters)
	End Function

	''' <summary>
	''' Counts through the base RecordCount with the same filters as the matching list helper.
	''' </summary>
	Public Function RecordCountByInvoiceTypeId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
		Dim filters As New FilterArguments
		filters.DeletedDate(">=") = deletedDate
		filters.InvoiceTypeId = value
		Return RecordCount(filters)
	End Function

	Public Function RecordCountByAppUserId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
		Dim filters As New FilterArguments
		filters.DeletedDate(">=") = deletedDate
		filters.AppUserId = value
		Return RecordCount(filters)
	End Function

	Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
		Dim filters As New FilterArguments
		filters.DeletedDate(">=") = value
		Return RecordCount(filters)
	End Function

#End Region

#Region " New constructor "

	''' <summary>
	''' Calls only the parameterless base constructor, so no system arguments or transaction are
	''' passed in here.
	''' </summary>
	Public Sub New()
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

	''' <summary>
	''' ClassNameAsWords feeds error text such as the DeleteRecord guard message, and
	''' UsesDeletedDate flags the DeletedDate column to the base class.
	''' </summary>
	Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
		MyBase.NewCommon(sysArgs, transaction)
		Me.ClassNameAsWords = ClassNameToText
		Me.UsesDeletedDate = True
	End Sub
#End Region

#Region "Open Record Definitions"

	''' <summary>
	''' Uses the same column list as FieldNames.OpenRecordSelect and the list queries, so a new
	''' column must be added to each of them and to mDataTableInit.
	''' </summary>
	Public Overrides Function GetOpenRecordSelect() As String
		Const cOpenRecordSelect As String = "SELECT  InvoiceApprovalId, InvoiceTypeId, InvoiceId, AppUserId, DateApproved, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[InvoiceApproval]" & _
				""
		Return cOpenRecordSelect
	End Function

#End Region

#Region "Record Data Functions"

	''' <summary>
	''' The setter loads a dictionary into the row and rebuilds save state: OldId takes the loaded
	''' key, mbIsNew is True only for key 0, and RecordIsDeleted follows DeletedDate. For example, a
	''' dictionary with InvoiceApprovalId 42 leaves OldId 42 and mbIsNew False, so the next save
	''' updates row 42.
	''' </summary>
	Public Overrides Property RecordData() As Dictionary(Of Object, Object)
		Get
			Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
		End Get
		Set(ValueInput As Dictionary(Of Object, Object))
			'Ensure datarow has been created
			If mDataRow Is Nothing Then NewData()

			Torvovia.Core.Data.RecordDataToDataRow(ValueInput, mDataRow)
			OldId = ID
			mbIsNew = (CType(mDataRow("InvoiceApprovalId"), Integer) = 0)

			'Manually check if he object has been 'removed'	
			Me.RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
		End Set
	End Property

#End Region

#Region "Set DataTable Structure"

	''' <summary>
	''' Column defaults decide what a blank row looks like. Key 0 marks it as new, -1 in
	''' InvoiceTypeId and AppUserId makes the InvoiceType and AppUser properties return blank
	''' objects, and both dates start at EmptyDateValue.
	''' </summary>
	Protected Overrides Sub mDataTableInit()
		mDataTable = New DataTable

		With mDataTable
			Dim newColumn As DataColumn = New DataColumn("InvoiceApprovalId", GetType(Integer))
			newColumn.DefaultValue = 0
			.Columns.Add(newColumn)

			newColumn = New DataColumn(DISPLAY_FIELDNAME, GetType(Integer))
			newColumn.DefaultValue = -1
			.Columns.Add(newColumn)

			newColumn = New DataColumn("InvoiceId", GetType(Integer))
			newColumn.DefaultValue = 0
			.Columns.Add(newColumn)

			newColumn = New DataColumn("AppUserId", GetType(Integer))
			newColumn.DefaultValue = -1
			.Columns.Add(newColumn)

			newColumn = New DataColumn("DateApproved", GetType(DateTime))
			newColumn.DefaultValue = Constants.EmptyDateValue
			.Columns.Add(newColumn)

			newColumn = New DataColumn("DeletedDate", GetType(DateTime))
			newColumn.DefaultValue = Constants.EmptyDateValue
			.Columns.Add(newColumn)

			' Has no default; AddNew fills it, and the property reads DBNull as the default Date.
			.Columns.Add(New DataColumn("CreatedDateTime", GetType(DateTime)))

			newColumn = New DataColumn("ConcurTimeStamp", GetType(Byte()))
			newColumn.DefaultValue = Nothing
			.Columns.Add(newColumn)
		End With

	End Sub

#End Region

#Region " Common Fields Filter Arguments *****Generated Code - Do not Modify!"

	''' <summary>
	''' Each property records a condition on one column of TABLE_NAME with the given operator, = by
	''' default. The getters return the stored value or the fallback shown, such as 0 or the default
	''' Date.
	''' </summary>
	Public Class FilterArguments
		Inherits Torvovia.Core.BaseFilterArguments
		''' <summary>
		''' The list form takes a set of ids for a single column.
		''' </summary>
		Public Overloads Property InvoiceIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Get
				Return GetFilterValue(Of List(Of Integer))(TABLE_NAME, "InvoiceId", New List(Of Integer))
			End Get
			Set(value As List(Of Integer))
				SetFilter(TABLE_NAME, "InvoiceId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Overloads Property InvoiceTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Get
				Return GetFilterValue(Of List(Of Integer))(TABLE_NAME, DISPLAY_FIELDNAME, New List(Of Integer))
			End Get
			Set(value As List(Of Integer))
				SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "InvoiceApprovalId", 0)
			End Get
			Set(Value As Integer)
				SetFilter(TABLE_NAME, "InvoiceApprovalId", DbType.Int32, Value, arithOperator)
			End Set
		End Property

		Public Property InvoiceTypeId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
			End Get
			Set(Value As Integer)
				SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, Value, arithOperator)
			End Set
		End Property

		Public Property InvoiceId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "InvoiceId", 0)
			End Get
			Set(Value As Integer)
				SetFilter(TABLE_NAME, "InvoiceId", DbType.Int32, Value, arithOperator)
			End Set
		End Property

		Public Property AppUserId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "AppUserId", 0)
			End Get
			Set(Value As Integer)
				SetFilter(TABLE_NAME, "AppUserId", DbType.Int32, Value, arithOperator)
			End Set
		End Property

		Public Property DateApproved(Optional ByVal arithOperator As String = "=") As DateTime
			Get
				Return GetFilterValue(Of DateTime)(TABLE_NAME, "DateApproved", CDate(Nothing))
			End Get
			Set(Value As DateTime)
				SetFilter(TABLE_NAME, "DateApproved", DbType.DateTime, Value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' Range helpers set both ends of a date filter on that column in one call.
		''' </summary>
		Public Sub DateApprovedRangeSet(fromDate As Date, toDate As Date)
			SetDateRange(TABLE_NAME, "DateApproved", fromDate, toDate)
		End Sub

		Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
			Get
				Return GetFilterValue(Of DateTime)(TABLE_NAME, "DeletedDate", CDate(Nothing))
			End Get
			Set(Value As DateTime)
				SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, Value, arithOperator)
			End Set
		End Property
		Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
			SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
		End Sub

		Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
			Get
				Return GetFilterValue(Of DateTime)(TABLE_NAME, "CreatedDateTime", CDate(Nothing))
			End Get
			Set(Value As DateTime)
				SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, Value, arithOperator)
			End Set
		End Property
		Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
			SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
		End Sub

		Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
			Get
				Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
			End Get
			Set(Value As Byte())
				SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, Value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Every new filter set starts with a default DeletedDate parameter, so lookups by key call
		''' ClearFilterParameters before setting Id.
		''' </summary>
		Public Sub New()
			Me.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
		End Sub
	End Class

	''' <summary>
	''' Holds the column names as constants. ToArray returns them in the same order as
	''' mDataTableInit and is the list that InitDataRow and GetFieldNames use.
	''' </summary>
	Public Class FieldNames
		Public Const Id As String = "InvoiceApprovalId"
		Public Const InvoiceApprovalId As String = "InvoiceApprovalId"
		Public Const InvoiceTypeId As String = "InvoiceTypeId"
		Public Const InvoiceId As String = "InvoiceId"
		Public Const AppUserId As String = "AppUserId"
		Public Const DateApproved As String = "DateApproved"
		Public Const DeletedDate As String = "DeletedDate"
		Public Const CreatedDateTime As String = "CreatedDateTime"
		Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
		Public Const OpenRecordSelect As String = "SELECT  InvoiceApprovalId, InvoiceTypeId, InvoiceId, AppUserId, DateApproved, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[InvoiceApproval]"

		Public Shared Function ToArray() As String()
			Return {"InvoiceApprovalId", "InvoiceTypeId", "InvoiceId", "AppUserId", "DateApproved", "DeletedDate", "CreatedDateTime", "ConcurTimeStamp"}
		End Function
	End Class

#End Region

End Class
