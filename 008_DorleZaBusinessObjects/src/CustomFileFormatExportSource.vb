' Maps one row of the [dbo].[CustomFileFormatExportSource] table onto a business object whose
' state lives in a single DataRow held by the base class. The row holds a code, a description, a
' soft-delete date, a creation time and a concurrency timestamp. Direct clients build
' parameterised SQL through the Enterprise Library Database object, while WCF and web clients pass
' saves, deletes, lists and generic operations to mSysArgs.DalvaVanProvider. A save runs field
' validation, then database checks for a duplicate code and a stale timestamp, then an insert or
' update whose output parameters write the new Id and timestamp back into the row. A delete first
' checks that no CustomFileFormat or CustomFileFormatMappingExportField rows refer to the Id, and
' reactivation clears DeletedDate before reactivating those child rows. The nested FilterArguments
' and FieldNames classes supply the filter setters and column names that every query here is built
' from.
Imports System.Data.Common
Imports System.Text
Imports System.IO
Imports System.Reflection
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization

Imports Torvovia.Core
Imports DorleZa.RegistryWrappers
Imports Torvovia.Interfaces
Imports Torvovia.CoolstoreMap
Imports Microsoft.Practices.EnterpriseLibrary.Data.Sql
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports DorleZa.Interfaces
Imports DorleZa.Models

''' <summary>
''' Business object for one export source record; all property getters and setters read and write
''' mDataRow, so a row must exist, either from AddNew, an open call or RecordData, before any
''' property is touched.
''' </summary>
<DataContract()> _
Public Class CustomFileFormatExportSource
	Inherits Torvovia.Core.BaseBusinessClass

#Region "Declare Member Variables"
	''' <summary>
	''' Current record's database insert OK or actual record save error
	''' </summary>
	''' <remarks></remarks>
	Public SkipDbUniquesness As Boolean

	''' <summary>
	''' Serves as the description property name, the DataRow column name, the SQL parameter name and
	''' the DisplayMember value at once, so renaming it changes all four together.
	''' </summary>
	Public Const DISPLAY_FIELDNAME As String = "CustomFileFormatExportSourceDescription"

	''' <summary>
	''' Copied into ClassNameAsWords by NewCommon and then appears in delete and validation
	''' messages.
	''' </summary>
	Public Const ClassNameToText As String = "Custom File Format Export Source"

	''' <summary>
	''' Schema-qualified and bracketed, so it can be concatenated straight into the UPDATE, SELECT
	''' and filter text built below.
	''' </summary>
	Public Const TABLE_NAME As String = "[dbo].[CustomFileFormatExportSource]"

	''' <summary>
	''' Error message when save cannot be completed because the record has been updated by another user
	''' </summary>
	''' <remarks></remarks>
	Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
#End Region

#Region "Constructor Methods"
#End Region

#Region "Filtering"
	''' <summary>
	''' Hands callers the nested FilterArguments type, which has typed setters for this table's
	''' columns and adds the default deleted-date parameter in its constructor.
	''' </summary>
	Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
		Return New FilterArguments
	End Function
#End Region		'	Filter Arguments

#Region "NameOf(Property)"
	''' <summary>
	''' Translates a property, by its name, into the column used in filter expressions; ID becomes
	''' CustomFileFormatExportSourceId, and every other supported property keeps its own name as the
	''' column name.
	''' </summary>
	Public Overloads Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
		Dim fieldName As String

		Select Case m.Name
			Case "ID"
				fieldName = FieldNames.Id
			Case "CustomFileFormatExportSourceCode"
				fieldName = FieldNames.CustomFileFormatExportSourceCode

			' DISPLAY_FIELDNAME holds the same text as the description property's name, so this
			' case matches the CustomFileFormatExportSourceDescription property.
			Case DISPLAY_FIELDNAME
				fieldName = FieldNames.CustomFileFormatExportSourceDescription

			Case "DeletedDate"
				fieldName = FieldNames.DeletedDate

			Case "CreatedDateTime"
				fieldName = FieldNames.CreatedDateTime

			Case "ConcurTimeStamp"
				fieldName = FieldNames.ConcurTimeStamp

			' Any property without a column here, such as CustomFileFormats or UniqueDescription,
			' cannot be used in a filter and raises NotSupportedException.
			Case Else
				Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
		End Select

		Return fieldName
	End Function
#End Region		'	NameOf(Property)

#Region "Business Properties and Methods"
	''' <summary>
	''' Returns False, so generic UI handling in the base class is turned off for this type.
	''' </summary>
	Public Overrides ReadOnly Property GenericUIEnabled As Boolean
		Get
			Return False
		End Get
	End Property

	''' <summary>
	''' Shows the record by its code, the same text as UniqueDescription.
	''' </summary>
	Public Overrides Function ToString() As String
		Return UniqueDescription
	End Function

	''' <summary>
	''' The builder starts empty, so the separator is never appended and the result is just the
	''' trimmed code, for example "ABC".
	''' </summary>
	Public Overrides ReadOnly Property UniqueDescription As String
		Get
			Dim str As New StringBuilder

			If str.Length > 0 Then str.Append(", ")
			str.Append(CustomFileFormatExportSourceCode)
			Return str.ToString
		End Get
	End Property


	''' <summary>
	''' Lookups by typed text search the code column rather than the description.
	''' </summary>
	Public Overrides ReadOnly Property FindMember As String
		Get
			Return "CustomFileFormatExportSourceCode"
		End Get
	End Property

	''' <summary>
	''' Both the primary key and the combo ValueMember resolve to the CustomFileFormatExportSourceId
	''' column.
	''' </summary>
	Public Overrides ReadOnly Property PrimaryKeyFieldName As String
		Get
			Return FieldNames.Id
		End Get
	End Property

	Public Overrides ReadOnly Property ValueMember As String
		Get
			Return FieldNames.Id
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
	''' Unique instance identifier - this is the Primary Key field
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks>Primary Key for database is always of type Int64</remarks>
	Public Overrides Property ID As Object
		Get
			' A DBNull Id reads as 0, and 0 is the value the rest of the class treats as "not
			' saved yet" (AddNew, Clone, OpenRecord's guard, RecordData's new-record test).
			If IsDBNull(mDataRow("CustomFileFormatExportSourceId")) Then Return 0
			Return mDataRow("CustomFileFormatExportSourceId")
		End Get
		Set(value As Object)
			' Nothing and DBNull both store DBNull, which the getter then reads back as 0.
			If value Is Nothing OrElse IsDBNull(value) Then
				mDataRow("CustomFileFormatExportSourceId") = DBNull.Value
			Else
				mDataRow("CustomFileFormatExportSourceId") = value
			End If
		End Set
	End Property

	''' <summary>
	''' Required, limited to 20 characters and checked for uniqueness in
	''' ValidateRecordUsingDatabase; the getter's CStr expects a string value in the row.
	''' </summary>
	<DisplayName("Code")> _
	<RadPropertyKey(TABLE_NAME, "CustomFileFormatExportSourceCode")> _
	<StringLength(20)> _
	<Required(ErrorMessage:="Code is required")> _
	Public Property CustomFileFormatExportSourceCode As String
		Get
			Return CStr(mDataRow("CustomFileFormatExportSourceCode"))
		End Get
		Set(value As String)
			' Trim strips leading and trailing spaces, so "  ABC " is stored as "ABC", and the
			' duplicate-code check compares trimmed values.
			mDataRow("CustomFileFormatExportSourceCode") = Trim(value)
		End Set
	End Property


	''' <summary>
	''' Required, limited to 50 characters and trimmed on set; it is also the column LIST_SQL sorts
	''' by and the one the combo list shows.
	''' </summary>
	<DisplayName("Description")> _
	<RadPropertyKey(TABLE_NAME, "CustomFileFormatExportSourceDescription")> _
	<StringLength(50)> _
	<Required(ErrorMessage:="Description is required")> _
	Public Property CustomFileFormatExportSourceDescription As String
		Get
			Return CStr(mDataRow(DISPLAY_FIELDNAME))
		End Get
		Set(value As String)
			mDataRow(DISPLAY_FIELDNAME) = Trim(value)
		End Set
	End Property


	''' <summary>
	''' Soft-delete marker: Constants.EmptyDateValue means active and any other date means deleted;
	''' writes also keep RecordIsDeleted in step.
	''' </summary>
	<DisplayName("Deleted Date")> _
	<RadPropertyKey(TABLE_NAME, "DeletedDate")> _
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
	Public Property DeletedDate As Date
		Get
			Return CDate(mDataRow("DeletedDate"))
		End Get
		Set(value As Date)
			' A Date left at Nothing (the default Date value) is stored as
			' Constants.EmptyDateValue, so clearing the date reactivates the record instead of
			' saving the default date.
			If value = Nothing Then
				value = Constants.EmptyDateValue
			End If
			' Any date other than EmptyDateValue flags the record as deleted; setting a real date
			' marks it deleted, and setting EmptyDateValue or Nothing marks it active.
			Me.RecordIsDeleted = value <> Constants.EmptyDateValue
			mDataRow("DeletedDate") = value
		End Set
	End Property


	<DisplayName("Created Date Time")> _
	<RadPropertyKey(TABLE_NAME, "CreatedDateTime")> _
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
	Public ReadOnly Property CreatedDateTime As Date
		Get
			' The column has no default in mDataTableInit, so a row not loaded from the database
			' and not made by AddNew reads back as Nothing (the default Date value) here.
			If IsDBNull(mDataRow("CreatedDateTime")) Then
				Return Nothing
			Else
				Return CDate(mDataRow("CreatedDateTime"))
			End If
		End Get
	End Property


	<DisplayName("Concur Time Stamp")> _
	<RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")> _
	<UIHint("HiddenInput")> _
	Public Overrides Property ConcurTimeStamp() As Byte()
		Get
			' A DBNull timestamp reads as Nothing; an inserted record gets its value only after
			' SaveRecord copies back the @ConcurTimeStamp output parameter.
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

	''' <summary>
	''' Builds a fresh CustomFileFormat on the same system arguments and transaction, then asks it
	''' for the formats tied to this Id, passing CreatedDateTime as the date argument; every read
	''' runs a new query.
	''' </summary>
	Public ReadOnly Property CustomFileFormats() As List(Of CustomFileFormat)
		Get
			Dim listObject As New CustomFileFormat(msysArgs, mDbTransaction)
			Return listObject.ListAsCustomFileFormatsByCustomFileFormatExportSourceId(CInt(ID), CreatedDateTime)
		End Get
	End Property

	''' <summary>
	''' Same pattern as CustomFileFormats, for the mapping export fields that reference this export
	''' source's Id.
	''' </summary>
	Public ReadOnly Property CustomFileFormatMappingExportFields() As List(Of CustomFileFormatMappingExportField)
		Get
			Dim listObject As New CustomFileFormatMappingExportField(msysArgs, mDbTransaction)
			Return listObject.ListAsCustomFileFormatMappingExportFieldsByCustomFileFormatExportSourceId(CInt(ID), CreatedDateTime)
		End Get
	End Property

#Region "CustomFileFormatExportSourceIndex Read-only Property Enum"
	''' <summary>
	''' Named integer values: Undefined is 0, NotApplicable is -1, and the remaining members run
	''' from 1 to 9.
	''' </summary>
	Public Enum CustomFileFormatExportSourceIndex
		Undefined = 0
		NotApplicable = -1
		InwardsReceipt = 1
		Despatch = 2
		Packrun = 3
		OperationalCosts = 4
		PurchaseOrders = 5
		PackagingPurchaseOrders = 6
		SalesInvoice = 7
		CreditInvoice = 8
		DebitInvoice = 9
	End Enum
#End Region		'	ID Constants
	''' <summary>
	''' Starts a fresh unsaved record: sets the new flag so SaveRecord inserts, sets OldId to 0,
	''' replaces mDataRow with a new row carrying the column defaults from mDataTableInit, and marks
	''' the record active.
	''' </summary>
	Public Overrides Sub AddNew()

		mbIsNew = True
		OldId = CObj(0)
		RecordIsDeleted = False
		mDataRow = CreateDataRow() 'in mDataTable
		' Local clock time; the INSERT command names only the code, description and DeletedDate
		' columns, so this value is not among the values the insert sends.
		mDataRow("CreatedDateTime") = Date.Now
		mDataRow("DeletedDate") = Constants.EmptyDateValue
	End Sub

	''' <summary>
	''' Keeps every field of the current row but sets the Id to 0 and the new flag, so the next
	''' SaveRecord inserts a copy; the copied code will then fail the duplicate-code check unless it
	''' is changed first.
	''' </summary>
	Public Overrides Sub Clone()
		mbIsNew = True
		OldId = CObj(0)
		mDataRow("CustomFileFormatExportSourceId") = 0
	End Sub

	Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
		Return MyBase.RecordExists(filterArgs)
	End Function

	''' <summary>
	''' DBNull means no record; any other value goes through CInt, so Nothing becomes Id 0, and a
	''' non-numeric value throws before any query runs.
	''' </summary>
	Public Overrides Overloads Function RecordExists(ByVal value As Object) As Boolean
		If IsDBNull(value) Then
			Return False
		Else
			Dim f As New FilterArguments
			With f
				.ClearFilterParameters()
				.Id("=") = CInt(value)
			End With
			Return RecordExists(f)
		End If
	End Function

	''' <summary>
	''' Creates a throwaway instance only to get a new row from its table, whose columns carry this
	''' class's defaults, and passes that row with the caller's row and the full field list to the
	''' base overload.
	''' </summary>
	Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
		Dim datNew As New CustomFileFormatExportSource(msysArgs, mDbTransaction)
		Dim datRow As DataRow = datNew.mDataTable.NewRow()
		InitDataRow(dataRow, datRow, FieldNames.ToArray)
	End Sub

	''' <summary>
	''' Fixes the generic base lookup to Integer, matching the Int32 type of the Id column.
	''' </summary>
	Public Function GetIdByCode(ByVal value As String) As Integer
		Return MyBase.GetIdByCode(Of Integer)(value)
	End Function

	Public Overrides Function GetFieldNames() As String()
		Return FieldNames.ToArray()
	End Function

	''' <summary>
	''' Rejects Id 0 with a failed-validation result before any query; the remaining values are
	''' turned into an Id equality filter and opened through OpenRecordByFilterArguments.
	''' </summary>
	Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
		If CInt(value) = 0 Then
			Return New MethodResult(IMethodResult.MethodResultStatus.cvFailedValidation, "Unable to open record where Id has not been specified.")
		End If

		Dim filterArgs As New FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.Id("=") = CInt(value)
		End With

		Return OpenRecordByFilterArguments(filterArgs)
	End Function

	Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
		Return MyBase.OpenRecordByFilterArguments(filterArgs)
	End Function

#Region "OpenRecordBy Methods (Overloaded)"
	''' <summary>
	''' Opens by exact code match; the code is not trimmed here, although the Code setter trims
	''' stored values, so pass a trimmed code to match.
	''' </summary>
	Public Function OpenRecordByCustomFileFormatExportSourceCode(ByVal customFileFormatExportSourceCode As String) As IMethodResult
		Dim filterArgs As New FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.CustomFileFormatExportSourceCode("=") = customFileFormatExportSourceCode
		End With

		Return OpenRecordByFilterArguments(filterArgs)
	End Function

	''' <summary>
	''' Same exact-code filter as OpenRecordByCustomFileFormatExportSourceCode, answering only
	''' whether a match exists.
	''' </summary>
	Public Function RecordExistsForCustomFileFormatExportSourceCode(ByVal customFileFormatExportSourceCode As String) As Boolean
		Dim filterArgs As New FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.CustomFileFormatExportSourceCode("=") = customFileFormatExportSourceCode
		End With

		Return RecordExists(filterArgs)
	End Function
#End Region

	Public Overrides Function SaveRecord() As IMethodResult
		Return MyBase.SaveRecord()
	End Function

	''' <summary>
	''' Save sequence for the local path: validate, skip if unchanged, run the insert or update,
	''' read back the Id and timestamp, write the audit, accept the row changes, broadcast, then
	''' promote the Id to OldId.
	''' </summary>
	Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
		Dim rslt As IMethodResult = New MethodResult
		Dim zalberexAction As IObjectEvents.zalbeRexAction
		If mbIsNew Then
			zalberexAction = IObjectEvents.zalbeRexAction.saAdded
		Else
			zalberexAction = IObjectEvents.zalbeRexAction.saModified
		End If

		' WCF and web clients save through the provider and return its outcome at once, so none of
		' the local validation, SQL or audit steps below run for them.
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WCF, ISystemArguments.ClientTypeIndex.WebClient
				Dim rslt2 As New MethodResult
				If mSysArgs.DalvaVanProvider.SaveRecordData(Me, rslt2.ErrorMessage) Then

					If broadCastEvents Then
						Broadcast(zalberexAction, ID)
					End If
					rslt2.Result = IMethodResult.MethodResultStatus.cvSuccess

				Else
					rslt2.Result = IMethodResult.MethodResultStatus.cvError
				End If
				Return rslt2
		End Select

		' Reset on every local save, so only a zero-rows update in this call leaves it True.
		ReOpenRequired = False

		' Field rules come first, then the database checks add duplicate-code and stale-timestamp
		' errors to the same list; any error at all stops the save before SQL is built.
		Dim valErrors As List(Of IValidateRecordResult) = Me.ValidateRecord
		ValidateRecordUsingDatabase(valErrors)
		If valErrors.Count > 0 Then
			Return New MethodResult(valErrors)
		End If

		' An unchanged record returns success without a round trip, so a save with no edits never
		' touches the timestamp or the audit.
		If Not HasChanges() Then Return New MethodResult(IMethodResult.MethodResultStatus.cvSuccess)

		Dim dbCommand As DbCommand
		Try
			' The mbIsNew flag picks INSERT or UPDATE, and parameters are added from the current
			' property values.
			dbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
			'************************************************************************************************************************************
			Dim rowsAffected As Integer = ExecuteNonQuery(mSysArgs, Me.mDbTransaction, dbCommand)

			' An update whose WHERE matches no row, either because the Id is gone or because
			' ConcurTimeStamp changed after validation, leaves the row untouched; the result is
			' reported as cvDeleted and the caller is told to reopen.
			If rowsAffected = 0 Then
				ReOpenRequired = True
				Return New MethodResult(IMethodResult.MethodResultStatus.cvDeleted)
			End If
			'************************************************************************************************************************************

			If mbIsNew Then
				' Only inserts need this: @ReturnId carries the SCOPE_IDENTITY value, which
				' becomes the row's Id before the audit and the broadcast use it.
				mDataRow("CustomFileFormatExportSourceId") = CInt(mDb.GetParameterValue(dbCommand, "ReturnId"))
			End If

			' The literal is never empty, so the condition is always true and the timestamp the
			' database returns is copied in after every successful save; the next update must send
			' this new value to match.
			If "ConcurTimeStamp".Length > 0 Then
				mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(dbCommand, "ConcurTimeStamp")
			End If

			' The audit is written while the row still holds its pending changes; AcceptChanges
			' then marks them as committed, so HasChanges turns False.
			SaveRecordAudit(zalberexAction)
			mDataRow.AcceptChanges()

			If broadCastEvents Then
				Broadcast(zalberexAction, ID)
			End If

			' OldId now tracks the saved Id, so a later update's @WhereId and IsTimeStampCurrent
			' both target this row.
			OldId = ID
			mbIsNew = False
			rslt.Result = IMethodResult.MethodResultStatus.cvSuccess

		Catch ex As Exception
			' Any exception, including SQL errors and cast failures, is wrapped in an error result
			' rather than rethrown; the row keeps its pending changes because AcceptChanges was
			' not reached.
			rslt = New MethodResult("Error Saving Custom File Format Export Source", ex)
		End Try

		Return rslt
	End Function

	''' <summary>
	''' Remote clients hand the whole checked-list change to the provider; locally, checked values
	''' may insert and unchecked values soft- or force-delete, each step stopping at the first
	''' failed result.
	''' </summary>
	Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WCF, ISystemArguments.ClientTypeIndex.WebClient
				Dim rslt2 As New MethodResult
				If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, rslt2.ErrorMessage) Then
					rslt2.Result = IMethodResult.MethodResultStatus.cvSuccess
				Else
					rslt2.Result = IMethodResult.MethodResultStatus.cvError
				End If
				Return rslt2

		End Select

		Dim theParentId As Int32 = CInt(parentId)

		' Add Records

		Dim datCustomFileFormatExportSource As New CustomFileFormatExportSource.FilterArguments
		With datCustomFileFormatExportSource

			Dim checkedValue As Integer
			' Each checked value runs RecordExists on the cleared filter, and when that reports no
			' match it calls AddNew and SaveRecord(False); a save that does not succeed ends the
			' method with that result.
			For i As Integer = 0 To checkedValues.Length - 1
				checkedValue = CInt(checkedValues(i))
				.ClearFilterParameters()
				' Add CustomFileFormatExportSource
				If RecordExists(datCustomFileFormatExportSource) = False Then
					Dim rslt As IMethodResult

					AddNew()

					rslt = SaveRecord(False)
					If rslt.Result <> IMethodResult.MethodResultStatus.cvSuccess Then
						Return rslt
					End If
				End If

			Next	'	For each Check box now really checked
			' Deleted checkbox
			Dim unCheckedValue As Integer
			' Each unchecked Id that still exists is deleted by an Id filter; deletions already
			' made before a failure are not undone here.
			For i As Integer = 0 To unCheckedValues.Length - 1
				unCheckedValue = CInt(unCheckedValues(i))
				.ClearFilterParameters()
				.Id("=") = unCheckedValue
				If RecordExists(datCustomFileFormatExportSource) Then
					' Set before the delete and never reset in this method, so the instance keeps
					' EnforceDelete True for later calls.
					Me.EnforceDelete = True
					Dim rslt As IMethodResult = DeleteRecordsByFilterArguments(datCustomFileFormatExportSource, False, True)
					If rslt.Result <> IMethodResult.MethodResultStatus.cvSuccess Then
						Return rslt
					End If
				End If
			Next	' for each checkbox now deleted

		End With	'	datCustomFileFormatExportSource

		Return New MethodResult(IMethodResult.MethodResultStatus.cvSuccess)

	End Function

	Public Overrides ReadOnly Property HasChanges() As Boolean
		Get
			Return MyBase.HasChanges
		End Get
	End Property

	''' <summary>
	''' The branch follows mbIsNew rather than bIsInsert, while the parameter step uses bIsInsert to
	''' choose the direction of the timestamp parameter; SaveRecord passes mbIsNew for both, so they
	''' agree.
	''' </summary>
	Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As DbCommand
		Dim myDbCommand As DbCommand
		If mbIsNew Then
			myDbCommand = CreateInsertDbCommand(myDb)
		Else
			myDbCommand = CreateUpdateDbCommand(myDb)
		End If
		SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
		Return myDbCommand
	End Function

	''' <summary>
	''' Creates the SQL insert command
	''' </summary>
	''' <param name="myDb"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Protected Overrides Function CreateInsertDbCommand(ByVal myDB As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
		Dim myDbCommand As System.Data.Common.DbCommand

		' Inserts the three editable columns; the Id and timestamp are read back by the SELECT
		' appended after the insert.
		Dim sSQL As New StringBuilder
		sSQL.Append("INSERT INTO [dbo].[CustomFileFormatExportSource](")
		sSQL.Append(FieldNames.CustomFileFormatExportSourceCode)
		sSQL.Append(", " & FieldNames.CustomFileFormatExportSourceDescription)
		sSQL.Append(", " & FieldNames.DeletedDate)

		sSQL.Append(") VALUES(")
		sSQL.Append(" @" & FieldNames.CustomFileFormatExportSourceCode)
		sSQL.Append(", @" & FieldNames.CustomFileFormatExportSourceDescription)
		sSQL.Append(", @" & FieldNames.DeletedDate)

		' SCOPE_IDENTITY gives the identity made by this insert in the current scope, and the same
		' SELECT loads the new row's ConcurTimeStamp into the output parameter, all in one round
		' trip.
		sSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE " & FieldNames.CustomFileFormatExportSourceId & "= SCOPE_IDENTITY()")

		myDbCommand = myDB.GetSqlStringCommand(sSQL.ToString)

		Return myDbCommand
	End Function

	''' <summary>
	''' Creates the SQL update command
	''' </summary>
	''' <param name="myDb"></param>
	''' <returns></returns>
	''' <remarks>
	'''     Checks for "ConcurrentTimeStamp" mismatch and updates only if matched
	''' </remarks>
	Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
		Dim myDbCommand As DbCommand

		Dim sSQL As New StringBuilder
		sSQL.Append("UPDATE " & TABLE_NAME & " SET ")
		sSQL.Append(SaveRecordUpdateSQLGet)

		' The timestamp in the WHERE clause gives optimistic concurrency: if another save changed
		' ConcurTimeStamp, no row matches, and SaveRecord reports cvDeleted.
		sSQL.Append(" WHERE " & FieldNames.CustomFileFormatExportSourceId & " = @WhereId" & " AND " & FieldNames.ConcurTimeStamp & " = @ConcurTimeStamp")
		' Runs even when the update matched nothing; it reloads @ConcurTimeStamp from the current
		' row and echoes @WhereId into @ReturnId.
		sSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE " & FieldNames.CustomFileFormatExportSourceId & "=@WhereId")

		' The @WhereId parameter added next takes OldId, the Id the record was opened with, so
		' changing ID in the row does not change which database row the update targets.
		myDbCommand = myDb.GetSqlStringCommand(sSQL.ToString)

		'Add primary key parameter to command object
		myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
		Return myDbCommand
	End Function

	''' <summary>
	''' Parameter names must match the @ names used in the INSERT text and in the SET list, so the
	''' code, DISPLAY_FIELDNAME and DeletedDate names are reused exactly.
	''' </summary>
	Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
		myDb.AddInParameter(myDbCommand, FieldNames.CustomFileFormatExportSourceCode, DbType.String, CustomFileFormatExportSourceCode)
		myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, CustomFileFormatExportSourceDescription)
		myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, Me.DeletedDate)
		' Should always pass in Concur Timestamp, If you don't, it isn't checked! 
		' It just updates the Concurtimestamp with one you get returned
		Dim sqlCommand As SqlClient.SqlCommand
		' The direct cast assumes a SQL Server command; any other provider's command makes CType
		' throw InvalidCastException here.
		sqlCommand = CType(myDbCommand, SqlClient.SqlCommand)
		' Declared as a fixed-size binary of 14 bytes and added straight to the SqlCommand, so
		' both the INSERT and the UPDATE text can read and set @ConcurTimeStamp.
		Dim p As System.Data.SqlClient.SqlParameter = sqlCommand.Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
		' An insert has no timestamp to compare, so the parameter is output only; an update sends
		' the current value for the WHERE test and receives the new one from the trailing SELECT.
		If bIsInsert Then
			p.Direction = ParameterDirection.Output
		Else
			p.Direction = ParameterDirection.InputOutput
			p.Value = Me.ConcurTimeStamp
		End If
		' Added for both commands: the insert fills it from SCOPE_IDENTITY and the update from
		' @WhereId, but SaveRecord reads it only after an insert.
		myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
	End Sub
#End Region

#Region "Concurrency and Validation"
	''' <summary>
	''' Checks only that code and description are non-empty; lengths are declared in the property
	''' attributes, and uniqueness and concurrency are checked in ValidateRecordUsingDatabase.
	''' </summary>
	Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
		Dim validationRslts As New List(Of IValidateRecordResult)

		If String.IsNullOrEmpty(CustomFileFormatExportSourceCode) Then validationRslts.Add(New ValidateRecordResult("CustomFileFormatExportSourceCode", "Code must be specified."))

		If String.IsNullOrEmpty(CustomFileFormatExportSourceDescription) Then validationRslts.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))

		Return validationRslts
	End Function

	''' <summary>
	''' Adds database-backed errors to the caller's list rather than returning a new one, so its
	''' results merge with ValidateRecord's in SaveRecord.
	''' </summary>
	Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

		Dim filterArgs As New FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.CustomFileFormatExportSourceCode("=") = CustomFileFormatExportSourceCode
			' Excluding the record's own Id lets an unchanged code pass on update; a new record
			' has Id 0, so every existing row with that code counts against it.
			.Id("<>") = CInt(ID)
		End With
		' Example: saving a new record with code "ABC" while row 5 already has "ABC" gives a count
		' of 1, and the save fails with the duplicate-code message.
		If RecordCount(filterArgs) > 0 Then
			errors.Add(New ValidateRecordResult("CustomFileFormatExportSourceCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
		End If

		'	Has the record been modified by another user
		If Not IsTimeStampCurrent() Then
			errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
		End If
	End Sub

	''' <summary>
	''' Compares the timestamp held in memory with the database row opened as OldId, using the base
	''' overload with a two-part filter.
	''' </summary>
	Public Overrides Function IsTimeStampCurrent() As Boolean
		' The literal is never empty, so this early return never happens and the database check
		' always runs.
		If "ConcurTimeStamp".Length = 0 Then Return True

		Dim filterArgs As New FilterArguments
		With filterArgs
			.ClearFilterParameters()
			' OldId rather than ID is used, so the check follows the row the record was loaded
			' from.
			.Id("=") = CInt(OldId)
			.ConcurTimeStamp("=") = ConcurTimeStamp
		End With
		Return IsTimeStampCurrent(filterArgs)
	End Function
#End Region		'	Concurrency and Validation

#Region "Delete Methods"
	''' <summary>
	''' Local order: open the record, stop early for a past DeletedDate, run the delete checks with
	''' warnings ignored, delete children, run the delete command, then audit and broadcast.
	''' </summary>
	Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
		' Equals compares with a boxed Integer 0, so only an Integer zero is caught here; a zero
		' of another numeric type reaches OpenRecord, whose CInt test rejects it with its own
		' message.
		If value.Equals(0) Then
			Return New MethodResult(IMethodResult.MethodResultStatus.cvFailedValidation, "Unable to delete " & ClassNameAsWords & " & record where CustomFileFormatExportSourceId has not been specified.")
		End If

		Dim rslt As IMethodResult

		' Remote clients delete through the provider and broadcast only on a reported success.
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WCF, ISystemArguments.ClientTypeIndex.WebClient
				rslt = New MethodResult
				If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, rslt.ErrorMessage) Then

					If broadCastEvents Then
						Broadcast(IObjectEvents.zalbeRexAction.saDeleted, value)
					End If
					rslt.Result = IMethodResult.MethodResultStatus.cvSuccess

				Else
					rslt.Result = IMethodResult.MethodResultStatus.cvError
				End If
				Return rslt
		End Select

		Try

			rslt = OpenRecord(value)

			' When the record opens and its DeletedDate is earlier than the server's current date,
			' and EnforceDelete is off, success is returned without running the delete command.
			If rslt.Result = IMethodResult.MethodResultStatus.cvSuccess AndAlso (DeletedDate < mSysArgs.GetServerDate(Me.mDbTransaction)) And Not EnforceDelete Then
				Return New MethodResult(IMethodResult.MethodResultStatus.cvSuccess)
			End If

			If Not rslt.Result = IMethodResult.MethodResultStatus.cvSuccess Then
				Return rslt
			End If

			' Always passes True for ignoreWarnings, whatever the caller gave, so only blocking
			' errors from the reference counts can stop the delete here.
			rslt = DeleteRecordOK(value, True)
			If Not rslt.Result = IMethodResult.MethodResultStatus.cvSuccess Then
				Return rslt
			End If

			' DeleteChildren in this class always succeeds and removes nothing, so child rows are
			' protected only by the DeleteRecordOK counts.
			rslt = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
			If Not rslt.Result = IMethodResult.MethodResultStatus.cvSuccess Then
				Return rslt
			End If

			Dim filterArgs As New FilterArguments
			With filterArgs
				.ClearFilterParameters()
				.Id("=") = CInt(value)
			End With

			' The delete text comes from the base class built on an Id equality filter; how that
			' maps to SQL with UsesDeletedDate set belongs to CreateDeleteDbCommand.
			Using dbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
				ExecuteNonQuery(mSysArgs, Me.mDbTransaction, dbCommand)
			End Using
			' The flag is set only after the command runs without throwing; the audit and
			' broadcast follow.
			RecordIsDeleted = True
			DeleteRecordAudit()

			If broadCastEvents Then
				Broadcast(IObjectEvents.zalbeRexAction.saDeleted, value)
			End If

			Return New MethodResult(IMethodResult.MethodResultStatus.cvSuccess)

		Catch ex As Exception
			' SQL Server error 547 is a constraint conflict, such as a foreign key reference, so
			' it gets the application's foreign-key message instead of the raw text.
			If TypeOf ex Is SqlClient.SqlException Then
				If CType(ex, SqlClient.SqlException).Number = 547 Then
					Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
				End If
			End If
			Return New MethodResult("Error Deleting 'Custom File Format Export Source' Record: " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Checks to make sure it safe to delete this CustomFileFormatExportSource
	''' </summary>
	''' <param name="value">Id to check</param>
	''' <param name="ignoreWarnings">If true then warning message checks are ignored</param>
	''' <returns>CoreUtilities.IMethodResult</returns>
	''' <remarks>Error and warning messages can be displayed to the user</remarks>
	Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
		' Starts as cvFailedValidation and becomes success only when both reference counts are
		' zero and no warning text is present, or when warnings are ignored.
		Dim rslt As New MethodResult(IMethodResult.MethodResultStatus.cvFailedValidation)

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WCF, ISystemArguments.ClientTypeIndex.WebClient
				If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, rslt.ErrorMessage, rslt.WarningMessage, ignoreWarnings) Then
					rslt.Result = IMethodResult.MethodResultStatus.cvSuccess
				Else
					rslt.Result = IMethodResult.MethodResultStatus.cvFailedValidation
				End If
				Return rslt
		End Select

		Dim sName As String = ClassNameAsWords

		'	Check for Foreign key constraint records using this CustomFileFormatExportSourceId will block delete
		Dim datCustomFileFormat As New CustomFileFormat(mSysArgs, mDbTransaction)
		' Counts CustomFileFormat rows pointing at this Id, passing Date.Now as the date argument;
		' any count above zero appends a blocking line.
		Dim intRecordCount As Integer = datCustomFileFormat.RecordCountByCustomFileFormatExportSourceId(CInt(value), Date.Now)

		If intRecordCount > 0 Then
			rslt.ErrorMessage &= sName & " is currently assigned to " & intRecordCount & " " & datCustomFileFormat.ClassNameAsWords & " record(s), cannot delete" & vbNewLine
		End If

		Dim datCustomFileFormatMappingExportField As New CustomFileFormatMappingExportField(mSysArgs, mDbTransaction)
		Dim intRecordCount2 As Integer = datCustomFileFormatMappingExportField.RecordCountByCustomFileFormatExportSourceId(CInt(value), Date.Now)

		If intRecordCount2 > 0 Then
			rslt.ErrorMessage &= sName & " is currently assigned to " & intRecordCount2 & " " & datCustomFileFormatMappingExportField.ClassNameAsWords & " record(s), cannot delete" & vbNewLine
		End If

		' Both child checks run before this test, so a user sees every blocking reference at once;
		' for example, 3 formats and 2 mapping fields give two "cannot delete" lines.
		If Len(rslt.ErrorMessage) > 0 Then
			Return rslt
		End If

		' With no errors and warnings ignored, a fresh success result is returned and any warning
		' text is dropped.
		If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.cvSuccess)

		If Len(rslt.WarningMessage) > 0 Then Return rslt

		rslt.Result = IMethodResult.MethodResultStatus.cvSuccess

		Return rslt
	End Function

	''' <summary>
	''' Hands the batch delete to the base helper with a fresh instance of this class built from
	''' mSysArgs.
	''' </summary>
	Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
		Return DeleteRecordsByIds(New CustomFileFormatExportSource(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
	End Function

	''' <summary>
	''' A new FilterArguments carries only its constructor's default deleted-date parameter, so the
	''' rows removed are those that parameter selects; events are not broadcast and warnings are not
	''' ignored.
	''' </summary>
	Public Overrides Function DeleteAllRecords() As IMethodResult
		Dim filterArgs As New FilterArguments
		Return DeleteRecordsByFilterArguments(filterArgs, False, False)
	End Function


	''' <summary>
	''' Child record deletion for this CustomFileFormatExportSource (no child records are cascade deleted)
	''' </summary>
	''' <param name="value">Id to delete children for</param>
	''' <param name="broadCastEvents"></param>
	''' <param name="ignoreWarnings"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
		' No child types are removed here; the Try only wraps the success result that is returned.
		Try
			Return New MethodResult(IMethodResult.MethodResultStatus.cvSuccess)

		Catch ex As Exception
			Return New MethodResult("Error deleting child records for Custom File Format Export Source", ex)
		End Try
	End Function

	Private Function GetDeleteFilterArguments() As FilterArguments
		Dim filterArgs As New FilterArguments

		If EnforceDelete Then
			filterArgs.ClearFilterParameters()
		End If
		Return filterArgs
	End Function
#End Region		'	Delete Methods

#Region "Reactivate Deleted Records"
	''' <summary>
	''' Reactivates through a separate instance, so this object's own row is not changed; a failure
	''' to open or to save throws InvalidOperationException with the result's message.
	''' </summary>
	Public Overrides Sub ReActivateRecord(ByVal value As Object)
		If "DeletedDate".Length = 0 Then Exit Sub

		' Uses the same transaction as this object, so the reactivation save and the child
		' reactivations share it.
		Dim obj As New CustomFileFormatExportSource(mSysArgs, mDbTransaction)
		Dim rslt As IMethodResult = obj.OpenRecord(value)
		If rslt.Result <> IMethodResult.MethodResultStatus.cvSuccess Then
			Throw New InvalidOperationException(rslt.ErrorMessage)
		End If

		' Example: a parent deleted at 10:30 gives 10:29, the date passed to the child list
		' methods to pick the children to reactivate.
		Dim parentDeletedDate As Date = obj.DeletedDate.AddMinutes(-1)
		obj.DeletedDate() = Constants.EmptyDateValue
		rslt = obj.SaveRecord()
		If rslt.Result <> IMethodResult.MethodResultStatus.cvSuccess Then
			Throw New InvalidOperationException(rslt.ErrorMessage)
		End If

		' Runs only after the parent save succeeded, so a failed parent save never leaves children
		' reactivated under a deleted parent.
		ReActivateChildRecords(value, parentDeletedDate)
	End Sub

	''' <summary>
	''' Each matching CustomFileFormat and CustomFileFormatMappingExportField is reactivated through
	''' its own ReActivateRecord, which may cascade further; an exception from any child stops the
	''' remaining ones.
	''' </summary>
	Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
		Dim datCustomFileFormat As New CustomFileFormat(mSysArgs, mDbTransaction)
		Dim listCustomFileFormatById As List(Of CustomFileFormat) = datCustomFileFormat.ListAsCustomFileFormatsByCustomFileFormatExportSourceId(CInt(value), originalDeletedDate)
		For Each itm As CustomFileFormat In listCustomFileFormatById
			itm.ReActivateRecord(itm.ID)
		Next

		Dim datCustomFileFormatMappingExportField As New CustomFileFormatMappingExportField(mSysArgs, mDbTransaction)
		Dim listCustomFileFormatMappingExportFieldById As List(Of CustomFileFormatMappingExportField) = datCustomFileFormatMappingExportField.ListAsCustomFileFormatMappingExportFieldsByCustomFileFormatExportSourceId(CInt(value), originalDeletedDate)
		For Each itm As CustomFileFormatMappingExportField In listCustomFileFormatMappingExportFieldById
			itm.ReActivateRecord(itm.ID)
		Next

	End Sub
#End Region		'	Reactivate Deleted Records

#Region "List Methods"
	''' <summary>
	''' A new FilterArguments applies its default deleted-date parameter, so this overload returns
	''' what that default selects.
	''' </summary>
	Public Function CustomFileFormatExportSources() As IQueryable(Of CustomFileFormatExportSource)
		Return CustomFileFormatExportSources(New FilterArguments)
	End Function

	''' <summary>
	''' Loads rows into a DataTable, wraps each row in a new instance through OpenRecordByDataRow,
	''' and returns them with no ORDER BY, so row order is whatever the database returns.
	''' </summary>
	Private Function CustomFileFormatExportSources(ByVal filterArgs As IFilterArguments) As IQueryable(Of CustomFileFormatExportSource)
		Dim datCustomFileFormatExportSources As New List(Of CustomFileFormatExportSource)

		Dim CustomFileFormatExportSourcesData As DataTable
		Dim CustomFileFormatExportSourcesDatum As CustomFileFormatExportSource

		Dim sSELECT As String = "SELECT  " &
			"CustomFileFormatExportSourceId, CustomFileFormatExportSourceCode, CustomFileFormatExportSourceDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp " &
			"FROM [dbo].[CustomFileFormatExportSource]"
		Dim sOrderBy As String = String.Empty
		Using dbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSELECT, sOrderBy)
			CustomFileFormatExportSourcesData = ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
		End Using   '   DbCommand

		For Each driCustomFileFormatExportSource As DataRow In CustomFileFormatExportSourcesData.Rows
			CustomFileFormatExportSourcesDatum = New CustomFileFormatExportSource(mSysArgs, mDbTransaction)
			CustomFileFormatExportSourcesDatum.OpenRecordByDataRow(driCustomFileFormatExportSource)
			datCustomFileFormatExportSources.Add(CustomFileFormatExportSourcesDatum)
		Next

		' AsQueryable over an array gives an in-memory query; further LINQ operators run on the
		' loaded objects, not in the database.
		Return datCustomFileFormatExportSources.ToArray.AsQueryable
	End Function


	''' <summary>
	''' Returns all CustomFileFormatExportSource records for display in a datatable 
	''' </summary>
	''' <returns>DataTable containing all records</returns>
	''' <remarks>
	''' Must be overriden in inheriting classes e.G. To perform Joins To other tables
	''' </remarks>
	Public Overrides Function ListAsDataTable() As DataTable
		' Uses the default filter, so the result holds the rows the default deleted-date parameter
		' allows.
		Return ListAsDataTable(New FilterArguments)
	End Function

	''' <summary>
	''' Returns specified CustomFileFormatExportSource for display in a datatable 
	''' </summary>
	''' <param name="filterArgs"></param>
	''' <returns>DataTable containing all records</returns>
	''' <remarks>
	''' Must be overriden in inheriting classes e.G. To perform Joins To other tables
	''' </remarks>
	Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
		' Remote clients get the provider's table and skip the SQL below entirely.
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WCF, ISystemArguments.ClientTypeIndex.WebClient
				Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

		End Select

		Dim listSql As String
		Dim listOrderBySql As String
		Dim listGroupBySql As String
		Dim listSearchSql As String

		' VB string comparison treats Nothing as equal to "", so an unset OptionalStringArgument
		' also takes this case; any other value throws NotImplementedException.
		Select Case filterArgs.OptionalStringArgument
			Case ""
				listSql = LIST_SQL
				listOrderBySql = LIST_SQL_ORDER_BY
				listGroupBySql = ""
			Case Else
				Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
		End Select


		'	Warning - Datatable List should only bring back the same result as an object list

		'	Basic SQL without SELECT or ORDER BY clauses
		listSearchSql = CreateWhereFromArrayList(filterArgs)

		Dim datResults As DataTable
		' The base CreateCommand combines the SELECT, the WHERE text built from the filter, GROUP
		' BY and ORDER BY; LIST_SQL therefore carries no WHERE of its own.
		Using dbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, listSql, listSearchSql, listOrderBySql, listGroupBySql)

			datResults = ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)

		End Using   '   DbCommand

		Return datResults

	End Function

	''' <summary>
	''' The aliased column headers are the captions a grid shows; the Id column keeps its raw name
	''' so it can be used as a key.
	''' </summary>
	Private Const LIST_SQL As String = "SELECT CustomFileFormatExportSourceId, " &
								"CustomFileFormatExportSourceCode As [Custom File Format Export Source Code], " &
								"CustomFileFormatExportSourceDescription As [Custom File Format Export Source Description] " &
		"FROM [dbo].[CustomFileFormatExportSource]"
	''' <summary>
	''' Starts with a space because it is appended directly after the WHERE text.
	''' </summary>
	Private Const LIST_SQL_ORDER_BY As String = " ORDER BY CustomFileFormatExportSourceDescription"

	''' <summary>
	''' Populates a DataTable with CustomFileFormatExportSources matching the filterArgs
	''' </summary>
	''' <param name="filterArgs"></param>
	''' <returns>DataTable with CustomFileFormatExportSource Data</returns>
	''' <remarks>Used to populate drop down lists</remarks>
	Public Overrides Function FetchListForComboControl() As DataTable
		' Uses the default filter, so the combo shows the rows the default deleted-date parameter
		' allows.
		Return FetchListForComboControl(New FilterArguments)
	End Function

	''' <summary>
	''' Populates a DataTable with CustomFileFormatExportSources matching the filterArgs
	''' </summary>
	''' <param name="filterArgs"></param>
	''' <returns>DataTable with CustomFileFormatExportSource Data</returns>
	''' <remarks>Used to populate drop down lists</remarks>
	Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
		Dim listSql As String
		Dim listOrderBySql As String
		Dim listGroupBySql As String
		Dim listSearchSql As String

		' Nothing matches "" here as in ListAsDataTable; other values throw.
		Select Case filterArgs.OptionalStringArgument
			Case ""
				listGroupBySql = ""
				listOrderBySql = ""
				listSql = "SELECT " &
				 " [dbo].[CustomFileFormatExportSource].CustomFileFormatExportSourceId As [ID], [dbo].[CustomFileFormatExportSource].CustomFileFormatExportSourceCode AS [Code] " &
				 "FROM [dbo].[CustomFileFormatExportSource]"
				listOrderBySql = " ORDER BY [dbo].[CustomFileFormatExportSource].CustomFileFormatExportSourceCode ASC"
				' This reassignment replaces the code-based SELECT and ORDER BY set just above, so
				' the combo returns ID and Description sorted by description.
				listSql = "SELECT " &
				 " [dbo].[CustomFileFormatExportSource].CustomFileFormatExportSourceId As [ID], [dbo].[CustomFileFormatExportSource].CustomFileFormatExportSourceDescription AS [Description] " &
				 "FROM [dbo].[CustomFileFormatExportSource]"
				listOrderBySql = " ORDER BY [dbo].[CustomFileFormatExportSource].CustomFileFormatExportSourceDescription ASC"
			Case Else
				Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
		End Select

		' The WHERE text comes from the filter's parameters, including the default deleted-date
		' one unless the caller cleared it.
		listSearchSql = CreateWhereFromArrayList(filterArgs)

		' The base overload runs the assembled SQL and returns the table.
		Return FetchListForComboControl(filterArgs, listSql, listSearchSql, listOrderBySql, listGroupBySql)

	End Function

	''' <summary>
	''' Translates the code column through GetMappedFieldNames so the check uses the names present
	''' in the given table, then tests whether the row's code appears only once there.
	''' </summary>
	Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
		Dim uniqueFieldNames() As String = New String() {"CustomFileFormatExportSourceCode"}
		uniqueFieldNames = Me.GetMappedFieldNames(uniqueFieldNames)
		Return IsRecordUniqueInDataTable(datTable, row, uniqueFieldNames)
	End Function

	''' <summary>
	'''  Populates a list with all matching CustomFileFormatExportSource business objects
	''' </summary>
	''' <param name="filterArgs"></param>
	''' <returns>Populated CustomFileFormatExportSource List Object</returns>
	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
		' An empty ORDER BY leaves the row order to the database.
		Dim orderBySql As String = String.Empty
		Return FetchList(filterArgs, orderBySql)
	End Function


	''' <summary>
	'''  Populates a list with all matching CustomFileFormatExportSource business objects
	''' </summary>
	''' <param name="filterArgs"></param>
	''' <returns>Populated CustomFileFormatExportSource List Object</returns>
	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
		' Nothing becomes a new FilterArguments, so the default deleted-date parameter applies.
		If filterArgs Is Nothing Then
			filterArgs = New FilterArguments
		End If

		Dim listSql As String
		Dim listGroupBySql As String
		Dim listSearchSql As String

		Select Case filterArgs.OptionalStringArgument
			Case ""
				' Aliases every column, including the timestamp, to a caption; the text ends with
				' a space so the WHERE text can follow directly.
				listSql = "SELECT [dbo].[CustomFileFormatExportSource].CustomFileFormatExportSourceId AS [ID], [dbo].[CustomFileFormatExportSource].CustomFileFormatExportSourceCode AS [Code], [dbo].[CustomFileFormatExportSource].CustomFileFormatExportSourceDescription AS [Description], [dbo].[CustomFileFormatExportSource].DeletedDate AS [Deleted Date], [dbo].[CustomFileFormatExportSource].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[CustomFileFormatExportSource] "
				listGroupBySql = ""
			Case Else
				Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
		End Select

		listSearchSql = CreateWhereFromArrayList(filterArgs)
		Return FetchList(filterArgs, listSql, listSearchSql, orderBySql, listGroupBySql)
	End Function

#Region " Fetch Data Family Methods"
	''' <summary>
	''' Only remote clients have named datasets, through the provider; a local call always throws
	''' NotImplementedException naming the fetch and the type.
	''' </summary>
	Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WCF, ISystemArguments.ClientTypeIndex.WebClient
				Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
		End Select

		Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name)
	End Function

	''' <summary>
	''' Remote clients forward to the provider; locally no operation exists, so errMsg is filled and
	''' False returned.
	''' </summary>
	Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errMsg As String) As Boolean
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WCF, ISystemArguments.ClientTypeIndex.WebClient
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errMsg)
		End Select

		errMsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType.Name
		Return False
	End Function

	''' <summary>
	''' Same dispatch as the string overload, for dataset payloads.
	''' </summary>
	Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WCF, ISystemArguments.ClientTypeIndex.WebClient
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
		End Select

		errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name
		Return False	'	Do nothing, Dataset is defined only in the derived class
	End Function
#End Region		'	Fetch Data Family Methods

	'	Optional class specific methods
	Public Function ListAsCustomFileFormatExportSources() As List(Of CustomFileFormatExportSource)
		' Passes Nothing as the filter, unlike CustomFileFormatExportSources(), which passes a new
		' FilterArguments with its default deleted-date parameter.
		Return ListAsCustomFileFormatExportSources(Nothing)
	End Function

	''' <summary>
	''' Same row-to-object loop as the queryable list, but returns the List itself.
	''' </summary>
	Private Function ListAsCustomFileFormatExportSources(ByVal filterArgs As IFilterArguments) As List(Of CustomFileFormatExportSource)
		Dim datCustomFileFormatExportSources As New List(Of CustomFileFormatExportSource)

		Dim exportSource As CustomFileFormatExportSource
		Dim dtbl As DataTable

		Dim sSELECT As String = "SELECT  " &
"CustomFileFormatExportSourceId, CustomFileFormatExportSourceCode, CustomFileFormatExportSourceDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp" &
" FROM [dbo].[CustomFileFormatExportSource]"
		Dim sOrderBy As String = String.Empty
		Using dbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSELECT, sOrderBy)
			dtbl = ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
		End Using   '   DbCommand

		For Each driCustomFileFormatExportSource As DataRow In dtbl.Rows
			exportSource = New CustomFileFormatExportSource(msysArgs, mDbTransaction)
			exportSource.OpenRecordByDataRow(driCustomFileFormatExportSource)
			datCustomFileFormatExportSources.Add(exportSource)
		Next

		Return datCustomFileFormatExportSources
	End Function

	''' <summary>
	''' The base FetchListWithProperties result is cast to DataTable, and each row becomes a new
	''' instance through OpenRecordByDataRow, holding only the columns that result contains.
	''' </summary>
	Public Function ListAsCustomFileFormatExportSourcesWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of CustomFileFormatExportSource)
		Dim listCustomFileFormatExportSources As New List(Of CustomFileFormatExportSource)
		Dim dt As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)

		For Each dr As DataRow In dt.Rows
			Dim exportSource As New CustomFileFormatExportSource(mSysArgs, mDbTransaction)
			exportSource.OpenRecordByDataRow(dr)
			listCustomFileFormatExportSources.Add(exportSource)
		Next

		Return listCustomFileFormatExportSources
	End Function

	''' <summary>
	''' Sets only a DeletedDate &gt;= value filter on top of the constructor's default parameter;
	''' for example, value 01/03 selects rows whose DeletedDate is that date or later.
	''' </summary>
	Public Function CustomFileFormatExportSourcesByDeletedDate(ByVal value As Date) As IQueryable(Of CustomFileFormatExportSource)
		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = value
		End With
		Return CustomFileFormatExportSources(filterArgs)
	End Function

	Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = value
		End With
		Return ListAsDataTable(filterArgs)
	End Function

	Public Function ListAsCustomFileFormatExportSourcesByDeletedDate(ByVal value As Date) As List(Of CustomFileFormatExportSource)
		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = value
		End With
		Return ListAsCustomFileFormatExportSources(filterArgs)
	End Function

	Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = value
		End With
		Return FetchListForComboControl(filterArgs)
	End Function

	''' <summary>
	''' Counts with the same DeletedDate &gt;= filter that the other ByDeletedDate helpers use.
	''' </summary>
	Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = value
		End With
		Return RecordCount(filterArgs)
	End Function

#End Region		'	List Methods

#Region "Filter Arguments"
	''' <summary>
	''' Class of filter arguments used to filter the records to return
	''' </summary>
	''' <remarks>Used to populate ArrayList in CoreDataObject.  Easy way to reference filters and intellisense for field names</remarks>
	Public Class FilterArguments
		Inherits BaseFilterArguments

		''' <summary>
		''' Each filter property's getter reads back the stored filter value or the given default (0
		''' here); the setter records the column, DbType, value and comparison operator, which
		''' defaults to "=".
		''' </summary>
		Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(CustomFileFormatExportSource.TABLE_NAME, FieldNames.CustomFileFormatExportSourceId, 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(CustomFileFormatExportSource.TABLE_NAME, FieldNames.CustomFileFormatExportSourceId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Code filters match the stored trimmed code exactly with the default "=", or by whatever
		''' operator the caller passes.
		''' </summary>
		Public Property CustomFileFormatExportSourceCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(CustomFileFormatExportSource.TABLE_NAME, FieldNames.CustomFileFormatExportSourceCode, "")
			End Get
			Set(ByVal value As String)
				SetFilter(CustomFileFormatExportSource.TABLE_NAME, FieldNames.CustomFileFormatExportSourceCode, DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Filters on the same column that DISPLAY_FIELDNAME names.
		''' </summary>
		Public Property CustomFileFormatExportSourceDescription(Optional ByVal arithOperator As String = "=") As String
			'	Used only for testing uniqueness of key type fields (used for drop-down lists)
			'	If the Key Field name is code then you can add a CustomFileFormatExportSourceDescription, Name or Title field.
			Get
				Return GetFilterValue(Of String)(CustomFileFormatExportSource.TABLE_NAME, CustomFileFormatExportSource.DISPLAY_FIELDNAME, "")
			End Get
			Set(ByVal value As String)
				SetFilter(CustomFileFormatExportSource.TABLE_NAME, CustomFileFormatExportSource.DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
			End Set
		End Property


		''' <summary>
		''' The unset default is Nothing (the default Date value); callers such as the ByDeletedDate
		''' helpers pass "&gt;=".
		''' </summary>
		Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
			Get
				Return GetFilterValue(Of Date)(CustomFileFormatExportSource.TABLE_NAME, FieldNames.DeletedDate, Nothing)
			End Get
			Set(ByVal value As Date)
				SetFilter(CustomFileFormatExportSource.TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Sets WHERE clause for records active between from and to dates
		''' </summary>
		''' <param name="fromDate">Start date for which Date range searches from</param>
		''' <param name="toDate">End date for which Date range searches to</param>
		''' <remarks>More complex than other simple WHERE clauses</remarks>
		Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
			' The range is stored through the base SetDateRange rather than as a single operator
			' filter.
			SetDateRange(CustomFileFormatExportSource.TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
		End Sub

		Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
			Get
				Return GetFilterValue(Of Date)(CustomFileFormatExportSource.TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
			End Get
			Set(ByVal value As Date)
				SetFilter(CustomFileFormatExportSource.TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Sets WHERE clause for records active between from and to dates
		''' </summary>
		''' <param name="fromDate">Start date for which Date range searches from</param>
		''' <param name="toDate">End date for which Date range searches to</param>
		''' <remarks>More complex than other simple WHERE clauses</remarks>
		Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
			SetDateRange(CustomFileFormatExportSource.TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
		End Sub

		''' <summary>
		''' Used by IsTimeStampCurrent with "=" to compare the in-memory timestamp against the row's
		''' stored one as binary.
		''' </summary>
		Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
			Get
				Return GetFilterValue(Of Byte())(CustomFileFormatExportSource.TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
			End Get
			Set(ByVal value As Byte())
				SetFilter(CustomFileFormatExportSource.TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Every new filter starts with the base default deleted-date parameter, which callers in
		''' this class usually remove with ClearFilterParameters before adding their own conditions.
		''' </summary>
		Public Sub New()
			MyBase.AddDefaultDeletedDateParameter(CustomFileFormatExportSource.TABLE_NAME, FieldNames.DeletedDate)
		End Sub
	End Class	'	Filter Arguements
#End Region		'	Filter Arguments

#Region "Field Names"
	''' <summary>
	'''  Contains a list of the data columns and SQL Select with the same names by which they can be referenced or used to extend
	''' </summary>
	''' <remarks></remarks>
	Public Class FieldNames
		''' <summary>
		''' Id and CustomFileFormatExportSourceId name the same column, so either can be used as the
		''' primary key name.
		''' </summary>
		Public Const Id As String = "CustomFileFormatExportSourceId"

		Public Const CustomFileFormatExportSourceId As String = "CustomFileFormatExportSourceId"

		Public Const CustomFileFormatExportSourceCode As String = "CustomFileFormatExportSourceCode"

		Public Const CustomFileFormatExportSourceDescription As String = "CustomFileFormatExportSourceDescription"

		Public Const DeletedDate As String = "DeletedDate"

		Public Const CreatedDateTime As String = "CreatedDateTime"

		Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

		''' <summary>
		''' The same column list and table as GetOpenRecordSelect and the list SELECTs, in the same
		''' order as ToArray.
		''' </summary>
		Public Const OpenRecordSelect As String = "SELECT  CustomFileFormatExportSourceId, CustomFileFormatExportSourceCode, CustomFileFormatExportSourceDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[CustomFileFormatExportSource]"

		''' <summary>
		''' The order matches the SELECT column order; GetFieldNames and InitDataRow both use this
		''' array.
		''' </summary>
		Public Shared Function ToArray() As String()
			Return New String() {CustomFileFormatExportSourceId, CustomFileFormatExportSourceCode, CustomFileFormatExportSourceDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp}
		End Function
	End Class
#End Region		'	Field Names

#Region "Constructors"
	'''	<summary>
	''' Initializes a new instance of the CustomFileFormatExportSource class.
	''' </summary>
	''' <remarks>
	'''	Do not put any validation code in this method as is designed to allow for
	''' object instances to easily be created.
	''' </remarks>
	Public Sub New()
		' Field setup is left to the base constructors and the NewCommon override below.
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
	''' Calls the base setup first and then sets ClassNameAsWords for messages and UsesDeletedDate,
	''' which marks this type as using DeletedDate for deletion.
	''' </summary>
	Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
		MyBase.NewCommon(sysArgs, transaction)
		Me.ClassNameAsWords = ClassNameToText
		Me.UsesDeletedDate = True
	End Sub

	''' <summary>
	''' Returns the same text as FieldNames.OpenRecordSelect.
	''' </summary>
	Public Overrides Function GetOpenRecordSelect() As String
		Return "SELECT  CustomFileFormatExportSourceId, CustomFileFormatExportSourceCode, CustomFileFormatExportSourceDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[CustomFileFormatExportSource]"
	End Function

	''' <summary>
	''' Converts the row to and from a dictionary; the setter rebuilds the record state from the
	''' incoming Id and DeletedDate.
	''' </summary>
	Public Overrides Property RecordData As Dictionary(Of Object, Object)
		Get
			Return DataRowToRecordData(MyBase.mDataRow)

		End Get
		Set(ByVal value As Dictionary(Of Object, Object))
			' A row is created first when none exists, so the dictionary can be copied into it.
			If MyBase.mDataRow Is Nothing Then MyBase.NewData()
			RecordDataToDataRow(value, MyBase.mDataRow)

			' Fix to Work when oldId is zero
			MyBase.OldId = ID

			' We only get one record be sent to us
			MyBase.mbIsNew = CInt(MyBase.mDataRow("CustomFileFormatExportSourceId")) = 0
			' Example: an incoming Id of 0 marks the record new so SaveRecord inserts, while Id 7
			' sets OldId to 7 and updates; a non-empty DeletedDate marks it deleted.
			MyBase.RecordIsDeleted = Me.DeletedDate <> Constants.EmptyDateValue
		End Set
	End Property

#End Region 'Constructors

#Region "DataTable Initialisation"
	''' <summary>
	''' Defines the columns every row of this class has, with defaults that make a new row an
	''' active, unsaved record: Id 0, empty code and description, and DeletedDate set to
	''' EmptyDateValue.
	''' </summary>
	Protected Overrides Sub mDataTableInit()
		Dim column As DataColumn
		mDataTable = New DataTable

		With mDataTable
			column = New DataColumn("CustomFileFormatExportSourceId", GetType(Integer))
			' Id 0 is the "unsaved" value that AddNew, Clone and RecordData rely on.
			column.DefaultValue = 0
			.Columns.Add(column)
			column = New DataColumn(FieldNames.CustomFileFormatExportSourceCode, GetType(String))
			column.DefaultValue = ""
			.Columns.Add(column)
			column = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
			column.DefaultValue = ""
			.Columns.Add(column)

			column = New DataColumn(FieldNames.DeletedDate, GetType(Date))
			column.DefaultValue = Constants.EmptyDateValue
			.Columns.Add(column)
			' No default is set, so the CreatedDateTime getter returns Nothing until AddNew or a
			' database load fills the column.
			column = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
			.Columns.Add(column)
			' The timestamp starts with no value; an insert fills it from the output parameter,
			' and an update needs a value loaded from the database to pass the concurrency check.
			column = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
			column.DefaultValue = Nothing
			.Columns.Add(column)
		End With
	End Sub
#End Region		'	DataTable Initialisation

End Class
