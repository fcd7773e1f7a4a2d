' Holds one row of the EdiDeliveryMethod table in mDataRow, whose columns and defaults come from
' mDataTableInit, and exposes each column as a property next to methods that open, list, validate,
' save, delete and reactivate records. Most persistence entry points first test
' mSysArgs.ClientType: Windows clients and the web server hand the work to DalvaVanProvider, while
' other client types build SQL here and run it through the Data helpers inside mDbTransaction. A
' local save runs ValidateRecord, then ValidateRecordUsingDatabase, then an INSERT or a
' timestamp-guarded UPDATE, then the audit and the broadcast. A local delete checks DeleteRecordOK
' and DeleteChildren before sending the delete command, and ReActivateRecord clears DeletedDate
' through a separate instance. The nested FieldNames class lists the column names, and
' FilterArguments turns typed property assignments into filter parameters keyed by table and
' column.
#Region " Imports "

Imports System.Text
Imports Torvovia.Interfaces
Imports System.Reflection
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Data.SqlClient
Imports MethodResultStatus = Torvovia.Interfaces.IMethodResult.MethodResultStatus

#End Region

''' <summary>
''' Business record for one EDI delivery method. Windows clients and the web server save, delete and
''' list through DalvaVanProvider; other client types use SQL Server directly, with timestamp
''' concurrency and a DeletedDate for deletion and reactivation.
''' </summary>
<DataContract()>
Public Class EdiDeliveryMethod
	Inherits BaseBusinessClass

	''' <summary>
	''' Column name for the EDI user name. DisplayMember, the EdiUserName property, its data table
	''' column, its insert parameter and its filter property all use this constant, so changing it
	''' moves all of them at once.
	''' </summary>
	Public Const DISPLAY_FIELDNAME As String = "EdiUserName"

#Region " Class Constants "

	''' <summary>
	''' Assigned to ClassNameAsWords in NewCommon, which in turn appears in messages such as
	''' DeleteRecord's invalid-argument text.
	''' </summary>
	Public Const ClassNameToText As String = "Edi Delivery Method"
	''' <summary>
	''' Used both as the SQL table name and as the table key that FilterArguments passes to
	''' SetFilter and GetFilterValue, so filters and queries name the same table.
	''' </summary>
	Public Const TABLE_NAME As String = "[dbo].[EdiDeliveryMethod]"

	''' <summary>
	''' Added as a ConcurTimeStamp error by ValidateRecordUsingDatabase whenever IsTimeStampCurrent
	''' returns False.
	''' </summary>
	Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
	''' <summary>
	''' Aliases carry spaces because they become the column headers of ListAsDataTable's result; the
	''' ORDER BY is kept in its own constant so the where text can be passed separately to
	''' Data.CreateCommand.
	''' </summary>
	Private Const LIST_SQL As String = "SELECT EdiDeliveryMethodId, EdiDeliveryMethodCode As [Edi Delivery Method Code], EdiUserName As [Edi User Name] FROM [dbo].[EdiDeliveryMethod]"
	''' <summary>
	''' Starts with a space so it can follow other SQL text directly when the command is put
	''' together.
	''' </summary>
	Private Const LIST_SQL_ORDER_BY As String = " ORDER BY EdiUserName"

#End Region

#Region "Private variables"
	''' <summary>
	''' Cache for the EdiDeliveryMethodType property: created on first read and reopened only when
	''' EdiDeliveryMethodTypeId no longer matches its ID.
	''' </summary>
	Private _ediDeliveryMethodType As EdiDeliveryMethodType

	Public SkipDbUniquesness As Boolean

#End Region


#Region "Public (Sub) Functions"

	''' <summary>
	''' Gives base-class code this class's FilterArguments, so every filter it builds starts with
	''' the default DeletedDate parameter added by that constructor.
	''' </summary>
	Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
		Return New FilterArguments()
	End Function
#End Region

#Region "Public Functions"

	''' <summary>
	''' Maps a property to its column for filter expressions. Every case returns the same name
	''' except UseTls, which maps to "UseTLS"; a property outside the list, such as
	''' EdiDeliveryMethodType, throws NotSupportedException.
	''' </summary>
	Public Shared Function GetPropertysFieldName(m As MemberInfo) As String


		Select Case m.Name
			Case "ID"
				Return "EdiDeliveryMethodId"
			Case "EdiDeliveryMethodCode"
				Return "EdiDeliveryMethodCode"
			Case "EdiDeliveryMethodDescription"
				Return "EdiDeliveryMethodDescription"
			Case "EdiUrl"
				Return "EdiUrl"
			Case DISPLAY_FIELDNAME
				Return DISPLAY_FIELDNAME
			Case "EdiPassword"
				Return "EdiPassword"
			Case "ExportFolder"
				Return "ExportFolder"
			Case "EmailAddress"
				Return "EmailAddress"
			Case "DefaultSubject"
				Return "DefaultSubject"
			Case "DefaultBody"
				Return "DefaultBody"
			Case "DeletedDate"
				Return "DeletedDate"
			Case "CreatedDateTime"
				Return "CreatedDateTime"
			Case "ConcurTimeStamp"
				Return "ConcurTimeStamp"
			Case "EdiDeliveryMethodTypeId"
				Return "EdiDeliveryMethodTypeId"
			Case "UseTls"
				Return "UseTLS"
			Case Else
				Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
		End Select

	End Function

	Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
		Get
			Return False
		End Get
	End Property

#End Region

#Region " Interface Members "

	''' <summary>
	''' Returns the same text as UniqueDescription, so a record shows as its code in any control
	''' that calls ToString.
	''' </summary>
	Public Overrides Function ToString() As String

		Return UniqueDescription

	End Function

	''' <summary>
	''' Produces the delivery method code alone, e.g. "FTP1" for a record whose code is "FTP1".
	''' </summary>
	Public Overrides ReadOnly Property UniqueDescription() As String
		Get
			Dim sRes As StringBuilder

			sRes = New StringBuilder

			If sRes.Length > 0 Then
				sRes.Append(", ")
			End If

			sRes.Append(EdiDeliveryMethodCode)

			Return sRes.ToString
		End Get
	End Property

	Public Overrides ReadOnly Property FindMember() As String
		Get
			Return "EdiDeliveryMethodCode"
		End Get
	End Property

	''' <summary>
	''' Both the key and ValueMember use the id column, so list controls bind the id as their value.
	''' </summary>
	Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
		Get
			Return "EdiDeliveryMethodId"
		End Get
	End Property

	Public Overrides ReadOnly Property ValueMember() As String
		Get
			Return "EdiDeliveryMethodId"
		End Get
	End Property

	''' <summary>
	''' Lists bound with this class show the EDI user name column rather than the code.
	''' </summary>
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
	''' A DBNull id reads back as 0, the same value that marks a record as new in RecordData and
	''' Clone. The setter stores DBNull for Nothing as well as for DBNull.
	''' </summary>
	Public Overrides Property ID() As Object
		Get
			If IsDBNull(mDataRow("EdiDeliveryMethodId")) Then
				Return 0
			Else
				Return mDataRow("EdiDeliveryMethodId")
			End If
		End Get
		Set(ByVal Value As Object)
			If Value Is Nothing OrElse IsDBNull(Value) Then
				mDataRow("EdiDeliveryMethodId") = DBNull.Value
			Else
				mDataRow("EdiDeliveryMethodId") = Value
			End If
		End Set
	End Property

	''' <summary>
	''' The setter trims, and VB's Trim returns an empty string for Nothing, so a whitespace-only
	''' code is stored as "". New rows start with the column default "", so the getter's conversion
	''' to String gets a string.
	''' </summary>
	<DisplayName("Code")>
	<RadPropertyKey(TABLE_NAME, "EdiDeliveryMethodCode")>
	<StringLength(20)>
	<[Required](ErrorMessage:="Code is required")>
	Public Property EdiDeliveryMethodCode() As String
		Get
			Return mDataRow("EdiDeliveryMethodCode")
		End Get
		Set(ByVal Value As String)
			mDataRow("EdiDeliveryMethodCode") = Trim(Value)
		End Set
	End Property

	''' <summary>
	''' Same trimming pattern as the code; ValidateRecord rejects an empty description before any
	''' SQL runs.
	''' </summary>
	<DisplayName("Description")>
	<RadPropertyKey(TABLE_NAME, "EdiDeliveryMethodDescription")>
	<StringLength(50)>
	<[Required](ErrorMessage:="Description is required")>
	Public Property EdiDeliveryMethodDescription() As String
		Get
			Return mDataRow("EdiDeliveryMethodDescription")
		End Get
		Set(ByVal Value As String)
			mDataRow("EdiDeliveryMethodDescription") = Trim(Value)
		End Set
	End Property

	''' <summary>
	''' Optional field: no Required attribute and no check in ValidateRecord, so an empty URL saves.
	''' </summary>
	<DisplayName("Edi Url")>
	<RadPropertyKey(TABLE_NAME, "EdiUrl")>
	<StringLength(50)>
	Public Property EdiUrl() As String
		Get
			Return mDataRow("EdiUrl")
		End Get
		Set(ByVal Value As String)
			mDataRow("EdiUrl") = Trim(Value)
		End Set
	End Property

	''' <summary>
	''' Reads and writes the column named by DISPLAY_FIELDNAME, the same column DisplayMember points
	''' to.
	''' </summary>
	<DisplayName("Edi User Name")>
	<RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)>
	<StringLength(20)>
	Public Property EdiUserName() As String
		Get
			Return mDataRow(DISPLAY_FIELDNAME)
		End Get
		Set(ByVal Value As String)
			mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
		End Set
	End Property

	<DisplayName("Edi Password")>
	<RadPropertyKey(TABLE_NAME, "EdiPassword")>
	<StringLength(20)>
	Public Property EdiPassword() As String
		Get
			Return mDataRow("EdiPassword")
		End Get
		Set(ByVal Value As String)
			mDataRow("EdiPassword") = Trim(Value)
		End Set
	End Property

	<DisplayName("Export Folder")>
	<RadPropertyKey(TABLE_NAME, "ExportFolder")>
	<StringLength(50)>
	Public Property ExportFolder() As String
		Get
			Return mDataRow("ExportFolder")
		End Get
		Set(ByVal Value As String)
			mDataRow("ExportFolder") = Trim(Value)
		End Set
	End Property

	''' <summary>
	''' The DataType attribute only describes the field for the UI; ValidateRecord does no format
	''' check on the address.
	''' </summary>
	<DisplayName("Email Address")>
	<RadPropertyKey(TABLE_NAME, "EmailAddress")>
	<DataTypeAttribute(DataType.EmailAddress)>
	<StringLength(50)>
	Public Property EmailAddress() As String
		Get
			Return mDataRow("EmailAddress")
		End Get
		Set(ByVal Value As String)
			mDataRow("EmailAddress") = Trim(Value)
		End Set
	End Property

	<DisplayName("Default Subject")>
	<RadPropertyKey(TABLE_NAME, "DefaultSubject")>
	<StringLength(50)>
	Public Property DefaultSubject() As String
		Get
			Return mDataRow("DefaultSubject")
		End Get
		Set(ByVal Value As String)
			mDataRow("DefaultSubject") = Trim(Value)
		End Set
	End Property

	''' <summary>
	''' No StringLength attribute here, unlike the other text fields, and the multiline hint is for
	''' display only.
	''' </summary>
	<DisplayName("Default Body")>
	<RadPropertyKey(TABLE_NAME, "DefaultBody")>
	<DataTypeAttribute(DataType.MultilineText)>
	Public Property DefaultBody() As String
		Get
			Return mDataRow("DefaultBody")
		End Get
		Set(ByVal Value As String)
			mDataRow("DefaultBody") = Trim(Value)
		End Set
	End Property

	''' <summary>
	''' Assigning Nothing (Date.MinValue) stores Constants.EmptyDateValue instead, and
	''' RecordIsDeleted becomes True for any value other than EmptyDateValue. For example, setting
	''' today's date marks the record deleted, while setting Nothing or EmptyDateValue clears the
	''' flag.
	''' </summary>
	<DisplayName("Deleted Date")>
	<RadPropertyKey(TABLE_NAME, "DeletedDate")>
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public Property DeletedDate() As Date
		Get
			Return mDataRow("DeletedDate")
		End Get
		Set(ByVal Value As Date)
			If Date.Compare(Value, Nothing) = 0 Then Value = Constants.EmptyDateValue
			RecordIsDeleted = Not Date.Compare(Value, Constants.EmptyDateValue) = 0
			mDataRow("DeletedDate") = Value
		End Set
	End Property

	''' <summary>
	''' AddNew stamps this with Date.Now, but the column is not in the INSERT list, so that value is
	''' not sent on save. A DBNull column reads back as Nothing, i.e. Date.MinValue.
	''' </summary>
	<DisplayName("Created Date Time")>
	<RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public ReadOnly Property CreatedDateTime() As Date
		Get
			If IsDBNull(mDataRow("CreatedDateTime")) Then
				Return Nothing
			Else
				Return mDataRow("CreatedDateTime")
			End If
		End Get
	End Property

	''' <summary>
	''' Sent as an input-output parameter in the UPDATE's WHERE and refreshed from the statement's
	''' trailing SELECT after each successful save. A DBNull column reads back as Nothing.
	''' </summary>
	<DisplayName("Concur Time Stamp")>
	<RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
	<UIHint("HiddenInput")>
	Public Overrides Property ConcurTimeStamp() As Byte()
		Get
			If IsDBNull(mDataRow("ConcurTimeStamp")) Then
				Return Nothing
			Else
				Return mDataRow("ConcurTimeStamp")
			End If
		End Get
		Set(ByVal Value As Byte())
			mDataRow("ConcurTimeStamp") = Value
		End Set
	End Property

	''' <summary>
	''' The column default is 0, which ValidateRecord rejects as "Type must be specified", so a new
	''' record needs a type before it can save.
	''' </summary>
	<DisplayName("Type")>
	<RadPropertyKey(TABLE_NAME, "EdiDeliveryMethodTypeId")>
	<[Required](ErrorMessage:="Type is required")>
	<UIHint("DDLEdiDeliveryMethodTypes")>
	<RadListFilter(True, 0)>
	Public Property EdiDeliveryMethodTypeId() As Integer
		Get
			Return mDataRow("EdiDeliveryMethodTypeId")
		End Get
		Set(ByVal Value As Integer)
			mDataRow("EdiDeliveryMethodTypeId") = Value
		End Set
	End Property

	''' <summary>
	''' On first read, creates a type object on the same system arguments and transaction and calls
	''' AddNew on it. After that, a type id of -1 gives a blank new type, and any other mismatch
	''' opens the record by id. For example, with type id 3 the first read opens record 3, and later
	''' reads reuse it until the id changes. If opening fails, the cache is cleared and an
	''' ApplicationException carries the open error.
	''' </summary>
	Public ReadOnly Property EdiDeliveryMethodType() As EdiDeliveryMethodType
		Get
			If _ediDeliveryMethodType Is Nothing Then
				_ediDeliveryMethodType = New EdiDeliveryMethodType(mSysArgs, mDbTransaction)
				_ediDeliveryMethodType.AddNew()
			End If
			With _ediDeliveryMethodType
				If .ID <> EdiDeliveryMethodTypeId Then
					If EdiDeliveryMethodTypeId = -1 Then
						.AddNew()
					Else
						Dim openResult = .OpenRecord(EdiDeliveryMethodTypeId)
						If openResult.Result <> MethodResultStatus.Success Then
							_ediDeliveryMethodType = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
						End If
					End If
				End If
			End With
			Return _ediDeliveryMethodType
		End Get
	End Property

	''' <summary>
	''' Property and column spellings differ (UseTls vs "UseTLS"); GetPropertysFieldName and
	''' FieldNames.UseTls carry the mapping.
	''' </summary>
	<DisplayName("Use TLS")>
	<RadPropertyKey(TABLE_NAME, "UseTLS")>
	<UIHint("CheckBox")>
	Public Property UseTls() As Boolean
		Get
			Return mDataRow("UseTLS")
		End Get
		Set(ByVal Value As Boolean)
			mDataRow("UseTLS") = Value
		End Set
	End Property


	''' <summary>
	''' Resets to a new record: OldId 0 and mbIsNew make the next save an INSERT. DeletedDate is set
	''' to the empty marker so the record starts out not deleted.
	''' </summary>
	Public Overrides Sub AddNew()

		mbIsNew = True
		OldId = 0

		RecordIsDeleted = False

		mDataRow = CreateDataRow()

		mDataRow("CreatedDateTime") = Date.Now()

		mDataRow("DeletedDate") = Constants.EmptyDateValue

	End Sub

	''' <summary>
	''' Keeps every field value but zeroes the id and marks the record new, so the next SaveRecord
	''' inserts a copy. The old ConcurTimeStamp stays in the row, but an insert sends that parameter
	''' as output only.
	''' </summary>
	Public Overrides Sub Clone()

		mbIsNew = True
		OldId = 0

		mDataRow("EdiDeliveryMethodId") = 0

	End Sub

	Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
		Return MyBase.RecordExists(filterArgs)
	End Function

	''' <summary>
	''' A DBNull value returns False without a query; any other value is looked up as an id through
	''' the filter overload.
	''' </summary>
	Public Overrides Function RecordExists(value As Object) As Boolean

		If IsDBNull(value) Then
			Return False
		End If

		Dim filterArgs As New FilterArguments

		With filterArgs
			.ClearFilterParameters()
			.Id() = value
		End With

		Return RecordExists(filterArgs)

	End Function

	''' <summary>
	''' A blank row from a fresh instance's table supplies the defaults set in mDataTableInit, and
	''' the base overload applies them to dataRow for every name in FieldNames.ToArray.
	''' </summary>
	Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)

		Dim defaultRow As DataRow = New EdiDeliveryMethod(Me.mSysArgs, Me.mDbTransaction).mDataTable.NewRow()

		InitDataRow(dataRow, defaultRow, FieldNames.ToArray)

	End Sub

	Public Function GetIdByCode(ByVal value As String) As Integer

		Return MyBase.GetIdByCode(Of Integer)(value)

	End Function

	Public Overrides Function GetFieldNames() As String()

		Return FieldNames.ToArray()

	End Function

	''' <summary>
	''' An id of 0, the new-record marker, is rejected with InvalidArgument before any query.
	''' Otherwise, e.g. for 5, a filter on Id = 5 is opened through OpenRecordByFilterArguments.
	''' </summary>
	Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

		If value = 0 Then
			Return New MethodResult(MethodResultStatus.InvalidArgument, "Unable to open record where Id has not been specified.")
		End If

		Dim filterArgs As New FilterArguments

		With filterArgs
			.ClearFilterParameters()
			.Id() = value
		End With

		Return OpenRecordByFilterArguments(filterArgs)

	End Function

	Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
		Return MyBase.OpenRecordByFilterArguments(filterArgs)
	End Function

	''' <summary>
	''' Uniqueness of the code is enforced only when saving, by ValidateRecordUsingDatabase; this
	''' method just filters on the code and opens through the filter overload.
	''' </summary>
	Public Function OpenRecordByEdiDeliveryMethodCode(ByVal ediDeliveryMethodCode As String) As IMethodResult

		Dim filterArgs As New FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.EdiDeliveryMethodCode = ediDeliveryMethodCode
		End With

		Return OpenRecordByFilterArguments(filterArgs)

	End Function

	Public Function RecordExistsForEdiDeliveryMethodCode(ByVal ediDeliveryMethodCode As String) As Boolean

		Dim filterArgs As New FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.EdiDeliveryMethodCode = ediDeliveryMethodCode
		End With

		Return RecordExists(filterArgs)

	End Function


	Public Overrides Function SaveRecord() As IMethodResult
		Return MyBase.SaveRecord()
	End Function

	''' <summary>
	''' The action is chosen before the client-type branch, so the provider path and the local path
	''' broadcast the same Added or Updated action.
	''' </summary>
	Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult

		Dim saveResult As IMethodResult = New MethodResult

		Dim eAction As IObjectEvents.zalbeRexAction
		If mbIsNew Then
			eAction = IObjectEvents.zalbeRexAction.Added
		Else
			eAction = IObjectEvents.zalbeRexAction.Updated
		End If

		' For Windows clients and the web server, the whole save goes through DalvaVanProvider,
		' including any event broadcast. The local validation, SQL and audit below run only for
		' other client types. The provider fills ErrorMessage through its ByRef argument.
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WindowsClient, ISystemArguments.ClientTypeIndex.WebServer
				Dim providerResult As New MethodResult

				If mSysArgs.DalvaVanProvider.SaveRecordData(Me, providerResult.ErrorMessage) Then

					If broadCastEvents Then
						' The broadcast happens only after the provider reports success, and it
						' uses the ID as it stands after the provider call.
						Me.Broadcast(eAction, Me.ID)
					End If

					providerResult.Result = MethodResultStatus.Success
					Return providerResult
				End If

				providerResult.Result = MethodResultStatus.UnSuccessful
				Return providerResult

		End Select

		' Cleared on every local save so a flag left by an earlier concurrency failure does not
		' linger; it is set again only when the UPDATE affects no rows.
		ReOpenRequired = False

		'First check for Errors and Warnings
		Dim errors As List(Of IValidateRecordResult) = ValidateRecord()

		'Next check some validation based on a Database calls
		ValidateRecordUsingDatabase(errors)

		' All validation errors are returned together, and no SQL runs while any remain.
		If errors.Count > 0 Then
			Return New MethodResult(errors)
		End If

		'Check if data has changed.
		If Not HasChanges() Then
			' With nothing changed, no SQL, audit or broadcast happens, and mbIsNew and OldId stay
			' as they were.
			Return New MethodResult(MethodResultStatus.Success)
		End If

		Try

			'First save the record
			Dim command As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

			' An UPDATE touches no rows when the id is missing or ConcurTimeStamp no longer
			' matches, because both are in its WHERE clause.
			Dim iRowsAffected As Integer = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, command)

			If iRowsAffected = 0 Then
				'row was deleted - allow user to save again
				ReOpenRequired = True
				' ConcurTimeStamp in the row is left untouched here, so the record keeps the stamp
				' it was read with.
				Return New MethodResult(MethodResultStatus.ConcurrencyError)
			End If

			' For an insert, ReturnId holds SCOPE_IDENTITY from the INSERT batch; for an update,
			' the batch sets it to @WhereId.
			If mbIsNew Then
				'Set the primary key value
				mDataRow("EdiDeliveryMethodId") = CInt(mDb.GetParameterValue(command, "ReturnId"))

			End If

			If "ConcurTimeStamp".Length > 0 Then
				' Stores the stamp that the trailing SELECT read back, so the next UPDATE's WHERE
				' compares against the current stored value.
				mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(command, "ConcurTimeStamp")
			End If

			'Save any audit information
			SaveRecordAudit(eAction)

			' DataRow.AcceptChanges sets the row state to Unchanged; it runs after the audit has
			' been written.
			mDataRow.AcceptChanges()

			'Broadcast Events
			If broadCastEvents Then
				Broadcast(eAction, Me.ID)
			End If

			' OldId follows the saved id so the next UPDATE's @WhereId and the timestamp check
			' target this row; e.g. an insert returning 42 sets OldId to 42.
			OldId = Me.ID

			mbIsNew = False

			saveResult.Result = MethodResultStatus.Success


		Catch ex As Exception

			' Changes made to the row before the failure, such as a newly set id, stay in place;
			' only the result reports the error.
			saveResult = New MethodResult("Error Saving Edi Delivery Method", ex)

		End Try

		Return saveResult

	End Function

	''' <summary>
	''' Provider path for Windows clients and the web server; other client types walk the checked
	''' list and then the unchecked list, and return the first failing result, with earlier steps
	''' left done.
	''' </summary>
	Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String,
												parentId As Object, checkedValues As Object(), unCheckedValues As Object(),
												optionalArgument As Object) As IMethodResult

		Select Case mSysArgs.ClientType
			' Windows clients and the web server hand the checked and unchecked lists to
			' DalvaVanProvider.
			Case ISystemArguments.ClientTypeIndex.WindowsClient, ISystemArguments.ClientTypeIndex.WebServer
				Dim providerResult As New MethodResult

				If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, providerResult.ErrorMessage) Then
					providerResult.Result = MethodResultStatus.Success
					Return providerResult
				End If

				providerResult.Result = MethodResultStatus.UnSuccessful
				Return providerResult

		End Select


		' CInt throws for a parent id that cannot be converted to an integer.
		Dim parentTypeId As Integer = CInt(parentId)

		Dim filterArgs = New EdiDeliveryMethod.FilterArguments

		With filterArgs
			Dim value As Integer

			'Process any values which have been checked
			For x As Integer = 0 To checkedValues.Length - 1
				' Each checked entry goes through CInt, so a non-numeric entry throws.
				value = CInt(checkedValues(x))

				.ClearFilterParameters()

				' The filter was just cleared, and when RecordExists finds no match a new blank
				' record is added and saved without broadcasting.
				If Not RecordExists(filterArgs) Then
					AddNew()
					Dim myResult = SaveRecord(False)
					If myResult.Result <> MethodResultStatus.Success Then
						Return myResult
					End If
				End If
			Next

			'Process any values which have been unchecked
			For x As Integer = 0 To unCheckedValues.Length - 1
				value = CInt(unCheckedValues(x))

				.ClearFilterParameters()
				.Id = value

				' Each unchecked id that exists is deleted with EnforceDelete set, warnings
				' ignored and no broadcast.
				If RecordExists(filterArgs) Then
					Me.EnforceDelete = True
					Dim myResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
					If myResult.Result <> MethodResultStatus.Success Then
						Return myResult
					End If
				End If
			Next

		End With

		Return New MethodResult(MethodResultStatus.Success)

	End Function

	Public Overrides ReadOnly Property HasChanges() As Boolean
		Get
			Return MyBase.HasChanges	'Use base class checking
		End Get
	End Property

	''' <summary>
	''' Chooses INSERT or UPDATE from mbIsNew, while bIsInsert sets the timestamp parameter's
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

		Dim sbSql As New StringBuilder

		sbSql.Append("INSERT INTO [dbo].[EdiDeliveryMethod](")
		sbSql.Append("EdiDeliveryMethodCode")
		sbSql.Append(", EdiDeliveryMethodDescription")
		sbSql.Append(", EdiUrl")
		sbSql.Append(", EdiUserName")
		sbSql.Append(", EdiPassword")
		sbSql.Append(", ExportFolder")
		sbSql.Append(", EmailAddress")
		sbSql.Append(", DefaultSubject")
		sbSql.Append(", DefaultBody")
		sbSql.Append(", DeletedDate")
		sbSql.Append(", EdiDeliveryMethodTypeId")
		sbSql.Append(", UseTLS")
		sbSql.Append(") VALUES(")
		sbSql.Append(" @EdiDeliveryMethodCode")
		sbSql.Append(", @EdiDeliveryMethodDescription")
		sbSql.Append(", @EdiUrl")
		sbSql.Append(", @EdiUserName")
		sbSql.Append(", @EdiPassword")
		sbSql.Append(", @ExportFolder")
		sbSql.Append(", @EmailAddress")
		sbSql.Append(", @DefaultSubject")
		sbSql.Append(", @DefaultBody")
		sbSql.Append(", @DeletedDate")
		sbSql.Append(", @EdiDeliveryMethodTypeId")
		sbSql.Append(", @UseTLS")
		sbSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[EdiDeliveryMethod] WHERE EdiDeliveryMethodId= SCOPE_IDENTITY()")


		Return myDb.GetSqlStringCommand(sbSql.ToString)

	End Function

	''' <summary>
	''' The SET list comes from SaveRecordUpdateSQLGet. The WHERE includes the stamp, so a row
	''' changed by someone else since it was read is not updated. The second statement reads the
	''' stored stamp back, but SaveRecord returns a concurrency error before copying it when no row
	''' matched.
	''' </summary>
	Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand

		Dim sbSql As New StringBuilder

		sbSql.Append("UPDATE [dbo].[EdiDeliveryMethod] SET ")

		sbSql.Append(SaveRecordUpdateSQLGet)

		sbSql.Append(" WHERE EdiDeliveryMethodId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")

		sbSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[EdiDeliveryMethod] WHERE EdiDeliveryMethodId=@WhereId")

		Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sbSql.ToString)

		'Add the WhereId parameter
		myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)

		Return myDbCommand

	End Function

	''' <summary>
	''' Parameter names match the @ placeholders in both the INSERT and the UPDATE text. The cast to
	''' SqlCommand throws InvalidCastException for any other command type.
	''' </summary>
	Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)

		'Add the parameters for the SQL
		myDb.AddInParameter(myDbCommand, "EdiDeliveryMethodCode", DbType.String, EdiDeliveryMethodCode)
		myDb.AddInParameter(myDbCommand, "EdiDeliveryMethodDescription", DbType.String, EdiDeliveryMethodDescription)
		myDb.AddInParameter(myDbCommand, "EdiUrl", DbType.String, EdiUrl)
		myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, EdiUserName)
		myDb.AddInParameter(myDbCommand, "EdiPassword", DbType.String, EdiPassword)
		myDb.AddInParameter(myDbCommand, "ExportFolder", DbType.String, ExportFolder)
		myDb.AddInParameter(myDbCommand, "EmailAddress", DbType.String, EmailAddress)
		myDb.AddInParameter(myDbCommand, "DefaultSubject", DbType.String, DefaultSubject)
		myDb.AddInParameter(myDbCommand, "DefaultBody", DbType.String, DefaultBody)
		myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
		myDb.AddInParameter(myDbCommand, "EdiDeliveryMethodTypeId", DbType.Int32, EdiDeliveryMethodTypeId)
		myDb.AddInParameter(myDbCommand, "UseTLS", DbType.Boolean, UseTls)

		Dim concurTimeStampParam = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)

		' On insert there is no stamp yet, so the parameter is output only; on update it carries
		' the current stamp into the WHERE and returns the new one.
		If bIsInsert Then
			concurTimeStampParam.Direction = ParameterDirection.Output
		Else
			concurTimeStampParam.Direction = ParameterDirection.InputOutput
			concurTimeStampParam.Value = ConcurTimeStamp
		End If

		'Add the output parameters
		myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

	End Sub

	''' <summary>
	''' With the trimming setters, a code of "   " is stored as "" and fails the first check here. A
	''' type id of 0 fails the third check.
	''' </summary>
	Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)
		'Will check for errors and warnings.
		'Errors - used when the record is being saved. User cannot save until errors have been resolved.
		'Warnings - Warning will be presented to User. User can either save and ignore warnings, or amend record
		'           so that warning messages are changed to errors or warning message no longer apply.

		Dim myResults As New List(Of IValidateRecordResult)

		'raise an error so that the user cannot update the record.
		If String.IsNullOrEmpty(EdiDeliveryMethodCode) Then
			myResults.Add(New ValidateRecordResult("EdiDeliveryMethodCode", "Code must be specified."))
		End If
		If String.IsNullOrEmpty(EdiDeliveryMethodDescription) Then
			myResults.Add(New ValidateRecordResult("EdiDeliveryMethodDescription", "Description must be specified."))
		End If
		If EdiDeliveryMethodTypeId = 0 Then
			myResults.Add(New ValidateRecordResult("EdiDeliveryMethodTypeId", "Type must be specified."))
		End If


		Return myResults

	End Function

	Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

		Dim filterArgs As New FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.EdiDeliveryMethodCode = EdiDeliveryMethodCode
			' Excludes this record's own id; for a new record ID is 0, so any other row with the
			' same code counts as a duplicate.
			.ID("<>") = ID
		End With
		If RecordCount(filterArgs) > 0 Then
			' raise an error so that the user cannot update the record.
			errors.Add(New ValidateRecordResult("EdiDeliveryMethodCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
		End If

		If Not IsTimeStampCurrent() Then
			errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
		End If
	End Sub

	''' <summary>
	''' Builds a filter on OldId plus the row's current stamp, and the base overload decides whether
	''' that pair still matches the stored row.
	''' </summary>
	Public Overrides Function IsTimeStampCurrent() As Boolean

		If "ConcurTimeStamp".Length = 0 Then
			Return True
		End If

		Dim timeStampFilter As New FilterArguments

		With timeStampFilter
			.ClearFilterParameters()
			.ID = OldId
			.ConcurTimeStamp = ConcurTimeStamp
		End With

		Return Me.IsTimeStampCurrent(timeStampFilter)

	End Function


	Public Overrides Function DeleteRecord(ByVal value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

		' An id of 0 is rejected before any provider call or database work.
		If value.Equals(0) Then
			Return New MethodResult(MethodResultStatus.InvalidArgument, "Unable to delete " & ClassNameAsWords & " & record where EdiDeliveryMethodId has not been specified.")
		End If

		' Windows clients and the web server delegate the delete, including the EnforceDelete
		' flag, to DalvaVanProvider. The steps below run only for other client types.
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WindowsClient, ISystemArguments.ClientTypeIndex.WebServer
				Dim providerResult As New MethodResult

				If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, providerResult.ErrorMessage) Then
					If broadCastEvents Then
						Me.Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
					End If

					providerResult.Result = MethodResultStatus.Success
					Return providerResult
				End If

				providerResult.Result = MethodResultStatus.UnSuccessful
				Return providerResult

		End Select

		Try

			' OpenRecord loads the stored row into this instance, replacing the current field
			' values before the delete goes on.
			Dim result = OpenRecord(value)	'Check record type exists.

			' A record whose DeletedDate is earlier than the server date counts as already deleted
			' and returns success without SQL, unless EnforceDelete is set. For example, a
			' DeletedDate one day before the server date returns here.
			If result.Result = MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And (Not EnforceDelete) Then
				Return New MethodResult(MethodResultStatus.Success)	'Record has already been deleted - return success
			End If

			If result.Result <> MethodResultStatus.Success Then
				Return result
			End If

			' Passes True for ignoreWarnings, so warnings never stop this step whatever the caller
			' passed.
			result = DeleteRecordOK(value, True)
			If result.Result <> MethodResultStatus.Success Then Return result

			result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
			If result.Result <> MethodResultStatus.Success Then Return result

			Dim filterArgs As New FilterArguments
			With filterArgs
				.ClearFilterParameters()
				.Id() = value
			End With

			' Deletes by an id filter through the base delete command; the affected-row count is
			' not checked.
			Using command As DbCommand = CreateDeleteDbCommand(filterArgs)
				ExecuteNonQuery(mSysArgs, mDbTransaction, command)
			End Using

			' The record is marked deleted and audited only after the command has run without an
			' exception.
			RecordIsDeleted = True
			DeleteRecordAudit()

			If broadCastEvents Then
				Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
			End If

			Return New MethodResult(MethodResultStatus.Success)

		Catch ex As Exception
			If (TypeOf ex Is SqlException AndAlso DirectCast(ex, SqlException).Number = 547) Then
				' A SqlException with this Number has its message reworded by
				' CreateForeignKeyConstraintErrorMessage. Other exceptions keep their raw message.
				Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
			Else
				Return New MethodResult("Error Deleting 'Edi Delivery Method' Record: " & ex.Message, ex)
			End If
		End Try

	End Function

	''' <summary>
	''' Provider path: the provider fills the error and warning text through the ByRef arguments,
	''' and a False result becomes InvalidArgument. Local path: an existing error message returns
	''' the InvalidArgument result, ignoreWarnings returns success, a warning returns the
	''' InvalidArgument result with that warning, and otherwise the result becomes success.
	''' </summary>
	Public Overrides Function DeleteRecordOK(ByVal value As Object, ignoreWarnings As Boolean) As IMethodResult

		Dim okResult As New MethodResult(MethodResultStatus.InvalidArgument)

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WindowsClient, ISystemArguments.ClientTypeIndex.WebServer
				If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, okResult.ErrorMessage, okResult.WarningMessage, ignoreWarnings) Then
					okResult.Result = MethodResultStatus.Success
				Else
					okResult.Result = MethodResultStatus.InvalidArgument
				End If
				Return okResult

			Case Else
				Dim sClassName As String = ClassNameAsWords

				'Check for any errors first.
				If Len(okResult.ErrorMessage) > 0 Then
					Return okResult
				End If

				'If IgnoreWarnings is true then return succes now
				If ignoreWarnings Then
					Return New MethodResult(MethodResultStatus.Success)
				End If

				'Now check for warnings.
				If Len(okResult.WarningMessage) > 0 Then
					Return okResult
				Else
					okResult.Result = MethodResultStatus.Success
					Return okResult
				End If
		End Select

	End Function

	''' <summary>
	''' The helper gets a new instance built from mSysArgs only, so that instance is not given this
	''' object's mDbTransaction.
	''' </summary>
	Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult

		Return DeleteRecordsByIds(New EdiDeliveryMethod(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

	End Function

	''' <summary>
	''' The new filter carries only what the FilterArguments constructor adds; events are not
	''' broadcast and warnings are not ignored.
	''' </summary>
	Public Overrides Function DeleteAllRecords() As IMethodResult

		Dim filterArgs As New FilterArguments

		Return DeleteRecordsByFilterArguments(filterArgs, False, False)


	End Function

	''' <summary>
	''' DeleteRecord calls this before its delete command; it always returns success, so it never
	''' blocks a delete.
	''' </summary>
	Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

		'EdiDeliveryMethod has no child records.
		Try

			'Nothing to do here

			Return New MethodResult(MethodResultStatus.Success)
		Catch ex As Exception

			Return New MethodResult("Error deleting child records for Edi Delivery Method", ex)

		End Try

	End Function

	''' <summary>
	''' With EnforceDelete set, the filter is cleared before use; otherwise it keeps what the
	''' FilterArguments constructor set, including the default DeletedDate parameter.
	''' </summary>
	Private Function GetDeleteFilterArguments() As FilterArguments

		Dim filterArgs As New FilterArguments

		If EnforceDelete Then
			filterArgs.ClearFilterParameters()
		End If

		Return filterArgs

	End Function

	''' <summary>
	''' Adds a type-id condition to the filter from GetDeleteFilterArguments and deletes through the
	''' base filter method.
	''' </summary>
	Public Function DeleteRecordsByEdiDeliveryMethodTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

		Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
		With filterArgs
			filterArgs.EdiDeliveryMethodTypeId = value
		End With

		Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

	End Function

	''' <summary>
	''' Works on a separate instance, so this object's row is untouched. A failed open or save
	''' throws InvalidOperationException with that result's message. The save runs the full
	''' validation, including the duplicate-code check. The date passed to the children is one
	''' minute before the deletion time; e.g. a record deleted at 10:30 passes 10:29.
	''' </summary>
	Public Overrides Sub ReActivateRecord(ByVal value As Object)

		If "DeletedDate".Length = 0 Then Exit Sub

		Dim oEdiDeliveryMethod As New EdiDeliveryMethod(mSysArgs, mDbTransaction)

		Dim reactivateResult As IMethodResult = oEdiDeliveryMethod.OpenRecord(value)
		If reactivateResult.Result <> MethodResultStatus.Success Then
			Throw New InvalidOperationException(reactivateResult.ErrorMessage)
		End If

		Dim originalDeletedDate As Date = oEdiDeliveryMethod.DeletedDate.AddMinutes(-1)

		oEdiDeliveryMethod.DeletedDate = Constants.EmptyDateValue

		reactivateResult = oEdiDeliveryMethod.SaveRecord()
		If reactivateResult.Result <> MethodResultStatus.Success Then
			Throw New InvalidOperationException(reactivateResult.ErrorMessage)
		End If

		ReActivateChildRecords(value, originalDeletedDate)

	End Sub

	''' <summary>
	''' Kept empty: this table has no child records to reactivate.
	''' </summary>
	Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

		'No child records to reactivate (if any exist)
		'This procedure cannot be run if Parent table has no DeletedDate field

	End Sub

	''' <summary>
	''' Returns every record the default filter admits, as a queryable over objects already loaded
	''' in memory.
	''' </summary>
	Public Function EdiDeliveryMethods() As System.Linq.IQueryable(Of EdiDeliveryMethod)

		Return EdiDeliveryMethods(New FilterArguments())

	End Function

	''' <summary>
	''' There is no client-type branch, so this always runs SQL locally. The filter goes to
	''' Data.CreateCommand with an empty where string, and each row is opened into a new instance
	''' that shares this object's system arguments and transaction.
	''' </summary>
	Private Function EdiDeliveryMethods(filterArgs As IFilterArguments) As System.Linq.IQueryable(Of EdiDeliveryMethod)

		Dim oEdiDeliveryMethods As List(Of EdiDeliveryMethod) = New List(Of EdiDeliveryMethod)
		Dim datTable As DataTable
		Dim oNewEdiDeliveryMethod As EdiDeliveryMethod
		Dim sWhere As String

		'Note: DO NOT include the ORDER BY if Aggregates e.g. COUNT, SUM etc. are being selected.
		Dim sSelect As String = "SELECT  EdiDeliveryMethodId, EdiDeliveryMethodCode, EdiDeliveryMethodDescription, EdiUrl, EdiUserName, EdiPassword, ExportFolder, EmailAddress, DefaultSubject, DefaultBody, DeletedDate, CreatedDateTime, ConcurTimeStamp, EdiDeliveryMethodTypeId, UseTLS FROM [dbo].[EdiDeliveryMethod]"

		sWhere = String.Empty

		Using command As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSelect, sWhere)
			datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, command)
		End Using

		For Each oRow As DataRow In datTable.Rows
			oNewEdiDeliveryMethod = New EdiDeliveryMethod(mSysArgs, mDbTransaction)
			oNewEdiDeliveryMethod.OpenRecordByDataRow(oRow)
			oEdiDeliveryMethods.Add(oNewEdiDeliveryMethod)
		Next


		' The list is copied to an array first, so later LINQ operators run in memory over this
		' snapshot rather than against the database.
		Return oEdiDeliveryMethods.ToArray().AsQueryable

	End Function

	Public Overrides Function ListAsDataTable() As DataTable

		Return ListAsDataTable(New FilterArguments)

	End Function

	''' <summary>
	''' Windows clients and the web server get the list from the provider. Locally, only an empty
	''' OptionalStringArgument is supported, and any other value throws NotImplementedException.
	''' </summary>
	Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WindowsClient, ISystemArguments.ClientTypeIndex.WebServer
				' Remote client types get the list from DalvaVanProvider using the same filter.
				Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
		End Select

		Dim sSelect As String
		Dim sOrderBy As String
		Dim sGroupBy As String

		Dim sWhere As String

		Select Case filterArgs.OptionalStringArgument
			Case ""
				'Note: DO NOT include the ORDER BY if Aggregates e.g. COUNT, SUM etc. are being selected.
				sSelect = LIST_SQL
				sOrderBy = LIST_SQL_ORDER_BY
				sGroupBy = ""

			Case Else
				Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")
		End Select

		' The where text is built from the filter's parameters and passed to Data.CreateCommand
		' next to the select, ORDER BY and GROUP BY.
		sWhere = CreateWhereFromArrayList(filterArgs)

		Dim datTable As DataTable

		Using command As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSelect, sWhere, sOrderBy, sGroupBy)
			datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, command)
		End Using

		Return datTable

	End Function

	Public Overrides Function FetchListForComboControl() As DataTable

		Return FetchListForComboControl(New FilterArguments)

	End Function

	''' <summary>
	''' There is no client-type branch here; the result has ID and Code columns ordered by code, and
	''' any OptionalStringArgument other than "" throws.
	''' </summary>
	Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable

		Dim sSelect As String
		Dim sSelectGroupBy As String
		Dim sSelectOrderBy As String
		Dim sWhere As String

		Select Case filterArgs.OptionalStringArgument
			Case ""
				sSelectGroupBy = ""
				sSelectOrderBy = ""

				sSelect = "SELECT  [dbo].[EdiDeliveryMethod].EdiDeliveryMethodId As [ID], [dbo].[EdiDeliveryMethod].EdiDeliveryMethodCode AS [Code] FROM [dbo].[EdiDeliveryMethod]"
				sSelectOrderBy = " ORDER BY [dbo].[EdiDeliveryMethod].EdiDeliveryMethodCode ASC"
			Case Else
				Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")
		End Select

		sWhere = CreateWhereFromArrayList(filterArgs)

		Return FetchListForComboControl(filterArgs, sSelect, sWhere, sSelectOrderBy, sSelectGroupBy)

	End Function

	''' <summary>
	''' Tests whether the row's code is unique within datTable, after GetMappedFieldNames has mapped
	''' the field name list.
	''' </summary>
	Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean

		Dim fieldNames As String() = {"EdiDeliveryMethodCode"}

		fieldNames = GetMappedFieldNames(fieldNames)

		Return Data.IsRecordUniqueInDataTable(datTable, row, fieldNames)

	End Function


	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object

		Dim orderBySql As String = String.Empty

		Return FetchList(filterArgs, orderBySql)

	End Function

	''' <summary>
	''' A Nothing filter is replaced with a new one, which brings the default DeletedDate parameter.
	''' fromSql stays empty because the select text already holds the FROM and the join. The INNER
	''' JOIN leaves out rows whose type id has no matching EdiDeliveryMethodType row.
	''' </summary>
	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, orderBySql As String) As Object

		If filterArgs Is Nothing Then
			filterArgs = New FilterArguments
		End If

		Dim selectSql As String
		Dim fromSql As String
		Dim whereSql As String

		Select Case filterArgs.OptionalStringArgument
			Case ""
				selectSql = "SELECT [dbo].[EdiDeliveryMethod].EdiDeliveryMethodId AS [ID], [dbo].[EdiDeliveryMethod].EdiDeliveryMethodCode AS [Code], [dbo].[EdiDeliveryMethod].EdiDeliveryMethodDescription AS [Description], [dbo].[EdiDeliveryMethod].EdiUrl AS [Edi Url], [dbo].[EdiDeliveryMethod].EdiUserName AS [Edi User Name], [dbo].[EdiDeliveryMethod].EdiPassword AS [Edi Password], [dbo].[EdiDeliveryMethod].ExportFolder AS [Export Folder], [dbo].[EdiDeliveryMethod].EmailAddress AS [Email Address], [dbo].[EdiDeliveryMethod].DefaultSubject AS [Default Subject], [dbo].[EdiDeliveryMethod].DefaultBody AS [Default Body], [dbo].[EdiDeliveryMethod].DeletedDate AS [Deleted Date], [dbo].[EdiDeliveryMethod].ConcurTimeStamp AS [Concur Time Stamp], dbo.EdiDeliveryMethodType.EdiDeliveryMethodTypeId, dbo.EdiDeliveryMethodType.EdiDeliveryMethodTypeDescription AS [Type], [dbo].[EdiDeliveryMethod].UseTLS AS [Use TLS] FROM [dbo].[EdiDeliveryMethod]  INNER JOIN dbo.EdiDeliveryMethodType ON [dbo].[EdiDeliveryMethod].[EdiDeliveryMethodTypeId] = dbo.EdiDeliveryMethodType.[EdiDeliveryMethodTypeId]"
				fromSql = ""

				selectSql = "SELECT [dbo].[EdiDeliveryMethod].EdiDeliveryMethodId AS [ID], [dbo].[EdiDeliveryMethod].EdiDeliveryMethodCode AS [Code], [dbo].[EdiDeliveryMethod].EdiDeliveryMethodDescription AS [Description], dbo.EdiDeliveryMethodType.EdiDeliveryMethodTypeDescription AS [Type], [dbo].[EdiDeliveryMethod].EdiUrl AS [Edi Url], [dbo].[EdiDeliveryMethod].EdiUserName AS [Edi User Name], [dbo].[EdiDeliveryMethod].ExportFolder AS [Export Folder], [dbo].[EdiDeliveryMethod].EmailAddress AS [Email Address], [dbo].[EdiDeliveryMethod].DefaultSubject AS [Default Subject], [dbo].[EdiDeliveryMethod].DefaultBody AS [Default Body], [dbo].[EdiDeliveryMethod].DeletedDate AS [Deleted Date], [dbo].[EdiDeliveryMethod].ConcurTimeStamp AS [Concur Time Stamp], dbo.EdiDeliveryMethodType.EdiDeliveryMethodTypeId FROM [dbo].[EdiDeliveryMethod]  INNER JOIN dbo.EdiDeliveryMethodType ON [dbo].[EdiDeliveryMethod].[EdiDeliveryMethodTypeId] = dbo.EdiDeliveryMethodType.[EdiDeliveryMethodTypeId]"
				fromSql = ""
			Case Else
				Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")
		End Select

		whereSql = CreateWhereFromArrayList(filterArgs)

		Return FetchList(filterArgs, selectSql, whereSql, orderBySql, fromSql)


	End Function

	''' <summary>
	''' Locally, every fetch name throws NotImplementedException, so only the provider path returns
	''' data.
	''' </summary>
	Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WindowsClient, ISystemArguments.ClientTypeIndex.WebServer
				Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
		End Select


		Select Case fetchName
			Case Else
				Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
		End Select

	End Function

	''' <summary>
	''' Locally, every method name returns False and puts the unsupported-method text in errmsg.
	''' </summary>
	Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WindowsClient, ISystemArguments.ClientTypeIndex.WebServer
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
		End Select


		Select Case methodName
			Case Else
				errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
				Return False
		End Select

	End Function


	''' <summary>
	''' Same pattern as the string overload: provider for remote client types, otherwise False with
	''' a message in errMsg.
	''' </summary>
	Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WindowsClient, ISystemArguments.ClientTypeIndex.WebServer
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
		End Select

		Select Case fetchName
			Case Else
				errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
				Return False
		End Select

	End Function


	Public Function ListAsEdiDeliveryMethods() As List(Of EdiDeliveryMethod)

		' Passes no filter object at all, unlike EdiDeliveryMethods(), which passes a new
		' FilterArguments carrying the default DeletedDate parameter.
		Return ListAsEdiDeliveryMethods(Nothing)

	End Function

	''' <summary>
	''' Same SQL and loading loop as the private EdiDeliveryMethods, but returns a List instead of a
	''' queryable.
	''' </summary>
	Private Function ListAsEdiDeliveryMethods(filterArgs As IFilterArguments) As List(Of EdiDeliveryMethod)

		'Returns a List of EdiDeliveryMethods objects

		Dim oEdiDeliveryMethods As New List(Of EdiDeliveryMethod)
		Dim datTable As DataTable
		Dim oNewEdiDeliveryMethod As EdiDeliveryMethod
		Dim sWhere As String

		'Note: DO NOT include the ORDER BY if Aggregates e.g. COUNT, SUM etc. are being selected.
		Dim sSelect As String = "SELECT  EdiDeliveryMethodId, EdiDeliveryMethodCode, EdiDeliveryMethodDescription, EdiUrl, EdiUserName, EdiPassword, ExportFolder, EmailAddress, DefaultSubject, DefaultBody, DeletedDate, CreatedDateTime, ConcurTimeStamp, EdiDeliveryMethodTypeId, UseTLS FROM [dbo].[EdiDeliveryMethod]"

		sWhere = String.Empty

		Using command As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSelect, sWhere)
			datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, command)
		End Using

		For Each oRow As DataRow In datTable.Rows
			oNewEdiDeliveryMethod = New EdiDeliveryMethod(mSysArgs, mDbTransaction)
			oNewEdiDeliveryMethod.OpenRecordByDataRow(oRow)
			oEdiDeliveryMethods.Add(oNewEdiDeliveryMethod)
		Next

		Return oEdiDeliveryMethods

	End Function

	''' <summary>
	''' FetchListWithProperties loads the rows for the listed properties, and each row is then
	''' opened into its own instance.
	''' </summary>
	Public Function ListAsEdiDeliveryMethodsWithProperties(ByVal filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of EdiDeliveryMethod)

		'Returns a List of EdiDeliveryMethods objects
		Dim oEdiDeliveryMethods As New List(Of EdiDeliveryMethod)
		Dim datTable As DataTable

		datTable = FetchListWithProperties(filterArgs, propertyList)

		Dim oNewEdiDeliveryMethod As EdiDeliveryMethod

		For Each oRow As DataRow In datTable.Rows
			oNewEdiDeliveryMethod = New EdiDeliveryMethod(mSysArgs, mDbTransaction)
			oNewEdiDeliveryMethod.OpenRecordByDataRow(oRow)
			oEdiDeliveryMethods.Add(oNewEdiDeliveryMethod)
		Next

		Return oEdiDeliveryMethods

	End Function

	''' <summary>
	''' Filters on DeletedDate &gt;= value; e.g. passing the first of a month keeps records whose
	''' DeletedDate is on or after that date.
	''' </summary>
	Public Function EdiDeliveryMethodsByDeletedDate(ByVal value As Date) As System.Linq.IQueryable(Of EdiDeliveryMethod)

		Dim filterArgs As New FilterArguments

		filterArgs.DeletedDate(">=") = value

		Return EdiDeliveryMethods(filterArgs)

	End Function

	Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable

		Dim filterArgs As New FilterArguments

		filterArgs.DeletedDate(">=") = value

		Return ListAsDataTable(filterArgs)

	End Function

	Public Function ListAsEdiDeliveryMethodsByDeletedDate(ByVal value As Date) As List(Of EdiDeliveryMethod)

		Dim filterArgs As New FilterArguments

		filterArgs.DeletedDate(">=") = value

		Return ListAsEdiDeliveryMethods(filterArgs)

	End Function

	Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable

		Dim filterArgs As New FilterArguments

		filterArgs.DeletedDate(">=") = value

		Return FetchListForComboControl(filterArgs)

	End Function

	''' <summary>
	''' Combines the DeletedDate &gt;= filter with an exact match on the type id.
	''' </summary>
	Public Function EdiDeliveryMethodsByEdiDeliveryMethodTypeId(ByVal value As Integer, ByVal deletedDate As Date) As System.Linq.IQueryable(Of EdiDeliveryMethod)

		Dim filterArgs As New FilterArguments

		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.EdiDeliveryMethodTypeId() = value

		Return EdiDeliveryMethods(filterArgs)

	End Function

	Public Function ListAsDataTableByEdiDeliveryMethodTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable

		Dim filterArgs As New FilterArguments

		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.EdiDeliveryMethodTypeId() = value

		Return ListAsDataTable(filterArgs)

	End Function

	Public Function ListAsEdiDeliveryMethodsByEdiDeliveryMethodTypeId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of EdiDeliveryMethod)

		Dim filterArgs As New FilterArguments

		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.EdiDeliveryMethodTypeId() = value

		Return ListAsEdiDeliveryMethods(filterArgs)

	End Function

	Public Function FetchListForComboControlByEdiDeliveryMethodTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable

		Dim filterArgs As New FilterArguments

		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.EdiDeliveryMethodTypeId() = value

		Return FetchListForComboControl(filterArgs)

	End Function

	''' <summary>
	''' Counts rows whose DeletedDate is on or after value, through the base RecordCount.
	''' </summary>
	Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer

		Dim filterArgs As New FilterArguments

		filterArgs.DeletedDate(">=") = value

		Return RecordCount(filterArgs)

	End Function

	''' <summary>
	''' Counts rows of one type whose DeletedDate is on or after the given date.
	''' </summary>
	Public Function RecordCountByEdiDeliveryMethodTypeId(ByVal value As Integer, ByVal deletedDate As Date) As Integer

		Dim filterArgs As New FilterArguments

		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.EdiDeliveryMethodTypeId() = value

		Return RecordCount(filterArgs)

	End Function

#End Region

#Region " Constructors "

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(sysArgs As ISystemArguments)
		MyBase.New(sysArgs)
	End Sub

	Public Sub New(transaction As System.Data.Common.DbTransaction)
		MyBase.New(transaction)
	End Sub

	Public Sub New(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
		MyBase.New(sysArgs, transaction)
	End Sub

#End Region

#Region " mDataTableInit "

	''' <summary>
	''' After the base setup, sets the words used in messages and turns on UsesDeletedDate.
	''' </summary>
	Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
		MyBase.NewCommon(sysArgs, transaction)

		ClassNameAsWords = ClassNameToText
		UsesDeletedDate = True
	End Sub


	''' <summary>
	''' Returns the SELECT in FieldNames, whose column order matches FieldNames.ToArray and
	''' mDataTableInit.
	''' </summary>
	Public Overrides Function GetOpenRecordSelect() As String
		Return FieldNames.OpenRecordSelect
	End Function

	''' <summary>
	''' The setter creates a row if needed, copies the dictionary into it and then derives the
	''' state. For example, a dictionary with id 17 gives OldId 17 and mbIsNew False; id 0 marks the
	''' record new, so the next save inserts. RecordIsDeleted is True for any DeletedDate other than
	''' EmptyDateValue.
	''' </summary>
	Public Overrides Property RecordData() As Dictionary(Of Object, Object)
		Get
			Return Data.DataRowToRecordData(mDataRow)
		End Get
		Set(ByVal value As Dictionary(Of Object, Object))

			If mDataRow Is Nothing Then
				NewData()
			End If

			RecordDataToDataRow(value, mDataRow)

			'Set property value for ID
			OldId = ID
			mbIsNew = CInt(mDataRow("EdiDeliveryMethodId")) = 0

			'Set property value for RecordIsDeleted
			RecordIsDeleted = Not (DeletedDate = Constants.EmptyDateValue)

		End Set
	End Property

	''' <summary>
	''' Defaults make a new row hold "" in text columns, 0 in the ids, EmptyDateValue in DeletedDate
	''' and False in UseTLS. CreatedDateTime has no default, so it stays DBNull until AddNew sets
	''' it.
	''' </summary>
	Protected Overrides Sub mDataTableInit()

		mDataTable = New DataTable

		With mDataTable

			Dim column As DataColumn

			column = New DataColumn("EdiDeliveryMethodId", GetType(Integer))
			column.DefaultValue = 0
			.Columns.Add(column)

			column = New DataColumn("EdiDeliveryMethodCode", GetType(String))
			column.DefaultValue = ""
			.Columns.Add(column)

			column = New DataColumn("EdiDeliveryMethodDescription", GetType(String))
			column.DefaultValue = ""
			.Columns.Add(column)

			column = New DataColumn("EdiUrl", GetType(String))
			column.DefaultValue = ""
			.Columns.Add(column)

			column = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
			column.DefaultValue = ""
			.Columns.Add(column)

			column = New DataColumn("EdiPassword", GetType(String))
			column.DefaultValue = ""
			.Columns.Add(column)

			column = New DataColumn("ExportFolder", GetType(String))
			column.DefaultValue = ""
			.Columns.Add(column)

			column = New DataColumn("EmailAddress", GetType(String))
			column.DefaultValue = ""
			.Columns.Add(column)

			column = New DataColumn("DefaultSubject", GetType(String))
			column.DefaultValue = ""
			.Columns.Add(column)

			column = New DataColumn("DefaultBody", GetType(String))
			column.DefaultValue = ""
			.Columns.Add(column)

			column = New DataColumn("DeletedDate", GetType(Date))
			column.DefaultValue = Constants.EmptyDateValue
			.Columns.Add(column)

			column = New DataColumn("CreatedDateTime", GetType(Date))
			.Columns.Add(column)

			column = New DataColumn("ConcurTimeStamp", GetType(Byte()))
			column.DefaultValue = Nothing
			.Columns.Add(column)

			column = New DataColumn("EdiDeliveryMethodTypeId", GetType(Integer))
			column.DefaultValue = 0
			.Columns.Add(column)

			column = New DataColumn("UseTLS", GetType(Boolean))
			column.DefaultValue = False
			.Columns.Add(column)

		End With
	End Sub

#End Region

#Region " Properties "

	''' <summary>
	''' Id and EdiDeliveryMethodId name the same column, and UseTls maps to "UseTLS". ToArray lists
	''' the columns in table order and is used by InitDataRow and GetFieldNames.
	''' </summary>
	Public Class FieldNames

		Public Const Id As String = "EdiDeliveryMethodId"
		Public Const EdiDeliveryMethodId As String = "EdiDeliveryMethodId"
		Public Const EdiDeliveryMethodCode As String = "EdiDeliveryMethodCode"
		Public Const EdiDeliveryMethodDescription As String = "EdiDeliveryMethodDescription"
		Public Const EdiUrl As String = "EdiUrl"
		Public Const EdiUserName As String = "EdiUserName"
		Public Const EdiPassword As String = "EdiPassword"
		Public Const ExportFolder As String = "ExportFolder"
		Public Const EmailAddress As String = "EmailAddress"
		Public Const DefaultSubject As String = "DefaultSubject"
		Public Const DefaultBody As String = "DefaultBody"
		Public Const DeletedDate As String = "DeletedDate"
		Public Const CreatedDateTime As String = "CreatedDateTime"
		Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
		Public Const EdiDeliveryMethodTypeId As String = "EdiDeliveryMethodTypeId"
		Public Const UseTls As String = "UseTLS"

		Public Const OpenRecordSelect As String = "SELECT  EdiDeliveryMethodId, EdiDeliveryMethodCode, EdiDeliveryMethodDescription, EdiUrl, EdiUserName, EdiPassword, ExportFolder, EmailAddress, DefaultSubject, DefaultBody, DeletedDate, CreatedDateTime, ConcurTimeStamp, EdiDeliveryMethodTypeId, UseTLS FROM [dbo].[EdiDeliveryMethod]"

		Public Shared Function ToArray() As String()

			Return {FieldNames.EdiDeliveryMethodId _
				, FieldNames.EdiDeliveryMethodCode _
				, FieldNames.EdiDeliveryMethodDescription _
				, FieldNames.EdiUrl _
				, FieldNames.EdiUserName _
				, FieldNames.EdiPassword _
				, FieldNames.ExportFolder _
				, FieldNames.EmailAddress _
				, FieldNames.DefaultSubject _
				, FieldNames.DefaultBody _
				, FieldNames.DeletedDate _
				, FieldNames.CreatedDateTime _
				, FieldNames.ConcurTimeStamp _
				, FieldNames.EdiDeliveryMethodTypeId _
				, FieldNames.UseTls _
				}

		End Function

	End Class

	''' <summary>
	''' Each property stores or reads one filter parameter keyed by TABLE_NAME and column, with a
	''' comparison operator that defaults to "="; text columns use AnsiString parameters.
	''' </summary>
	Public Class FilterArguments
		Inherits BaseFilterArguments

#Region " Properties "

		''' <summary>
		''' Every new filter starts with the default DeletedDate parameter; ClearFilterParameters is
		''' called before most uses in this class.
		''' </summary>
		Public Sub New()

			AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")

		End Sub

		''' <summary>
		''' The getter returns 0 when no id condition has been set.
		''' </summary>
		Public Property [Id](Optional ByVal arithOperator As String = "=") As Integer

			Get

				Return GetFilterValue(Of Integer)(TABLE_NAME, "EdiDeliveryMethodId", 0)

			End Get
			Set(ByVal value As Integer)

				SetFilter(TABLE_NAME, "EdiDeliveryMethodId", DbType.Int32, value, arithOperator)

			End Set

		End Property

		Public Property EdiDeliveryMethodCode(Optional ByVal arithOperator As String = "=") As String

			Get

				Return GetFilterValue(Of String)(TABLE_NAME, "EdiDeliveryMethodCode", "")

			End Get
			Set(ByVal value As String)

				SetFilter(TABLE_NAME, "EdiDeliveryMethodCode", DbType.AnsiString, value, arithOperator)

			End Set

		End Property

		Public Property EdiDeliveryMethodDescription(Optional ByVal arithOperator As String = "=") As String

			Get

				Return GetFilterValue(Of String)(TABLE_NAME, "EdiDeliveryMethodDescription", "")

			End Get
			Set(ByVal value As String)

				SetFilter(TABLE_NAME, "EdiDeliveryMethodDescription", DbType.AnsiString, value, arithOperator)

			End Set

		End Property

		Public Property EdiUrl(Optional ByVal arithOperator As String = "=") As String

			Get

				Return GetFilterValue(Of String)(TABLE_NAME, "EdiUrl", "")

			End Get
			Set(ByVal value As String)

				SetFilter(TABLE_NAME, "EdiUrl", DbType.AnsiString, value, arithOperator)

			End Set

		End Property

		Public Property EdiUserName(Optional ByVal arithOperator As String = "=") As String

			Get

				Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")

			End Get
			Set(ByVal value As String)

				SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)

			End Set

		End Property

		Public Property EdiPassword(Optional ByVal arithOperator As String = "=") As String

			Get

				Return GetFilterValue(Of String)(TABLE_NAME, "EdiPassword", "")

			End Get
			Set(ByVal value As String)

				SetFilter(TABLE_NAME, "EdiPassword", DbType.AnsiString, value, arithOperator)

			End Set

		End Property

		Public Property ExportFolder(Optional ByVal arithOperator As String = "=") As String

			Get

				Return GetFilterValue(Of String)(TABLE_NAME, "ExportFolder", "")

			End Get
			Set(ByVal value As String)

				SetFilter(TABLE_NAME, "ExportFolder", DbType.AnsiString, value, arithOperator)

			End Set

		End Property

		Public Property EmailAddress(Optional ByVal arithOperator As String = "=") As String

			Get

				Return GetFilterValue(Of String)(TABLE_NAME, "EmailAddress", "")

			End Get
			Set(ByVal value As String)

				SetFilter(TABLE_NAME, "EmailAddress", DbType.AnsiString, value, arithOperator)

			End Set

		End Property

		Public Property DefaultSubject(Optional ByVal arithOperator As String = "=") As String

			Get

				Return GetFilterValue(Of String)(TABLE_NAME, "DefaultSubject", "")

			End Get
			Set(ByVal value As String)

				SetFilter(TABLE_NAME, "DefaultSubject", DbType.AnsiString, value, arithOperator)

			End Set

		End Property

		Public Property DefaultBody(Optional ByVal arithOperator As String = "=") As String

			Get

				Return GetFilterValue(Of String)(TABLE_NAME, "DefaultBody", "")

			End Get
			Set(ByVal value As String)

				SetFilter(TABLE_NAME, "DefaultBody", DbType.AnsiString, value, arithOperator)

			End Set

		End Property

		''' <summary>
		''' An operator can be given in the index, e.g. DeletedDate("&gt;=") = d, as the
		''' ByDeletedDate methods do.
		''' </summary>
		Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date

			Get

				Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)

			End Get
			Set(ByVal value As Date)

				SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)

			End Set

		End Property

		''' <summary>
		''' Sets a from-to range on DeletedDate through the base SetDateRange.
		''' </summary>
		Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)

			SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)

		End Sub

		Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date

			Get

				Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Nothing)

			End Get
			Set(ByVal value As Date)

				SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)

			End Set

		End Property

		Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)

			SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)

		End Sub

		''' <summary>
		''' Used by IsTimeStampCurrent together with Id to ask whether the stored row still carries
		''' this stamp.
		''' </summary>
		Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()

			Get

				Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)

			End Get
			Set(ByVal value As Byte())

				SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)

			End Set

		End Property

		Public Property EdiDeliveryMethodTypeId(Optional ByVal arithOperator As String = "=") As Integer

			Get

				Return GetFilterValue(Of Integer)(TABLE_NAME, "EdiDeliveryMethodTypeId", 0)

			End Get
			Set(ByVal value As Integer)

				SetFilter(TABLE_NAME, "EdiDeliveryMethodTypeId", DbType.Int32, value, arithOperator)

			End Set

		End Property


		''' <summary>
		''' The filter column is "UseTLS", the same spelling as the table column.
		''' </summary>
		Public Property UseTls(Optional ByVal arithOperator As String = "=") As Boolean

			Get

				Return GetFilterValue(Of Boolean)(TABLE_NAME, "UseTLS", False)

			End Get
			Set(ByVal value As Boolean)

				SetFilter(TABLE_NAME, "UseTLS", DbType.Boolean, value, arithOperator)

			End Set

		End Property


#End Region

	End Class


#End Region

End Class
