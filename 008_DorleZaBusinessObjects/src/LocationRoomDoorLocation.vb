' Maps one row of the [dbo].[LocationRoomDoorLocation] table onto a DataRow held in mDataRow and
' provides open, save, delete, reactivate and list operations for it. The table has an integer
' identity key, one text column, a DeletedDate soft-delete marker, a creation time and a binary
' concurrency stamp. Most public operations first check mSysArgs.ClientType. For Client and
' ServerClient they pass the whole object to mSysArgs.DalvaVanProvider and only turn its Boolean
' answer into a result; otherwise they build SQL and run it through Torvovia.Core.Data inside
' mDbTransaction. Updates only match while the stored ConcurTimeStamp equals the one read, and the
' nested FieldNames and FilterArguments classes supply the column names and filters the SQL is
' built from.
Imports System.Collections.Generic
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Microsoft.Practices.EnterpriseLibrary.Data.Sql
Imports System.Text
Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel
''' <summary>
''' Holds one record at a time in mDataRow. mbIsNew decides whether the next save inserts or
''' updates, and OldId holds the key the update targets, so every path that loads or saves a row
''' must keep both in step.
''' </summary>
<DataContract> _
Public Class LocationRoomDoorLocation
	Inherits BaseBusinessClass
	
	Public Const DISPLAY_FIELDNAME As String = "LocationRoomDoorLocation" ' database field name
	Public Const ClassNameToText As String = "Location Room Door Location"
	Public Const TABLE_NAME As String = "[dbo].[LocationRoomDoorLocation]"
	Public SkipDbUniquesness As Boolean
	''' <summary>
	''' Attached under the field name "ConcurTimeStamp" when ValidateRecordUsingDatabase finds the
	''' stored stamp no longer matches the one this object read.
	''' </summary>
	Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
	''' <summary>
	''' Used by ListAsDataTable only when OptionalStringArgument is empty. The generated WHERE text
	''' goes between this and LIST_SQL_ORDER_BY, and the alias gives the text column a header with
	''' spaces.
	''' </summary>
	Private Const LIST_SQL As String = "SELECT LocationRoomDoorLocationId, LocationRoomDoorLocation As [Location Room Door Location] FROM [dbo].[LocationRoomDoorLocation]"
	Private Const LIST_SQL_ORDER_BY As String = " ORDER BY LocationRoomDoorLocation"
	
	#Region " Constructors "
	
	''' <summary>
	''' Every constructor only forwards to the base class. The overloads that take a transaction let
	''' the reads and writes below run inside it, because each data call passes mDbTransaction.
	''' </summary>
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
	
	#End Region ' Constructors
	
	#Region " Public Overrides "
	
	'****************************************************
	'* Used by NewCommon in constructors
	'* Perform common tasks for all constructor variants
	'****************************************************
	Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
		' Calls the base first, then sets the readable class name that delete error messages use,
		' and marks this table as carrying a DeletedDate column.
		MyBase.NewCommon(sysArgs, transaction)
		
		' Set Absolute Class specific variables.
		Me.ClassNameAsWords = ClassNameToText
		Me.UsesDeletedDate = True
	    
	End Sub

	''' <summary>
	''' Returns the nested FilterArguments, so filters created by base-class code also start with
	''' the default DeletedDate parameter.
	''' </summary>
	Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
		Return New FilterArguments()
	End Function

	''' <summary>
	''' Converts a property name used in a filter expression into its column name. Only the five
	''' listed names are accepted, and any other name throws NotSupportedException. Example: the
	''' property "ID" maps to the column "LocationRoomDoorLocationId".
	''' </summary>
	Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
		Dim propertyName As String = m.Name
		Select Case propertyName
			Case "ID"
				Return "LocationRoomDoorLocationId"
			Case DISPLAY_FIELDNAME
				Return DISPLAY_FIELDNAME
			Case "DeletedDate"
				Return "DeletedDate"
			Case "CreatedDateTime"
				Return "CreatedDateTime"
			Case "ConcurTimeStamp"
				Return "ConcurTimeStamp"
			Case Else
				Throw New NotSupportedException("Using the property '" & propertyName & "' in filter expressions is not supported.")
		End Select
	End Function

	''' <summary>
	''' Lists and controls that call ToString show the record's text value.
	''' </summary>
	Public Overrides Function ToString() As String
		Return UniqueDescription
	End Function

	Public Overrides ReadOnly Property UniqueDescription() As String
		Get
			' The builder starts empty, so the result is just the text column's value; a record
			' holding "North" describes itself as "North".
			Dim description As New StringBuilder
			If description.Length > 0 Then
				description.Append(", ")
			End If
			description.Append(Me.LocationRoomDoorLocation)
			Return description.ToString()
		End Get
	End Property

	''' <summary>
	''' Bindings use the key column as the value and the text column as both the display and find
	''' member.
	''' </summary>
	Public Overrides ReadOnly Property FindMember() As String
		Get
			Return DISPLAY_FIELDNAME
		End Get
	End Property

	Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
		Get
			Return "LocationRoomDoorLocationId"
		End Get
	End Property

	Public Overrides ReadOnly Property ValueMember() As String
		Get
			Return "LocationRoomDoorLocationId"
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
	''' Add New Record
	''' </summary>
	''' <remarks></remarks>
	Public Overrides Sub AddNew()
		' Starts a blank record. The key is left at its column default of 0, OldId is reset so no
		' update can target an earlier row, CreatedDateTime gets the local clock because its
		' column has no default, and DeletedDate gets EmptyDateValue to mark the record active.
		' CreatedDateTime is not part of the INSERT built below, so this local value only lives in
		' the row.
		mbIsNew = True
		Me.OldId = 0
		RecordIsDeleted = False

		mDataRow = Me.CreateDataRow


		'If this field is not nullable then set default values:
		mDataRow("CreatedDateTime") = Date.Now
		mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue

	End Sub

	''' <summary>
	''' Clone the datarow and set the new flag.
	''' </summary>
	''' <remarks></remarks>
	Public Overrides Sub Clone()
		' Keeps the current field values but zeroes the key and OldId, so the next SaveRecord
		' inserts a copy. The copied ConcurTimeStamp does no harm, because inserts only receive
		' the stamp as output.
		mbIsNew = True
		Me.OldId = 0
		mDataRow("LocationRoomDoorLocationId") = 0
	End Sub

	Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
		Return MyBase.RecordExists(filterArgs)
	End Function

	''' <summary>
	''' A DBNull value returns False without a query. Any other value goes into the Integer Id
	''' filter as an equality test, so a non-numeric value fails on conversion.
	''' </summary>
	Public Overrides Function RecordExists(ByVal value As Object) As Boolean
		If IsDBNull(value) Then
			Return False
		End If
		Dim filterArgs As FilterArguments = New FilterArguments()
		With filterArgs
			.ClearFilterParameters()
			.Id("=") = value
		End With
		Return RecordExists(filterArgs)
	End Function

	Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
		' A throwaway instance supplies a blank row with this table's columns and defaults, and
		' the base overload fills it using the five names from FieldNames.
		Dim x As DataTable = New LocationRoomDoorLocation(mSysArgs, mDbTransaction).mDataTable
		InitDataRow(dataRow, x.NewRow(), FieldNames.ToArray)
	End Sub

	Public Function GetIdByCode(ByVal value As String) As Integer
		' Delegates to the base generic lookup, which returns the key as an Integer.
		Return MyBase.GetIdByCode(Of Integer)(value)
	End Function

	Public Overrides Function GetFieldNames() As String()
		Return FieldNames.ToArray
	End Function

	'****************************
	' * Open base record on Id
	' * Populates datarow if void
	' * then opens the record
	' * Select * From <TableName> Where Id = @Id
	' * Must have been populated by the FIELDS LISt
	' ****************************
	Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
		' A key of 0 (an unsaved record) fails at once without querying the database. CInt throws
		' if the value is not numeric.
		If CInt(value) = 0 Then
			Return New MethodResult(IMethodResult.MethodResultStatus.FAIL, "Unable to open record where Id has not been specified.")
		End If
		' Opens by key through the same filter path as any other filtered open.
		Dim filterArgs As FilterArguments = New FilterArguments()
		With filterArgs
			.ClearFilterParameters()
			.Id("=") = value
		End With
		Return OpenRecordByFilterArguments(filterArgs)
	End Function

	Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
		Return MyBase.OpenRecordByFilterArguments(filterArgs)
	End Function

	Public Overrides Function SaveRecord() As IMethodResult
		Return MyBase.SaveRecord()
	End Function

	' If the record is new, set the unique Id.
	' Insert, or Update SP creates new or updates record.
	' Broadcast Events to any listener
	Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
		' The event kind is chosen before saving because mbIsNew is cleared once an insert
		' succeeds.
		Dim result As New MethodResult
		Dim eventAction As IObjectEvents.zalbeRexAction

		If mbIsNew Then
			eventAction = IObjectEvents.zalbeRexAction.NewRecord
		Else
			eventAction = IObjectEvents.zalbeRexAction.UpdatedRecord
		End If

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.ServerClient
				Dim localResult As MethodResult = New MethodResult
				' The provider does the whole save remotely; its Boolean answer becomes Success or
				' RemoteError, and events are broadcast only after success.
				If mSysArgs.DalvaVanProvider.SaveRecordData(Me, localResult.ErrorMessage) Then
					If broadCastEvents Then
						Broadcast(eventAction, Me.ID)
					End If
					localResult.Result = IMethodResult.MethodResultStatus.Success
				Else
					localResult.Result = IMethodResult.MethodResultStatus.RemoteError
				End If
				Return localResult
			Case Else
				' Field rules and the database timestamp check both run before anything is
				' written, and every problem they find comes back together in one result.
				Dim localValidationResults As List(Of IValidateRecordResult)
				Me.ReOpenRequired = False ' If this flag is set, then open the record after a save
				localValidationResults = ValidateRecord()
				Me.ValidateRecordUsingDatabase(localValidationResults)
				If localValidationResults.Count > 0 Then
					Return New MethodResult(localValidationResults)
				End If

				' An unchanged record reports success without writing, auditing or broadcasting.
				If Not Me.HasChanges Then
					Return New MethodResult(IMethodResult.MethodResultStatus.Success)
				End If

				Try
					Dim mySQLCommand As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
					'Save operation has failed
					If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, mySQLCommand) = 0 Then
						Me.ReOpenRequired = True
						Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
					End If
					If mbIsNew Then
						' The new identity comes back through the ReturnId output parameter set by
						' the INSERT batch.
						mDataRow("LocationRoomDoorLocationId") = CInt(mDb.GetParameterValue(mySQLCommand, "ReturnId"))
					End If
					' FieldNames.ConcurTimeStamp is a non-empty constant, so this branch runs on
					' every save. Copying the new stamp into the row keeps the next update's WHERE
					' matching.
					If FieldNames.ConcurTimeStamp.Length > 0 Then
						mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(mySQLCommand, FieldNames.ConcurTimeStamp)
					End If

					SaveRecordAudit(eventAction) ' We need to parse the audit at this point as dataRow gets modified in broadcastEvents
					' AcceptChanges runs after the audit and before the broadcast, so the audit
					' still sees the row before its changes are committed.
					mDataRow.AcceptChanges()
					If broadCastEvents Then
						Broadcast(eventAction, Me.ID)
					End If

					' After an insert, OldId takes the new key so that later updates target this
					' row.
					Me.OldId = Me.ID
					mbIsNew = False
					result.Result = IMethodResult.MethodResultStatus.Success
				Catch ex As Exception
					' Any exception becomes a failed result and mbIsNew is left unchanged, so a
					' failed insert is retried as an insert.
					result = New MethodResult("Error Saving Location Room Door Location", ex)
				End Try

				Return result
		End Select
	End Function

	''' <summary>
	''' Locally, each checked id with no matching record triggers AddNew and SaveRecord(False), and
	''' each unchecked id with a match is deleted with EnforceDelete set. Processing stops at the
	''' first failing save or delete and returns that result. EnforceDelete stays set on this
	''' instance afterwards. CInt throws on any value that is not numeric.
	''' </summary>
	Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.ServerClient
				Dim localResult As MethodResult = New MethodResult
				If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, localResult.ErrorMessage) Then
					localResult.Result = IMethodResult.MethodResultStatus.Success
				Else
					localResult.Result = IMethodResult.MethodResultStatus.RemoteError
				End If
				Return localResult
			Case Else
				Dim parentIdAsInteger As Integer = CInt(parentId)
				Dim tempObject As New FilterArguments
				Dim i As Integer

				With tempObject
					For i = 0 To checkedValues.Length - 1
						Dim childIdAsInteger As Integer = CInt(checkedValues(i))
						' The shared filter object is cleared before each id so that key
						' conditions do not pile up from one loop pass to the next.
						.ClearFilterParameters()
						.Id("=") = childIdAsInteger
						If Not RecordExists(tempObject) Then
							Me.AddNew()
							Dim result As IMethodResult = Me.SaveRecord(False)
							If result.Result <> IMethodResult.MethodResultStatus.SUCCESS Then
								Return result
							End If
						End If
					Next
					For i = 0 To unCheckedValues.Length - 1
						Dim childIdAsInteger As Integer = CInt(unCheckedValues(i))
						.ClearFilterParameters()
						.Id("=") = childIdAsInteger
						If RecordExists(tempObject) Then
							EnforceDelete = True
							Dim result As IMethodResult = DeleteRecordsByFilterArguments(tempObject, False, True)
							If result.Result <> IMethodResult.MethodResultStatus.SUCCESS Then
								Return result
							End If
						End If
					Next
				End With
				Return New MethodResult(IMethodResult.MethodResultStatus.Success)
		End Select
	End Function


	#End Region ' Public Overrides

	#Region " Save "
	
	
	Public Overrides ReadOnly Property HasChanges() As Boolean
		Get
			Return MyBase.HasChanges
		End Get
	End Property
	
	''' <summary>
	''' The statement is chosen by mbIsNew, while bIsInsert only sets the direction of the timestamp
	''' parameter. SaveRecord passes mbIsNew for both, so they agree.
	''' </summary>
	Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
		If mbIsNew Then
			SaveRecordDbCommandCreate = Me.CreateInsertDbCommand(myDb)
		Else
			SaveRecordDbCommandCreate = Me.CreateUpdateDbCommand(myDb)
		End If
		SaveRecordDbCommandCreateAddParameters(myDb, SaveRecordDbCommandCreate, bIsInsert)
	End Function

	Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
		Dim sql As StringBuilder = New StringBuilder

		sql.Append("INSERT INTO [dbo].[LocationRoomDoorLocation](")
		sql.Append(DISPLAY_FIELDNAME)
		sql.Append(", DeletedDate")
	    
		sql.Append(") VALUES(")
		sql.Append(" @" & DISPLAY_FIELDNAME)
		sql.Append(", @DeletedDate")
		sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[LocationRoomDoorLocation] WHERE LocationRoomDoorLocationId= SCOPE_IDENTITY()")
	    
		Return myDb.GetSqlStringCommand(sql.ToString())
	End Function

	''' <summary>
	''' The SET list comes from the base class. The WHERE clause requires both the original key and
	''' the stamp that was read, so a row changed since it was opened matches nothing and the save
	''' reports a concurrency error.
	''' </summary>
	Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
		Dim sqlUpdate As StringBuilder = New StringBuilder
		sqlUpdate.Append("UPDATE [dbo].[LocationRoomDoorLocation] SET ")

		sqlUpdate.Append(Me.SaveRecordUpdateSQLGet)

		sqlUpdate.Append(" WHERE LocationRoomDoorLocationId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
		sqlUpdate.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[LocationRoomDoorLocation] WHERE LocationRoomDoorLocationId=@WhereId")

		Dim ucmd As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sqlUpdate.ToString)
		' @WhereId uses OldId rather than ID, so the update always targets the record that was
		' opened even if the key in the row was changed.
		myDb.AddInParameter(ucmd, "WhereId", System.Data.DbType.Int32, Me.OldId)
		Return ucmd
	End Function

	Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
		' Both statements get the same value parameters; the update's SET list presumably names
		' them through SaveRecordUpdateSQLGet.
		myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, System.Data.DbType.String, Me.LocationRoomDoorLocation)
		myDb.AddInParameter(myDbCommand, "DeletedDate", System.Data.DbType.DateTime, Me.DeletedDate)

		' The direct cast to SqlCommand means this works only with the SQL Server client; any
		' other command type throws InvalidCastException. On insert the stamp is output only; on
		' update it carries the current stamp in and the refreshed one out.
		Dim concurTParam As System.Data.SqlClient.SqlParameter = DirectCast(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", System.Data.SqlDbType.Binary, 14)
		If bIsInsert Then
			concurTParam.Direction = System.Data.ParameterDirection.Output
		Else
			concurTParam.Direction = System.Data.ParameterDirection.InputOutput
			concurTParam.Value = Me.ConcurTimeStamp()
		End If
		' ReturnId is an output for both statements. The update sets it to @WhereId, so reading it
		' back after an update is harmless.
		myDb.AddOutParameter(myDbCommand, "ReturnId", System.Data.DbType.Int32, 4)
	End Sub

	#End Region 'Save Methods
	#Region " Validate "

	''' <summary>
	''' The only field rule is a non-empty text value. Because the property setter trims, a value of
	''' "   " is stored as "" and fails this rule.
	''' </summary>
	Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
		Dim validationResults As New List(Of IValidateRecordResult)
		
		If String.IsNullOrEmpty(Me.LocationRoomDoorLocation) Then
			validationResults.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Location Room Door Location must be specified."))
		End If
		
		Return validationResults
	End Function

	Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
		' A stale stamp is reported here as a validation error, before any write is attempted,
		' rather than only through the zero-row UPDATE.
		If Not Me.IsTimeStampCurrent() Then
			errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
		End If
	End Sub

	Public Overrides Function IsTimeStampCurrent() As Boolean
		' Checks by looking up a row that has the opened key (OldId) and the stamp currently held;
		' the base overload decides from that lookup.
		If FieldNames.ConcurTimeStamp.Length = 0 Then Return True
		Dim filterArgs As New FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.Id("=") = Me.OldId
			.ConcurTimeStamp("=") = Me.ConcurTimeStamp
		End With
		
		Return IsTimeStampCurrent(filterArgs)
	End Function
	
	#End Region
	
	#Region " Delete "
	
	Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
		' Equals compares with a boxed Integer 0, so only an Integer zero is rejected here; a Long
		' 0 or the string "0" moves on to OpenRecord.
		If value.Equals(0) Then
			Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to delete " & Me.ClassNameAsWords & " & record where LocationRoomDoorLocationId has not been specified.")
		End If
		Dim result As IMethodResult
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.ServerClient
				Dim localResult As MethodResult = New MethodResult
				' Remote path: the provider does the whole delete, including EnforceDelete
				' handling, and the broadcast happens only after it reports success.
				If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, localResult.ErrorMessage) Then
					If broadCastEvents Then
						Broadcast(IObjectEvents.zalbeRexAction.DeletedRecord, value)
					End If
					localResult.Result = IMethodResult.MethodResultStatus.Success
				Else
					localResult.Result = IMethodResult.MethodResultStatus.RemoteError
				End If
				Return localResult
			Case Else
				Try
					' Opening first loads the original values for the audit and the DeletedDate
					' value used by the deferral check below.
					result = OpenRecord(value) 'Retrieve Original Audit Record
	                
					' A record whose DeletedDate is already earlier than the server date is left
					' untouched and reported as success, unless EnforceDelete is set. This check
					' runs only after OpenRecord succeeded.
					If result.Result = IMethodResult.MethodResultStatus.SUCCESS AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
						' Defer the deletion to periodically executing
						Return New MethodResult(IMethodResult.MethodResultStatus.SUCCESS)
					End If
	                
					' A failed open, for example a key with no row, stops the delete here.
					If result.Result <> IMethodResult.MethodResultStatus.SUCCESS Then
						Return result
					End If

					' Warnings are ignored at this stage; the caller's ignoreWarnings is passed on
					' to DeleteChildren instead.
					result = DeleteRecordOK(value, True) 'Check for Warnings Ignore warnings until later
					If result.Result <> IMethodResult.MethodResultStatus.SUCCESS Then
						Return result
					End If

					'1.25, we need to ensure that if a child record cannot be deleted
					'Such as a recurse Exception then we need to stop the deletion
					'of any records and return the message
					result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
					' A failure while deleting children stops the delete before this table's row
					' is touched.
					If result.Result <> IMethodResult.MethodResultStatus.SUCCESS Then
						Return result
					End If

					' The row is removed physically through CreateDeleteDbCommand filtered on the
					' key; the affected row count is not checked.
					Dim filterArgs As FilterArguments = New FilterArguments()
					With filterArgs
						.ClearFilterParameters()
						.Id("=") = value
					End With
					Using mySQLCommand As System.Data.Common.DbCommand = CreateDeleteDbCommand(filterArgs)
						Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, mySQLCommand)
					End Using

					' RecordIsDeleted is set before DeleteRecordAudit runs, so the audit sees the
					' record as deleted.
					RecordIsDeleted = True
					DeleteRecordAudit()
					If broadCastEvents Then
						' The broadcast sends the requested value, as does the remote branch above.
						Broadcast(IObjectEvents.zalbeRexAction.DeletedRecord, value)
					End If
					Return New MethodResult(IMethodResult.MethodResultStatus.Success)
				Catch ex As Exception
					' SQL Server error 547 is a constraint conflict, such as a row in another
					' table still referencing this one. It gets the application's foreign-key
					' message instead of the raw text.
					If TypeOf (ex) Is System.Data.SqlClient.SqlException AndAlso DirectCast(ex, System.Data.SqlClient.SqlException).Number = 547 Then
						Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
					Else
						Return New MethodResult("Error Deleting 'Location Room Door Location' Record: " & ex.Message, ex)
					End If
				End Try
		End Select

	End Function

	Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
		' The result starts as FAIL, and the remote path fills in its messages from the provider.
		Dim result As MethodResult = New MethodResult(IMethodResult.MethodResultStatus.FAIL)
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.ServerClient
				If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
					result.Result = IMethodResult.MethodResultStatus.Success
				Else
					result.Result = IMethodResult.MethodResultStatus.FAIL
				End If
				Return result
			Case Else
				Dim ClassName As String = Me.ClassNameAsWords
                
				'Check for rejection reasons:
				If Len(result.ErrorMessage) > 0 Then
					Return result
				End If

				If ignoreWarnings Then
					Return New MethodResult(IMethodResult.MethodResultStatus.Success)
				End If

				If Len(result.WarningMessage) > 0 Then
					Return result
				End If

				result.Result = IMethodResult.MethodResultStatus.Success
				Return result
		End Select
	End Function

	Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' Passes a fresh instance built from mSysArgs alone, without mDbTransaction, to the base
        ' routine that deletes each id.
        Return DeleteRecordsByIds(New LocationRoomDoorLocation(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

	Public Overrides Function DeleteAllRecords() As IMethodResult
		' The new filter holds only the default DeletedDate parameter from its constructor; events
		' are not broadcast.
		Dim filterArgs As FilterArguments = New FilterArguments()
		Return DeleteRecordsByFilterArguments(filterArgs, False, False)
	End Function
	
	''' <summary>
	''' This table has no child records to remove, so deleting children always succeeds.
	''' </summary>
	Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
		Try
			Return New MethodResult(IMethodResult.MethodResultStatus.Success)
			
		Catch ex As Exception
			Return New MethodResult("Error deleting child records for Location Room Door Location", ex)
		End Try
	End Function

	''' <summary>
	''' Returns a new filter. When EnforceDelete is set, its parameters, including the default
	''' DeletedDate one, are cleared so that the filter matches regardless of deletion state.
	''' </summary>
	Private Function GetDeleteFilterArguments() As FilterArguments
		Dim filterArgs As FilterArguments = New FilterArguments()
		If EnforceDelete Then
			filterArgs.ClearFilterParameters()
		End If
		Return filterArgs
	End Function


	Public Overrides Sub ReActivateRecord(ByVal value As Object)
		' FieldNames.DeletedDate is a non-empty constant, so the early exit is not taken for this
		' class.
		If FieldNames.DeletedDate.Length = 0 Then
			Exit Sub
		End If

		' A separate instance does the open and the save, so this object's own row and flags are
		' left untouched. Any failure is raised as ApplicationException carrying the result's
		' message.
		Dim tempBO As New LocationRoomDoorLocation(mSysArgs, mDbTransaction)
		Dim ObjResult As IMethodResult
		ObjResult = tempBO.OpenRecord(value)
		If ObjResult.Result <> IMethodResult.MethodResultStatus.SUCCESS Then
			Throw New ApplicationException(ObjResult.ErrorMessage)
		End If
	
		' Retrieve the deleted date before we wipe the record out:
		Dim originalDeletedDate = tempBO.DeletedDate.AddMinutes(-1)

		' The DeletedDate setter also clears RecordIsDeleted when given EmptyDateValue.
		tempBO.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue

		ObjResult = tempBO.SaveRecord()
		If ObjResult.Result <> IMethodResult.MethodResultStatus.SUCCESS Then
			Throw New ApplicationException(ObjResult.ErrorMessage)
		End If
	    
		' Recursively ReActivate child records
		ReActivateChildRecords(value, originalDeletedDate)
	End Sub

	''' <summary>
	''' This table has no child records to reactivate.
	''' </summary>
	Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)
	End Sub

	#End Region
	#Region " Queries "
	
	Public Function LocationRoomDoorLocations() As IQueryable(Of LocationRoomDoorLocation)
		Return LocationRoomDoorLocations(New FilterArguments)
	End Function
	
    ''' <summary>
    ''' Each returned row is wrapped in its own instance that shares this object's system arguments
    ''' and transaction. AsQueryable over an array runs any LINQ applied later in memory rather than
    ''' as SQL.
    ''' </summary>
    Private Function LocationRoomDoorLocations(ByVal filterArgs As IFilterArguments) As IQueryable(Of LocationRoomDoorLocation)
		Dim result As New List(Of LocationRoomDoorLocation)
		Dim tempBOs As LocationRoomDoorLocation
		Dim datTable As DataTable
		Dim dr As DataRow

		Const sqlSelect As String = "SELECT  LocationRoomDoorLocationId, LocationRoomDoorLocation, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[LocationRoomDoorLocation]"
		' An empty ORDER BY leaves the row order to the database.
		Const orderBy As String = ""
		
		Using mySQLCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, orderBy)
			datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, mySQLCommand)
		End Using
		For Each dr In datTable.Rows
			tempBOs = New LocationRoomDoorLocation(mSysArgs, mDbTransaction)
			tempBOs.OpenRecordByDataRow(dr)
			result.Add(tempBOs)
		Next
        Return result.ToArray().AsQueryable()
    End Function

	Public Overrides Function ListAsDataTable() As DataTable
		Return ListAsDataTable(New FilterArguments)
	End Function

	''' <summary>
	''' Remote clients get the table from the provider. Locally, only an empty
	''' OptionalStringArgument is supported, and any other value throws SystemException.
	''' </summary>
	Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.ServerClient
				Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
			Case Else
				' This code is only executed on the Server
				Dim sqlSelect As String
				Dim orderBySql As String
				Dim groupBy As String
				Select Case filterArgs.OptionalStringArgument
					Case ""
						sqlSelect = LIST_SQL
						orderBySql = LIST_SQL_ORDER_BY
						groupBy = ""
					Case Else
						Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
				End Select

				' The WHERE text is built from the filter's parameters and placed between the
				' SELECT and the ORDER BY.
				Dim sql As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
				Using mySQLCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sql, orderBySql, groupBy)

					ListAsDataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, mySQLCommand)
				End Using
		End Select

	End Function

	Public Overrides Function FetchListForComboControl() As DataTable
		Return FetchListForComboControl(New FilterArguments)
	End Function


	''' <summary>
	''' Combo lists get two columns, the key as [ID] and the text, sorted ascending by text. Only an
	''' empty OptionalStringArgument is supported; the base overload combines the SELECT, the
	''' generated WHERE, the empty extra WHERE and the sort.
	''' </summary>
	Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
		Dim sql As String
		Dim sqlFrom As String
		Dim sqlOrderBy As String
		Dim sqlWhere As String
		Select Case filterArgs.OptionalStringArgument
			Case ""
				sqlWhere = ""
				sqlOrderBy = ""
				sqlFrom = "SELECT " &
				" [dbo].[LocationRoomDoorLocation].LocationRoomDoorLocationId As [ID]," &
				" [dbo].[LocationRoomDoorLocation].LocationRoomDoorLocation AS [Location Room Door Location]" &
				" FROM [dbo].[LocationRoomDoorLocation]"
                sqlOrderBy = " ORDER BY [dbo].[LocationRoomDoorLocation].LocationRoomDoorLocation ASC"
            Case Else
				Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select
		sql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
		Return FetchListForComboControl(filterArgs, sqlFrom, sql, sqlOrderBy, sqlWhere)
	End Function

	''' <summary>
	''' Ensure that the passed row will be considered unique
	''' when added to the datatable.  Adds flexibility for per
	''' class strategies for handling duplicated records.
	''' </summary>
	''' <param name="datTable"></param>
	''' <param name="row"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable,
		ByVal row As DataRow) As Boolean
		' Starts from an empty list that GetMappedFieldNames fills with the fields to compare,
		' then asks IsRecordUniqueInDataTable whether the row duplicates one already in the table.
		Dim fieldNames As String() = {} 'fields that need to be checked
		fieldNames = Me.GetMappedFieldNames(fieldNames)
		Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, fieldNames)
	End Function

	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
		Dim orderBySql As String = String.Empty
		Return Me.FetchList(filterArgs, orderBySql)
	End Function

	''' <summary>
	''' A missing filter is replaced by a new one, which also brings in the default DeletedDate
	''' parameter. The list returns the key, text, DeletedDate and stamp under headers with spaces,
	''' sorted by whatever orderBySql the caller gives (none from the one-argument overload).
	''' </summary>
	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
		Dim sqlFrom As String
		Dim sqlWhere As String
		Dim sqlGroupBy As String

		If filterArgs Is Nothing Then
			filterArgs = New FilterArguments
		End If

		Select Case filterArgs.OptionalStringArgument
			Case ""
				sqlFrom = "SELECT [dbo].[LocationRoomDoorLocation].LocationRoomDoorLocationId AS [ID], " &
				"[dbo].[LocationRoomDoorLocation].LocationRoomDoorLocation AS [Location Room Door Location], " &
				"[dbo].[LocationRoomDoorLocation].DeletedDate AS [Deleted Date], " &
				"[dbo].[LocationRoomDoorLocation].ConcurTimeStamp AS [Concur Time Stamp] " &
				"FROM [dbo].[LocationRoomDoorLocation] "
				sqlGroupBy = ""
			Case Else
				Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select

		sqlWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
		Return FetchList(filterArgs, sqlFrom, sqlWhere, orderBySql, sqlGroupBy)
	End Function

	''' <summary>
	''' Remote clients use the provider. Locally, no fetch names are defined, so every call throws
	''' SystemException naming the fetch and this type.
	''' </summary>
	Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.ServerClient
				Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
			Case Else
				Select Case fetchName
					Case Else
						Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
				End Select
		End Select
	End Function


	''' <summary>
	''' Locally, no operations are defined, so every call returns False with errmsg naming the
	''' method and this type.
	''' </summary>
	Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.ServerClient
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
	''' Same pattern as the string overload, for operations whose data comes as a DataSet.
	''' </summary>
	Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.ServerClient
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
			Case Else
				Select Case fetchName
					Case Else
						errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
						Return False
				End Select
		End Select
	End Function

	Public Function ListAsLocationRoomDoorLocations() As List(Of LocationRoomDoorLocation)
		' Passes Nothing as the filter, so the SELECT runs without the default DeletedDate
		' parameter that a new FilterArguments adds.
		Return ListAsLocationRoomDoorLocations(Nothing)
	End Function
	
	''' <summary>
	''' Same row-by-row build as LocationRoomDoorLocations, but it returns the List itself rather
	''' than a queryable.
	''' </summary>
	Private Function ListAsLocationRoomDoorLocations(filterArgs As IFilterArguments) As List(Of LocationRoomDoorLocation)
		Dim result As List(Of LocationRoomDoorLocation) = New List(Of LocationRoomDoorLocation)()
		Dim tempBOs As LocationRoomDoorLocation
		Dim datTable As DataTable
		Dim dr As DataRow
		
		Const sqlSelect As String = "SELECT  LocationRoomDoorLocationId, LocationRoomDoorLocation, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[LocationRoomDoorLocation]"
		Const orderBy As String = ""
		
		Using mySQLCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, orderBy)
			datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, mySQLCommand)
		End Using
		For Each dr In datTable.Rows
			tempBOs = New LocationRoomDoorLocation(mSysArgs, mDbTransaction)
			tempBOs.OpenRecordByDataRow(dr)
			result.Add(tempBOs)
		Next
		
		Return result
    End Function


	' End Override of Generic Routines on this Class

	#End Region ' Queries
	
	#Region " Custom Routines "

	''' <summary>
	''' Each ByDeletedDate helper adds the condition DeletedDate &gt;= value and hands off to the
	''' matching general query; passing midnight of a day returns rows whose DeletedDate falls on or
	''' after that moment.
	''' </summary>
	Public Function LocationRoomDoorLocationsByDeletedDate(ByVal value As DateTime) As IQueryable(Of LocationRoomDoorLocation)
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = value
		Return LocationRoomDoorLocations(filterArgs)
	End Function

	Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = value
		Return ListAsDataTable(filterArgs)
	End Function

	Public Function ListAsLocationRoomDoorLocationsByDeletedDate(ByVal value As DateTime) As List(Of LocationRoomDoorLocation)
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = value
		Return ListAsLocationRoomDoorLocations(filterArgs)
	End Function

	Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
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
	
	#Region " Properties "

	''' <summary>
	''' A DBNull key reads as 0, which the code above treats as "not yet saved". Setting Nothing or
	''' DBNull stores DBNull.
	''' </summary>
	Public Overrides Property ID() As Object
		Get
			If IsDBNull(mDataRow("LocationRoomDoorLocationId")) Then
				Return 0
			Else
				Return mDataRow("LocationRoomDoorLocationId")
			End If
		End Get
		Set(ByVal value As Object)
			If value Is Nothing OrElse IsDBNull(value) Then
				mDataRow("LocationRoomDoorLocationId") = DBNull.Value
			Else
				mDataRow("LocationRoomDoorLocationId") = value
			End If
		End Set
	End Property

	<DisplayName("Location Room Door Location"),
	 RadPropertyKey("[dbo].[LocationRoomDoorLocation]", "LocationRoomDoorLocation"),
	 StringLength(50),
	 Required(ErrorMessage:="Location Room Door Location is required")>
	Public Property LocationRoomDoorLocation() As String
		Get
			' CStr would throw on DBNull, but new rows start with "" from the column default. The
			' setter trims, so "  Top  " is stored as "Top", and Trim of Nothing gives "".
			Return CStr(mDataRow(DISPLAY_FIELDNAME))
		End Get
		Set(ByVal value As String)
			mDataRow(DISPLAY_FIELDNAME) = Trim(value)
		End Set
	End Property

	<DisplayName("Deleted Date"),
	 RadPropertyKey("[dbo].[LocationRoomDoorLocation]", "DeletedDate"),
	 DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public Property DeletedDate() As DateTime
		Get
			Return CDate(mDataRow("DeletedDate"))
		End Get
		Set(ByVal value As DateTime)
			' DateTime.MinValue is stored as EmptyDateValue so both mean "not deleted", and
			' RecordIsDeleted is kept in line with the stored value.
			If value = DateTime.MinValue Then
				value = Torvovia.Interfaces.Constants.EmptyDateValue
			End If
			RecordIsDeleted = value <> Torvovia.Interfaces.Constants.EmptyDateValue
			mDataRow("DeletedDate") = value
		End Set
	End Property

	<DisplayName("Created Date Time"),
	 RadPropertyKey("[dbo].[LocationRoomDoorLocation]", "CreatedDateTime"),
	 DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public ReadOnly Property CreatedDateTime() As DateTime
		Get
			' The column has no default, so a row that was not filled by AddNew or a database read
			' can hold DBNull here; that reads as DateTime.MinValue.
			If IsDBNull(mDataRow("CreatedDateTime")) Then
				Return DateTime.MinValue
			Else
				Return CDate(mDataRow("CreatedDateTime"))
			End If
		End Get
	End Property

	<DisplayName("Concur Time Stamp"),
	 RadPropertyKey("[dbo].[LocationRoomDoorLocation]", "ConcurTimeStamp"),
	 UIHint("HiddenInput")>
	Public Overrides Property ConcurTimeStamp() As Byte()
		Get
			' A missing stamp reads as Nothing, which is what new, never-saved rows hold.
			If IsDBNull(mDataRow("ConcurTimeStamp")) Then
				Return Nothing
			Else
				Return CType(mDataRow("ConcurTimeStamp"), Byte())
			End If
		End Get
		Set(ByVal value As Byte())
			mDataRow("ConcurTimeStamp") = value
		End Set
	End Property

	' End of Override Class Routines
	
	Public Overrides Function GetOpenRecordSelect() As String
		' Same SELECT text as FieldNames.OpenRecordSelect; keep the two in step.
		Return "SELECT  LocationRoomDoorLocationId, LocationRoomDoorLocation, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[LocationRoomDoorLocation]"
	End Function
	''' <summary>
	''' Dictionary form of the row, used when records are moved as data. Setting it creates a row if
	''' none exists, copies the values in, then rebuilds OldId, mbIsNew and RecordIsDeleted from the
	''' copied data. For example, a dictionary whose key is 0 marks the object new, so the next save
	''' inserts.
	''' </summary>
	Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
		Get
			Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
		End Get
		Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))
			' Create a datarow if none exists
			If mDataRow Is Nothing Then
				Me.NewData()
			End If

			Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)

			Me.OldId = Me.ID
			mbIsNew = CInt(mDataRow("LocationRoomDoorLocationId")) = 0
			RecordIsDeleted = Me.DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue
		End Set
	End Property

	''' <summary>
	''' Column defaults: the key is 0, the text is "", DeletedDate is EmptyDateValue (active), the
	''' stamp is Nothing, and CreatedDateTime has no default. The columns are added in the same
	''' order as FieldNames.ToArray.
	''' </summary>
	Protected Overrides Sub mDataTableInit()
		mDataTable = New DataTable
		With mDataTable
			Dim col As DataColumn = New DataColumn("LocationRoomDoorLocationId", GetType(Integer))
			col.DefaultValue = 0
			.Columns.Add(col)
			col = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
			col.DefaultValue = ""
			.Columns.Add(col)
			col = New DataColumn("DeletedDate", GetType(DateTime))
			col.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
			.Columns.Add(col)
			col = New DataColumn("CreatedDateTime", GetType(DateTime))
			.Columns.Add(col)
			col = New DataColumn("ConcurTimeStamp", GetType(Byte()))
			col.DefaultValue = Nothing
			.Columns.Add(col)
		End With
	End Sub

	#Region "FieldNames"
	''' <summary>
	''' Column-name constants used by the SQL, the filters and the DataRow indexing. Id and
	''' LocationRoomDoorLocationId name the same column.
	''' </summary>
	Public Class FieldNames
	
		Public Const Id As String = "LocationRoomDoorLocationId"
		' Data Table Field Contants
		Public Const LocationRoomDoorLocationId As String = "LocationRoomDoorLocationId"
		Public Const LocationRoomDoorLocation As String = "LocationRoomDoorLocation"
		Public Const DeletedDate As String = "DeletedDate"
		Public Const CreatedDateTime As String = "CreatedDateTime"
		Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
    	
		Public Const OpenRecordSelect As String = "SELECT  LocationRoomDoorLocationId, LocationRoomDoorLocation, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[LocationRoomDoorLocation]"
	
		''' <summary>
		''' Builds a new array on each call, so callers may change it without affecting other
		''' callers.
		''' </summary>
		Shared Function ToArray() As String()
			Dim fields() As String = {LocationRoomDoorLocationId, LocationRoomDoorLocation, DeletedDate, CreatedDateTime, ConcurTimeStamp}
			Return fields
		End Function
	End Class

	Enum LocationRoomDoorLocationIndex
	    Undefined = 0
	    Na = -1
	    Top = 1
	    Bottom = 2
	    Left = 3
	    Right = 4
	End Enum
	#End Region 'FieldNames
	
	#Region " Generic UI Methods "

	''' <summary>
	''' Returns False, keeping this class out of the generic UI.
	''' </summary>
	Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
		Get
			' Optional.  Default False.
			Return False
		End Get
	End Property

	#End Region

	#Region " FilterArguments "

	''' <summary>
	''' Each property's getter reads back the filter value stored for its column, with defaults of
	''' 0, "" or Nothing. Each setter adds a condition using the given operator; for example
	''' Id("&gt;") = 5 filters on keys above 5.
	''' </summary>
	Public Class FilterArguments
		Inherits BaseFilterArguments

        Public Sub New()
            ' Every new filter starts with the base class's default DeletedDate parameter for this
            ' table.
            MyBase.AddDefaultDeletedDateParameter(DorleZa.BusinessObjects.LocationRoomDoorLocation.TABLE_NAME, DorleZa.BusinessObjects.LocationRoomDoorLocation.FieldNames.DeletedDate)
        End Sub

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(DorleZa.BusinessObjects.LocationRoomDoorLocation.TABLE_NAME, DorleZa.BusinessObjects.LocationRoomDoorLocation.FieldNames.LocationRoomDoorLocationId, 0)
            End Get
            Set(ByVal Value As Integer)
                Me.SetFilter(DorleZa.BusinessObjects.LocationRoomDoorLocation.TABLE_NAME, DorleZa.BusinessObjects.LocationRoomDoorLocation.FieldNames.LocationRoomDoorLocationId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property LocationRoomDoorLocation(Optional ByVal arithOperator As String = "=") As String  ' unique Index
            Get
                Return Me.GetFilterValue(Of String)(DorleZa.BusinessObjects.LocationRoomDoorLocation.TABLE_NAME, DorleZa.BusinessObjects.LocationRoomDoorLocation.FieldNames.LocationRoomDoorLocation, "")
            End Get
            Set(ByVal value As String)
                ' The text filter is sent as AnsiString, not as the String type that the save
                ' parameters use.
                Me.SetFilter(DorleZa.BusinessObjects.LocationRoomDoorLocation.TABLE_NAME, DorleZa.BusinessObjects.LocationRoomDoorLocation.FieldNames.LocationRoomDoorLocation, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

		Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(DorleZa.BusinessObjects.LocationRoomDoorLocation.TABLE_NAME, DorleZa.BusinessObjects.LocationRoomDoorLocation.FieldNames.DeletedDate, Nothing)
            End Get
            Set(ByVal Value As DateTime)
                Me.SetFilter(DorleZa.BusinessObjects.LocationRoomDoorLocation.TABLE_NAME, DorleZa.BusinessObjects.LocationRoomDoorLocation.FieldNames.DeletedDate, DbType.DateTime, Value, arithOperator)
            End Set
		End Property

		''' <summary>
		''' Adds a date-range condition on DeletedDate between the two dates, through the base
		''' SetDateRange.
		''' </summary>
		Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(DorleZa.BusinessObjects.LocationRoomDoorLocation.TABLE_NAME, DorleZa.BusinessObjects.LocationRoomDoorLocation.FieldNames.DeletedDate, fromDate, toDate)
		End Sub

		Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(DorleZa.BusinessObjects.LocationRoomDoorLocation.TABLE_NAME, DorleZa.BusinessObjects.LocationRoomDoorLocation.FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(ByVal Value As DateTime)
                Me.SetFilter(DorleZa.BusinessObjects.LocationRoomDoorLocation.TABLE_NAME, DorleZa.BusinessObjects.LocationRoomDoorLocation.FieldNames.CreatedDateTime, DbType.DateTime, Value, arithOperator)
            End Set
		End Property

		''' <summary>
		''' Same range helper, applied to CreatedDateTime.
		''' </summary>
		Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(DorleZa.BusinessObjects.LocationRoomDoorLocation.TABLE_NAME, DorleZa.BusinessObjects.LocationRoomDoorLocation.FieldNames.CreatedDateTime, fromDate, toDate)
		End Sub

		Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return Me.GetFilterValue(Of Byte())(DorleZa.BusinessObjects.LocationRoomDoorLocation.TABLE_NAME, DorleZa.BusinessObjects.LocationRoomDoorLocation.FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal Value As Byte())
                ' The stamp is compared as binary; IsTimeStampCurrent uses it with the "="
                ' operator alongside the key.
                Me.SetFilter(DorleZa.BusinessObjects.LocationRoomDoorLocation.TABLE_NAME, DorleZa.BusinessObjects.LocationRoomDoorLocation.FieldNames.ConcurTimeStamp, DbType.Binary, Value, arithOperator)
            End Set
		End Property
	End Class ' end FilterArguments
	#End Region

	#End Region 'Properties
End Class ' End Class
