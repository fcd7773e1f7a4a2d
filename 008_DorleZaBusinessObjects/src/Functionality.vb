Option Explicit On
Option Strict On


Imports DorleZa.Interfaces.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.CoolstoreMap
Imports System.Runtime.Serialization


''' <summary>
''' Business object for one row of [dbo].[Functionality]. Deletes are soft through DeletedDate,
''' saves use ConcurTimeStamp for optimistic concurrency, and remote client types hand every
''' operation to DalvaVanProvider.
''' </summary>
<DataContract()>  Public Class Functionality
	Inherits BaseBusinessClass

	''' <summary>
	''' Undefined (0) is the default key of a new row; Na is -1.
	''' </summary>
	Public Enum FunctionalityIndex
		Undefined = 0
		Na = -1
		PackoutReport = 1
		Inventory = 2
		Ordering = 3
	End Enum


#Region "    Class Constants"
	Public Const DISPLAY_FIELDNAME As String = "FunctionalityType"
	Public Const ClassNameToText As String = "Functionality"
	Public Const TABLE_NAME As String = "[dbo].[Functionality]"
	Public SkipDbUniquesness As Boolean ' If set to true, prevents scheme from enforcing uniquess 
	Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

	Private Const LIST_SQL As String = "SELECT FunctionalityId, FunctionalityType As [Functionality Type] FROM [dbo].[Functionality]"

	Private Const LIST_SQL_ORDER_BY As String = " ORDER BY FunctionalityType"

#End Region

#Region " GetPropertysFieldName "
	''' <summary>
	''' Maps property names used in filter expressions to column names; any property not listed
	''' throws rather than producing SQL on an unknown column.
	''' </summary>
	Public Shared Shadows Function GetPropertysFieldName(ByVal m As Reflection.MemberInfo) As String

		Select Case m.Name
			Case "ID"
				Return "FunctionalityId"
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

#Region "    Interface"

#Region "    Control Methods"
	Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
		Return New FilterArguments
	End Function
#End Region


#Region "    Overridden Methods"
	Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
		Get
			Return False
		End Get
	End Property

	Public Overrides Function ToString() As String
		Return UniqueDescription
	End Function

	Public Overrides ReadOnly Property UniqueDescription() As String
		Get
			Dim strUniqueDescription As New System.Text.StringBuilder
			' The builder is always empty at this point, so no separator is added and the result
			' equals FunctionalityType.
			If strUniqueDescription.Length > 0 Then strUniqueDescription.Append(", ")
			strUniqueDescription.Append(FunctionalityType)
			Return strUniqueDescription.ToString
		End Get
	End Property


	Public Overrides ReadOnly Property FindMember() As String
		Get
			' This field is used when the user hits the "Find" button.
			' After the user enters a value in a dialog box, this is the field 
			' which is used to locate the record.

			Return DISPLAY_FIELDNAME
		End Get
	End Property


	Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
		Get
			Return "FunctionalityId"
		End Get
	End Property

	Public Overrides ReadOnly Property ValueMember() As String
		Get
			' For lookup tables, this is the column returned.
			' It is first column in the dataview returned in a lookup object.
			Return "FunctionalityId"
		End Get
	End Property


	Public Overrides ReadOnly Property DisplayMember() As String
		Get
			' This is the value which must be matched when a value is entered in a look up cell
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
			' A DBNull key reads as 0, which OpenRecord rejects and RecordData treats as a new
			' record.
			If IsDBNull(mDataRow("FunctionalityId")) Then
				Return 0
			Else
				Return mDataRow("FunctionalityId")
			End If
		End Get
		Set(ByVal value As Object)
			If value Is Nothing OrElse IsDBNull(value) Then
				mDataRow("FunctionalityId") = DBNull.Value
			Else
				mDataRow("FunctionalityId") = value
			End If
		End Set
	End Property

#End Region

#Region "    Entity Properties"

	<System.ComponentModel.DisplayName("Type")> _
	<RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)> _
	<System.ComponentModel.DataAnnotations.StringLength(50)> _
	<System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Type is required")> _
	Public Property FunctionalityType() As String
		Get
			Return CType(mDataRow(DISPLAY_FIELDNAME), String)
		End Get
		Set(ByVal Value As String)
			' Trim turns Nothing into an empty string, which ValidateRecord then rejects as a
			' missing type.
			mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
		End Set
	End Property

	<System.ComponentModel.DisplayName("Deleted Date")> _
	<RadPropertyKey(TABLE_NAME, "DeletedDate")> _
	<System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
	Public Property DeletedDate() As Date
		Get
			Return CType(mDataRow("DeletedDate"), Date)
		End Get
		Set(ByVal Value As Date)
			' An unset Date (Nothing) is stored as EmptyDateValue; RecordIsDeleted is kept in step
			' so any value other than EmptyDateValue marks the record deleted.
			If Value = Nothing Then Value = EmptyDateValue
			If Value = EmptyDateValue Then
				RecordIsDeleted = False
			Else
				RecordIsDeleted = True
			End If
			mDataRow("DeletedDate") = Value
		End Set
	End Property

	<System.ComponentModel.DisplayName("Created Date Time")> _
	<RadPropertyKey(TABLE_NAME, "CreatedDateTime")> _
	<System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
	Public ReadOnly Property CreatedDateTime() As Date
		Get
			' A missing creation time reads as Nothing, i.e. Date.MinValue, rather than throwing.
			If IsDBNull(mDataRow("CreatedDateTime")) Then Return Nothing Else Return CType(mDataRow("CreatedDateTime"), Date)
		End Get
	End Property

	<System.ComponentModel.DisplayName("Concur Time Stamp")> _
	<RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")> _
	<System.ComponentModel.DataAnnotations.UIHint("HiddenInput")> _
	Public Overrides Property ConcurTimeStamp() As Byte()
		Get
			If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing Else Return CType(mDataRow("ConcurTimeStamp"), Byte())
		End Get
		Set(ByVal Value As Byte())
			mDataRow("ConcurTimeStamp") = Value
		End Set
	End Property

#End Region

#Region "    Record Methods"

	Public Overrides Sub AddNew()
		mbIsNew = True
		OldId = 0
		RecordIsDeleted = False
		mDataRow = CreateDataRow()
		' CreatedDateTime comes from the client clock; the insert names only FunctionalityType and
		' DeletedDate, so other columns take whatever the table supplies.
		mDataRow("CreatedDateTime") = System.DateTime.Now
		mDataRow("DeletedDate") = EmptyDateValue
	End Sub

	Public Overrides Sub Clone()
		mbIsNew = True
		OldId = 0
		' Zeroing the key and setting mbIsNew makes the next save insert a copy instead of
		' updating the source row.
		mDataRow("FunctionalityId") = 0
	End Sub

	Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
		Return MyBase.RecordExists(filterArgs)
	End Function


	Public Overrides Function RecordExists(ByVal value As Object) As Boolean
		' DBNull means no key, so no lookup is made; any other value must convert with CInt or
		' this throws.
		If IsDBNull(value) Then
			Return False
		Else
			Dim filterArgs As New FilterArguments
			With filterArgs
				.ClearFilterParameters()
				.Id("=") = CInt(value)
			End With
			Return RecordExists(filterArgs)
		End If
	End Function

	Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
		' A throwaway instance is created only to get an empty row with this table's schema;
		' FieldNames.ToArray gives the columns to carry over.
		InitDataRow(dataRow, New Functionality(mSysArgs, mDbTransaction).mDataTable.NewRow, FieldNames.ToArray)
	End Sub

	Public Function GetIdByCode(ByVal value As String) As Integer
		Return MyBase.GetIdByCode(Of Integer)(value)
	End Function

	Public Overrides Function GetFieldNames() As String()
		Return FieldNames.ToArray
	End Function

	Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

		' CType throws for values that cannot convert to Integer; zero is refused before any
		' query.
		If CType(value, Integer) = 0 Then
			Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to open record where Id has not been specified.")
		Else
			Dim filterArgs As New FilterArguments
			With filterArgs
				.ClearFilterParameters()
				.Id("=") = CInt(value)
			End With
			Return OpenRecordByFilterArguments(filterArgs)
		End If
	End Function

	Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
		Return MyBase.OpenRecordByFilterArguments(filterArgs)
	End Function


	Public Overrides Function SaveRecord() As IMethodResult
		Return MyBase.SaveRecord()
	End Function


	Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

		Dim SaveResult As IMethodResult = New MethodResult()
		Dim zalbeRexAction As Torvovia.Interfaces.IObjectEvents.zalbeRexAction
		If mbIsNew Then
			zalbeRexAction = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.AddNewAction
		Else
			zalbeRexAction = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.UpdateAction
		End If
		Select Case mSysArgs.ClientType
			' For these client types the provider does the whole save and this method returns
			' here, so the local validation, timestamp check, audit, AcceptChanges and
			' OldId/mbIsNew updates below never run on this path.
			Case ISystemArguments.ClientTypeIndex.WCFRemote,
					ISystemArguments.ClientTypeIndex.DirectDBDapper

				Dim MethodResult As New Torvovia.Core.MethodResult
				If mSysArgs.DalvaVanProvider.SaveRecordData(Me, MethodResult.ErrorMessage) Then
					If broadCastEvents Then
						Broadcast(zalbeRexAction, ID)
					End If
					MethodResult.Result = IMethodResult.MethodResultStatus.Success
				Else
					MethodResult.Result = IMethodResult.MethodResultStatus.Failure
				End If
				Return MethodResult

		End Select

		ReOpenRequired = False

		' Validation and the timestamp check both run before the HasChanges test, so an unchanged
		' but stale record still reports the concurrency error rather than success.
		Dim errors As List(Of Torvovia.Interfaces.IValidateRecordResult) = ValidateRecord()

		ValidateRecordUsingDatabase(errors)

		If errors.Count > 0 Then
			Return New Torvovia.Core.MethodResult(errors)
		ElseIf Not HasChanges Then
			Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Success)
		End If

		Try
			Dim myDbCommand As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

			' Zero rows affected means the update's WHERE found no row with both this Id and this
			' timestamp, so another save changed it first; the caller gets Conflict and
			' ReOpenRequired is set so the record is reloaded before trying again.
			If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
				ReOpenRequired = True
				Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Conflict)
			End If

			If mbIsNew Then
				' Get the identity of a newly created record and assign to "Id"
				mDataRow("FunctionalityId") = CType(mDb.GetParameterValue(myDbCommand, "ReturnId"), Integer)
			End If

			' Now check whether the ConcurTimeStamp has been updated.  If so, update the ConcursTimeStamp property		
			If Not "ConcurTimeStamp".Length = 0 Then
				mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
			End If

			SaveRecordAudit(zalbeRexAction)

			' The row is marked unchanged only after the command and the audit have succeeded; an
			' exception before this point leaves the pending changes in place for a retry.
			mDataRow.AcceptChanges()

			If broadCastEvents Then
				Broadcast(zalbeRexAction, ID)
			End If

			' OldId must follow the saved Id so the next update's WhereId and the timestamp check
			' target this row; for an insert this is the identity just read back.
			OldId = ID
			mbIsNew = False

			SaveResult.Result = IMethodResult.MethodResultStatus.Success
		Catch ex As Exception
			SaveResult = New Torvovia.Core.MethodResult("Error Saving Functionality", ex)
		End Try
		Return SaveResult

	End Function

	Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject,
																				ByVal parentObjectTypeName As String,
																				ByVal parentId As Object,
																				ByVal checkedValues() As Object,
																				ByVal unCheckedValues() As Object,
																				ByVal optionalArgument As Object) As Torvovia.Interfaces.IMethodResult


		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WCFRemote,
						ISystemArguments.ClientTypeIndex.DirectDBDapper

				Dim MethodResult As New Torvovia.Core.MethodResult
				If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, MethodResult.ErrorMessage) Then
					MethodResult.Result = IMethodResult.MethodResultStatus.Success
				Else
					MethodResult.Result = IMethodResult.MethodResultStatus.Failure
				End If
				Return MethodResult

		End Select


		Dim currentobjID As Integer = CInt(parentId)

		' Argument checkedValues contains values to be 'checked'.  Section below loops through each element.
		' if the record (combination of a role and an object) does not exist in the database table, then add it.

		Dim filterArgs As New FilterArguments

		Dim SaveResult As IMethodResult

		With filterArgs
			For i As Integer = 0 To checkedValues.Length - 1
				Dim value As Integer = CType(checkedValues(i), Integer)
				' Ensure the record we want to add does not already exist.  Add it, if it doesnt..
				.ClearFilterParameters()
				If Not RecordExists(filterArgs) Then
					AddNew()
					SaveResult = SaveRecord(False)
					If Not SaveResult.Result = IMethodResult.MethodResultStatus.Success Then Return SaveResult
				End If
			Next

			'	Section below loops through each element of the arguement unCheckedValues() that contains records
			'	in the database table that need to be 'un checked' i.e. removed from the database.
			'	Delete the record (combination of a role and an object) if it exists in the database table.

			For i As Integer = 0 To unCheckedValues.Length - 1
				Dim value As Integer = CType(unCheckedValues(i), Integer)
				' Ensure the record we are querying exists before attempting to delete it.

				.ClearFilterParameters()
				.Id("=") = value
				If RecordExists(filterArgs) Then
					EnforceDelete = True   ' This flags the fact that we "really, really" want to delete this record.
					SaveResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
					If Not SaveResult.Result = IMethodResult.MethodResultStatus.Success Then Return SaveResult
				End If
			Next

		End With

		Return New MethodResult(IMethodResult.MethodResultStatus.Success)

	End Function


	Public Overrides ReadOnly Property HasChanges() As Boolean
		Get
			Return MyBase.HasChanges
		End Get
	End Property

#End Region

#Region " Save record methods "

	Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database,
																												ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand

		'	Create a SQL Server Command Object if necessary
		Dim myDbCommand As System.Data.Common.DbCommand
		' The statement is picked by mbIsNew, but parameter directions are picked by bIsInsert;
		' SaveRecord passes mbIsNew for both, and the two must agree or an insert gets an input
		' timestamp or an update an output-only one.
		If mbIsNew Then
			myDbCommand = CreateInsertDbCommand(myDb)
		Else
			myDbCommand = CreateUpdateDbCommand(myDb)
		End If

		'	Add Parameters to the Command Object
		SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

		Return myDbCommand

	End Function


	Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

		Dim sbInsert As New System.Text.StringBuilder
		sbInsert.Append("INSERT INTO [dbo].[Functionality](")
		sbInsert.Append(DISPLAY_FIELDNAME)
		sbInsert.Append(", DeletedDate")
		sbInsert.Append(") VALUES(")
		sbInsert.Append(" @FunctionalityType")
		sbInsert.Append(", @DeletedDate")
		' SCOPE_IDENTITY is limited to this batch's scope, so identities generated elsewhere, such
		' as by triggers on other tables, do not end up in ReturnId. The same SELECT reads back
		' the new row's timestamp.
		sbInsert.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[Functionality] WHERE FunctionalityId= SCOPE_IDENTITY()")

		Return myDb.GetSqlStringCommand(sbInsert.ToString)
	End Function


	Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
		Dim sb As New System.Text.StringBuilder
		sb.Append("UPDATE [dbo].[Functionality] SET ")
		sb.Append(SaveRecordUpdateSQLGet())
		' Matching on ConcurTimeStamp as well as Id is what makes the write optimistic: a stale
		' timestamp updates nothing and SaveRecord reports a conflict. WhereId is OldId, the Id
		' the record was opened or last saved with.
		sb.Append(" WHERE FunctionalityId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
		sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[Functionality] WHERE FunctionalityId=@WhereId")

		Dim myDbCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sb.ToString)
		myDb.AddInParameter(myDbCommand, "WhereId", System.Data.DbType.Int32, OldId)

		Return myDbCommand
	End Function


	Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database,
																													 ByVal myDbCommand As System.Data.Common.DbCommand,
																													 ByVal bIsInsert As Boolean)

		With myDb
			.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, System.Data.DbType.String, FunctionalityType)
			.AddInParameter(myDbCommand, "DeletedDate", System.Data.DbType.DateTime, DeletedDate)

			Dim param As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", System.Data.SqlDbType.Binary, 14)

			' The timestamp is output only on insert, because no prior value exists; on update it
			' carries the value read at open into the WHERE and brings the new one back.
			If bIsInsert Then
				param.Direction = ParameterDirection.Output
			Else
				param.Direction = ParameterDirection.InputOutput
				param.Value = ConcurTimeStamp
			End If

			' Create Output Parameters
			.AddOutParameter(myDbCommand, "ReturnId", System.Data.DbType.Int32, 4)

		End With
	End Sub
#End Region  ' Save record methods

#Region " Data Validation methods "
	Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

		Dim alErrors As New List(Of IValidateRecordResult)

		With alErrors

			If String.IsNullOrEmpty(FunctionalityType) Then
				.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Type must be specified."))
			End If

		End With

		Return alErrors

	End Function

	Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

		If Not IsTimeStampCurrent() Then
			errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
		End If

	End Sub

	''' <summary>
	''' Matches on OldId rather than ID together with the timestamp held in the row, so the check
	''' targets the row as it was opened.
	''' </summary>
	Public Overrides Function IsTimeStampCurrent() As Boolean
		If "ConcurTimeStamp".Length = 0 Then Return True
		Dim filterArgs As New FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.Id("=") = CInt(OldId)
			.ConcurTimeStamp("=") = ConcurTimeStamp
		End With
		Return IsTimeStampCurrent(filterArgs)
	End Function
#End Region

#Region "    Delete records etc"

#Region "    Delete data methods"
	Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

		' Equals only matches a boxed Integer zero; a zero held as another numeric type or as a
		' string passes this check.
		If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to delete " & ClassNameAsWords & " & record where FunctionalityId has not been specified.")

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WCFRemote,
						ISystemArguments.ClientTypeIndex.DirectDBDapper

				Dim MethodResult As New Torvovia.Core.MethodResult
				If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, MethodResult.ErrorMessage) Then
					If broadCastEvents Then
						Broadcast(IObjectEvents.zalbeRexAction.DeleteAction, value)
					End If
					MethodResult.Result = IMethodResult.MethodResultStatus.Success
				Else
					MethodResult.Result = IMethodResult.MethodResultStatus.Failure
				End If
				Return MethodResult

		End Select

		Try

			Dim methodResult As IMethodResult = OpenRecord(value)

			' When DeletedDate is earlier than the server date and EnforceDelete is not set, this
			' returns success without running the delete command or the audit.
			If methodResult.Result = IMethodResult.MethodResultStatus.Success AndAlso (DeletedDate < mSysArgs.GetServerDate(mDbTransaction)) And (Not EnforceDelete) Then
				Return New MethodResult(IMethodResult.MethodResultStatus.Success)
			End If

			If Not methodResult.Result = IMethodResult.MethodResultStatus.Success Then Return methodResult

			' Warnings are passed as ignored here whatever the caller asked; ignoreWarnings only
			' reaches DeleteChildren.
			methodResult = DeleteRecordOK(value, True)

			If Not methodResult.Result = IMethodResult.MethodResultStatus.Success Then
				Return methodResult
			End If
			' If ok to delete attempt to delete any children
			'	VB.Net can occassionally return 0 for a value that should be DBNULL.  I might be missing some conversion
			'	somewhere - for example, value was set from a date, but the object it was set from was null.  Give it a go!
			methodResult = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)

			If Not methodResult.Result = IMethodResult.MethodResultStatus.Success Then
				Return methodResult
			End If
			' Dynamic SQL
			'	Create an args object and set it up to filter on OldId
			'	and pass this args object to CreateDeleteDbCommand
			Dim filterArgs As FilterArguments = New FilterArguments
			With filterArgs
				.ClearFilterParameters()
				.Id("=") = CInt(value)
				Using myDbCommand As System.Data.Common.DbCommand = CreateDeleteDbCommand(filterArgs)
					Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
				End Using
			End With

			' Set only after the delete command ran; the broadcast then carries the requested
			' value, not ID.
			RecordIsDeleted = True

			DeleteRecordAudit()

			If broadCastEvents Then
				Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.DeleteAction, value)
			End If

			Return New MethodResult(IMethodResult.MethodResultStatus.Success)

		Catch ex As Exception
			' SqlExceptions with this Number get a foreign-key constraint message built from
			' the server text; any other failure keeps the raw message.
			If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
				Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
			Else
				Return New MethodResult("Error Deleting 'Functionality' Record: " & ex.Message, ex)
			End If

		End Try
	End Function


	Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult


		Dim returnResult As MethodResult = New MethodResult(IMethodResult.MethodResultStatus.Fail)

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WCFRemote,
				   ISystemArguments.ClientTypeIndex.DirectDBDapper

				If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, returnResult.ErrorMessage, returnResult.WarningMessage, ignoreWarnings) Then
					returnResult.Result = IMethodResult.MethodResultStatus.Success
				Else
					returnResult.Result = IMethodResult.MethodResultStatus.Fail
				End If

				Return returnResult


		End Select
		Dim thisRecord As String = ClassNameAsWords

		' Locally nothing fills the error or warning messages, so this path always ends in
		' Success.
		If Len(returnResult.ErrorMessage) > 0 Then
			Return returnResult
		ElseIf ignoreWarnings Then
			Return New MethodResult(IMethodResult.MethodResultStatus.Success)
		ElseIf Len(returnResult.WarningMessage) > 0 Then
			Return returnResult
		Else
			returnResult.Result = IMethodResult.MethodResultStatus.Success
			Return returnResult
		End If
	End Function

	Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
		Return DeleteRecordsByIds(New Functionality(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
	End Function

	Public Overrides Function DeleteAllRecords() As IMethodResult
		Dim filterArgs As New FilterArguments
		' A fresh FilterArguments carries only its default deleted-date parameter; events are not
		' broadcast.
		Return DeleteRecordsByFilterArguments(filterArgs, False, False)
	End Function

	Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
		Try
			' Functionality has no children!

			Return New MethodResult(IMethodResult.MethodResultStatus.Success)
		Catch ex As Exception
			Return New MethodResult("Error deleting child records for Functionality", ex)
		End Try
	End Function

	Private Function GetDeleteFilterArguments() As FilterArguments

		Dim filterArgs As New FilterArguments
		If EnforceDelete Then filterArgs.ClearFilterParameters()

		Return filterArgs

	End Function

	Public Overrides Sub ReActivateRecord(ByVal value As Object)
		'	If this object is derived from a base class which supports the deletedDate field, 
		'	then it is assumed that the base class handles the logic that

		'	When a record is reactivated, any child records which were deleted on the 
		'	same date as the parent record are also reactivated.  For example, if on
		'	18 July 2006 an Function was deleted, then any jobs associated with that 
		'	Function are deleted as well.  If someone subsequently comes along and
		'	re-activates the Function, it would be pointless to re-activate the jobs
		'	because they have already been completed.  However, what would be the point 
		'	if you reactivate a Function, but you can't reactivate the jobs ?

		'	To attain this objective, it is imperative that we not lose detail of DeletedDates 
		'	that differ between Functionss even though they may have been deleted 
		'	simultaneously.

		'	In the example above, job numbers 1,2,3 & 4 are part of Function X and this Function record was
		'	deleted on 18 July.  Through some peculiar twist of fate, Jobs numbers 2 & 3 from Function
		'	X were also deleted on 18 July.  If we were to reactivate Function X, we should 
		'	not reactivate Jobs 2 & 3 as they are already complete.

		'	In this case you would have Function X deleted on 18 July, Jobs 2 & 3 deleted about 3pm
		'	on 18 July and Jobs 1 & 4 deleted at midnight 18 July.

		If "DeletedDate".Length = 0 Then Exit Sub

		' This is a two-phase operation:

		'	PHASE 1 : SETTING THE SCENE BY NOBBLING THE DELETEDDATE
		'		We need to get the value of the deletedDate from the sent value and 
		'		subtract one minute before reactivating the record
		'	PHASE 2 : CLEANUP BY NOBBLING THE DELETEDDATE

		Dim tempNewFunctionality As New Functionality(mSysArgs, mDbTransaction)
		Dim methodresult As IMethodResult

		'	PHASE 1 : SETTING THE SCENE	.
		methodresult = tempNewFunctionality.OpenRecord(value)
		If Not methodresult.Result = IMethodResult.MethodResultStatus.Success Then
			Throw New ApplicationException(methodresult.ErrorMessage)
		End If

		' Example: a record deleted at 10:00 gives 09:59 here. Children are compared with this
		' earlier value, per the scheme described above.
		Dim originalDeletedDate As Date = tempNewFunctionality.DeletedDate.AddMinutes(-1)

		' Clearing DeletedDate through the property also resets RecordIsDeleted before the save.
		tempNewFunctionality.DeletedDate = EmptyDateValue
		methodresult = tempNewFunctionality.SaveRecord()
		If Not methodresult.Result = IMethodResult.MethodResultStatus.Success Then
			Throw New ApplicationException(methodresult.ErrorMessage)
		End If

		Me.ReActivateChildRecords(value, originalDeletedDate)

	End Sub

	Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
		'	Functionality has no children so do nothing	
	End Sub
#End Region

#End Region

#End Region


#Region "    List Methods"

	Public Shadows Function Functionalitys() As IQueryable(Of Functionality)
		Return Functionalitys(New FilterArguments)
	End Function


	Private Shadows Function Functionalitys(ByVal filterArgs As IFilterArguments) As IQueryable(Of Functionality)

		Dim qList As New List(Of Functionality)
		Dim sqlSelect As String = "SELECT  FunctionalityId, FunctionalityType, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[Functionality]"
		Dim sqlOrderBy As String = String.Empty

		Dim dat As System.Data.DataTable
		Using myDbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlOrderBy)
			dat = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
		End Using

		For Each datFunctionalityRow As System.Data.DataRow In dat.Rows
			Dim instance As New Functionality(mSysArgs, mDbTransaction)
			instance.OpenRecordByDataRow(datFunctionalityRow)
			qList.Add(instance)
		Next

		' The list is copied to an array first, so the query runs over a fixed snapshot taken when
		' this method returned.
		Return qList.ToArray.AsQueryable()

	End Function
	Public Overrides Function ListAsDataTable() As System.Data.DataTable
		Return ListAsDataTable(New FilterArguments)
	End Function

	Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WCFRemote,
					ISystemArguments.ClientTypeIndex.DirectDBDapper

				Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
			Case Else
		End Select

		Dim sqlSelect As String
		Dim sqlOrderBy As String
		Dim sqlGroupby As String

		' A Nothing argument also matches the empty-string case, since VB string comparison treats
		' Nothing as "". Any other value throws.
		Select Case filterArgs.OptionalStringArgument
			Case ""
				sqlSelect = LIST_SQL
				sqlOrderBy = LIST_SQL_ORDER_BY
				sqlGroupby = ""
			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select
		'============================================================================================================================
		'	The following routine contructs the WHERE part of the SQL statement according the contents of the FilterArguments object
		'	NOTE: This WHERE MUST be included in the call to "CreateCommand" for this to work
		Dim sqlWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)


		'============================================================================================================================
		Dim dat As System.Data.DataTable

		Using myDbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlWhere, sqlOrderBy, sqlGroupby)
			dat = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
		End Using

		Return dat

	End Function

	Public Overrides Function FetchListForComboControl() As System.Data.DataTable
		Return FetchListForComboControl(New FilterArguments)
	End Function

	Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As System.Data.DataTable

		Dim sqlSelect As String
		Dim sqlOrderBy As String
		Dim sqlGroupby As String

		Select Case filterArgs.OptionalStringArgument
			Case ""
				sqlGroupby = ""
				sqlOrderBy = ""
				sqlSelect = "SELECT  [dbo].[Functionality].FunctionalityId As [ID], [dbo].[Functionality].FunctionalityType AS [Type] FROM [dbo].[Functionality]"
				sqlOrderBy = " ORDER BY [dbo].[Functionality].FunctionalityType ASC"
			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select
		'============================================================================================================================
		'	The following routine contructs the WHERE part of the SQL statement according the contents of the FilterArguments object
		'	NOTE: This WHERE MUST be included in the call to "CreateCommand" for this to work
		Dim sqlWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

		Return FetchListForComboControl(filterArgs, sqlSelect, sqlWhere, sqlOrderBy, sqlGroupby)

	End Function

	Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
		' Should be overridden in descendant classes behind FetchListForGrid if extra testing is required
		' Only called by FetchListForGrid()
		Dim compareColumns() As String = {}
		' Compare columns start empty and are filled from the mapped field names; an override can
		' add more before the uniqueness test.
		compareColumns = Me.GetMappedFieldNames(compareColumns)
		' The array of compareColumns defaults to the fields in the mapped fields if not present.
		' It can be modified if other fields are required
		Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, compareColumns)
	End Function


	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
		Dim sqlOrderBy As String = String.Empty
		Return FetchList(filterArgs, sqlOrderBy)
	End Function

	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

		If filterArgs Is Nothing Then filterArgs = New FilterArguments


		'	The following code creates the SELECT AND GROUP BY part of the SQL statement according to the value of OptionalStringArgument.
		'	For the sake of sanity, separater tables should be present in the section below for each value of OptionalStringArgument.
		'	For example:
		'		If filterArgs.OptionalStringArgument="Outstanding Jobs" then....sqlSelect = "SELECT FROM...."

		Dim sqlSelect As String
		Dim sqlGroupby As String
		' Only the default select is supported; ordering comes solely from orderBySql, which is
		' empty when called through the one-argument overload.
		Select Case filterArgs.OptionalStringArgument
			Case ""
				sqlSelect = "SELECT [dbo].[Functionality].FunctionalityId AS [ID], [dbo].[Functionality].FunctionalityType AS [Type], [dbo].[Functionality].DeletedDate AS [Deleted Date], [dbo].[Functionality].ConcurTimeStamp AS [Concur Time Stamp]" &
										" FROM [dbo].[Functionality] "
				sqlGroupby = ""
			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select

		'	Dont forget a space before the WHERE or after the table name or the ORDER BY

		'============================================================================================================================
		'	The following routine contructs the WHERE part of the SQL statement according the contents of the FilterArguments object
		'	NOTE: This WHERE MUST be included in the call to "CreateCommand" for this to work
		Dim sqlWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

		Return FetchList(filterArgs, sqlSelect, sqlWhere, orderBySql, sqlGroupby)

	End Function


	Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet

		' When running against the database directly (routine SaveRecordData() calls stored procedures to perform the save.
		' Therefore no fetch procedures are required and the method here can be left unwritten and raises the SystemException error.
		' To actually return a dataset, write:
		'	Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, FetchName, filterArgs)
		'
		' Used when the class is call from FreshPlatformRemoteWebAccess
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WCFRemote,
				   ISystemArguments.ClientTypeIndex.DirectDBDapper

				Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
			Case Else
				' With no fetch names defined locally, every name reaches Case Else and throws.
				Select Case fetchName
					Case Else
						Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
				End Select
		End Select

	End Function


	Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

		' Similar to FetchDataSet()
		' In most instances, when the class is running against the database directly no action is take other than to
		' call the inherited method in the baseClass which shows a mesasge complaining that the function is not written
		' Used when the class is call from FreshPlatformRemoteWebAccess
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WCFRemote,
				   ISystemArguments.ClientTypeIndex.DirectDBDapper

				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
			Case Else
				' Locally every method name fails: errmsg is set and False is returned.
				Select Case methodName
					Case Else
						errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
						Return False
				End Select
		End Select

	End Function


	Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean

		' Similar to FetchDataSet()
		' In most instances, when the class is running against the database directly no action is take other than to
		' call the inherited method in the baseClass which shows a mesasge complaining that the function is not written
		' Used when the class is call from FreshPlatformRemoteWebAccess
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WCFRemote,
				   ISystemArguments.ClientTypeIndex.DirectDBDapper

				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
			Case Else
				' Locally every fetch name fails: errMsg is set and False is returned.
				Select Case fetchName
					Case Else
						errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
						Return False
				End Select
		End Select

	End Function

	Public Shadows Function ListAsFunctionalitys() As List(Of Functionality)
		' Passes no filter arguments at all, unlike Functionalitys(), which passes a fresh
		' FilterArguments carrying the default deleted-date parameter.
		Return ListAsFunctionalitys(Nothing)
	End Function


	Private Shadows Function ListAsFunctionalitys(ByVal filterArgs As IFilterArguments) As List(Of Functionality)

		Dim qList As New List(Of Functionality)
		Dim sqlSelect As String = "SELECT  FunctionalityId, FunctionalityType, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[Functionality]"
		Dim sqlOrderBy As String = String.Empty

		Dim dat As System.Data.DataTable
		Using myDbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlOrderBy)
			dat = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
		End Using

		For Each datFunctionalityRow As System.Data.DataRow In dat.Rows
			Dim instance As New Functionality(mSysArgs, mDbTransaction)
			instance.OpenRecordByDataRow(datFunctionalityRow)
			qList.Add(instance)
		Next

		Return qList

	End Function

	Public Shadows Function FunctionalitysByDeletedDate(ByVal value As Date) As IQueryable(Of Functionality)
		Dim filterArgs As New FilterArguments()
		Dim param As Date = value
		' Greater-or-equal: records deleted on or after the given date, combined with the default
		' deleted-date parameter the new FilterArguments already holds.
		filterArgs.DeletedDate(">=") = param
		Return Functionalitys(filterArgs)
	End Function


	Public Shadows Function ListAsDataTableByDeletedDate(ByVal value As Date) As System.Data.DataTable
		Dim filterArgs As New FilterArguments()
		Dim param As Date = value
		filterArgs.DeletedDate(">=") = param
		Return ListAsDataTable(filterArgs)
	End Function

	Public Shadows Function ListAsFunctionalitysByDeletedDate(ByVal value As Date) As List(Of Functionality)
		Dim filterArgs As New FilterArguments()
		Dim param As Date = value
		filterArgs.DeletedDate(">=") = param
		Return ListAsFunctionalitys(filterArgs)
	End Function

	Public Shadows Function FetchListForComboControlByDeletedDate(ByVal value As Date) As System.Data.DataTable
		Dim filterArgs As New FilterArguments()
		Dim param As Date = value
		filterArgs.DeletedDate(">=") = param
		Return FetchListForComboControl(filterArgs)
	End Function

	Public Shadows Function RecordCountByDeletedDate(ByVal value As Date) As Integer
		Dim filterArgs As New FilterArguments()
		Dim param As Date = value
		filterArgs.DeletedDate(">=") = param
		Return RecordCount(filterArgs)
	End Function

#End Region

#Region "    Constructor"
	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal sysArgs As ISystemArguments)
		MyBase.New(sysArgs)
	End Sub

	Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
		MyBase.new(transaction)
	End Sub

	Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
		MyBase.new(sysArgs, transaction)
	End Sub
#End Region


#Region "    Table"
	Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
		MyBase.NewCommon(sysArgs, transaction)

		ClassNameAsWords = ClassNameToText
		' Marks this class as soft-deleting, so DeletedDate governs delete and reactivate.
		UsesDeletedDate = True
	End Sub

	Public Overrides Function GetOpenRecordSelect() As String
		Return "SELECT  FunctionalityId, FunctionalityType, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[Functionality]"
	End Function


#End Region

#Region "    Record Data"

	Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
		' This routine is called when a proxy class is required but does not actually have a table representation.
		' When called a proxy class actually contains values assigned from other classes which DO have table representations
		Get

			' Create and return a dictionary.
			Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)

		End Get
		Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))

			' Pass this to a generic class to save me copying and pasting everywhere, all the time ;)
			If mDataRow Is Nothing Then Me.NewData()
			' Order matters: the values are copied first so OldId, mbIsNew and RecordIsDeleted are
			' derived from the incoming data. A missing row is created first so the copy has a
			' target.
			Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
			OldId = ID
			' CInt throws if the incoming data leaves FunctionalityId as DBNull.
			mbIsNew = (CInt(mDataRow("FunctionalityId")) = 0)
			RecordIsDeleted = (DeletedDate <> EmptyDateValue)

		End Set
	End Property


#End Region

#Region "    Data Table Helper Methods"

	Protected Overrides Sub mDataTableInit()

		'	Create the data table fields 
		mDataTable = New DataTable

		With mDataTable
			Dim col As DataColumn
			'===========================================================================================================
			col = New DataColumn("FunctionalityId", System.Type.GetType("System.Int32"))
			' Default 0 (Undefined) lets a fresh row read as a new record until the identity is
			' assigned.
			col.DefaultValue = CType(FunctionalityIndex.Undefined, Int32)
			.Columns.Add(col)
			'===========================================================================================================
			col = New DataColumn(DISPLAY_FIELDNAME, System.Type.GetType("System.String"))
			col.DefaultValue = ""
			.Columns.Add(col)
			'===========================================================================================================
			col = New DataColumn("DeletedDate", System.Type.GetType("System.DateTime"))
			' New rows start not deleted; the DeletedDate property treats EmptyDateValue as live.
			col.DefaultValue = EmptyDateValue
			.Columns.Add(col)
			'===========================================================================================================
			col = New DataColumn("CreatedDateTime", System.Type.GetType("System.DateTime"))
			.Columns.Add(col)
			'===========================================================================================================
			col = New DataColumn("ConcurTimeStamp", System.Type.GetType("System.Byte[]"))
			col.DefaultValue = Nothing
			.Columns.Add(col)


		End With
	End Sub

#End Region


#Region "Filter Arguments"
	Public Class FilterArguments
		Inherits BaseFilterArguments

		Public Sub New()

			' Append SQL to include delete date by default
			MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")

		End Sub

		Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(TABLE_NAME, "FunctionalityId", 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, "FunctionalityId", System.Data.DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property FunctionalityType(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(TABLE_NAME, DISPLAY_FIELDNAME, "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, System.Data.DbType.String, value, arithOperator)
			End Set
		End Property

		Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
			Get
				Return GetFilterValue(TABLE_NAME, "DeletedDate", Date.MinValue)
			End Get
			Set(ByVal value As Date)
				SetFilter(TABLE_NAME, "DeletedDate", System.Data.DbType.DateTime, value, arithOperator)
			End Set
		End Property

		Public Shadows Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
			MyBase.SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
		End Sub

		Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
			Get
				Return GetFilterValue(TABLE_NAME, "CreatedDateTime", Date.MinValue)
			End Get
			Set(ByVal value As Date)
				SetFilter(TABLE_NAME, "CreatedDateTime", System.Data.DbType.DateTime, value, arithOperator)
			End Set
		End Property

		Public Shadows Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
			MyBase.SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
		End Sub

		Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
			Get
				Return GetFilterValue(TABLE_NAME, "ConcurTimeStamp", CType(Nothing, Byte()))
			End Get
			Set(ByVal value As Byte())
				SetFilter(TABLE_NAME, "ConcurTimeStamp", System.Data.DbType.Binary, value, arithOperator)
			End Set
		End Property

	End Class
#End Region

#Region "Field Names"
	Public Class FieldNames
		Public Const Id As String = "FunctionalityId"
		Public Const FunctionalityId As String = "FunctionalityId"
		Public Const FunctionalityType As String = "FunctionalityType"
		Public Const DeletedDate As String = "DeletedDate"
		Public Const CreatedDateTime As String = "CreatedDateTime"
		Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

		Public Const OpenRecordSelect As String = "SELECT  FunctionalityId, FunctionalityType, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[Functionality]"

		' ReadOnly Array can be used as a constant which holds the order of the columns in the database
		' It should be a place to start when trying to decide which fields to return from a SQl statement.

		Public Shared Function ToArray() As String()

			' Order matches the column order of OpenRecordSelect and GetOpenRecordSelect; keep
			' them in step when adding a column.
			Return New String() {FunctionalityId, FunctionalityType, DeletedDate, CreatedDateTime, ConcurTimeStamp}

		End Function
	End Class
#End Region

End Class
