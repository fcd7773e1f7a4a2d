' Holds one row of the CustomFileFormatImportMethod table in a single DataRow (mDataRow), and
' reads, saves, deletes and reactivates that row through the base business class. Nearly every
' data method branches on mSysArgs.ClientType. For Wcf and Web clients the work goes to
' mSysArgs.DalvaVanProvider; for any other client, SQL is built here and run against mDb inside
' mDbTransaction. A save runs ValidateRecord, then database checks for a duplicate description and
' a stale ConcurTimeStamp, then an INSERT or UPDATE whose new key and timestamp are read back into
' the row. Deletion is refused while CustomFileFormat rows still refer to a record, reactivation
' clears DeletedDate and then reactivates those children, and the nested FilterArguments and
' FieldNames classes supply the filter parameters and column names the queries rely on.
Imports DorleZa.Interfaces
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core
Imports System.Linq
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.SqlClient
Imports System.Text


<System.Runtime.Serialization.DataContract()>
Public Class CustomFileFormatImportMethod
	Inherits BaseBusinessClass

#Region "Public Constants - Members & Fields"

	''' <summary>
	''' Readable class name; NewCommon copies it into ClassNameAsWords, which DeleteRecord and
	''' DeleteRecordOK embed in their messages.
	''' </summary>
	Public Const ClassNameToText = "Custom File Format Import Method"

	''' <summary>
	''' Column used as the record's text: it is the FindMember, the DisplayMember, the description
	''' filter column and the parameter name in both save commands, so changing it changes all of
	''' these together.
	''' </summary>
	Public Const DISPLAY_FIELDNAME As String = "CustomFileFormatImportMethodDescription"
	''' <summary>
	''' Bracketed table name passed as the table key to every RadPropertyKey attribute and every
	''' SetFilter and GetFilterValue call in FilterArguments.
	''' </summary>
	Public Const TABLE_NAME As String = "[dbo].[CustomFileFormatImportMethod]"
	Public SkipDbUniquesness As Boolean

	''' <summary>
	''' Attached to the ConcurTimeStamp field by ValidateRecordUsingDatabase when the stored
	''' timestamp no longer matches the one this object holds.
	''' </summary>
	Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

#End Region

#Region "Class-specific Filter Arguments Factory"

	''' <summary>
	''' Hands base methods the nested FilterArguments, so filters they build know this table's
	''' columns and start with the default DeletedDate parameter its constructor adds.
	''' </summary>
	Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
		Return New FilterArguments()
	End Function

#End Region

#Region "Public Shared Methods"

	''' <summary>
	''' Maps a property to the column it can be filtered on: ID maps to the key column and the four
	''' data properties map to columns of the same name. Any other property, for example
	''' CustomFileFormats, throws NotSupportedException instead of producing a query on an unknown
	''' column.
	''' </summary>
	Public Shared Function GetPropertysFieldName(m As Reflection.MemberInfo) As String
		Select Case m.Name
			Case "ID" : Return "CustomFileFormatImportMethodId"
			Case "CustomFileFormatImportMethodDescription" : Return "CustomFileFormatImportMethodDescription"
			Case "DeletedDate" : Return "DeletedDate"
			Case "CreatedDateTime" : Return "CreatedDateTime"
			Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
			Case Else : Throw New NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
		End Select
	End Function

#End Region

#Region "System.Object override Methods"

	Public Overrides ReadOnly Property GenericUIEnabled As Boolean
		Get
			' Returns False, so the generic UI is switched off for this class.
			Return False
		End Get
	End Property

	''' <summary>
	''' Override which returns the Unique Description.
	''' </summary>
	Public Overrides Function ToString() As String
		Return Me.UniqueDescription
	End Function

#End Region

#Region "Constant Constructor Property Definitions"

	''' <summary>
	''' Builds the display text from the description alone; a description of "Order File" gives
	''' "Order File", and ToString returns the same text.
	''' </summary>
	Public Overrides ReadOnly Property UniqueDescription() As String
		Get
			Dim lStrBuilder As New System.Text.StringBuilder
			If lStrBuilder.Length > 0 Then lStrBuilder.Append(", ")
			lStrBuilder.Append(CustomFileFormatImportMethodDescription)
			Return lStrBuilder.ToString
		End Get
	End Property

	Public Overrides ReadOnly Property FindMember As String
		Get
			Return DISPLAY_FIELDNAME
		End Get
	End Property

	''' <summary>
	''' The key column; ValueMember returns the same name so combo boxes bind the integer key while
	''' showing DisplayMember.
	''' </summary>
	Public Overrides ReadOnly Property PrimaryKeyFieldName As String
		Get
			Return "CustomFileFormatImportMethodId"
		End Get
	End Property

	Public Overrides ReadOnly Property ValueMember As String
		Get
			Return "CustomFileFormatImportMethodId" 'The Primary Key within the Table in which the data will be associated with the combobox box object for.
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

#End Region

#Region "Properties: System assigned"

	' Dont change anything is being registered for save...

	Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
		Get
			Return MyBase.ObjectHasBeenUpdated()
		End Get
	End Property

	''' <summary>
	''' Reads the key column and returns 0 when it holds DBNull; assigning Nothing or DBNull stores
	''' DBNull. Callers such as CustomFileFormats, DeleteRecord and ValidateRecordUsingDatabase
	''' convert the result with CInt, so a record with no key yields 0.
	''' </summary>
	Public Overrides Property ID As Object
		Get
			If IsDBNull(mDataRow("CustomFileFormatImportMethodId")) Then Return 0 Else Return mDataRow("CustomFileFormatImportMethodId")
		End Get
		Set(ByVal Value As Object)
			If Value Is Nothing OrElse IsDBNull(Value) Then mDataRow("CustomFileFormatImportMethodId") = DBNull.Value Else mDataRow("CustomFileFormatImportMethodId") = Value
		End Set
	End Property

#End Region

#Region "Properties: General"

	''' <summary>
	''' Required and StringLength(50) annotate the column, but ValidateRecord checks only for an
	''' empty value. The setter trims, so "  Order File " is stored as "Order File", and an
	''' all-space entry becomes "" and then fails validation.
	''' </summary>
	<DisplayName("Description")>
	<RadPropertyKey(TABLE_NAME, "CustomFileFormatImportMethodDescription")>
	<StringLength(50)>
	<Required(ErrorMessage:="Description is required")>
	Public Property CustomFileFormatImportMethodDescription() As String
		Get
			Return CType(mDataRow(DISPLAY_FIELDNAME), String)
		End Get
		Set(ByVal Value As String)
			mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
		End Set
	End Property

	''' <summary>
	''' The setter maps Nothing (DateTime.MinValue) to Constants.EmptyDateValue and sets
	''' RecordIsDeleted True for any other date. Assigning EmptyDateValue is therefore how a record
	''' is marked active again, as ReActivateRecord does.
	''' </summary>
	<DisplayName("Deleted Date")>
	<RadPropertyKey(TABLE_NAME, "DeletedDate")>
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public Property DeletedDate() As DateTime
		Get
			' Cast without a DBNull test; AddNew and the column default in mDataTableInit both put
			' EmptyDateValue into a new row.
			Return CType(mDataRow("DeletedDate"), DateTime)
		End Get
		Set(ByVal Value As DateTime)
			If Value = Nothing Then Value = Constants.EmptyDateValue
			RecordIsDeleted = If(Value <> Constants.EmptyDateValue, True, False)
			mDataRow("DeletedDate") = Value
		End Set
	End Property

	<DisplayName("Created Date Time")>
	<RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public ReadOnly Property CreatedDateTime() As DateTime
		Get
			' Returns Nothing (DateTime.MinValue) for DBNull, because mDataTableInit gives this
			' column no default value.
			If IsDBNull(mDataRow("CreatedDateTime")) Then Return Nothing Else Return CType(mDataRow("CreatedDateTime"), DateTime)
		End Get
	End Property

	<DisplayName("Concur Time Stamp")>
	<RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
	<UIHint("HiddenInput")>
	Public Overrides Property ConcurTimeStamp() As Byte()
		Get
			' Row version for optimistic concurrency: it is read back after every save, compared
			' by IsTimeStampCurrent, and sent as the UPDATE's match value.
			If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing Else Return CType(mDataRow("ConcurTimeStamp"), Byte())
		End Get
		Set(ByVal Value As Byte())
			mDataRow("ConcurTimeStamp") = Value
		End Set
	End Property

#End Region

#Region "Properties: Relationship 'Many'"

	' Use a dual tiered list

	Public ReadOnly Property CustomFileFormats() As List(Of CustomFileFormat)
		Get
			' Runs a new child query on every access, sharing this object's system arguments and
			' transaction and passing this record's ID and CreatedDateTime; keep the returned list
			' if it is needed more than once.
			Dim mObj As New CustomFileFormat(Me.mSysArgs, Me.mDbTransaction)
			Return mObj.ListAsCustomFileFormatsByCustomFileFormatImportMethodId(CInt(Me.ID), Me.CreatedDateTime)
		End Get
	End Property

#End Region

#Region "Public Functions & Subs"

	''' <summary>
	''' Marks the object new so SaveRecord builds an INSERT, resets OldId, replaces mDataRow with a
	''' defaulted row and marks it active. CreatedDateTime is stamped locally, but
	''' CreateInsertDbCommand does not write that column, so the value lives only in this row until
	''' the record is reopened.
	''' </summary>
	Public Overrides Sub AddNew()
		' Create a NEW instance of this Custom File Format Import Method
		mbIsNew = True
		OldId = 0
		RecordIsDeleted = False
		mDataRow = CreateDataRow()
		mDataRow("CreatedDateTime") = DateTime.Now
		mDataRow("DeletedDate") = Constants.EmptyDateValue
	End Sub

	''' <summary>
	''' Keeps the current field values but resets the key and OldId and sets the new flag. The next
	''' SaveRecord therefore inserts a copy under a fresh identity instead of updating the source
	''' row.
	''' </summary>
	Public Overrides Sub Clone()
		' This is in effect saving a copy of the parent record, and its direct children.
		mbIsNew = True
		OldId = 0
		' Populate the New possible Primary Keys
		mDataRow("CustomFileFormatImportMethodId") = 0
	End Sub

	Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
		Return MyBase.RecordExists(filterArgs)
	End Function

	Public Overrides Function RecordExists(ByVal value As Object) As Boolean
		' DBNull means no key to look for; any other value is cast to Integer and matched on the
		' key column, together with the default parameters FilterArguments adds.
		If IsDBNull(value) Then Return False
		Dim lFilterArguments As New FilterArguments()
		With lFilterArguments
			.ClearFilterParameters()
			.Id("=") = CType(value, Integer)
		End With
		Return RecordExists(lFilterArguments)
	End Function

	Public Overloads Overrides Sub InitDataRow(ByRef dataRow As DataRow)
		' A fresh instance supplies an empty table with this class's columns and defaults, from
		' which a blank row is taken for InitDataRow to work against the FieldNames column list.
		Dim lDt As DataTable = (New CustomFileFormatImportMethod(mSysArgs, mDbTransaction)).mDataTable
		Dim lDataRowVariable As DataRow = lDt.NewRow
		InitDataRow(dataRow, lDataRowVariable, FieldNames.ToArray)
	End Sub

	Public Function GetIdByCode(value As String) As Integer
		Return MyBase.GetIdByCode(Of Integer)(value)
	End Function

	Public Overrides Function GetFieldNames() As String()
		Return FieldNames.ToArray()
	End Function

	Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
		' CInt(value) = Nothing compares with 0, so an ID of 0, as on an unsaved record, returns
		' InvalidArgument before any query is built.
		If CInt(value) = Nothing Then Return New MethodResult(IMethodResult.MethodResultStatus.InvalidArgument, "Unable to open record where Id has not been specified.")
		Dim lFilterArguments As New FilterArguments
		With lFilterArguments
			.ClearFilterParameters()
			.Id("=") = CInt(value)
		End With
		Return OpenRecordByFilterArguments(lFilterArguments)
	End Function

	Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
		Return MyBase.OpenRecordByFilterArguments(filterArgs)
	End Function

	''' <summary>
	''' Opens the record whose description equals the argument exactly; ValidateRecordUsingDatabase
	''' refuses duplicate descriptions on save through this class.
	''' </summary>
	Public Function OpenRecordByCustomFileFormatImportMethodDescription( _
	ByVal customFileFormatImportMethodDescription As String) _
As IMethodResult

		Dim lFilterArgs As New FilterArguments()
		With lFilterArgs
			.ClearFilterParameters()
			.CustomFileFormatImportMethodDescription("=") = customFileFormatImportMethodDescription
		End With
		Return OpenRecordByFilterArguments(lFilterArgs)

	End Function

	Public Function RecordExistsForCustomFileFormatImportMethodDescription( _
	ByVal customFileFormatImportMethodDescription As String) _
As Boolean

		Dim lFilterArgs As New FilterArguments()
		With lFilterArgs
			.ClearFilterParameters()
			' Uses the property's default "=" operator, so the test is an exact description match.
			.CustomFileFormatImportMethodDescription() = customFileFormatImportMethodDescription
		End With
		Return RecordExists(lFilterArgs)

	End Function

	Public Overrides Function SaveRecord() As IMethodResult
		Return MyBase.SaveRecord()
	End Function

	''' <summary>
	''' Wcf and Web clients pass the whole save to the provider, which fills the error message.
	''' Local validation, the timestamp read-back, auditing and AcceptChanges below run only on the
	''' direct database path.
	''' </summary>
	Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
		Dim lReturnVar As IMethodResult = New MethodResult()
		Dim lAction As IObjectEvents.zalbeRexAction
		' New records are audited and broadcast as Save, existing ones as Update.
		If mbIsNew Then lAction = IObjectEvents.zalbeRexAction.Save Else lAction = IObjectEvents.zalbeRexAction.Update
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Wcf, ISystemArguments.ClientTypeIndex.Web
				Dim lReturnValue As New MethodResult
				If mSysArgs.DalvaVanProvider.SaveRecordData(Me, lReturnValue.ErrorMessage) Then
					If broadCastEvents Then Broadcast(lAction, Me.ID)
					lReturnValue.Result = IMethodResult.MethodResultStatus.Ok
				Else
					lReturnValue.Result = IMethodResult.MethodResultStatus.DataProviderError
				End If
				Return lReturnValue

			Case Else
				'' Database Server Specific
				ReOpenRequired = False
				Dim lValidateErrs = ValidateRecord()
				' The database checks add to the same list, so one returned result carries field
				' errors together with duplicate-description and stale-timestamp errors.
				ValidateRecordUsingDatabase(lValidateErrs)
				If lValidateErrs.Count > 0 Then
					Return New MethodResult(lValidateErrs)
				End If
				' You may want to check that another user hasn't updated the record in the meantime.
				If Not HasChanges Then Return New MethodResult(IMethodResult.MethodResultStatus.Ok)
				Try
					' Server Operations
					Dim lDbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
					' The UPDATE matches on both key and ConcurTimeStamp, so zero affected rows
					' means the row was saved elsewhere after it was loaded; ReOpenRequired tells
					' the caller to reload before trying again.
					If ExecuteNonQuery(mSysArgs, mDbTransaction, lDbCommand) = 0 Then
						ReOpenRequired = True
						Return New MethodResult(IMethodResult.MethodResultStatus.RecordHasBeenUpdated)
					Else
						' Check for updated system assigned values
						If mbIsNew Then mDataRow("CustomFileFormatImportMethodId") = CInt(mDb.GetParameterValue(lDbCommand, "ReturnId"))
						' The literal is never empty, so the new timestamp is always copied back
						' for both inserts and updates; without it the next UPDATE would match no
						' rows.
						If "ConcurTimeStamp".Length > 0 Then mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(lDbCommand, "ConcurTimeStamp")
						' The audit is written before AcceptChanges, so the row's pending changes
						' are still in place when SaveRecordAudit runs.
						SaveRecordAudit(lAction)
						' Accept Changes to table (mDataRow)
						mDataRow.AcceptChanges()
						' broadcast events required
						If broadCastEvents Then Broadcast(lAction, ID)
						' Record has been saved and is no longer new. So if it is saved again it will now be an update.
						OldId = ID
						mbIsNew = False
						' Success
						lReturnVar.Result = IMethodResult.MethodResultStatus.Ok
					End If
				Catch ex As Exception
					' Any exception, including a failed conversion of ReturnId, is returned inside
					' the result instead of being thrown; the row then keeps its pending changes
					' and its new flag.
					lReturnVar = New MethodResult("Error Saving Custom File Format Import Method", ex)
				End Try
				Return lReturnVar
		End Select

	End Function

	''' <summary>
	''' Processes a Checklist of objects which have a Many to Many relationship at the object level, 
	''' with a parent object. To use this method, the child objects need to be processed first, then 
	''' the Many-to-Many relationship checklist e.g. selecting which children apply to a parent.
	''' </summary>
	''' <param name="parentObjectTypeName">The Type name of the Parent Object e.g. Order, Customer, Room</param>
	''' <param name="parentId">The Primary Key of the Parent Object. This could be Integer or String depending
	''' on the Primary Key datatype of the Parent object.</param>
	''' <param name="checkedValues">Array of Primary Keys of child objects which are assigned. This will Add a record.</param>
	''' <param name="unCheckedValues">Array of Primary Keys of child objects which are no longer assigned. This will Delete a record.</param>
	''' <param name="optionalArgument">Optional argument - currently only used to pass the IDalvaVanProvider name.</param>
	''' <returns>MethodResult</returns>
	''' <remarks></remarks>
	Public Overrides Function SaveCheckedListData( _
	datObject As IDataObject, _
	ByVal parentObjectTypeName As String, _
	parentId As Object, _
	ByVal checkedValues() As Object, _
	ByVal unCheckedValues() As Object, _
	optionalArgument As Object) _
As IMethodResult

		Select Case mSysArgs.ClientType
			' Wcf and Web clients pass both key arrays and the optional argument to the provider
			' in one call.
			Case ISystemArguments.ClientTypeIndex.Wcf, ISystemArguments.ClientTypeIndex.Web
				Dim lReturnValue As New MethodResult
				If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, lReturnValue.ErrorMessage) Then
					lReturnValue.Result = IMethodResult.MethodResultStatus.Ok
				Else
					lReturnValue.Result = IMethodResult.MethodResultStatus.DataProviderError
				End If
				Return lReturnValue
			Case Else
				' On the direct path the parent key must convert with CInt, otherwise an
				' InvalidCastException is thrown.
				Dim lIntParentId = CInt(parentId)
				Dim lFilterArguments = New FilterArguments()
				With lFilterArguments

					' For each checked value the filter is cleared and, when RecordExists finds no
					' match, a new record is started with AddNew and saved without events; the
					' first failed save is returned and ends the method.
					For I As Integer = 0 To checkedValues.Length - 1
						Dim lIntChildId = CInt(checkedValues(I))
						.ClearFilterParameters()
						If Not RecordExists(lFilterArguments) Then
							AddNew()
							Dim lResult As IMethodResult = SaveRecord(False)
							If lResult.Result <> IMethodResult.MethodResultStatus.Ok Then Return lResult
						End If
					Next
					' Each unchecked key is looked up on the key column and, when found, deleted
					' with EnforceDelete set and warnings ignored. The first failure is returned,
					' and deletions already made earlier in this loop are not reversed here.
					For I As Integer = 0 To unCheckedValues.Length - 1
						Dim lIntChildId = CInt(unCheckedValues(I))
						.ClearFilterParameters()
						.Id("=") = lIntChildId
						If RecordExists(lFilterArguments) Then
							EnforceDelete = True
							Dim lResult As IMethodResult = DeleteRecordsByFilterArguments(lFilterArguments, False, True)
							If lResult.Result <> IMethodResult.MethodResultStatus.Ok Then Return lResult
						End If
					Next
				End With
				Return New MethodResult(IMethodResult.MethodResultStatus.Ok)
		End Select

	End Function

#End Region

#Region "Public Shared Functions & Subs"

#End Region

#Region "Protected Functions & Subs"

	Public Overrides ReadOnly Property HasChanges As Boolean
		Get
			Return MyBase.HasChanges
		End Get
	End Property

	''' <summary>
	''' Chooses INSERT or UPDATE from mbIsNew, while bIsInsert only sets the direction of the
	''' timestamp parameter; SaveRecord passes mbIsNew for both so they stay in step.
	''' </summary>
	Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
		' Concurrency support can be added by including fields ConcurTimeStamp and OldConcurTimeStamp in the select
		Dim lDbCommand As DbCommand
		If mbIsNew Then
			lDbCommand = CreateInsertDbCommand(myDb)
		Else
			lDbCommand = CreateUpdateDbCommand(myDb)
		End If
		SaveRecordDbCommandCreateAddParameters(myDb, lDbCommand, bIsInsert)
		Return lDbCommand
	End Function

	''' <summary>
	''' Writes only the description and DeletedDate. The key comes from SCOPE_IDENTITY(), and the
	''' trailing SELECT reads the new row's ConcurTimeStamp into the output parameters that
	''' SaveRecord copies back.
	''' </summary>
	Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand
		' For fields OldConcurTimeStamp (field type Binary), ConcurTimeStamp (field type Binary), ReturnId (field type Integer) to work the fields need to be present in the resultset with the correct name.

		Dim sql As New StringBuilder

		sql.Append("INSERT INTO [dbo].[CustomFileFormatImportMethod](")
		sql.Append(DISPLAY_FIELDNAME)
		sql.Append(", DeletedDate")
		sql.Append(") VALUES(")
		sql.Append(" @CustomFileFormatImportMethodDescription")
		sql.Append(", @DeletedDate")
		sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[CustomFileFormatImportMethod] WHERE CustomFileFormatImportMethodId= SCOPE_IDENTITY()")

		Return myDb.GetSqlStringCommand(sql.ToString())
	End Function

	''' <summary>
	''' The SET list comes from SaveRecordUpdateSQLGet. The WHERE clause needs both the loaded key
	''' and the caller's timestamp, so a row changed elsewhere is left untouched, and the trailing
	''' SELECT returns the refreshed timestamp and repeats the key into ReturnId.
	''' </summary>
	Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand
		' For fields OldConcurTimeStamp (field type Binary), ConcurTimeStamp (field type Binary), and ReturnId (field type Integer) to work the fields need to be present in the resultset with the correct name 
		Dim sql As New StringBuilder

		sql.Append("UPDATE [dbo].[CustomFileFormatImportMethod] SET ")
		sql.Append(SaveRecordUpdateSQLGet())
		sql.Append(" WHERE CustomFileFormatImportMethodId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
		sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[CustomFileFormatImportMethod] WHERE CustomFileFormatImportMethodId=@WhereId")

		Dim lDbCommand = myDb.GetSqlStringCommand(sql.ToString())
		' WhereId is OldId, the key under which the row was loaded or last saved, not the current
		' ID value.
		myDb.AddInParameter(lDbCommand, "WhereId", DbType.Int32, OldId)

		Return lDbCommand
	End Function

	''' <summary>
	''' Parameter names must match the @ names used in both command texts, because the same
	''' parameter set is added for inserts and updates.
	''' </summary>
	Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, myDbCommand As DbCommand, bIsInsert As Boolean)

		myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, CustomFileFormatImportMethodDescription)
		myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

		' The cast to SqlCommand ties this step to the SQL Server provider. On insert the
		' timestamp is an output only; on update it carries the current value in for the WHERE
		' clause and brings the new value out.
		Dim lParam As SqlParameter = DirectCast(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
		If bIsInsert Then
			lParam.Direction = ParameterDirection.Output
		Else
			lParam.Direction = ParameterDirection.InputOutput
			lParam.Value = ConcurTimeStamp
		End If
		' Added for both commands; the INSERT fills it from SCOPE_IDENTITY() and the UPDATE from
		' @WhereId.
		myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

	End Sub

	''' <summary>
	''' The only application-level rule is a non-empty description; Nothing, or "" after trimming,
	''' adds one error on the description field.
	''' </summary>
	Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
		' Application Level Validation
		Dim lErrResults As New List(Of IValidateRecordResult)
		If String.IsNullOrEmpty(CustomFileFormatImportMethodDescription) Then lErrResults. _
		Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
		Return lErrResults

	End Function

	''' <summary>
	''' The duplicate test excludes the record itself through Id "&lt;&gt;". Re-saving "Order File"
	''' under its own key passes, while a second record with that text fails. The message points to
	''' deleted records because such rows can still hold the same description.
	''' </summary>
	Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
		' Check to see if a record with this description already exists
		Dim lFilterArgs As New FilterArguments()
		With lFilterArgs
			.ClearFilterParameters()
			.CustomFileFormatImportMethodDescription("=") = CustomFileFormatImportMethodDescription
			.Id("<>") = CInt(ID)
		End With
		If RecordCount(lFilterArgs) > 0 Then
			errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Description already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
		End If
		If Not IsTimeStampCurrent() Then
			errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
		End If
	End Sub

	''' <summary>
	''' Matches the stored row for OldId against this object's timestamp; if the row was saved
	''' elsewhere after loading, no match is found and ValidateRecordUsingDatabase reports
	''' ConcurrencyErrorMessage.
	''' </summary>
	Public Overrides Function IsTimeStampCurrent() As Boolean
		If "ConcurTimeStamp".Length = 0 Then Return True
		Dim lFilterArgs As New FilterArguments()
		With lFilterArgs
			.ClearFilterParameters()
			.Id("=") = CInt(OldId)
			.ConcurTimeStamp("=") = ConcurTimeStamp
		End With
		Return IsTimeStampCurrent(lFilterArgs)
	End Function

	Public Overrides Function DeleteRecord( _
	value As Object, _
	broadCastEvents As Boolean, _
	ignoreWarnings As Boolean) _
As IMethodResult

		' Equals(0) compares with a boxed Integer 0, so an integer key of 0 is rejected before any
		' provider or database call.
		If value.Equals(0) Then
			Return New MethodResult( _
		IMethodResult.MethodResultStatus.InvalidArgument, _
		"Unable to delete " + ClassNameAsWords + " & record where CustomFileFormatImportMethodId has not been specified.")
		End If
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Wcf, ISystemArguments.ClientTypeIndex.Web
				Dim lReturnValue As New MethodResult
				' Wcf and Web clients pass the key, ignoreWarnings and the current EnforceDelete
				' flag to the provider and broadcast only when it reports success.
				If mSysArgs.DalvaVanProvider.DeleteRecord( _
		Me, value, ignoreWarnings, EnforceDelete, lReturnValue.ErrorMessage) Then
					If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
					lReturnValue.Result = IMethodResult.MethodResultStatus.Ok
				Else
					lReturnValue.Result = IMethodResult.MethodResultStatus.DataProviderError
				End If
				Return lReturnValue

			Case Else
				Try
					'Check to see if the user is allowed to delete the record(s)...
					Dim lReturnResult As IMethodResult = OpenRecord(value)
					If lReturnResult.Result <> IMethodResult.MethodResultStatus.Ok Then Return lReturnResult
					' When the stored deleted date is earlier than the server's current date and
					' EnforceDelete is off, Ok is returned without running any further delete
					' step.
					If DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then Return New MethodResult(IMethodResult.MethodResultStatus.Ok)
					' ignoreWarnings is passed as True here, so only blocking errors, such as
					' CustomFileFormat rows still linked, stop the delete.
					lReturnResult = DeleteRecordOK(value, True)
					If lReturnResult.Result <> IMethodResult.MethodResultStatus.Ok Then Return lReturnResult
					lReturnResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
					If lReturnResult.Result <> IMethodResult.MethodResultStatus.Ok Then Return lReturnResult
					Dim lFilterArgs = New FilterArguments()
					With lFilterArgs
						.ClearFilterParameters()
						.Id("=") = CInt(value)
					End With
					' The delete command is built from a key-only filter and disposed by Using;
					' the affected row count is not checked.
					Using lDbCommand = CreateDeleteDbCommand(lFilterArgs)
						ExecuteNonQuery(mSysArgs, mDbTransaction, lDbCommand)
					End Using
					' The flag, the audit and the broadcast follow only after the command has run
					' without an exception.
					RecordIsDeleted = True
					DeleteRecordAudit()
					If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
					Return New MethodResult(IMethodResult.MethodResultStatus.Ok)
				Catch ex As Exception
					' A SqlException with this error number is reported through the foreign key
					' constraint message. Any other failure is wrapped with its own message.
					If TypeOf ex Is SqlException AndAlso DirectCast(ex, SqlException).Number = 547 Then
						Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
					Else : Return New MethodResult("Error Deleting 'Custom File Format Import Method' Record: " + ex.Message, ex)
					End If
				End Try

		End Select

	End Function

	''' <summary>
	''' For Wcf and Web clients the provider decides and fills both message fields. On the direct
	''' path the result starts as InvalidArgument, so any early return of lResult reports a refusal.
	''' </summary>
	Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Wcf, ISystemArguments.ClientTypeIndex.Web

				Dim lReturnValue As New MethodResult(IMethodResult.MethodResultStatus.InvalidArgument) 'Pre-set the return value to 'invalid argument' as the desired value is ok.
				If Not mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, lReturnValue.ErrorMessage, lReturnValue.WarningMessage, ignoreWarnings) Then
					lReturnValue.Result = IMethodResult.MethodResultStatus.InvalidArgument
				Else : lReturnValue.Result = IMethodResult.MethodResultStatus.Ok
				End If
				Return lReturnValue

			Case Else

				Dim lErrMsg As String = ClassNameAsWords
				Dim lResult As New MethodResult(IMethodResult.MethodResultStatus.InvalidArgument) 'Pre-set the return value to 'invalid argument' as the desired value is ok.
				Dim lCountOfChildRecs As Integer
				Dim lTestChildRec As New CustomFileFormat(mSysArgs, mDbTransaction)
				' Counts CustomFileFormat rows that refer to this key, passing Date.Now as the
				' date argument.
				lCountOfChildRecs = lTestChildRec.RecordCountByCustomFileFormatImportMethodId(CInt(value), Date.Now)
				' With 3 linked rows the message reads that the record is currently assigned to 3
				' child record(s) and cannot be deleted, and the result stays InvalidArgument.
				If lCountOfChildRecs > 0 Then lResult.ErrorMessage += lErrMsg + " is currently assigned to " + CStr(lCountOfChildRecs) + " " + lTestChildRec.ClassNameAsWords + " record(s), cannot delete" + vbCrLf
				If Len(lResult.ErrorMessage) > 0 Then
					Return lResult
				ElseIf ignoreWarnings Then
					Return New MethodResult(IMethodResult.MethodResultStatus.Ok)
				End If
				If Len(lResult.WarningMessage) > 0 Then Return lResult
				lResult.Result = IMethodResult.MethodResultStatus.Ok
				Return lResult

		End Select

	End Function

	Public Overrides Function DeleteRecordsByIds( _
	 ids() As Object, _
	 broadCastEvents As Boolean, _
	 ignoreWarnings As Boolean, _
	 allowEnforcedDelete As Boolean) _
	As IMethodResult

		' The base overload is given a new instance created with system arguments only, with no
		' transaction passed.
		Return DeleteRecordsByIds(New CustomFileFormatImportMethod(Me.mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

	End Function

	Public Overrides Function DeleteAllRecords() As IMethodResult

		'Can only be used with care - removes all records!
		Dim lFilterArgs As New FilterArguments
		Return DeleteRecordsByFilterArguments(lFilterArgs, False, False)
	End Function

	''' <summary>
	''' Nothing is cascaded here; linked CustomFileFormat rows are not removed, and DeleteRecordOK
	''' refuses the delete while any exist.
	''' </summary>
	Protected Overrides Function DeleteChildren( _
	value As Object, _
	ByVal broadCastEvents As Boolean, _
	ByVal ignoreWarnings As Boolean) As IMethodResult
		Try
			' Nothing to delete
			Return New MethodResult(IMethodResult.MethodResultStatus.Ok)
		Catch ex As Exception
			Return New MethodResult("Error deleting child records for Custom File Format Import Method", ex)
		End Try
	End Function

	Private Function GetDeleteFilterArguments() As FilterArguments
		GetDeleteFilterArguments = New FilterArguments
		If EnforceDelete Then GetDeleteFilterArguments.ClearFilterParameters()
	End Function

	''' <summary>
	''' Works on a separate instance, so this object's own row is not modified. A failed open or
	''' save throws ApplicationException with the result's message instead of returning a result.
	''' </summary>
	Public Overrides Sub ReActivateRecord(value As Object)
		' Dont bother to reactivate parent if there is no deleted date field in the table. 
		'The parent table must be the last item in the chain which contains a deleted date field 
		'so that this check gets made properly.
		If "DeletedDate".Length = 0 Then Return
		Dim lTestRec = New CustomFileFormatImportMethod(mSysArgs, mDbTransaction)
		Dim lReturnResult As IMethodResult = lTestRec.OpenRecord(value)
		If lReturnResult.Result <> IMethodResult.MethodResultStatus.Ok Then Throw New ApplicationException(lReturnResult.ErrorMessage)
		'Reactivate children which have been deleted after date/time of last change to record i.e. cascaded deleted children
		Dim lReactivateFromDate = lTestRec.DeletedDate.AddMinutes(-1)
		' Setting EmptyDateValue also clears RecordIsDeleted through the setter. SaveRecord then
		' runs full validation, so reactivation fails if an active record now has the same
		' description.
		lTestRec.DeletedDate = Constants.EmptyDateValue
		lReturnResult = lTestRec.SaveRecord()
		If lReturnResult.Result <> IMethodResult.MethodResultStatus.Ok Then Throw New ApplicationException(lReturnResult.ErrorMessage)
		ReActivateChildRecords(value, lReactivateFromDate)
	End Sub

	''' <summary>
	''' Lists the children for this key using the cut-off date and calls each child's own
	''' ReActivateRecord with its ID.
	''' </summary>
	Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As DateTime)
		Dim lChildRecs As New CustomFileFormat(mSysArgs, mDbTransaction)
		Dim lChildRecords = lChildRecs.ListAsCustomFileFormatsByCustomFileFormatImportMethodId(CInt(value), originalDeletedDate)
		For Each lCustomFileFormat In lChildRecords
			lCustomFileFormat.ReActivateRecord(lCustomFileFormat.ID)
		Next
	End Sub

#End Region

#Region "Generic Fetch Methods - Polymorphic entry point for FILLING Datasets, Lists etc"

	Public Function CustomFileFormatImportMethods() As IQueryable(Of CustomFileFormatImportMethod)
		' A new FilterArguments carries only the default DeletedDate parameter its constructor
		' adds, with no other condition.
		Return CustomFileFormatImportMethods(New FilterArguments)
	End Function

	''' <summary>
	''' Runs the select, creates one instance per row sharing system arguments and transaction, and
	''' fills it with OpenRecordByDataRow. The result is an in-memory array exposed as IQueryable,
	''' so LINQ over it runs in memory, not as SQL.
	''' </summary>
	Private Function CustomFileFormatImportMethods(filterArgs As IFilterArguments) As IQueryable(Of CustomFileFormatImportMethod)
		Dim lReturnValue As New List(Of CustomFileFormatImportMethod)
		Dim lDbCommand As DbCommand
		Dim lDt As DataTable
		Dim lSelectSQL = "SELECT  CustomFileFormatImportMethodId, CustomFileFormatImportMethodDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[CustomFileFormatImportMethod]"
		Dim lOrderBySql As String = String.Empty
		lDbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, lSelectSQL, lOrderBySql)
		Using lDbCommand
			lDt = ExecuteDataTable(mSysArgs, mDbTransaction, lDbCommand)
		End Using
		For Each lRow As DataRow In lDt.Rows
			Dim lCustomFileFormatImportMethod = New CustomFileFormatImportMethod(mSysArgs, mDbTransaction)
			lCustomFileFormatImportMethod.OpenRecordByDataRow(lRow)
			lReturnValue.Add(lCustomFileFormatImportMethod)
		Next
		Return lReturnValue.ToArray.AsQueryable
	End Function

	''' <summary>
	''' Adds DeletedDate "&gt;=" value: passing the first day of a month returns records whose
	''' deleted date falls on that day or later.
	''' </summary>
	Public Function CustomFileFormatImportMethodsByDeletedDate(value As DateTime) As IQueryable(Of CustomFileFormatImportMethod)
		Dim lFilterArgs As New FilterArguments()
		lFilterArgs.DeletedDate(">=") = value
		Return CustomFileFormatImportMethods(lFilterArgs)
	End Function

#End Region

#Region "Fetch List"

	Public Overrides Function ListAsDataTable() As DataTable
		Return ListAsDataTable(New FilterArguments())
	End Function

	''' <summary>
	''' Wcf and Web clients get the table from the provider. On the direct path only an empty
	''' OptionalStringArgument is accepted; any other value throws SystemException.
	''' </summary>
	Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Wcf, ISystemArguments.ClientTypeIndex.Web
				Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
			Case Else

				Dim lSelectSql As String
				Dim lFromSql As String
				Dim lWhereSql As String
				Dim lOrderBySql As String = ""
				Select Case filterArgs.OptionalStringArgument
					Case ""
						lSelectSql = LIST_SQL
						lOrderBySql = LIST_SQL_ORDER_BY
						lFromSql = ""
					Case Else
						Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
				End Select
				lWhereSql = CreateWhereFromArrayList(filterArgs)
				Using lDbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, lSelectSql, lWhereSql, lOrderBySql, lFromSql)
					Return ExecuteDataTable(mSysArgs, mDbTransaction, lDbCommand)
				End Using

		End Select

	End Function

	''' <summary>
	''' The list select renames the description column to a spaced caption for display, and the
	''' ORDER BY sorts rows by description.
	''' </summary>
	Private Const LIST_SQL As String = "SELECT CustomFileFormatImportMethodId, CustomFileFormatImportMethodDescription As [Custom File Format Import Method Description] FROM [dbo].[CustomFileFormatImportMethod]"
	Private Const LIST_SQL_ORDER_BY As String = " ORDER BY CustomFileFormatImportMethodDescription"

	Public Overrides Function FetchListForComboControl() As DataTable
		Return FetchListForComboControl(New FilterArguments())
	End Function

	''' <summary>
	''' Combo rows are aliased ID and Description and sorted by description ascending; any non-empty
	''' OptionalStringArgument throws SystemException.
	''' </summary>
	Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
		Dim lSelectSql As String
		Dim lFromSql As String
		Dim lWhereSql As String
		Dim lOrderBySql As String
		Select Case filterArgs.OptionalStringArgument
			Case ""
				lFromSql = ""
				lOrderBySql = ""
				lSelectSql = "SELECT  [dbo].[CustomFileFormatImportMethod].CustomFileFormatImportMethodId As [ID], [dbo].[CustomFileFormatImportMethod].CustomFileFormatImportMethodDescription AS [Description] FROM [dbo].[CustomFileFormatImportMethod]"
				lOrderBySql = " ORDER BY [dbo].[CustomFileFormatImportMethod].CustomFileFormatImportMethodDescription ASC"

			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select
		lWhereSql = CreateWhereFromArrayList(filterArgs)

		Return FetchListForComboControl(filterArgs, lSelectSql, lWhereSql, lOrderBySql, lFromSql)

	End Function

	''' <summary>
	''' Checks the given table for another row with the same description, after GetMappedFieldNames
	''' maps the column name.
	''' </summary>
	Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean

		Dim fieldNames As String() = {DISPLAY_FIELDNAME}
		fieldNames = GetMappedFieldNames(fieldNames)
		Return IsRecordUniqueInDataTable(datTable, row, fieldNames)

	End Function

	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
		Dim lOrderBySql As String = String.Empty
		Return FetchList(filterArgs, lOrderBySql)
	End Function

	''' <summary>
	''' A Nothing filter is replaced with a new FilterArguments, and the caller's orderBySql is
	''' passed through unchanged; the one-argument overload passes an empty order clause.
	''' </summary>
	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
		If filterArgs Is Nothing Then filterArgs = New FilterArguments()
		Dim lSelectSql As String
		Dim lWhereSql As String
		Dim lFromSql As String
		Select Case filterArgs.OptionalStringArgument
			Case ""
				lSelectSql = "SELECT [dbo].[CustomFileFormatImportMethod].CustomFileFormatImportMethodId AS [ID], [dbo].[CustomFileFormatImportMethod].CustomFileFormatImportMethodDescription AS [Description], [dbo].[CustomFileFormatImportMethod].DeletedDate AS [Deleted Date], [dbo].[CustomFileFormatImportMethod].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[CustomFileFormatImportMethod] "
				lFromSql = ""
			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select
		lWhereSql = CreateWhereFromArrayList(filterArgs)

		Return FetchList(filterArgs, lSelectSql, lWhereSql, orderBySql, lFromSql)
	End Function

	''' <summary>
	''' Wcf and Web clients go to the provider. On the direct path no fetch name is supported, so
	''' every call throws SystemException naming the fetch and the type.
	''' </summary>
	Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Wcf, ISystemArguments.ClientTypeIndex.Web
				Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
			Case Else
				Select Case fetchName
					Case Else
						Throw New SystemException("FetchName = " + fetchName + " is not supported for " + MyBase.GetType.Name)
				End Select
		End Select
	End Function

	''' <summary>
	''' On the direct path no method name is handled, so errmsg is set and False is returned for
	''' every call.
	''' </summary>
	Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Wcf, ISystemArguments.ClientTypeIndex.Web
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
			Case Else
				Select Case methodName
					Case Else
						errmsg = "MethodName = " + methodName + " is not supported for " + MyBase.GetType.Name
						Return False
				End Select
		End Select
	End Function

	''' <summary>
	''' Same pattern as the string overload: the provider handles Wcf and Web clients, and the
	''' direct path returns False with errMsg set.
	''' </summary>
	Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Wcf, ISystemArguments.ClientTypeIndex.Web
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
			Case Else
				Select Case fetchName
					Case Else
						errMsg = "FetchName = " + fetchName + " is not supported for " + MyBase.GetType.Name
						Return False
				End Select
		End Select
	End Function

#End Region

#Region "Class-specific List Functions"

	Public Function ListAsCustomFileFormatImportMethods() As List(Of CustomFileFormatImportMethod)
		' Passes Nothing rather than a new FilterArguments, so the default DeletedDate parameter
		' that the FilterArguments constructor adds is not supplied, unlike in
		' CustomFileFormatImportMethods().
		Return ListAsCustomFileFormatImportMethods(Nothing)
	End Function

	''' <summary>
	''' Same query and row-to-object loop as the IQueryable version, but the List is returned
	''' directly.
	''' </summary>
	Private Function ListAsCustomFileFormatImportMethods(filterArgs As IFilterArguments) As List(Of CustomFileFormatImportMethod)

		Dim lReturnValue As New List(Of CustomFileFormatImportMethod)
		Dim lDbCommand As DbCommand
		Dim lDt As DataTable
		Dim lSelectSQL = "SELECT  CustomFileFormatImportMethodId, CustomFileFormatImportMethodDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[CustomFileFormatImportMethod]"
		Dim lOrderBySql As String = String.Empty
		lDbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, lSelectSQL, lOrderBySql)
		Using lDbCommand
			lDt = ExecuteDataTable(mSysArgs, mDbTransaction, lDbCommand)
		End Using
		For Each lRow As DataRow In lDt.Rows
			Dim lCustomFileFormatImportMethod = New CustomFileFormatImportMethod(mSysArgs, mDbTransaction)
			lCustomFileFormatImportMethod.OpenRecordByDataRow(lRow)
			lReturnValue.Add(lCustomFileFormatImportMethod)
		Next
		Return lReturnValue
	End Function

	''' <summary>
	''' Each ByDeletedDate method below sets DeletedDate "&gt;=" value on a fresh FilterArguments
	''' and passes it to the matching general method.
	''' </summary>
	Public Overloads Function ListAsDataTableByDeletedDate(value As DateTime) As DataTable

		Dim lFilterArgs = New FilterArguments()
		lFilterArgs.DeletedDate(">=") = value
		Return ListAsDataTable(lFilterArgs)
	End Function

	Public Function ListAsCustomFileFormatImportMethodsByDeletedDate(value As DateTime) As List(Of CustomFileFormatImportMethod)

		Dim lFilterArgs = New FilterArguments()
		lFilterArgs.DeletedDate(">=") = value
		Return ListAsCustomFileFormatImportMethods(lFilterArgs)

	End Function

	Public Function FetchListForComboControlByDeletedDate(value As DateTime) As DataTable

		Dim lFilterArgs = New FilterArguments()
		lFilterArgs.DeletedDate(">=") = value
		Return FetchListForComboControl(lFilterArgs)

	End Function

	Public Function RecordCountByDeletedDate(value As DateTime) As Integer

		Dim lFilterArgs = New FilterArguments()
		lFilterArgs.DeletedDate(">=") = value
		Return RecordCount(lFilterArgs)

	End Function

#End Region

#Region "Sub, Constructors"

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal sysArgs As ISystemArguments)
		MyBase.New(sysArgs)
	End Sub

	Public Sub New(transaction As DbTransaction)
		MyBase.New(transaction)
	End Sub

	Public Sub New(ByVal sysArgs As ISystemArguments, transaction As DbTransaction)
		MyBase.New(sysArgs, transaction)
	End Sub

	''' <summary>
	''' After the base setup, this sets ClassNameAsWords for messages and UsesDeletedDate to True.
	''' </summary>
	Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
		MyBase.NewCommon(sysArgs, transaction)
		ClassNameAsWords = ClassNameToText
		UsesDeletedDate = True
	End Sub

#End Region

#Region "Open Record"

	''' <summary>
	''' Uses the same column list as FieldNames.OpenRecordSelect and the list queries; when a column
	''' changes, keep all of them and mDataTableInit in step.
	''' </summary>
	Public Overrides Function GetOpenRecordSelect() As String
		Return "SELECT  CustomFileFormatImportMethodId, CustomFileFormatImportMethodDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[CustomFileFormatImportMethod]"
	End Function

#End Region

#Region "Auto Generated Parameter Driven Finders"

#End Region

#Region "Transfer Object"

	''' <summary>
	''' The getter converts mDataRow into a dictionary. The setter creates the row if needed, copies
	''' the values in, and then derives OldId, the new flag and RecordIsDeleted from them: a
	''' dictionary with key 7 gives OldId 7 and an update on the next save, while key 0 gives an
	''' insert.
	''' </summary>
	Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
		Get
			Return DataRowToRecordData(mDataRow)
		End Get
		Set(value As Dictionary(Of Object, Object))
			If mDataRow Is Nothing Then NewData()
			RecordDataToDataRow(value, mDataRow)
			OldId = ID
			mbIsNew = CType(mDataRow("CustomFileFormatImportMethodId"), Integer) = 0
			RecordIsDeleted = If(DeletedDate <> Constants.EmptyDateValue, True, False)
		End Set
	End Property

#End Region

#Region "DataTable Initialisation"

	''' <summary>
	''' Defines the row's columns with defaults: key 0, empty description and EmptyDateValue for
	''' DeletedDate. CreatedDateTime has no default, which is why its getter tests for DBNull.
	''' </summary>
	Protected Overrides Sub mDataTableInit()
		mDataTable = New DataTable
		With mDataTable
			Dim lColumn As New DataColumn("CustomFileFormatImportMethodId", GetType(Integer))
			lColumn.DefaultValue = 0
			.Columns.Add(lColumn)
			lColumn = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
			lColumn.DefaultValue = ""
			.Columns.Add(lColumn)
			lColumn = New DataColumn("DeletedDate", GetType(DateTime))
			lColumn.DefaultValue = Constants.EmptyDateValue
			.Columns.Add(lColumn)
			lColumn = New DataColumn("CreatedDateTime", GetType(DateTime))
			.Columns.Add(lColumn)
			lColumn = New DataColumn("ConcurTimeStamp", GetType(Byte()))
			lColumn.DefaultValue = Nothing
			.Columns.Add(lColumn)
		End With
	End Sub

#End Region

#Region "Inner Classes"

	''' <summary>
	''' Each property writes a filter on one column with the given operator (default "="), and its
	''' getter returns the stored filter value, passing 0, "", DateTime.MinValue or Nothing as the
	''' fallback.
	''' </summary>
	Public Class FilterArguments
		Inherits BaseFilterArguments

		Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(CustomFileFormatImportMethod.TABLE_NAME, "CustomFileFormatImportMethodId", 0)
			End Get
			Set(ByVal Value As Integer)
				SetFilter(CustomFileFormatImportMethod.TABLE_NAME, "CustomFileFormatImportMethodId", DbType.Int32, Value, arithOperator)
			End Set
		End Property

		Public Property CustomFileFormatImportMethodDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(CustomFileFormatImportMethod.TABLE_NAME, CustomFileFormatImportMethod.DISPLAY_FIELDNAME, "")
			End Get
			Set(Value As String)
				SetFilter(CustomFileFormatImportMethod.TABLE_NAME, CustomFileFormatImportMethod.DISPLAY_FIELDNAME, DbType.AnsiString, Value, arithOperator)
			End Set
		End Property

		Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
			Get
				Return GetFilterValue(Of DateTime)(CustomFileFormatImportMethod.TABLE_NAME, "DeletedDate", DateTime.MinValue)
			End Get
			Set(Value As DateTime)
				SetFilter(CustomFileFormatImportMethod.TABLE_NAME, "DeletedDate", DbType.DateTime, Value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' Filters DeletedDate between fromDate and toDate through SetDateRange instead of a single
		''' comparison.
		''' </summary>
		Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
			SetDateRange(CustomFileFormatImportMethod.TABLE_NAME, "DeletedDate", fromDate, toDate)
		End Sub

		Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
			Get
				Return GetFilterValue(Of DateTime)(CustomFileFormatImportMethod.TABLE_NAME, "CreatedDateTime", DateTime.MinValue)
			End Get
			Set(Value As DateTime)
				SetFilter(CustomFileFormatImportMethod.TABLE_NAME, "CreatedDateTime", DbType.DateTime, Value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' Same range filter applied to CreatedDateTime.
		''' </summary>
		Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
			SetDateRange(CustomFileFormatImportMethod.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
		End Sub

		Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
			Get
				Return GetFilterValue(Of Byte())(CustomFileFormatImportMethod.TABLE_NAME, "ConcurTimeStamp", Nothing)
			End Get
			Set(Value As Byte())
				SetFilter(CustomFileFormatImportMethod.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, Value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Every new instance registers the default DeletedDate parameter, so any method that
		''' starts from New FilterArguments includes it.
		''' </summary>
		Public Sub New()
			MyBase.AddDefaultDeletedDateParameter(CustomFileFormatImportMethod.TABLE_NAME, "DeletedDate")
		End Sub

	End Class

	''' <summary>
	''' Id and CustomFileFormatImportMethodId name the same column. ToArray lists each column once,
	''' in the same order as mDataTableInit, and GetFieldNames and InitDataRow use it.
	''' </summary>
	Public Class FieldNames

		Public Const Id As String = "CustomFileFormatImportMethodId"
		Public Const CustomFileFormatImportMethodId As String = "CustomFileFormatImportMethodId"
		Public Const CustomFileFormatImportMethodDescription As String = "CustomFileFormatImportMethodDescription"
		Public Const DeletedDate As String = "DeletedDate"
		Public Const CreatedDateTime As String = "CreatedDateTime"
		Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

#Region "Open Record Select"

		''' <summary>
		''' Same select as GetOpenRecordSelect, available as a constant.
		''' </summary>
		Public Const OpenRecordSelect As String = "SELECT  CustomFileFormatImportMethodId, CustomFileFormatImportMethodDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[CustomFileFormatImportMethod]"

#End Region

		Public Shared Function ToArray() As String()
			Return New String() {CustomFileFormatImportMethodId, CustomFileFormatImportMethodDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp}
		End Function

	End Class

	''' <summary>
	''' Named key values for import methods; Undefined is 0, the same value ID returns for a record
	''' with no key, and NotApplicable is -1.
	''' </summary>
	Public Enum CustomFileFormatImportMethodIndex
		Undefined = 0
		NotApplicable = -1
		AlternatePalletNumberUpdate = 1
		InwardsReceiptImport = 2
		SalesInvoiceImport = 3
		PaymentAccountSubsidyImport = 4
		OrderImport = 5
	End Enum


#End Region


End Class
