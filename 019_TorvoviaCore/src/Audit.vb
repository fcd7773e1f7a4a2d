' Maps rows of the [Core].[Audit] table to a business object that reads and writes every column
' through one in-memory DataRow, mDataRow, whose shape and defaults come from mDataTableInit.
' Saves, deletes and list queries run local SQL through the Enterprise Library Database, except
' for web-service and RFID clients, whose calls go to mSysArgs.DalvaVanProvider instead. The
' CreateAudit overloads write the audit trail: they turn a record's columns into tagged text such
' as <Name DataRowVersion=Current>Bob</Name>, store it in ObjectState and save a new row. The
' shared history helpers parse that text back into field lines and a field, original and new
' comparison table, and ListAsDataTableByObjectTypeActionTypeObjectId searches it with LIKE
' patterns in the same tag format. A local save runs in a fixed order: validation, a database
' timestamp check, a change check, then SQL, with ConcurTimeStamp guarding updates.
Imports System.Runtime.Serialization
Imports Microsoft.Practices.EnterpriseLibrary.Data.Sql
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.Common
Imports System.Text
Imports Torvovia.Interfaces
Imports System.Reflection
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Linq

<DataContract()> _
Partial Public Class Audit
	Inherits BaseBusinessClass
	Implements IRadAudit
	''' <summary>
	''' Default AppUserId that AddNew copies into each new row; NewCommon fills it from
	''' sysArgs.AppUserId, and the four-argument constructor then overwrites it with its own value.
	''' </summary>
	Private mnAppUserId As Integer
	''' <summary>
	''' Default DeviceName that AddNew copies into each new row; only the four-argument constructor
	''' sets it, and the DeviceName setter's Trim turns an unset Nothing into an empty string.
	''' </summary>
	Private mszDevice As String
    ''' <summary>
    ''' Cached related records behind the AppUser and AuditAction properties; each one is reopened
    ''' only when its id no longer matches the cached record.
    ''' </summary>
    Private _appUser As AppUser
    Private _auditAction As AuditAction
#Region "Class Constants"
	''' <summary>
	''' Column names of the comparison table built by
	''' ConvertRecordObjectStateToRecordComparisonTable and filled by InsertFieldValueLine.
	''' </summary>
	Private Const COMPARE_TABLE_FIELD_FieldName As String = "FieldName"
	Private Const COMPARE_TABLE_FIELD_OrigValue As String = "OrigValue"
	Private Const COMPARE_TABLE_FIELD_NewValue As String = "NewValue"
	''' <summary>
	''' Base select for the local ListAsDataTable path; its column order matches mDataTableInit and
	''' FieldNames.ToArray, and the ORDER BY below has no direction, so rows come oldest EventDate
	''' first.
	''' </summary>
	Private Const LIST_SQL As String = "SELECT AuditId, ObjectType, AuditActionId, EventDate, ObjectState, AppUserId, DeviceName, ConcurTimeStamp FROM [Core].[Audit]"
	Private Const LIST_SQL_ORDER_BY As String = " ORDER BY EventDate"
	Public Const ClassNameToText As String = "Audit"
	Public Const TABLE_NAME As String = "[Core].[Audit]"
	Public Const DISPLAY_FIELDNAME As String = "DeviceName"
#End Region

	''' <summary>
	''' Returns the nested Audit.FilterArguments, so filters built by shared base code are keyed to
	''' [Core].[Audit] columns.
	''' </summary>
	Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
		Return New FilterArguments
	End Function

	''' <summary>
	''' Maps a property, by its name, to the column used in filter expressions; each supported name
	''' equals its column except ID, which maps to AuditId. Any other property, AuditAction for
	''' example, raises NotSupportedException, so a new column needs a case here before it can be
	''' filtered on.
	''' </summary>
	Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
		Dim sFieldName As String

		Select Case m.Name
			Case "ID"
				sFieldName = "AuditId"
			Case "ObjectType"
				sFieldName = "ObjectType"
			Case "AuditActionId"
				sFieldName = "AuditActionId"
			Case "EventDate"
				sFieldName = "EventDate"
			Case "ObjectState"
				sFieldName = "ObjectState"
			Case "AppUserId"
				sFieldName = "AppUserId"
			Case DISPLAY_FIELDNAME
				sFieldName = DISPLAY_FIELDNAME
			Case "ConcurTimeStamp"
				sFieldName = "ConcurTimeStamp"
			Case Else
				Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
		End Select

		Return sFieldName
	End Function

	Public Overrides ReadOnly Property GenericUIEnabled As Boolean
		Get
			Return True
		End Get
	End Property

#Region "Field Name consts"


#End Region

	''' <summary>
	''' Returns Summary Information (for multi selection list controls)
	''' </summary>
	Public Overrides Function ToString() As String
		' Returns the same text as UniqueDescription, so multi-select lists show the device name.
		Return UniqueDescription
	End Function

	''' <summary>
	''' Yields the DeviceName text, which is empty when the column is DBNull.
	''' </summary>
	Public Overrides ReadOnly Property UniqueDescription() As String
		Get
			Dim oSb As New StringBuilder
			If oSb.Length > 0 Then
				oSb.Append(", ")
			End If
			oSb.Append(DeviceName)
			Return oSb.ToString
		End Get
	End Property

	''' <summary>
	''' Find, value and display members send list controls to DeviceName for the shown text and to
	''' AuditId for the key.
	''' </summary>
	Public Overrides ReadOnly Property FindMember() As String
		Get
			Return DISPLAY_FIELDNAME
		End Get
	End Property

	''' <summary>
	''' AuditId is both the primary key and the value member, so a selection in a list control
	''' carries the record id.
	''' </summary>
	Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
		Get
			Return "AuditId"
		End Get
	End Property
	Public Overrides ReadOnly Property ValueMember() As String
		Get
			Return "AuditId"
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
#Region "Fields"

	''' <summary>
	''' Reports 0 instead of DBNull for a missing AuditId, matching the column default of 0 that
	''' marks a row as not yet inserted; OpenRecord refuses that 0 and RecordData treats it as new.
	''' Setting Nothing or DBNull writes DBNull.
	''' </summary>
	Public Overrides Property ID As Object
		Get
			If IsDBNull(mDataRow("AuditId")) Then
				Return 0
			End If
			Return mDataRow("AuditId")
		End Get
		Set(ByVal Value As Object)
			If Value Is Nothing OrElse IsDBNull(Value) Then
				mDataRow("AuditId") = DBNull.Value
			Else
				mDataRow("AuditId") = Value
			End If
		End Set
	End Property


	''' <summary>
	''' Trimmed on set; ValidateRecord also rejects an empty value, because the column default for a
	''' new row is an empty string rather than DBNull.
	''' </summary>
	<DisplayName("Object Type")> _
	<RadPropertyKey("[Core].[Audit]", "ObjectType")> _
	<StringLength(100)> _
	<Required(ErrorMessage:="Object Type is required")> _
	Public Property ObjectType As String
		Get
			Return CType(mDataRow("ObjectType"), System.String)
		End Get
		Set(ByVal Value As String)
			mDataRow("ObjectType") = Trim(Value)
		End Set
	End Property


	''' <summary>
	''' Nullable wrapper over an Int32 column: DBNull reads as Nothing and Nothing writes DBNull.
	''' CreateAudit stores an IRadAudit.AuditAction value here, so that enum's numeric value is the
	''' key joined to Core.AuditAction in FetchList.
	''' </summary>
	<DisplayName("Action")> _
	<RadPropertyKey("[Core].[Audit]", "AuditActionId")> _
	<Required(ErrorMessage:="Action is required")> _
	<UIHint("DDLAuditActions")> _
	<RadListFilter(True)> _
	Public Property AuditActionId As Nullable(Of Integer)
		Get
			If IsDBNull(mDataRow("AuditActionId")) Then
				Return Nothing
			End If
			Return CType(mDataRow("AuditActionId"), System.Int32)
		End Get
		Set(ByVal Value As Nullable(Of Integer))
			If Value Is Nothing OrElse Not Value.HasValue Then
				mDataRow("AuditActionId") = DBNull.Value
			Else
				mDataRow("AuditActionId") = Value
			End If
		End Set
	End Property


	''' <summary>
	''' Lazily creates one AuditAction bound to the same sysArgs and transaction, then brings it in
	''' line with AuditActionId on every read. Example: with AuditActionId 3 and a cached record
	''' whose ID is 3 nothing is reopened; after AuditActionId changes to 5, the next read calls
	''' OpenRecord(5) on the same instance.
	''' </summary>
	Public ReadOnly Property AuditAction() As AuditAction
		Get
			If _auditAction Is Nothing Then
				_auditAction = New AuditAction(mSysArgs, mDbTransaction)
				_auditAction.AddNew()
			End If
			With _auditAction
				' An empty AuditActionId gives a blank record, like -1.
				If AuditActionId.HasValue AndAlso .ID IsNot Nothing AndAlso CInt(.ID) = AuditActionId.Value Then
					'Ok we have the correct record open already
				ElseIf Not AuditActionId.HasValue OrElse AuditActionId.Value = -1 Then
					.AddNew()
				Else
					' The Nullable argument boxes to its Integer value, since HasValue is known to
					' be true on this branch.
					Dim methodResult As IMethodResult = .OpenRecord(AuditActionId)
					If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
						' Clearing the cache makes the next read build a fresh instance; the With
						' block still holds the failed one, so .ClassNameAsWords in the message
						' below still resolves.
						_auditAction = Nothing
						Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methodResult.ErrorMessage)
					End If
				End If
			End With
			Return _auditAction
		End Get
	End Property

	''' <summary>
	''' CreateAudit stores the full local date and time here, though the display format shows only
	''' day, month and a two-digit year.
	''' </summary>
	<DisplayName("Event Date")> _
	<RadPropertyKey("[Core].[Audit]", "EventDate")> _
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
	<Required(ErrorMessage:="Event Date is required")> _
	<RadListFilter(True)> _
	Public Property EventDate As Date
		Get
			' A new row holds Constants.EmptyDateValue from the column default, which
			' ValidateRecord reports as a missing date.
			Return CDate(mDataRow("EventDate"))
		End Get
		Set(ByVal Value As Date)
			mDataRow("EventDate") = Value
		End Set
	End Property


	''' <summary>
	''' Holds the tagged text written by the CreateAudit overloads; HistoryXmlDataToRecords parses
	''' it back and ListAsDataTableByObjectTypeActionTypeObjectId matches it with LIKE.
	''' </summary>
	<DisplayName("Object State")> _
	<RadPropertyKey("[Core].[Audit]", "ObjectState")> _
	<DataType(DataType.MultilineText)> _
	Public Property ObjectState As String
		Get
			If IsDBNull(mDataRow("ObjectState")) Then
				Return String.Empty
			End If
			Return CType(mDataRow("ObjectState"), System.String)
		End Get
		Set(ByVal Value As String)
			' VB's Trim turns Nothing into an empty string, so this setter can clear the column
			' only to "" and never to DBNull.
			mDataRow("ObjectState") = Trim(Value)
		End Set
	End Property


	''' <summary>
	''' Same Nullable pattern as AuditActionId; AddNew fills it from mnAppUserId, and ValidateRecord
	''' rejects both Nothing and 0.
	''' </summary>
	<DisplayName("App User")> _
	<RadPropertyKey("[Core].[Audit]", "AppUserId")> _
	<Required(ErrorMessage:="App User is required")> _
	<UIHint("DDLAppUsers")> _
	<RadListFilter(True)> _
	Public Property AppUserId As Nullable(Of Integer)
		Get
			If IsDBNull(mDataRow("AppUserId")) Then
				Return Nothing
			End If
			Return CType(mDataRow("AppUserId"), System.Int32)
		End Get
		Set(ByVal Value As Nullable(Of Integer))
			If Value Is Nothing OrElse Not Value.HasValue Then
				mDataRow("AppUserId") = DBNull.Value
			Else
				mDataRow("AppUserId") = Value
			End If
		End Set
	End Property


	Public ReadOnly Property AppUser() As AppUser
		Get
			' This works like AuditAction: the record is cached and reopened when AppUserId
			' changes. An empty id or -1 gives a blank record, and a failed open clears the cache
			' and throws.
			If _appUser Is Nothing Then
				_appUser = New AppUser(mSysArgs, mDbTransaction)
				_appUser.AddNew()
			End If
			With _appUser
				If AppUserId.HasValue AndAlso .ID IsNot Nothing AndAlso CInt(.ID) = AppUserId.Value Then
					'Ok we have the correct record open already
				ElseIf Not AppUserId.HasValue OrElse AppUserId.Value = -1 Then
					.AddNew()
				Else
					Dim methodResult As IMethodResult = .OpenRecord(AppUserId)
					If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
						_appUser = Nothing
						Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methodResult.ErrorMessage)
					End If
				End If
			End With
			Return _appUser
		End Get
	End Property

	''' <summary>
	''' The 126-character limit lives only in the attribute; the setter trims but does not shorten,
	''' and a DBNull column reads as an empty string.
	''' </summary>
	<DisplayName("Device Name")> _
	<RadPropertyKey("[Core].[Audit]", "DeviceName")> _
	<StringLength(126)> _
	Public Property DeviceName As String
		Get
			If IsDBNull(mDataRow(DISPLAY_FIELDNAME)) Then
				Return String.Empty
			End If
			Return CType(mDataRow(DISPLAY_FIELDNAME), System.String)
		End Get
		Set(ByVal Value As String)
			mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
		End Set
	End Property


	''' <summary>
	''' Row version that the database returns after each insert or update. An update sends it back
	''' in its WHERE clause, so a row changed elsewhere since loading matches no rows and the save
	''' reports Concurrency.
	''' </summary>
	<DisplayName("Concur Time Stamp")> _
	<RadPropertyKey("[Core].[Audit]", "ConcurTimeStamp")> _
	<UIHint("HiddenInput")> _
	Public Overrides Property ConcurTimeStamp As Byte()
		Get
			If IsDBNull(mDataRow("ConcurTimeStamp")) Then
				Return Nothing
			End If
			Return CType(mDataRow("ConcurTimeStamp"), System.Byte())
		End Get
		Set(ByVal Value As Byte())
			mDataRow("ConcurTimeStamp") = Value
		End Set
	End Property


#End Region
#Region "Deleted Date"

	''' <summary>
	''' NewCommon sets UsesDeletedDate to False for this class; this property reads Nothing and
	''' discards anything written to it.
	''' </summary>
	Public Property DeletedDate() As Date
		Get
			Return Nothing
		End Get
		Set(ByVal Value As Date)
		End Set
	End Property

#End Region

	''' <summary>
	''' Creates a new record in memory and sets the unique id 
	''' </summary>
	''' <remarks>When overriding always call this function and then set calculated fields to their default values</remarks>
	Public Overrides Sub AddNew()
		' Replaces the row wholesale, so values from a previously open record are dropped;
		' defaults come from mDataTableInit, then AppUserId and DeviceName come from the
		' constructor-supplied fields. mbIsNew makes the next SaveRecord insert, and OldId 0 goes
		' with it.
		mbIsNew = True
		OldId = 0
		Me.RecordIsDeleted = False 'By adding this new record we assume that is exists even if we deleted it as the same record before
		mDataRow = CreateDataRow()
		Me.AppUserId = mnAppUserId
		Me.DeviceName = mszDevice
	End Sub

	''' <summary>
	''' Keeps every column of the current row but resets AuditId and OldId to 0 and marks the object
	''' new, so the next SaveRecord inserts a copy and receives a fresh identity and timestamp.
	''' </summary>
	Public Overrides Sub Clone()
		mbIsNew = True
		OldId = 0
		mDataRow("AuditId") = 0
	End Sub

	Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
		Return MyBase.RecordExists(filterArgs)
	End Function

	''' <summary>
	''' DBNull means no record; any other value goes through CInt into an ID filter, so a value that
	''' CInt cannot convert throws InvalidCastException.
	''' </summary>
	Public Overrides Function RecordExists(ByVal value As Object) As Boolean
		If IsDBNull(value) Then
			RecordExists = False
		Else
			Dim filterArgs As New FilterArguments
			With filterArgs
				.ClearFilterParameters()
				.ID = CInt(value)
			End With
			Return RecordExists(filterArgs)
		End If
	End Function

	''' <summary>
	''' initializes the passed object to have the same records structure as this business class.
	''' </summary>
	''' <param name="dataRow">The object to initialize</param>
	''' <remarks></remarks>
	Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
		' A throwaway Audit supplies a row from its own mDataTable, so the passed row can be
		' shaped to this class's columns as listed by FieldNames.ToArray.
		Dim myDataRow As DataRow = New Audit(mSysArgs, mDbTransaction).mDataTable.NewRow
		InitDataRow(dataRow, myDataRow, FieldNames.ToArray)
	End Sub

	''' <summary>
	''' Typed wrapper over the base lookup that fixes the id type to Integer.
	''' </summary>
	Public Overloads Function GetIdByCode(ByVal value As String) As Integer
		Return MyBase.GetIdByCode(Of Integer)(value)
	End Function

	''' <summary>
	''' Same ordered list as FieldNames.ToArray, which mirrors the columns created in
	''' mDataTableInit.
	''' </summary>
	Public Overrides Function GetFieldNames() As String()
		Return FieldNames.ToArray()
	End Function

	''' <summary>
	''' Id 0 is refused without a query, matching the 0 that ID reports for an unsaved row; CInt
	''' also turns Nothing into 0, so Nothing is refused too. Any other value becomes an ID filter.
	''' </summary>
	Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
		If CInt(value) = 0 Then
			Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to open record where Id has not been specified.")
		End If
		Dim filterArgs As New FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.ID = CInt(value)
		End With
		Return OpenRecordByFilterArguments(filterArgs)
	End Function

	Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
		Return MyBase.OpenRecordByFilterArguments(filterArgs)
	End Function


	Public Overrides Function SaveRecord() As IMethodResult
		Return MyBase.SaveRecord()
	End Function

	''' <summary>
	''' Creation or amendment is chosen from mbIsNew before anything else, so the broadcast and the
	''' audit hook both see the state as it was at the start of the save.
	''' </summary>
	Public Overloads Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
		Dim listErrors As List(Of IValidateRecordResult)
		Dim methodResult As IMethodResult = New MethodResult
		Dim eAction As IObjectEvents.zalbeRexAction
		If mbIsNew = True Then
			eAction = IObjectEvents.zalbeRexAction.Created
		Else
			eAction = IObjectEvents.zalbeRexAction.Amended
		End If
		' Web-service and RFID clients hand the whole save to DalvaVanProvider. None of the
		' validation, concurrency or change checks below run in this process for them.
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WebServicesClient, ISystemArguments.ClientTypeIndex.RFIDClient
				Dim myMethodResult As New MethodResult
				' The remote path returns without changing mbIsNew, OldId or the change state of
				' this object's row; a False return from the provider becomes DatabaseError.
				If mSysArgs.DalvaVanProvider.SaveRecordData(Me, myMethodResult.ErrorMessage) Then
					If broadCastEvents Then
						Broadcast(eAction, ID)
					End If
					myMethodResult.Result = IMethodResult.MethodResultStatus.Success
				Else
					myMethodResult.Result = IMethodResult.MethodResultStatus.DatabaseError
				End If
				Return myMethodResult
		End Select
		' Cleared first so a flag left by an earlier concurrency failure does not carry into this
		' save; it is set again only when the SQL below affects no rows.
		ReOpenRequired = False

		' Field rules run first and the timestamp check adds to the same list, so a caller gets
		' every problem from one call; any entry stops the save before SQL runs.
		listErrors = ValidateRecord()

		'Validate the record.
		'NOTE: Particularly suitable for checking unique contraints.
		'nb Optimistic concurrency is best but if it is not feasible pessimistic concurrency should be used.
		'In other words check current value in database against 'original' value only if the !new record.
		'mDataRow(sFieldname,datarowversion.original) must be the same value as the corresponding field in the database.
		ValidateRecordUsingDatabase(listErrors)

		If listErrors.Count > 0 Then
			Return New MethodResult(listErrors)
		End If

		' An unchanged row returns Success before any save command is built.
		If HasChanges = False Then
			Return New MethodResult(IMethodResult.MethodResultStatus.Success)
		End If

		broadCastEvents = False 'clear the broadcast flag. If we are in a transaction then the status at this point does not mean we should/can broadcast a change.

		Try
			' Builds an INSERT or UPDATE according to mbIsNew, each followed by a SELECT that
			' fills the ReturnId and ConcurTimeStamp output parameters.
			Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
			Dim nRows As Integer = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
			' Zero rows means the UPDATE found no row with both this AuditId and this timestamp,
			' so the record changed or vanished after it was loaded; ReOpenRequired tells the
			' caller to reload before trying again.
			If nRows = 0 Then
				ReOpenRequired = True
				Return (New MethodResult(IMethodResult.MethodResultStatus.Concurrency))
			End If
			' The identity comes from SCOPE_IDENTITY() in the insert batch; on an update ReturnId
			' only echoes @WhereId and is not read.
			If mbIsNew = True Then
				mDataRow("AuditId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
			End If
			' The literal is never empty, so the new row version is copied back after every
			' successful write; without it, the next update would send an old timestamp and get
			' the Concurrency result.
			If "ConcurTimeStamp".Length > 0 Then
				mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
			End If

			' Called once the id and timestamp are known but before AcceptChanges.
			SaveRecordAudit(eAction)

			' Makes the saved values the row's original version, so later Original and Current
			' comparisons start from this point.
			mDataRow.AcceptChanges()
			If broadCastEvents = True Then
				Broadcast(eAction, ID)
			End If

			' OldId feeds @WhereId and the timestamp check on the next save; it is assigned only
			' after a successful write.
			OldId = ID
			mbIsNew = False 'The object is no longer new
			methodResult.Result = IMethodResult.MethodResultStatus.Success

		Catch myException As Exception
			' Exceptions are returned inside the result, not thrown; mbIsNew and OldId keep their
			' earlier values, because the Try assigns them only at its end.
			methodResult = New MethodResult("Error Saving Audit", myException)
		End Try
		Return methodResult
	End Function

	''' <summary>
	''' Remote clients hand the whole list to the provider. Locally, each checked value and each
	''' unchecked value is processed in turn, and the first failed save or delete is returned at
	''' once, leaving changes already made in the same call in place.
	''' </summary>
	Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues As Object(), ByVal unCheckedValues As Object(), ByVal optionalArgument As Object) As IMethodResult
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WebServicesClient, ISystemArguments.ClientTypeIndex.RFIDClient
				Dim myMethodResult As New MethodResult
				If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, myMethodResult.ErrorMessage) Then
					myMethodResult.Result = IMethodResult.MethodResultStatus.Success
				Else
					myMethodResult.Result = IMethodResult.MethodResultStatus.DatabaseError
				End If
				Return myMethodResult
			Case Else
				Dim nSourceId As Integer = CInt(parentId)

				Dim filterArgs As New FilterArguments
				With filterArgs
					Dim value As Integer
					For nIndex As Integer = 0 To checkedValues.Length - 1
						value = CInt(checkedValues(nIndex))
						'Ensure record is in database for checked value
						.ClearFilterParameters()
						If RecordExists(filterArgs) = False Then
							AddNew()
							Dim myMethodResult As IMethodResult = SaveRecord(False)
							If myMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then
								Return myMethodResult
							End If
						End If
					Next
					For nIndex As Integer = 0 To unCheckedValues.Length - 1
						value = CInt(unCheckedValues(nIndex))

						'Ensure record is not in database for unchecked values
						.ClearFilterParameters()
						' Unchecked values are matched by AuditId; EnforceDelete is raised first,
						' and the delete runs without broadcasts while ignoring warnings.
						.Id = value
						If RecordExists(filterArgs) = True Then
							EnforceDelete = True
							Dim myMethodResult As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
							If myMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then
								Return myMethodResult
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
	''' The statement type follows mbIsNew, while bIsInsert only sets the timestamp parameter's
	''' direction; SaveRecord passes mbIsNew for both, so they agree.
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

	Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
		Dim oSb As New StringBuilder
		' The column list leaves out AuditId and ConcurTimeStamp, whose values come from the
		' database; the trailing SELECT reads both back through SCOPE_IDENTITY() into the output
		' parameters.
		oSb.Append("INSERT INTO [Core].[Audit](")
		oSb.Append("ObjectType")
		oSb.Append(", AuditActionId")
		oSb.Append(", EventDate")
		oSb.Append(", ObjectState")
		oSb.Append(", AppUserId")
		oSb.Append(", DeviceName")
		oSb.Append(") VALUES(")
		oSb.Append(" @ObjectType")
		oSb.Append(", @AuditActionId")
		oSb.Append(", @EventDate")
		oSb.Append(", @ObjectState")
		oSb.Append(", @AppUserId")
		oSb.Append(", @DeviceName")
		oSb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[Audit] WHERE AuditId= SCOPE_IDENTITY()")
		Return myDb.GetSqlStringCommand(oSb.ToString)
	End Function

	Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
		Dim oSb As New StringBuilder
		oSb.Append("UPDATE [Core].[Audit] SET ")
		' The SET list comes from the base SaveRecordUpdateSQLGet. The WHERE pairs OldId with the
		' timestamp loaded with the record, so an update made elsewhere in the meantime leaves
		' zero rows affected, and the trailing SELECT fetches the new timestamp.
		oSb.Append(SaveRecordUpdateSQLGet())
		oSb.Append(" WHERE AuditId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
		oSb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[Audit] WHERE AuditId=@WhereId")

		Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(oSb.ToString)
		' OldId, not the row's current AuditId, picks the row, so changing ID in memory does not
		' redirect the update.
		myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
		Return myDbCommand
	End Function

	Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
		myDb.AddInParameter(myDbCommand, "ObjectType", DbType.String, ObjectType)
		' A missing id is sent as DBNull while the parameter type stays Int32; the same pattern is
		' used for AppUserId below.
		If AuditActionId Is Nothing OrElse Not AuditActionId.HasValue OrElse IsDBNull(AuditActionId) Then
			myDb.AddInParameter(myDbCommand, "AuditActionId", DbType.Int32, DBNull.Value)
		Else
			myDb.AddInParameter(myDbCommand, "AuditActionId", DbType.Int32, AuditActionId)
		End If
		myDb.AddInParameter(myDbCommand, "EventDate", DbType.DateTime, EventDate)
		' The ObjectState getter returns "" for DBNull, so an unset state reaches the database as
		' an empty string through the else branch.
		If ObjectState Is Nothing OrElse IsDBNull(ObjectState) Then
			myDb.AddInParameter(myDbCommand, "ObjectState", DbType.String, DBNull.Value)
		Else
			myDb.AddInParameter(myDbCommand, "ObjectState", DbType.String, ObjectState)
		End If
		If AppUserId Is Nothing OrElse Not AppUserId.HasValue OrElse IsDBNull(AppUserId) Then
			myDb.AddInParameter(myDbCommand, "AppUserId", DbType.Int32, DBNull.Value)
		Else
			myDb.AddInParameter(myDbCommand, "AppUserId", DbType.Int32, AppUserId)
		End If
		' The DeviceName getter likewise returns "" for DBNull, so an empty string is sent in that
		' case.
		If DeviceName Is Nothing OrElse IsDBNull(DeviceName) Then
			myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, DBNull.Value)
		Else
			myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, DeviceName)
		End If

		' Added directly on the SqlCommand, so the Database must hand out a SqlCommand or the cast
		' throws. On insert the parameter is output only; on update it carries the loaded
		' timestamp in for the WHERE clause and brings the new one out.
		Dim concurParameter As SqlClient.SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
		If bIsInsert Then
			concurParameter.Direction = ParameterDirection.Output
		Else
			concurParameter.Direction = ParameterDirection.InputOutput
			concurParameter.Value = ConcurTimeStamp
		End If
		' Receives the new identity on insert, or the @WhereId value on update.
		myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
	End Sub

	''' <summary>
	''' Before the record is saved to the database each field is validated. 
	''' These field validations are consolidated into a collection of error messages and a method result returned 
	''' with the result status set to failed and the Error Messages populated with the list of error messages from the collection. 
	''' Sometimes after performing these validations we then perform database validations for example unique key constraints
	''' Any error messages collected from these database validations are then added to the orginal error list
	''' separated by a new line feed character.
	''' </summary>
	''' <remarks></remarks>
	Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
		' Rules: ObjectType not empty, AuditActionId and AppUserId present and non-zero, and
		' EventDate not the empty-date default; ObjectState and DeviceName may be empty. Example:
		' a row fresh from AddNew with only ObjectType set fails on the action and the date, and
		' also on the user when the instance's default user id is 0.
		Dim errors As New List(Of IValidateRecordResult)
		If String.IsNullOrEmpty(ObjectType) Then
			errors.Add(New ValidateRecordResult("ObjectType", "Object Type must be specified."))
		End If
		If AuditActionId Is Nothing OrElse Not AuditActionId.HasValue OrElse AuditActionId = 0 Then
			errors.Add(New ValidateRecordResult("AuditActionId", "Action must be specified."))
		End If
		If EventDate = Constants.EmptyDateValue Then
			errors.Add(New ValidateRecordResult("EventDate", "Event Date must be specified."))
		End If
		If AppUserId Is Nothing OrElse Not AppUserId.HasValue OrElse AppUserId = 0 Then
			errors.Add(New ValidateRecordResult("AppUserId", "App User must be specified."))
		End If
		Return errors
	End Function

	''' <summary>
	''' Validate the record.
	''' NOTE: Particularly suitable for checking unique contraints.
	''' nb Optimistic concurrency is best but if it is not feasible pessimistic concurrency should be used.
	''' In other words check current value in database against 'original' value.
	''' mDataRow(sFieldname,datarowversion.original) must be the same value as the corresponding field in the database.
	''' </summary>
	''' <param name="errors"></param>
	''' <remarks></remarks>
	Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
		' Adds a single error keyed to ConcurTimeStamp, so the caller sees a concurrency message
		' here, before the SQL can return the Concurrency status.
		If IsTimeStampCurrent() = False Then
			errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
		End If
	End Sub

	''' <summary>
	''' The filter carries OldId and the in-memory timestamp to the base overload, which makes the
	''' decision.
	''' </summary>
	Public Overrides Function IsTimeStampCurrent() As Boolean
		If "ConcurTimeStamp".Length = 0 Then
			Return True
		End If
		Dim filterArgs As New FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.ID = CInt(OldId)
			.ConcurTimeStamp = ConcurTimeStamp
		End With
		Return IsTimeStampCurrent(filterArgs)
	End Function

	''' <summary>
	''' Deletes record but checks for child records first
	''' </summary>
	''' <param name="value"></param>
	''' <param name="broadCastEvents"></param>
	''' <param name="ignoreWarnings"></param>
	Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
		' Only a boxed Integer 0 is caught here; any other value goes on to the provider, or to
		' OpenRecord, which refuses 0 again after CInt.
		If value.Equals(0) Then
			Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to delete " & ClassNameAsWords & " & record where AuditId has not been specified.")
		End If
		Dim deleteCheck As IMethodResult
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WebServicesClient, ISystemArguments.ClientTypeIndex.RFIDClient
				deleteCheck = New MethodResult()
				' The provider receives EnforceDelete and ignoreWarnings; a False return becomes
				' DatabaseError.
				If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, deleteCheck.ErrorMessage) Then
					If broadCastEvents Then
						Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
					End If
					deleteCheck.Result = IMethodResult.MethodResultStatus.Success
				Else
					deleteCheck.Result = IMethodResult.MethodResultStatus.DatabaseError
				End If
				Return deleteCheck
		End Select

		Try
			' Opening first loads the record into this object and shows that it exists; a failed
			' open is returned before anything is deleted.
			deleteCheck = OpenRecord(value)
			If deleteCheck.Result <> IMethodResult.MethodResultStatus.Success Then
				Return deleteCheck
			End If

			' Checks run with warnings ignored whatever the caller passed; the caller's
			' ignoreWarnings goes only to DeleteChildren.
			deleteCheck = DeleteRecordOK(value, True)
			If deleteCheck.Result <> IMethodResult.MethodResultStatus.Success Then
				Return deleteCheck
			End If

			deleteCheck = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
			If deleteCheck.Result <> IMethodResult.MethodResultStatus.Success Then
				Return deleteCheck
			End If

			Dim filterArgs As New FilterArguments
			With filterArgs
				.ClearFilterParameters()
				.ID = CInt(value)
				' Deletes by AuditId inside mDbTransaction; the affected row count is not read
				' before RecordIsDeleted is set.
				Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
					Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
				End Using
			End With
			RecordIsDeleted = True

			' Runs only after the delete command has completed and RecordIsDeleted is set.
			DeleteRecordAudit()
			If broadCastEvents Then
				Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
			End If
			Return New MethodResult(IMethodResult.MethodResultStatus.Success)

		Catch myException As Exception
			Dim mySqlException As SqlClient.SqlException
			If TypeOf myException Is SqlClient.SqlException Then
				mySqlException = CType(myException, SqlClient.SqlException)
				' SQL Server error 547 is a constraint conflict, such as another table still
				' referencing the row; it gets the shared foreign key message, while other
				' failures are wrapped with the raw exception text.
				If mySqlException.Number = 547 Then
					Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(myException.Message), myException)
				End If
			End If
			Return New MethodResult("Error Deleting 'Audit' Record: " & myException.Message, myException)
		End Try

	End Function

	''' <summary>
	''' Remote clients ask the provider. Locally the fresh result is checked in order: an error
	''' message returns it, ignoreWarnings returns Success, a warning returns it with the warning,
	''' and otherwise Success is set.
	''' </summary>
	Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
		Dim methodResult As New MethodResult(IMethodResult.MethodResultStatus.Failure)
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WebServicesClient, ISystemArguments.ClientTypeIndex.RFIDClient
				If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, methodResult.ErrorMessage, methodResult.WarningMessage, ignoreWarnings) Then
					methodResult.Result = IMethodResult.MethodResultStatus.Success
				Else
					methodResult.Result = IMethodResult.MethodResultStatus.Failure
					'MethodResult.ErrorMessage already initialised
				End If
				Return methodResult
		End Select

		Dim myClassNameAsWords As String = ClassNameAsWords

		If Len(methodResult.ErrorMessage) > 0 Then
			Return methodResult
		End If
		If ignoreWarnings Then
			Return New MethodResult(IMethodResult.MethodResultStatus.Success)
		End If
		If Len(methodResult.WarningMessage) > 0 Then
			Return methodResult
		End If
		methodResult.Result = IMethodResult.MethodResultStatus.Success
		Return methodResult
	End Function

	Public Overrides Function DeleteRecordsByIds(ByVal ids As Object(), ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
		' A fresh Audit built from mSysArgs is handed to the base routine as the worker for the id
		' list.
		Return DeleteRecordsByIds(New Audit(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
	End Function

	''' <summary>
	''' Deletes all records
	''' </summary>
	''' <returns></returns>
	Public Overrides Function DeleteAllRecords() As IMethodResult
		' No filter is set on the arguments, so the delete covers every row; events are not
		' broadcast and warnings are not ignored.
		Dim filterArgs As New FilterArguments
		Return DeleteRecordsByFilterArguments(filterArgs, False, False)
	End Function

	''' <summary>
	''' No child tables are handled for Audit, so the Try returns Success; DeleteRecord still calls
	''' it to keep the shared delete order.
	''' </summary>
	Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
		Try


			Return New MethodResult(IMethodResult.MethodResultStatus.Success)

		Catch myException As Exception
			Return New MethodResult("Error deleting child records for Audit", myException)
		End Try
	End Function

	''' <summary>
	''' Starting point for the DeleteRecordsBy methods below, each of which adds one filter and
	''' deletes every matching row through the base.
	''' </summary>
	Private Function GetDeleteFilterArguments() As FilterArguments
		Dim filterArgs As New FilterArguments
		If EnforceDelete Then
			filterArgs.ClearFilterParameters()
		End If
		Return filterArgs
	End Function

	''' <summary>
	''' Deletes every row whose AuditActionId equals value; the event date and user variants below
	''' work the same way.
	''' </summary>
	Public Function DeleteRecordsByAuditActionId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
		filterArgs.AuditActionId = value
		Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
	End Function

	Public Function DeleteRecordsByEventDate(ByVal value As Date, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
		filterArgs.EventDate = value
		Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
	End Function

	Public Function DeleteRecordsByAppUserId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
		filterArgs.AppUserId = value
		Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
	End Function

#Region "IReActivate Interface"
	Public Overrides Sub ReActivateRecord(ByVal value As Object)
		If "".Length = 0 Then
			Return
		End If

		Dim myAudit As New Audit(mSysArgs, mDbTransaction)
		Dim result As IMethodResult = myAudit.OpenRecord(value)
		If result.Result <> IMethodResult.MethodResultStatus.Success Then
			Throw New InvalidOperationException(result.ErrorMessage)
		End If
		Dim dDate As Date = myAudit.DeletedDate.AddMinutes(-1)
		myAudit.DeletedDate = Constants.EmptyDateValue
		result = myAudit.SaveRecord()
		If result.Result <> IMethodResult.MethodResultStatus.Success Then
			Throw New InvalidOperationException(result.ErrorMessage)
		End If
		ReActivateChildRecords(value, dDate)
		Return
	End Sub

	Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)


	End Sub

#End Region

#Region "Fetch List Functions ([Core].[Audit])"


	Public Function Audits() As IQueryable(Of Audit)
		Return Audits(New FilterArguments)
	End Function

	''' <summary>
	''' Each row becomes its own Audit, opened from the DataRow and sharing mDbTransaction. The list
	''' is turned into an in-memory queryable, so LINQ applied to the result filters already loaded
	''' objects and sends no further SQL.
	''' </summary>
	Private Function Audits(ByVal filterArgs As IFilterArguments) As IQueryable(Of Audit)
		Dim oAudits As New List(Of Audit)
		Dim dtData As DataTable
		Dim myAudit As Audit
		Dim LIST_SQL As String = "SELECT  AuditId, ObjectType, AuditActionId, EventDate, ObjectState, AppUserId, DeviceName, ConcurTimeStamp FROM [Core].[Audit]"
		Dim LIST_SQL_WHERE As String = String.Empty
		Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, LIST_SQL, LIST_SQL_WHERE)
			dtData = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
		End Using
		For Each myDataRow As DataRow In dtData.Rows
			myAudit = New Audit(mSysArgs, mDbTransaction)
			myAudit.OpenRecordByDataRow(myDataRow)
			oAudits.Add(myAudit)
		Next
		Return oAudits.ToArray().AsQueryable()
	End Function

	Public Overrides Function ListAsDataTable() As DataTable
		Return ListAsDataTable(New FilterArguments)
	End Function

	''' <summary>
	''' Remote clients get the provider's table. Locally only an empty OptionalStringArgument is
	''' supported, anything else throws NotImplementedException, and rows come oldest EventDate
	''' first.
	''' </summary>
	Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WebServicesClient, ISystemArguments.ClientTypeIndex.RFIDClient
				Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
		End Select

		Dim listSql As String
		Dim listSqlOrderBy As String
		Dim listSqlExtra As String
		Dim listSqlWhere As String
		Select Case filterArgs.OptionalStringArgument
			Case ""
				listSql = LIST_SQL
				listSqlOrderBy = LIST_SQL_ORDER_BY
				listSqlExtra = ""
			Case Else
				Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
		End Select
		listSqlWhere = Data.CreateWhereFromArrayList(filterArgs)
		Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, listSql, listSqlWhere, listSqlOrderBy, listSqlExtra)
			Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
		End Using
	End Function

	Public Overrides Function FetchListForComboControl() As DataTable
		Return FetchListForComboControl(New FilterArguments)
	End Function

	''' <summary>
	''' Combo rows expose ID, Object Type and Event Date, ordered by object type and then event
	''' date; only an empty OptionalStringArgument is accepted.
	''' </summary>
	Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
		Dim LIST_CB_SQL As String
		Dim LIST_CB_SQL_ORDER_BY As String
		Dim LIST_CB_SQL_EXTRA As String
		Dim LIST_CB_SQL_WHERE As String
		Select Case filterArgs.OptionalStringArgument
			Case ""
				LIST_CB_SQL_EXTRA = ""
				LIST_CB_SQL_ORDER_BY = ""
				LIST_CB_SQL = "SELECT  [Core].[Audit].AuditId As [ID], [Core].[Audit].ObjectType AS [Object Type], [Core].[Audit].EventDate AS [Event Date] FROM [Core].[Audit]"
				LIST_CB_SQL_ORDER_BY = " ORDER BY [Core].[Audit].ObjectType ASC, [Core].[Audit].EventDate ASC"
			Case Else
				Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
		End Select
		LIST_CB_SQL_WHERE = Data.CreateWhereFromArrayList(filterArgs)
		Return FetchListForComboControl(filterArgs, LIST_CB_SQL, LIST_CB_SQL_WHERE, LIST_CB_SQL_ORDER_BY, LIST_CB_SQL_EXTRA)
	End Function

	Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
		Dim uniqueFieldNames As String() = {}
		uniqueFieldNames = GetMappedFieldNames(uniqueFieldNames)
		Return Data.IsRecordUniqueInDataTable(datTable, row, uniqueFieldNames)
	End Function

	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
		Dim LIST_CB_SQL_ORDER_BY As String = String.Empty
		LIST_CB_SQL_ORDER_BY = " ORDER BY  [Core].[Audit].[ObjectType] ASC"

		' This assignment replaces the one above, so FetchList without an explicit order lists the
		' newest EventDate first.
		LIST_CB_SQL_ORDER_BY = " ORDER BY  [Core].[Audit].EventDate DESC"
		Return FetchList(filterArgs, LIST_CB_SQL_ORDER_BY)
	End Function

	''' <summary>
	''' Nothing becomes an empty filter, so callers may pass Nothing to list everything. The LEFT
	''' OUTER JOINs add the action and user names while keeping audit rows whose action or user id
	''' has no match.
	''' </summary>
	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
		If filterArgs Is Nothing Then
			filterArgs = New FilterArguments
		End If
		Dim LIST_SQL As String
		Dim LIST_SQL_ORDER_BY As String
		Dim LIST_SQL_WHERE As String
		Select Case filterArgs.OptionalStringArgument
			Case ""
				LIST_SQL = "SELECT [Core].[Audit].AuditId AS [Id], [Core].[Audit].ObjectType AS [Object Type], Core.AuditAction.AuditActionId, Core.AuditAction.AuditActionName AS [Action], [Core].[Audit].EventDate AS [Event Date], [Core].[Audit].ObjectState AS [Object State], Core.AppUser.AppUserId, Core.AppUser.AppUserName AS [App User], [Core].[Audit].DeviceName AS [Device Name], [Core].[Audit].ConcurTimeStamp AS [Concur Time Stamp] FROM [Core].[Audit]  LEFT OUTER JOIN Core.AuditAction ON [Core].[Audit].[AuditActionId] = Core.AuditAction.[AuditActionId] LEFT OUTER JOIN Core.AppUser ON [Core].[Audit].[AppUserId] = Core.AppUser.[AppUserId]"
				LIST_SQL_ORDER_BY = ""
			Case Else
				Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
		End Select
		LIST_SQL_WHERE = Data.CreateWhereFromArrayList(filterArgs)
		Return FetchList(filterArgs, LIST_SQL, LIST_SQL_WHERE, orderBySql, LIST_SQL_ORDER_BY)
	End Function

	''' <summary>
	''' Remote clients get the provider's dataset; locally no fetch name is defined, so each name
	''' throws NotImplementedException.
	''' </summary>
	Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WebServicesClient, ISystemArguments.ClientTypeIndex.RFIDClient
				Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
		End Select

		Select Case fetchName
			Case Else
				Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
		End Select
	End Function

	''' <summary>
	''' Remote clients delegate to the provider; locally each method name is unsupported, which is
	''' reported through errmsg with a False return.
	''' </summary>
	Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WebServicesClient, ISystemArguments.ClientTypeIndex.RFIDClient
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
		End Select

		Select Case methodName
			Case Else
				errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
				Return False
		End Select
	End Function

	''' <summary>
	''' Same pattern as the string overload, for a dataset payload.
	''' </summary>
	Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WebServicesClient, ISystemArguments.ClientTypeIndex.RFIDClient
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
		End Select

		Select Case fetchName
			Case Else
				errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
				Return False
		End Select
	End Function

#End Region
#Region "Fetch List Object Array Functions ([Core].[Audit])"


	Public Function ListAsAudits() As List(Of Audit)
		Return ListAsAudits(Nothing)
	End Function

	''' <summary>
	''' Same row-to-object loop as Audits, but returns a List; ListAsAudits() reaches it with
	''' Nothing as the filter.
	''' </summary>
	Private Function ListAsAudits(ByVal filterArgs As IFilterArguments) As List(Of Audit)
		Dim oAudits As New List(Of Audit)
		Dim dtData As DataTable
		Dim myAudit As Audit
		Dim LIST_SQL As String = "SELECT  AuditId, ObjectType, AuditActionId, EventDate, ObjectState, AppUserId, DeviceName, ConcurTimeStamp FROM [Core].[Audit]"
		Dim LIST_SQL_WHERE As String = String.Empty
		Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, LIST_SQL, LIST_SQL_WHERE)
			dtData = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
		End Using
		For Each myDataRow As DataRow In dtData.Rows
			myAudit = New Audit(mSysArgs, mDbTransaction)
			myAudit.OpenRecordByDataRow(myDataRow)
			oAudits.Add(myAudit)
		Next
		Return oAudits
	End Function


	' Added in version 2.3.040
	Public Function ListAsAuditsWithProperties(filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of Audit)
		' Rows come from the base FetchListWithProperties, limited to propertyList, and each row
		' is opened as its own Audit sharing this transaction.
		Dim oAudits As New List(Of Audit)
		Dim dtData As DataTable

		Dim myAudit As Audit

		dtData = CType(FetchListWithProperties(filterArgs, propertyList), DataTable)


		For Each myDataRow As DataRow In dtData.Rows
			myAudit = New Audit(mSysArgs, mDbTransaction)
			myAudit.OpenRecordByDataRow(myDataRow)
			oAudits.Add(myAudit)
		Next

		Return oAudits


	End Function

#End Region
#Region "Filtered Fetch List Functions ([Core].[Audit])"

	''' <summary>
	''' Each wrapper below sets one filter with the default "=" operator and passes it to the
	''' matching queryable, list, table or combo routine.
	''' </summary>
	Public Function AuditsByAuditActionId(ByVal value As Integer) As IQueryable(Of Audit)
		Dim filterArgs As New FilterArguments
		filterArgs.AuditActionId = value
		Return Audits(filterArgs)
	End Function

	Public Function ListAsDataTableByAuditActionId(ByVal value As Integer) As DataTable
		Dim filterArgs As New FilterArguments
		filterArgs.AuditActionId = value
		Return ListAsDataTable(filterArgs)
	End Function

	Public Function ListAsAuditsByAuditActionId(ByVal value As Integer) As List(Of Audit)
		Dim filterArgs As New FilterArguments
		filterArgs.AuditActionId = value
		Return ListAsAudits(filterArgs)
	End Function

	Public Function FetchListForComboControlByAuditActionId(ByVal value As Integer) As DataTable
		Dim filterArgs As New FilterArguments
		filterArgs.AuditActionId = value
		Return FetchListForComboControl(filterArgs)
	End Function

	''' <summary>
	''' With "=", only rows whose stored EventDate equals value match, and CreateAudit stores the
	''' time of day too; FilterArguments.EventDateRangeSet covers a span instead.
	''' </summary>
	Public Function ListAsDataTableByEventDate(ByVal value As Date) As DataTable
		Dim filterArgs As New FilterArguments
		filterArgs.EventDate = value
		Return ListAsDataTable(filterArgs)
	End Function

	Public Function ListAsAuditsByEventDate(ByVal value As Date) As List(Of Audit)
		Dim filterArgs As New FilterArguments
		filterArgs.EventDate = value
		Return ListAsAudits(filterArgs)
	End Function

	Public Function AuditsByAppUserId(ByVal value As Integer) As IQueryable(Of Audit)
		Dim filterArgs As New FilterArguments
		filterArgs.AppUserId = value
		Return Audits(filterArgs)
	End Function

	Public Function ListAsDataTableByAppUserId(ByVal value As Integer) As DataTable
		Dim filterArgs As New FilterArguments
		filterArgs.AppUserId = value
		Return ListAsDataTable(filterArgs)
	End Function

	Public Function ListAsAuditsByAppUserId(ByVal value As Integer) As List(Of Audit)
		Dim filterArgs As New FilterArguments
		filterArgs.AppUserId = value
		Return ListAsAudits(filterArgs)
	End Function

	Public Function FetchListForComboControlByAppUserId(ByVal value As Integer) As DataTable
		Dim filterArgs As New FilterArguments
		filterArgs.AppUserId = value
		Return FetchListForComboControl(filterArgs)
	End Function

#End Region
#Region "Filtered Record Count Functions ([Core].[Audit])"

	''' <summary>
	''' Counts go through the base RecordCount with one filter; RecordCountByAppUserId(7), for
	''' example, counts rows whose AppUserId is 7.
	''' </summary>
	Public Function RecordCountByAuditActionId(ByVal value As Integer) As Integer
		Dim filterArgs As New FilterArguments
		filterArgs.AuditActionId = value
		Return RecordCount(filterArgs)
	End Function

	Public Function RecordCountByEventDate(ByVal value As Date) As Integer
		Dim filterArgs As New FilterArguments
		filterArgs.EventDate = value
		Return RecordCount(filterArgs)
	End Function

	Public Function RecordCountByAppUserId(ByVal value As Integer) As Integer
		Dim filterArgs As New FilterArguments
		filterArgs.AppUserId = value
		Return RecordCount(filterArgs)
	End Function

#End Region

#Region "New()"

	''' <summary>
	''' NewCommon is called directly here, and the two fields are assigned after it because
	''' NewCommon itself sets mnAppUserId from sysArgs. Example: sysArgs.AppUserId 4 and nAppUserId
	''' 9 leave 9 as the default that AddNew writes.
	''' </summary>
	Public Sub New(ByVal sysArgs As ISystemArguments, ByVal MyTransaction As DbTransaction, ByVal nAppUserId As Integer, ByVal szDevice As String)
		Call NewCommon(sysArgs, MyTransaction)
		mnAppUserId = nAppUserId
		mszDevice = szDevice
	End Sub

	Public Sub New()
		MyBase.New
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
	''' Code common to all constructors. This subroutine (not function)
	''' could be extended in a business class to include other default initialisations.
	''' </summary>
	''' <remarks></remarks>
	Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
		' Base setup runs first, then the class's display name, the no-deleted-date mode and the
		' default user id taken from sysArgs.AppUserId.
		MyBase.NewCommon(sysArgs, transaction)
		Me.ClassNameAsWords = ClassNameToText
		UsesDeletedDate = False
		mnAppUserId = CInt(sysArgs.AppUserId)
	End Sub

#End Region

	''' <summary>
	''' Same column list and order as mDataTableInit, so rows opened by the base fit mDataRow.
	''' </summary>
	Public Overrides Function GetOpenRecordSelect() As String
		Return "SELECT  AuditId, ObjectType, AuditActionId, EventDate, ObjectState, AppUserId, DeviceName, ConcurTimeStamp FROM [Core].[Audit]"
	End Function

	''' <summary>
	''' The setter creates the row if needed, copies the dictionary in, then derives OldId and
	''' mbIsNew from the copied AuditId. Example: AuditId 57 gives OldId 57 and an update on the
	''' next save, while AuditId 0 gives an insert. The getter builds a dictionary from the row.
	''' </summary>
	Public Overrides Property RecordData() As Dictionary(Of Object, Object)
		Set(ByVal value As Dictionary(Of Object, Object))
			If mDataRow Is Nothing Then NewData()
			Data.RecordDataToDataRow(value, mDataRow)
			OldId = ID
			mbIsNew = (CInt(mDataRow.Item("AuditId")) = 0)
		End Set
		Get
			Return Data.DataRowToRecordData(mDataRow)
		End Get
	End Property

	Protected Overrides Sub mDataTableInit()

		' Column defaults define a blank record: AuditId 0 marks it unsaved, ObjectType "" and
		' EventDate EmptyDateValue are what ValidateRecord reports as missing, and the other
		' columns start as DBNull, which the getters turn into Nothing or "".
		mDataTable = New DataTable
		With mDataTable
			Dim col As DataColumn

			col = New DataColumn("AuditId", GetType(System.Int32))
			col.DefaultValue = 0
			.Columns.Add(col)

			col = New DataColumn("ObjectType", GetType(System.String))
			col.DefaultValue = ""
			.Columns.Add(col)

			col = New DataColumn("AuditActionId", GetType(System.Int32))
			col.DefaultValue = DBNull.Value
			.Columns.Add(col)

			col = New DataColumn("EventDate", GetType(System.DateTime))
			col.DefaultValue = Constants.EmptyDateValue
			.Columns.Add(col)

			col = New DataColumn("ObjectState", GetType(System.String))
			col.DefaultValue = DBNull.Value
			.Columns.Add(col)

			col = New DataColumn("AppUserId", GetType(System.Int32))
			col.DefaultValue = DBNull.Value
			.Columns.Add(col)

			col = New DataColumn(DISPLAY_FIELDNAME, GetType(System.String))
			col.DefaultValue = DBNull.Value
			.Columns.Add(col)

			col = New DataColumn("ConcurTimeStamp", GetType(System.Byte()))
			col.DefaultValue = DBNull.Value
			.Columns.Add(col)

		End With
	End Sub

	''' <summary>
	''' Writes one audit row through a new Audit bound to the caller's transaction, so the row is
	''' written inside that transaction. The user id comes from mSysArgs, DeviceName is replaced
	''' after AddNew by the machine name, and EventDate is local Now(). A failed save throws an
	''' ApplicationException carrying the result's message.
	''' </summary>
	Public Sub CreateAudit(ByVal MyDbTransaction As DbTransaction, ByVal objectType As String, ByVal eAuditAction As IRadAudit.AuditAction, ByVal message As String) Implements IRadAudit.CreateAudit
		Dim auditObject As New Audit(mSysArgs, MyDbTransaction, CInt(mSysArgs.AppUserId), mszDevice)
		auditObject.AddNew()
		auditObject.ObjectType = objectType
		' The enum's numeric value is stored as AuditActionId.
		auditObject.AuditActionId = eAuditAction
		auditObject.EventDate = Now()
		auditObject.ObjectState = message
		auditObject.DeviceName = System.Environment.MachineName
		Dim methodResult As IMethodResult = auditObject.SaveRecord()
		If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
			Throw New ApplicationException("Error Saving Audit for object type " & objectType & " : " & methodResult.ErrorMessage)
		End If
	End Sub

	''' <summary>
	''' Builds the state text from the arguments' row: an opening tag named after the object type,
	''' one line per column written by BeforeAuditColumnWriteArguments after the business object's
	''' BeforeAuditColumnWrite hook has seen it, then the closing tag. The text is saved through the
	''' message overload in e.DbTrans.
	''' </summary>
	Public Sub CreateAudit(ByVal e As Torvovia.Interfaces.CreateAuditArguments) Implements IRadAudit.CreateAudit
		Dim lines As New StringBuilder
		lines.AppendLine(String.Format("<{0}>", e.ObjectType))
		For Each c As DataColumn In e.Row.Table.Columns
			Dim auditColumnArguments As New BeforeAuditColumnWriteArguments(e.Action, e.Row, c)
			e.AuditableBusinessObject.BeforeAuditColumnWrite(auditColumnArguments)
			auditColumnArguments.AppendLine(lines)
		Next
		lines.AppendLine(String.Format("</{0}>", e.ObjectType))
		CreateAudit(e.DbTrans, e.ObjectType, e.Action, lines.ToString)
	End Sub

	<Obsolete("Use Sub CreateAudit(e As CreateAuditArguments) instead.")>
	Public Sub CreateAudit(ByVal MyDbTransaction As DbTransaction, ByVal objectType As String, ByVal eAuditAction As IRadAudit.AuditAction, ByVal datTable As DataTable) Implements IRadAudit.CreateAudit
		' Only the first row of datTable is written. Create emits Current values, Delete emits
		' Original values, and Update emits an Original line then a Current line per column, for
		' example <Name DataRowVersion=Original>Bob</Name> then <Name
		' DataRowVersion=Current>Rob</Name>. Update and Delete need a row with an original
		' version, or the DataRow access throws.
		Dim _XMLData As New StringBuilder
		_XMLData.AppendLine(String.Format("<{0}>", objectType))

		For Each c As DataColumn In datTable.Columns
			Select Case eAuditAction
				Case IRadAudit.AuditAction.Create
					_XMLData.AppendLine(String.Format("<{0} DataRowVersion=Current>{1}</{0}>", c.ColumnName, datTable.Rows(0).Item(c.Ordinal, DataRowVersion.Current)))
				Case IRadAudit.AuditAction.Update
					_XMLData.AppendLine(String.Format("<{0} DataRowVersion=Original>{1}</{0}>", c.ColumnName, datTable.Rows(0).Item(c.Ordinal, DataRowVersion.Original)))
					_XMLData.AppendLine(String.Format("<{0} DataRowVersion=Current>{1}</{0}>", c.ColumnName, datTable.Rows(0).Item(c.Ordinal, DataRowVersion.Current)))
				Case IRadAudit.AuditAction.Delete
					_XMLData.AppendLine(String.Format("<{0} DataRowVersion=Original>{1}</{0}>", c.ColumnName, datTable.Rows(0).Item(c.Ordinal, DataRowVersion.Original)))
			End Select
		Next
		_XMLData.AppendLine(String.Format("</{0}>", objectType))
		CreateAudit(MyDbTransaction, objectType, eAuditAction, _XMLData.ToString)
	End Sub

	''' <summary>
	''' The event action is converted to IRadAudit.AuditAction through its integer value, so the
	''' filter means the same action only where the two enums share numbers.
	''' </summary>
	Public Function ListAsAuditsByObjectTypeActionTypeObjectId(ByVal objectType As String, ByVal eAction As IObjectEvents.zalbeRexAction, ByVal keyFieldName As String, ByVal keyValue As Object) As List(Of Audit)
		Return ListAsAuditsByObjectTypeActionTypeObjectId(objectType, CInt(eAction), keyFieldName, keyValue)
	End Function

	Public Function ListAsAuditsByObjectTypeActionTypeObjectId(ByVal objectType As String, ByVal eAction As IRadAudit.AuditAction, ByVal keyFieldName As String, ByVal keyValue As Object) As List(Of Audit)
		Return ListAsAuditsByObjectTypeActionTypeObjectId(objectType, CInt(eAction), keyFieldName, keyValue)
	End Function

	''' <summary>
	''' Loads the matching rows, newest first, and opens each one as its own Audit sharing this
	''' transaction.
	''' </summary>
	Public Function ListAsAuditsByObjectTypeActionTypeObjectId(ByVal objectType As String, ByVal eAction As Integer, ByVal keyFieldName As String, ByVal keyValue As Object) As List(Of Audit)
		Dim lAudits As New List(Of Audit)
		Dim datTable As DataTable = ListAsDataTableByObjectTypeActionTypeObjectId(objectType, CType(eAction, IRadAudit.AuditAction), keyFieldName, keyValue)
		Dim myAudit As Audit
		For Each myDataRow As DataRow In datTable.Rows
			myAudit = New Audit(mSysArgs, mDbTransaction)
			myAudit.OpenRecordByDataRow(myDataRow)
			lAudits.Add(myAudit)
		Next
		Return lAudits
	End Function

	Public Function GetRecordDataTable() As DataTable
		If mDataTable Is Nothing Then Return Nothing
		' Returns a copy, so callers can change the table without touching this object's row.
		Return mDataTable.Copy
	End Function

	''' <summary>
	''' Filters by object type and action, then, when keyValue is given, also requires ObjectState
	''' to contain the key as a Current or Original tag. Example: keyFieldName "AuditId" with
	''' keyValue 42 gives %&lt;AuditId DataRowVersion=Current&gt;42&lt;/AuditId&gt;% and the
	''' matching Original pattern, so create, update and delete audits of record 42 all match. Both
	''' patterns are bound as parameters.
	''' </summary>
	Public Function ListAsDataTableByObjectTypeActionTypeObjectId(ByVal objectType As String, ByVal eAction As IRadAudit.AuditAction, ByVal keyFieldName As String, ByVal keyValue As Object) As DataTable
		Dim LIST_SQL As String
		Dim LIST_SQL_ORDER_BY As String
		Dim LIST_SQL_WHERE As String

		Dim auditFilterArgs As New FilterArguments
		auditFilterArgs.ObjectType = objectType
		auditFilterArgs.AuditActionId = eAction
		LIST_SQL = "SELECT  AuditId, ObjectType, AuditActionId, EventDate, ObjectState, AppUserId, DeviceName, ConcurTimeStamp FROM [Core].[Audit]"
		LIST_SQL_WHERE = Data.CreateWhereFromArrayList(auditFilterArgs)
		LIST_SQL_ORDER_BY = " ORDER BY [Core].[Audit].EventDate DESC "

		If keyValue IsNot Nothing Then
			LIST_SQL_WHERE &= " AND (ObjectState LIKE @ObjectStateKeyCurrent OR ObjectState LIKE @ObjectStateKeyOriginal)"
		End If

		Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, auditFilterArgs, LIST_SQL, LIST_SQL_WHERE, LIST_SQL_ORDER_BY, Nothing)
			If keyValue IsNot Nothing Then
				Dim currentParameter As DbParameter = myDbCommand.CreateParameter()
				currentParameter.ParameterName = "@ObjectStateKeyCurrent"
				currentParameter.DbType = DbType.String
				currentParameter.Value = "%" & String.Format("<{0} DataRowVersion=Current>{1}</{0}>", keyFieldName, keyValue) & "%"
				myDbCommand.Parameters.Add(currentParameter)
				Dim originalParameter As DbParameter = myDbCommand.CreateParameter()
				originalParameter.ParameterName = "@ObjectStateKeyOriginal"
				originalParameter.DbType = DbType.String
				originalParameter.Value = "%" & String.Format("<{0} DataRowVersion=Original>{1}</{0}>", keyFieldName, keyValue) & "%"
				myDbCommand.Parameters.Add(originalParameter)
			End If
			Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
		End Using

	End Function

	''' <summary>
	''' Returns Nothing for empty text or text not starting with "&lt;", and an empty table when
	''' parsing yields Nothing. Parsed lines merge into one row per field, so an update audit with
	''' Original Bob and Current Rob for Name becomes the single row Name, Bob, Rob; AcceptChanges
	''' leaves the rows Unchanged.
	''' </summary>
	Public Shared Function ConvertRecordObjectStateToRecordComparisonTable(ByVal recordHistoryXml As String) As DataTable
		If String.IsNullOrEmpty(recordHistoryXml) Then Return Nothing
		If recordHistoryXml.StartsWith("<") = False Then
			Return Nothing
		End If
		Dim t As New DataTable("ObjectStateHistory")

		t.Columns.Add(COMPARE_TABLE_FIELD_FieldName)
		t.Columns.Add(COMPARE_TABLE_FIELD_OrigValue)
		t.Columns.Add(COMPARE_TABLE_FIELD_NewValue)

		Dim historyLines As List(Of AuditHistoryDataLine) = Audit.HistoryXmlDataToRecords(recordHistoryXml)
		If historyLines Is Nothing Then
			Return t
		End If


		For Each historyLine As AuditHistoryDataLine In historyLines
			InsertFieldValueLine(historyLine.FieldName, historyLine.IsOriginalRowVersion, historyLine.Value, t)
		Next
		t.AcceptChanges()

		Return t

	End Function

	''' <summary>
	''' Walks text shaped like the CreateAudit output, one tag per line. Trace for "&lt;Foo&gt;",
	''' CRLF, "&lt;Name DataRowVersion=Current&gt;Bob&lt;/Name&gt;", CRLF, "&lt;/Foo&gt;", CRLF,
	''' length 56: objectName is "Foo", endOffset is 50 and scanning starts at 6. The first pass
	''' finds "&lt;" at 7, field Name, value "Bob", and moves startIndex to 46; the next "&lt;"
	''' opens "&lt;/Foo&gt;", which has no space, so the loop exits with one line.
	''' </summary>
	Public Shared Function HistoryXmlDataToRecords(ByVal value As String) As List(Of AuditHistoryDataLine)

		If String.IsNullOrEmpty(value) Then Return Nothing

		Dim closingTagIndex As Integer = value.IndexOf(">"c)
		If closingTagIndex < 0 Then Return Nothing
		Dim objectName As String = value.Substring(1, closingTagIndex - 1)
		' "</Foo>" is the object name plus 3 characters long, so endOffset is where that closing
		' tag would begin if the text had no trailing line break.
		Dim endOffset As Integer = value.Length - (objectName.Length + 3)
		Dim startIndex As Integer = closingTagIndex + Len(vbCrLf)
		Dim openBracketIndex As Integer
		Dim closeBracketIndex As Integer
		Dim sHistoryLine As AuditHistoryDataLine
		Dim lHistoryLines As New List(Of AuditHistoryDataLine)

		Do
			sHistoryLine = New AuditHistoryDataLine

			openBracketIndex = value.IndexOf("<"c, startIndex)
			' The field name ends at the first space after "<", so a tag without a space, such as
			' the closing object tag, ends the scan.
			closeBracketIndex = value.IndexOf(" "c, openBracketIndex)
			If closeBracketIndex < 0 Then Exit Do
			sHistoryLine.FieldName = Trim(value.Substring(openBracketIndex + 1, closeBracketIndex - openBracketIndex - 1))
			Dim closeTag As String = String.Format("</{0}>", sHistoryLine.FieldName)
			' The variable is reused and now holds the position of the field's closing tag; the
			' value lies between the first ">" after the opening "<" and this position.
			closeBracketIndex = value.IndexOf(closeTag, openBracketIndex)
			Dim headLine As String = value.Substring(openBracketIndex, closeBracketIndex - openBracketIndex)
			' The head runs from "<" up to the closing tag; IsHistoryXmlLineOrig looks in it for
			' the Original marker.
			sHistoryLine.IsOriginalRowVersion = IsHistoryXmlLineOrig(headLine)
			openBracketIndex = value.IndexOf(">"c, openBracketIndex) + 1
			sHistoryLine.Value = value.Substring(openBracketIndex, closeBracketIndex - openBracketIndex)
			lHistoryLines.Add(sHistoryLine)
			' Skips past "</Name>", whose length is the field name plus 3.
			startIndex = closeBracketIndex + sHistoryLine.FieldName.Length + 3
		Loop While startIndex + 2 < endOffset

		Return lHistoryLines

	End Function

	Private Shared Function GetObjectNameFromHistoryXmlLine(ByVal value As String) As String
		If String.IsNullOrEmpty(value) Then Return String.Empty
		If value.StartsWith("<") Then
			Return value.Substring(1, value.Length - 2)
		End If
		Return value
	End Function

	''' <summary>
	''' A linear search by field name lets an Original line and a Current line for the same field
	''' share one row; a field seen only once leaves the other value column as DBNull.
	''' </summary>
	Private Shared Sub InsertFieldValueLine(ByVal fieldName As String, ByVal isOrigValue As Boolean, ByVal dataValue As String, ByVal tCompare As DataTable)
		Dim myDataRow As DataRow = Nothing
		For Each r As DataRow In tCompare.Rows
			If CType(r.Item(COMPARE_TABLE_FIELD_FieldName), String) = fieldName Then
				myDataRow = r
				Exit For
			End If
		Next
		If myDataRow Is Nothing Then
			myDataRow = tCompare.NewRow
			myDataRow.Item(COMPARE_TABLE_FIELD_FieldName) = fieldName
			tCompare.Rows.Add(myDataRow)
		End If
		If isOrigValue Then
			myDataRow.Item(COMPARE_TABLE_FIELD_OrigValue) = dataValue
		Else
			myDataRow.Item(COMPARE_TABLE_FIELD_NewValue) = dataValue
		End If
	End Sub

	Private Shared Function GetFieldNameFromHistoryXmlLine(ByVal value As String) As String
		If String.IsNullOrEmpty(value) Then Return Nothing
		If value.StartsWith("<") = False Then
			Return Nothing
		End If
		Dim spacePos As Integer = value.IndexOf(" ")
		If spacePos <= 0 Then
			Return Nothing
		End If
		Return Trim(value.Substring(1, spacePos - 1))
	End Function

	''' <summary>
	''' Empty text counts as Original; otherwise only the "DataRowVersion=Original" marker makes a
	''' line Original, so Current lines and lines without a marker count as new values.
	''' </summary>
	Private Shared Function IsHistoryXmlLineOrig(ByVal value As String) As Boolean
		If String.IsNullOrEmpty(value) Then
			Return True
		End If
		Return value.Contains("DataRowVersion=Original")
	End Function

	Private Shared Function GetXmlLineValue(ByVal value As String, ByVal fieldName As String) As String
		If String.IsNullOrEmpty(value) Then Return String.Empty
		Dim index As Integer = value.IndexOf(">"c)
		If index < 0 Then
			Return Nothing
		End If
		Dim endLine = value.IndexOf(String.Format("</{0}>", fieldName), index)
		If endLine < 0 Then
			Return Nothing
		End If
		index += 1
		If index = endLine Then Return String.Empty
		Return value.Substring(index, endLine - index)
	End Function

	''' <summary>
	''' The four audit hooks are empty for this class, so the saves made by CreateAudit through
	''' SaveRecord do not lead back into CreateAudit.
	''' </summary>
	Protected Overrides Sub DeleteRecordAudit()
	End Sub


	Protected Overrides Sub SaveRecordAudit(ByVal eAction As IObjectEvents.zalbeRexAction)
	End Sub

	Protected Overrides Sub SaveRecordAudit(ByVal eObjectAction As IRadAudit.AuditAction, ByVal message As String)
	End Sub

	Protected Overrides Sub SaveRecordAudit(ByVal eObjectAction As IRadAudit.AuditAction)
	End Sub

#Region "Audit Filter Arguments"

	''' <summary>
	''' Filter set for queries on [Core].[Audit]: each setter records a condition on one column,
	''' with an operator argument that defaults to "=", and each getter reads it back; the text
	''' columns use AnsiString parameters.
	''' </summary>
	Public Class FilterArguments
		Inherits BaseFilterArguments
		Public Sub New()
		End Sub
		''' <summary>
		''' Keyed to the AuditId column, so the .ID and .Id calls on filters across the class, which
		''' VB treats as one name, select by primary key.
		''' </summary>
		Public Overloads Property Id(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(Audit.TABLE_NAME, "AuditId", 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(Audit.TABLE_NAME, "AuditId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Overloads Property ObjectType(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(Audit.TABLE_NAME, "ObjectType", "")
			End Get
			Set(ByVal value As String)
				SetFilter(Audit.TABLE_NAME, "ObjectType", DbType.AnsiString, value, arithOperator)
			End Set
		End Property


		Public Overloads Property AuditActionId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(Audit.TABLE_NAME, "AuditActionId", 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(Audit.TABLE_NAME, "AuditActionId", DbType.Int32, value, arithOperator)
			End Set
		End Property


		Public Overloads Property EventDate(Optional ByVal arithOperator As String = "=") As Date
			Get
				Return GetFilterValue(Of Date)(Audit.TABLE_NAME, "EventDate", Date.MinValue)
			End Get
			Set(ByVal value As Date)
				SetFilter(Audit.TABLE_NAME, "EventDate", DbType.DateTime, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Sets a from and to range on EventDate through the base, for spans the "=" setter cannot
		''' express.
		''' </summary>
		Public Sub EventDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
			SetDateRange(Audit.TABLE_NAME, "EventDate", fromDate, toDate)
		End Sub


		Public Overloads Property ObjectState(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(Audit.TABLE_NAME, "ObjectState", "")
			End Get
			Set(ByVal value As String)
				SetFilter(Audit.TABLE_NAME, "ObjectState", DbType.AnsiString, value, arithOperator)
			End Set
		End Property


		Public Overloads Property AppUserId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(Audit.TABLE_NAME, "AppUserId", 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(Audit.TABLE_NAME, "AppUserId", DbType.Int32, value, arithOperator)
			End Set
		End Property


		Public Overloads Property DeviceName(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(Audit.TABLE_NAME, Audit.DISPLAY_FIELDNAME, "")
			End Get
			Set(ByVal value As String)
				SetFilter(Audit.TABLE_NAME, Audit.DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Overloads Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
			Get
				Return GetFilterValue(Of Byte())(Audit.TABLE_NAME, "ConcurTimeStamp", Nothing)
			End Get
			Set(ByVal value As Byte())
				SetFilter(Audit.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Takes and discards values, matching the class's DeletedDate while UsesDeletedDate is
		''' off.
		''' </summary>
		Public Overloads Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
			Get
				Return Nothing
			End Get
			Set(ByVal value As Date)
			End Set
		End Property

	End Class

#End Region

#Region "Audit FieldNames"

	Partial Public Class FieldNames
		Public Const AppUserId As String = "AppUserId"
		Public Const AuditActionId As String = "AuditActionId"
		Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
		Public Const EventDate As String = "EventDate"
		Public Const ObjectState As String = "ObjectState"
		Public Const ObjectType As String = "ObjectType"
		''' <summary>
		''' The order matches the columns built in mDataTableInit and the select in
		''' GetOpenRecordSelect.
		''' </summary>
		Public Shared Function ToArray() As String()
			Return { _
			 "AuditId", _
			 ObjectType, _
			 AuditActionId, _
			 EventDate, _
			 ObjectState, _
			 AppUserId, _
			 "DeviceName", _
			 ConcurTimeStamp _
				}
		End Function

	End Class

#End Region

	''' <summary>
	''' One parsed tag line from ObjectState: the field name, its text value and whether the line
	''' was Original or Current.
	''' </summary>
	Public Class AuditHistoryDataLine
		Public Property FieldName As String
		Public Property IsOriginalRowVersion As Boolean
		''' <summary>
		''' Derived from IsOriginalRowVersion, so setting either one flips the other.
		''' </summary>
		Public Property IsCurrentRowVersion As Boolean
			Get
				Return Not IsOriginalRowVersion
			End Get
			Set(ByVal value As Boolean)
				IsOriginalRowVersion = Not value
			End Set
		End Property
		Public Property Value As String
	End Class

End Class
