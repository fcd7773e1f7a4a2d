' Maps one row of the [dbo].[PackrunPaymentType] table onto a business object and handles its
' loading, listing, validation, saving, soft deletion and reactivation. All field values live in a
' single DataRow (mDataRow) whose columns are defined in mDataTableInit, and every property reads
' or writes that row. Most operations first check the client type: web and mobile clients hand the
' whole call to DalvaVanProvider, and other clients build SQL and run it through the Data helpers
' and the inherited database object. The nested FilterArguments class carries the query conditions
' for opens, existence checks, counts, lists and deletes, and FieldNames supplies the column names
' used to build rows.
Imports System.Text
Imports System.Reflection
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces

<DataContract()>
Public Class PackrunPaymentType
	Inherits BaseBusinessClass

	''' <summary>
	''' Column used as the display member, as the combo-box text and as the description column in
	''' SQL and filters.
	''' </summary>
	Public Const DISPLAY_FIELDNAME As String = "PackrunPaymentTypeDescription"
	Public Const ClassNameToText As String = "Packrun Payment Type"
	Public Const TABLE_NAME As String = "[dbo].[PackrunPaymentType]"

	Public SkipDbUniquesness As Boolean

	''' <summary>
	''' Added by ValidateRecordUsingDatabase when the stored timestamp no longer matches the one
	''' held in this object.
	''' </summary>
	Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

	''' <summary>
	''' Grid listing query whose aliases contain spaces for display headings. ListAsDataTable
	''' appends the generated WHERE text and then LIST_SQL_ORDER_BY.
	''' </summary>
	Private Const LIST_SQL As String = "SELECT PackrunPaymentTypeId, PackrunPaymentTypeCode As [Packrun Payment Type Code], PackrunPaymentTypeDescription As [Packrun Payment Type Description] " _
		& "FROM [dbo].[PackrunPaymentType]"

	Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PackrunPaymentTypeDescription"

	Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
		Return New FilterArguments
	End Function

	''' <summary>
	''' Turns a property name into the table column used in filter expressions. Only the six listed
	''' properties are accepted, so a MemberInfo named, for example, "RecordData" raises
	''' NotSupportedException rather than returning a name.
	''' </summary>
	Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String

		Dim sFieldName As String

		Select Case m.Name
			Case "ID"
				sFieldName = "PackrunPaymentTypeId"
			Case "PackrunPaymentTypeCode"
				sFieldName = "PackrunPaymentTypeCode"
			Case DISPLAY_FIELDNAME
				sFieldName = DISPLAY_FIELDNAME
			Case "DeletedDate"
				sFieldName = "DeletedDate"
			Case "CreatedDateTime"
				sFieldName = "CreatedDateTime"
			Case "ConcurTimeStamp"
				sFieldName = "ConcurTimeStamp"
			Case Else
				Throw New NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
		End Select

		Return sFieldName
	End Function

	Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
		Get
			Return False
		End Get
	End Property

	Public Overrides Function ToString() As String
		Return Me.UniqueDescription
	End Function

	''' <summary>
	''' The builder is always empty when its length is checked, so the result is just
	''' PackrunPaymentTypeCode, for example "PT".
	''' </summary>
	Public Overrides ReadOnly Property UniqueDescription() As String
		Get

			Dim bld As New StringBuilder
			If bld.Length > 0 Then
				bld.Append(", ")
			End If
			bld.Append(PackrunPaymentTypeCode)

			Return bld.ToString

		End Get
	End Property

	Public Overrides ReadOnly Property FindMember As String
		Get
			Return "PackrunPaymentTypeCode"
		End Get
	End Property

	Public Overrides ReadOnly Property PrimaryKeyFieldName As String
		Get
			Return "PackrunPaymentTypeId"
		End Get
	End Property

	Public Overrides ReadOnly Property ValueMember As String
		Get
			Return "PackrunPaymentTypeId"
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
			Return MyBase.ObjectHasBeenUpdated()
		End Get
	End Property

	''' <summary>
	''' A DBNull key is read as 0, which is also the value a new, unsaved record carries. Setting
	''' Nothing or DBNull stores DBNull in the row.
	''' </summary>
	Public Overrides Property ID As Object
		Get
			If IsDBNull(mDataRow("PackrunPaymentTypeId")) Then
				Return 0
			Else
				Return mDataRow("PackrunPaymentTypeId")
			End If
		End Get
		Set(value As Object)
			If value Is Nothing OrElse IsDBNull(value) Then
				mDataRow("PackrunPaymentTypeId") = DBNull.Value
			Else
				mDataRow("PackrunPaymentTypeId") = value
			End If
		End Set
	End Property

	<DisplayName("Code")>
	<RadPropertyKey(TABLE_NAME, "PackrunPaymentTypeCode")>
	<StringLength(10)>
	<Required(ErrorMessage:="Code is required")>
	Public Property PackrunPaymentTypeCode As String
		Get
			' CStr on a DBNull value would throw. The column default of "" means a row built by
			' AddNew never holds DBNull here.
			Return CStr(mDataRow("PackrunPaymentTypeCode"))
		End Get
		Set(value As String)
			' Input is trimmed before storing, so "  AB " is saved as "AB" and the duplicate-code
			' check compares trimmed values.
			mDataRow("PackrunPaymentTypeCode") = Trim(value)
		End Set
	End Property

	<DisplayName("Description")>
	<RadPropertyKey(TABLE_NAME, "PackrunPaymentTypeDescription")>
	<StringLength(50)>
	<Required(ErrorMessage:="Description is required")>
	Public Property PackrunPaymentTypeDescription As String
		Get
			Return CStr(mDataRow(DISPLAY_FIELDNAME))
		End Get
		Set(value As String)
			mDataRow(DISPLAY_FIELDNAME) = Trim(value)
		End Set
	End Property

	<DisplayName("Deleted Date")>
	<RadPropertyKey(TABLE_NAME, "DeletedDate")>
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public Property DeletedDate As Date
		Get
			Return CDate(mDataRow("DeletedDate"))
		End Get
		Set(value As Date)
			' An unset Date (Nothing) is stored as Constants.EmptyDateValue. RecordIsDeleted is
			' true for any other date, so assigning a real date marks the record deleted and
			' assigning Nothing reactivates it in memory.
			If value = Nothing Then
				value = Constants.EmptyDateValue
			End If
			RecordIsDeleted = value <> Constants.EmptyDateValue
			mDataRow("DeletedDate") = value
		End Set
	End Property

	<DisplayName("Created Date Time")>
	<RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public ReadOnly Property CreatedDateTime As Date
		Get
			' CreatedDateTime has no column default, so it stays DBNull until AddNew or a load
			' fills it; in that case the property returns an unset Date.
			If IsDBNull(mDataRow("CreatedDateTime")) Then
				Return Nothing
			Else
				Return CDate(mDataRow("CreatedDateTime"))
			End If
		End Get
	End Property

	<DisplayName("Concur Time Stamp")>
	<RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
	<UIHint("HiddenInput")>
	Public Overrides Property ConcurTimeStamp As Byte()
		Get
			If IsDBNull(mDataRow("ConcurTimeStamp")) Then
				Return Nothing
			Else
				Return CType(mDataRow("ConcurTimeStamp"), Byte())
			End If
		End Get
		Set(value As Byte())
			mDataRow("ConcurTimeStamp") = value
		End Set
	End Property

	''' <summary>
	''' Starts a fresh record. OldId is reset to 0 so the next save inserts, and DeletedDate is set
	''' to the empty value so the record counts as active. CreatedDateTime is set only on the
	''' in-memory row, because the insert command does not write that column.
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
	''' Keeps the current field values but zeroes both the key and OldId and flags the record as
	''' new, so the next SaveRecord inserts a copy under a new identity.
	''' </summary>
	Public Overrides Sub Clone()

		mbIsNew = True
		OldId = 0
		mDataRow("PackrunPaymentTypeId") = 0

	End Sub

	Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
		Return MyBase.RecordExists(filterArgs)
	End Function

	''' <summary>
	''' DBNull is treated as "no record" without querying. Any other value is used as an Id filter.
	''' </summary>
	Public Overrides Function RecordExists(ByVal value As Object) As Boolean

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
	''' Creates a throwaway instance only to borrow its table schema. It then passes a blank row of
	''' that shape and the FieldNames column list to the base overload.
	''' </summary>
	Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
		Dim DataTable As DataTable = New PackrunPaymentType(mSysArgs, mDbTransaction).mDataTable
		Dim DetailDataRow As DataRow = DataTable.NewRow()
		Me.InitDataRow(dataRow, DetailDataRow, FieldNames.ToArray())
	End Sub

	Public Function GetIdByCode(ByVal value As String) As Integer
		Return MyBase.GetIdByCode(Of Integer)(value)
	End Function

	Public Overrides Function GetFieldNames() As String()
		Return FieldNames.ToArray()
	End Function

	''' <summary>
	''' Nothing and 0 both convert to 0 and are rejected before any query. A non-numeric value makes
	''' CInt throw instead of returning a failed result.
	''' </summary>
	Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

		If CInt(value) = 0 Then
			Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
		End If

		Dim filterArgs As New FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.Id() = value
		End With
		Return OpenRecordByFilterArguments(filterArgs)
	End Function

	Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
		Return MyBase.OpenRecordByFilterArguments(filterArgs)
	End Function

	Public Function OpenRecordByPackrunPaymentTypeCode(packrunPaymentTypeCode As String) As IMethodResult
		Dim filterArgs As New FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.PackrunPaymentTypeCode() = packrunPaymentTypeCode
		End With
		Return OpenRecordByFilterArguments(filterArgs)
	End Function

	Public Function RecordExistsForPackrunPaymentTypeCode(packrunPaymentTypeCode As String) As Boolean
		Dim filterArgs As New FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.PackrunPaymentTypeCode() = packrunPaymentTypeCode
		End With
		Return RecordExists(filterArgs)
	End Function

	Public Overrides Function SaveRecord() As IMethodResult
		Return MyBase.SaveRecord()
	End Function

	''' <summary>
	''' Web and mobile clients skip local validation and the change check: the provider saves the
	''' object and fills ErrorMessage by reference. Other clients validate first, then save only
	''' when HasChanges is true. They run an insert or an optimistic-concurrency update, read back
	''' the new identity and timestamp, write an audit entry, accept the row changes and optionally
	''' broadcast.
	''' </summary>
	Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

		Dim returnResults As IMethodResult = New MethodResult
		Dim action As IObjectEvents.zalbeRexAction

		If mbIsNew Then
			action = IObjectEvents.zalbeRexAction.rAdd
		Else
			action = IObjectEvents.zalbeRexAction.rUpdate
		End If

		Select Case mSysArgs.ClientType

			Case ISystemArguments.ClientTypeIndex.rMobile, ISystemArguments.ClientTypeIndex.rWeb
				Dim x As New MethodResult
				With x
					If Me.mSysArgs.DalvaVanProvider.SaveRecordData(Me, .ErrorMessage) Then
						If broadCastEvents Then
							Broadcast(action, Me.ID)
						End If
						.Result = IMethodResult.MethodResultStatus.Success
					Else
						.Result = IMethodResult.MethodResultStatus.ProviderFailed
					End If
				End With
				Return x

			Case Else
				' Cleared up front so the flag reflects only this attempt. It is set again below
				' when the update matches no row.
				ReOpenRequired = False

				' Field checks and database checks are collected together, so one call can report
				' both a missing description and a duplicate code.
				Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
				ValidateRecordUsingDatabase(errors)
				If errors.Count > 0 Then
					Return New MethodResult(errors)
				End If

				If Not HasChanges Then
					Return New MethodResult(IMethodResult.MethodResultStatus.Success)
				Else

					Try
						Dim myCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

						' Zero affected rows means the update's WHERE on Id and ConcurTimeStamp
						' matched nothing, because the row was removed or changed since it was
						' loaded. The caller has to reload the record before saving again.
						If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myCommand) = 0 Then
							'We have to re-open the record in this instance.
							ReOpenRequired = True
							Return New MethodResult(IMethodResult.MethodResultStatus.RecordNotFound)
						End If

						If mbIsNew Then
							' Only inserts read ReturnId, which the insert batch fills from
							' SCOPE_IDENTITY(). An update keeps its existing key.
							mDataRow("PackrunPaymentTypeId") = CInt(mDb.GetParameterValue(myCommand, "ReturnId"))
						End If
						' The length test on a literal is always true here, so the timestamp
						' written back by the command is always copied into the row for the next
						' concurrency check.
						If "ConcurTimeStamp".Length > 0 Then
							mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myCommand, "ConcurTimeStamp")
						End If

						SaveRecordAudit(action)

						' AcceptChanges makes the current values the row's original values, so the
						' DataRow no longer reports them as modified after a successful save.
						mDataRow.AcceptChanges()
						If broadCastEvents Then
							Broadcast(action, ID)
						End If
						' OldId is updated after the broadcast. A later update uses it as
						' @WhereId, so after an insert it must take the new identity, for example
						' 0 becomes 17.
						OldId = ID
						mbIsNew = False
						returnResults.Result = IMethodResult.MethodResultStatus.Success

					Catch ex As Exception
						' On an exception mbIsNew and the row changes are left as they were, so
						' the same object can be saved again.
						returnResults = New MethodResult("Error Saving Packrun Payment Type", ex)
					End Try

					Return returnResults

				End If

		End Select

	End Function

	'Save collection of "checklist" data i.e. many - many relationship
	Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object,
																								ByVal optionalArgument As Object) As IMethodResult
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.rMobile, ISystemArguments.ClientTypeIndex.rWeb
				Dim x As New MethodResult
				With x
					If Me.mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, .ErrorMessage) Then
						.Result = IMethodResult.MethodResultStatus.Success
					Else
						.Result = IMethodResult.MethodResultStatus.ProviderFailed
					End If
				End With
				Return x

			Case Else
				' parentId must convert to an Integer; a value that cannot be converted throws
				' before any link is processed.
				Dim iParentId As Integer = CInt(parentId)
				Dim filterArgs As New FilterArguments
				Dim itemId As Integer
				With filterArgs
					'Attempt to add any new 'checked' links
					For i As Integer = 0 To checkedValues.Length - 1
						itemId = CInt(checkedValues(i))
						.ClearFilterParameters()
						If Not Me.RecordExists(filterArgs) Then
							Me.AddNew()
							Dim saveResult As IMethodResult = Me.SaveRecord(False)
							If (saveResult.Result <> IMethodResult.MethodResultStatus.Success) Then
								Return saveResult
							End If
						End If
					Next

					'Attempt to remove 'unchecked' links
					For i As Integer = 0 To unCheckedValues.Length - 1
						itemId = CInt(unCheckedValues(i))
						.ClearFilterParameters()
						.Id = itemId

						If Me.RecordExists(filterArgs) Then
							Me.EnforceDelete = True
							Dim removes As IMethodResult = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
							If (removes.Result <> IMethodResult.MethodResultStatus.Success) Then
								Return removes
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
	''' mbIsNew picks the SQL statement, while bIsInsert only sets the direction of the timestamp
	''' parameter. SaveRecord passes mbIsNew for both, so the two agree.
	''' </summary>
	Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand

		Dim myCommand As DbCommand

		If mbIsNew Then
			myCommand = CreateInsertDbCommand(myDb)
		Else
			myCommand = CreateUpdateDbCommand(myDb)
		End If

		SaveRecordDbCommandCreateAddParameters(myDb, myCommand, bIsInsert)
		Return myCommand

	End Function

	Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand

		Dim sSQL As New StringBuilder()

		sSQL.Append("INSERT INTO [dbo].[PackrunPaymentType](")
		sSQL.Append("PackrunPaymentTypeCode")
		sSQL.Append(", PackrunPaymentTypeDescription")
		sSQL.Append(", DeletedDate")
		sSQL.Append(") VALUES(")
		sSQL.Append(" @PackrunPaymentTypeCode")
		sSQL.Append(", @" + DISPLAY_FIELDNAME)
		sSQL.Append(", @DeletedDate")
		' The trailing SELECT reads back the identity created by this insert in the same scope,
		' along with the timestamp the server assigned to the new row. It returns them through the
		' @ReturnId and @ConcurTimeStamp output parameters.
		sSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackrunPaymentType] WHERE PackrunPaymentTypeId= SCOPE_IDENTITY()")
		Return myDb.GetSqlStringCommand(sSQL.ToString())

	End Function

	Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand

		Dim sSQL As New StringBuilder()
		sSQL.Append("UPDATE [dbo].[PackrunPaymentType] SET ")
		sSQL.Append(SaveRecordUpdateSQLGet())
		' The update affects a row only if the stored timestamp still equals the one sent.
		' Otherwise nothing is changed and SaveRecord reports RecordNotFound.
		sSQL.Append(" WHERE PackrunPaymentTypeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
		sSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackrunPaymentType] WHERE PackrunPaymentTypeId=@WhereId")
		Dim c As DbCommand = myDb.GetSqlStringCommand(sSQL.ToString())
		' OldId, not ID, identifies the row to update, so a key changed in memory still updates
		' the row that was originally loaded.
		myDb.AddInParameter(c, "WhereId", DbType.Int32, Me.OldId)
		Return c

	End Function

	Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)

		myDb.AddInParameter(myDbCommand, "PackrunPaymentTypeCode", DbType.String, PackrunPaymentTypeCode)
		myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, PackrunPaymentTypeDescription)
		myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)


		Dim ConcurTimeStamp As System.Data.SqlClient.SqlParameter
		' The parameter is added through SqlCommand directly, so this code requires the database
		' object to produce SQL Server commands. For an insert it is output only; for an update it
		' sends the loaded timestamp and receives the new one.
		ConcurTimeStamp = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
		If bIsInsert Then
			ConcurTimeStamp.Direction = ParameterDirection.Output
		Else
			ConcurTimeStamp.Direction = ParameterDirection.InputOutput
			ConcurTimeStamp.Value = Me.ConcurTimeStamp
		End If

		myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

	End Sub

	''' <summary>
	''' Only checks that the code and the description are non-empty. Lengths are covered by the
	''' StringLength attributes, which this method does not check.
	''' </summary>
	Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

		Dim errors As New List(Of IValidateRecordResult)

		If String.IsNullOrEmpty(PackrunPaymentTypeCode) Then
			errors.Add(New ValidateRecordResult("PackrunPaymentTypeCode", "Code must be specified."))
		End If

		If String.IsNullOrEmpty(PackrunPaymentTypeDescription) Then
			errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
		End If

		Return errors

	End Function

	''' <summary>
	''' Counts other rows that have the same code. A new record has ID 0, so every row with that
	''' code counts: saving "PT" while Id 5 already holds "PT" gives a count of 1 and adds an error.
	''' </summary>
	Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
		Dim filterArgs As New FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.PackrunPaymentTypeCode() = PackrunPaymentTypeCode
			.Id("<>") = ID
		End With

		If Me.RecordCount(filterArgs) > 0 Then
			errors.Add(New ValidateRecordResult("PackrunPaymentTypeCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
		End If

		If Not IsTimeStampCurrent() Then
			errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
		End If
	End Sub

	''' <summary>
	''' Compares the stored timestamp of row OldId with the one held in memory. The literal-length
	''' branch never returns True, because the literal is not empty.
	''' </summary>
	Public Overrides Function IsTimeStampCurrent() As Boolean

		If "ConcurTimeStamp".Length = 0 Then
			Return True
		Else
			Dim filterArgs As New FilterArguments
			With filterArgs
				.ClearFilterParameters()
				.Id() = OldId
				.ConcurTimeStamp() = ConcurTimeStamp
			End With

			Return IsTimeStampCurrent(filterArgs)
		End If

	End Function

	''' <summary>
	''' The zero check uses Equals, so it catches a boxed Integer 0 but not 0 held as another
	''' numeric type or as a string.
	''' </summary>
	Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

		If value.Equals(0) Then
			Dim sBusinessObjectName As String = Me.ClassNameAsWords
			Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " + sBusinessObjectName + " & record where PackrunPaymentTypeId has not been specified.")
		End If

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.rMobile, ISystemArguments.ClientTypeIndex.rWeb
				Dim x As IMethodResult = New MethodResult
				With x
					If Me.mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, .ErrorMessage) Then
						If broadCastEvents Then
							Broadcast(IObjectEvents.zalbeRexAction.rDelete, value)
						End If
						.Result = IMethodResult.MethodResultStatus.Success
					Else
						.Result = IMethodResult.MethodResultStatus.ProviderFailed
					End If
				End With
				Return x

			Case Else
				Try

					Dim returnResults As IMethodResult = OpenRecord(value)

					'If we are enforcing then we do not worry whether or not a date has previously been actioned for deleting this 
					'record.
					If returnResults.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < Me.mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
						Return New MethodResult(IMethodResult.MethodResultStatus.Success)
					End If

					If returnResults.Result <> IMethodResult.MethodResultStatus.Success Then
						Return returnResults
					End If

					' Runs the pre-delete check, the child deletions and finally the delete
					' command, in that order. The first step that does not return Success stops
					' the sequence and its result is returned.
					returnResults = DeleteRecordOK(value, True)
					If returnResults.Result <> IMethodResult.MethodResultStatus.Success Then
						Return returnResults
					End If

					returnResults = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
					If returnResults.Result <> IMethodResult.MethodResultStatus.Success Then
						Return returnResults
					End If

					'Now we actually delete the record
					Dim filterArgs As New FilterArguments
					With filterArgs
						.ClearFilterParameters()
						.Id() = value
					End With

					' The delete SQL comes from CreateDeleteDbCommand for the Id filter; its
					' affected-row count is not checked.
					Using myCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
						Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myCommand)
					End Using
					RecordIsDeleted = True
					DeleteRecordAudit()

					If broadCastEvents Then
						Broadcast(IObjectEvents.zalbeRexAction.rDelete, value)
					End If

					Return New MethodResult(IMethodResult.MethodResultStatus.Success)

				Catch ex As Exception
					If TypeOf ex Is SqlClient.SqlException Then
						' SQL Server error 547 is a constraint conflict. It is turned into a
						' friendlier foreign-key message, and other exceptions get a generic
						' message that includes ex.Message.
						If CType(ex, SqlClient.SqlException).Number = 547 Then
							Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
						End If
					End If
					Return New MethodResult("Error Deleting 'Packrun Payment Type' Record: " + ex.Message, ex)
				End Try

		End Select

	End Function

	''' <summary>
	''' Web and mobile clients ask the provider, which fills the error and warning messages by
	''' reference. For other clients no check populates the messages, so the result depends only on
	''' the initial message values and ignoreWarnings; with ignoreWarnings set, Success is returned
	''' straight away.
	''' </summary>
	Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

		Dim result As New MethodResult(IMethodResult.MethodResultStatus.Failed)
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.rMobile, ISystemArguments.ClientTypeIndex.rWeb
				If Me.mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
					result.Result = IMethodResult.MethodResultStatus.Success
				Else
					result.Result = IMethodResult.MethodResultStatus.Failed
				End If
				Return result
			Case Else
				Dim sBusinessObjectName As String = Me.ClassNameAsWords

				If Len(result.ErrorMessage) > 0 Then
					Return result
				End If

				If (ignoreWarnings) Then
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
		' A fresh instance is handed to the base method, so this object's loaded row is not
		' changed while the Ids are deleted.
		Return MyBase.DeleteRecordsByIds(New PackrunPaymentType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
	End Function

	Public Overrides Function DeleteAllRecords() As IMethodResult
		' Deletes whatever rows match a new FilterArguments, including the deleted-date parameter
		' its constructor adds, without broadcasting or ignoring warnings.
		Return DeleteRecordsByFilterArguments(New FilterArguments, False, False)
	End Function

	''' <summary>
	''' No child tables are deleted here; the method always returns Success.
	''' </summary>
	Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

		Try

			Return New MethodResult(IMethodResult.MethodResultStatus.Success)

		Catch ex As Exception
			Return New MethodResult("Error deleting child records for Packrun Payment Type", ex)
		End Try

	End Function

	Private Function GetDeleteFilterArguments() As FilterArguments

		Dim filterArgs As New FilterArguments
		If EnforceDelete Then
			filterArgs.ClearFilterParameters()
		End If
		Return filterArgs

	End Function

	''' <summary>
	''' Works on a separate instance, so this object's row is left as it is. An open or save failure
	''' is raised as ApplicationException.
	''' </summary>
	Public Overrides Sub ReActivateRecord(ByVal value As Object)

		If "DeletedDate".Length = 0 Then
			Exit Sub
		End If

		Dim obj As New PackrunPaymentType(mSysArgs, mDbTransaction)
		Dim result As IMethodResult = obj.OpenRecord(value)
		If result.Result <> IMethodResult.MethodResultStatus.Success Then
			Throw New ApplicationException(result.ErrorMessage)
		End If

		' One minute is subtracted from the stored deletion time before the date is cleared. For
		' example, a deletion at 10:30 is passed as 10:29 to ReActivateChildRecords, which has no
		' body in this class.
		Dim originalDeletedDate As Date = obj.DeletedDate.AddMinutes(-1)

		obj.DeletedDate = Constants.EmptyDateValue
		result = obj.SaveRecord()
		If result.Result <> IMethodResult.MethodResultStatus.Success Then
			Throw New ApplicationException(result.ErrorMessage)
		End If

		'Reactivate any child records we deleted at the time of deleting this parent record
		ReActivateChildRecords(value, originalDeletedDate)

	End Sub

	Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

	End Sub

	Public Function PackrunPaymentTypes() As IQueryable(Of PackrunPaymentType)
		Return PackrunPaymentTypes(New FilterArguments)
	End Function

	''' <summary>
	''' Loads each matching row into its own object sharing this instance's arguments and
	''' transaction. The IQueryable wraps an in-memory array, so any further LINQ runs in memory
	''' rather than in SQL.
	''' </summary>
	Private Function PackrunPaymentTypes(ByVal filterArgs As IFilterArguments) As IQueryable(Of PackrunPaymentType)

		Dim datObjects As New List(Of PackrunPaymentType)
		Dim datTable As DataTable
		Dim datRow As DataRow
		Dim datObject As PackrunPaymentType
		Dim sFromSection As String = "SELECT  PackrunPaymentTypeId, PackrunPaymentTypeCode, PackrunPaymentTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackrunPaymentType]"
		Dim sOrderBySection As String = String.Empty
		Using myCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sFromSection, sOrderBySection)
			datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCommand)
		End Using

		For Each datRow In datTable.Rows()
			datObject = New PackrunPaymentType(mSysArgs, mDbTransaction)
			datObject.OpenRecordByDataRow(datRow)
			datObjects.Add(datObject)
		Next

		Return datObjects.ToArray().AsQueryable

	End Function

	Public Overrides Function ListAsDataTable() As DataTable
		Return ListAsDataTable(New FilterArguments)
	End Function

	''' <summary>
	''' Web and mobile clients return the provider's table straight away. Other clients accept only
	''' an empty OptionalStringArgument; any other value throws.
	''' </summary>
	Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.rMobile, ISystemArguments.ClientTypeIndex.rWeb
				Return Me.mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
		End Select

		Dim sFromSection As String
		Dim sOrderBySection As String
		Dim sGroupBySection As String
		Dim sWhereSection As String

		Select Case filterArgs.OptionalStringArgument
			Case ""
				sFromSection = LIST_SQL
				sOrderBySection = LIST_SQL_ORDER_BY
				sGroupBySection = ""
			Case Else
				Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select

		sWhereSection = Data.CreateWhereFromArrayList(filterArgs)

		Using myCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sFromSection, sWhereSection, sOrderBySection, sGroupBySection)
			Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCommand)
		End Using

	End Function

	Public Overrides Function FetchListForComboControl() As DataTable
		Return FetchListForComboControl(New FilterArguments)
	End Function

	''' <summary>
	''' Produces ID and Description columns sorted by description. The WHERE text generated from
	''' filterArgs is passed to the base method in the third argument position.
	''' </summary>
	Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
		Dim sSELECTSection As String
		Dim sFromSection As String
		Dim sWhereSection As String
		Dim sOrderBySection As String
		Select Case filterArgs.OptionalStringArgument
			Case ""
				sWhereSection = ""
				sOrderBySection = ""
				sSELECTSection = "SELECT  [dbo].[PackrunPaymentType].PackrunPaymentTypeId As [ID], [dbo].[PackrunPaymentType].PackrunPaymentTypeDescription AS [Description] FROM [dbo].[PackrunPaymentType]"
				sOrderBySection = " ORDER BY [dbo].[PackrunPaymentType].PackrunPaymentTypeDescription ASC"
			Case Else
				Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select
		sFromSection = Data.CreateWhereFromArrayList(filterArgs)
		Return MyBase.FetchListForComboControl(filterArgs, sSELECTSection, sFromSection, sOrderBySection, sWhereSection)
	End Function

	''' <summary>
	''' Checks that the row's code does not already appear in the given table. The field name is
	''' first mapped through GetMappedFieldNames, so the test works with the table's own column
	''' names.
	''' </summary>
	Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean

		Dim listOfFields() As String = {FieldNames.PackrunPaymentTypeCode}
		listOfFields = MyBase.GetMappedFieldNames(listOfFields)

		Return Data.IsRecordUniqueInDataTable(datTable, row, listOfFields)
	End Function

	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
		Dim sOrderBySQL As String = String.Empty
		Return FetchList(filterArgs, sOrderBySQL)
	End Function

	''' <summary>
	''' A null filterArgs is replaced with a default one. The caller's orderBySql is passed on
	''' together with an empty local ORDER BY.
	''' </summary>
	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
		Dim sSELECTSection As String
		Dim sFromSection As String
		Dim sWhereSection As String
		Dim sOrderBySection As String
		If filterArgs Is Nothing Then
			filterArgs = New FilterArguments
		End If
		Select Case filterArgs.OptionalStringArgument
			Case ""
				sSELECTSection = "SELECT [dbo].[PackrunPaymentType].PackrunPaymentTypeId AS [ID], [dbo].[PackrunPaymentType].PackrunPaymentTypeCode AS [Code], [dbo].[PackrunPaymentType].PackrunPaymentTypeDescription AS [Description], [dbo].[PackrunPaymentType].DeletedDate AS [Deleted Date], [dbo].[PackrunPaymentType].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[PackrunPaymentType] "
				sOrderBySection = ""
			Case Else
				Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select

		sWhereSection = Data.CreateWhereFromArrayList(filterArgs)
		Return MyBase.FetchList(filterArgs, sSELECTSection, sWhereSection, orderBySql, sOrderBySection)
	End Function

	''' <summary>
	''' Only web and mobile clients can fetch a data set. For others the method always throws,
	''' whatever fetchName is.
	''' </summary>
	Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.rMobile, ISystemArguments.ClientTypeIndex.rWeb
				Return Me.mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
		End Select

		Dim sProcedureName As String = fetchName
		Throw New System.SystemException("FetchName = " + fetchName + " is not supported for " + Me.GetType().Name)

	End Function

	''' <summary>
	''' Other clients always get False, with errmsg naming the method and this type.
	''' </summary>
	Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.rMobile, ISystemArguments.ClientTypeIndex.rWeb
				Return Me.mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
		End Select

		Dim sProcedureName As String = methodName
		errmsg = "MethodName = " + methodName + " is not supported for " + Me.GetType().Name
		Return False

	End Function

	Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.rMobile, ISystemArguments.ClientTypeIndex.rWeb
				Return Me.mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
		End Select

		Dim sProcedureName As String = fetchName
		errMsg = "FetchName = " + fetchName + " is not supported for " + Me.GetType().Name
		Return False


	End Function

	Public Function ListAsPackrunPaymentTypes() As List(Of PackrunPaymentType)
		Return ListAsPackrunPaymentTypes(Nothing)
	End Function

	''' <summary>
	''' Runs the same query as PackrunPaymentTypes but returns a List. The parameterless overload
	''' passes Nothing, so it does not include the deleted-date parameter that the FilterArguments
	''' constructor adds.
	''' </summary>
	Private Function ListAsPackrunPaymentTypes(ByVal filterArgs As IFilterArguments) As List(Of PackrunPaymentType)

		Dim datObjects As New List(Of PackrunPaymentType)
		Dim datTable As DataTable
		Dim datRow As DataRow
		Dim datObject As PackrunPaymentType
		Dim sFromSection As String = "SELECT  PackrunPaymentTypeId, PackrunPaymentTypeCode, PackrunPaymentTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackrunPaymentType]"
		Dim sOrderBySection As String = String.Empty
		Using myCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sFromSection, sOrderBySection)
			datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCommand)
		End Using

		For Each datRow In datTable.Rows()
			datObject = New PackrunPaymentType(mSysArgs, mDbTransaction)
			datObject.OpenRecordByDataRow(datRow)
			datObjects.Add(datObject)
		Next

		Return datObjects

	End Function

	''' <summary>
	''' This and the following ByDeletedDate helpers filter on DeletedDate &gt;= value. For example,
	''' passing the start of a month returns rows whose deletion date falls on or after that moment.
	''' </summary>
	Public Function PackrunPaymentTypesByDeletedDate(ByVal value As Date) As IQueryable(Of PackrunPaymentType)
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = value
		Return PackrunPaymentTypes(filterArgs)
	End Function

	Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = value
		Return ListAsDataTable(filterArgs)
	End Function

	Public Function ListAsPackrunPaymentTypesByDeletedDate(ByVal value As Date) As List(Of PackrunPaymentType)
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = value
		Return ListAsPackrunPaymentTypes(filterArgs)
	End Function

	Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = value
		Return FetchListForComboControl(filterArgs)
	End Function

	Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = value
		Return RecordCount(filterArgs)
	End Function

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
	''' Adds this type's readable name, which DeleteRecord uses in its error message, and flags the
	''' class as using soft deletion through DeletedDate.
	''' </summary>
	Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
		MyBase.NewCommon(sysArgs, transaction)
		ClassNameAsWords = PackrunPaymentType.ClassNameToText
		UsesDeletedDate = True
	End Sub

	Public Overrides Function GetOpenRecordSelect() As String
		Return "SELECT  PackrunPaymentTypeId, PackrunPaymentTypeCode, PackrunPaymentTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackrunPaymentType]"
	End Function

	''' <summary>
	''' The setter creates a row if none exists, copies the dictionary into it, and then derives
	''' state from the copied values: OldId becomes the loaded key, a key of 0 marks the record as
	''' new, and a non-empty DeletedDate marks it as deleted.
	''' </summary>
	Public Overrides Property RecordData() As Dictionary(Of Object, Object)
		Get
			Return Data.DataRowToRecordData(mDataRow)
		End Get
		Set(value As Dictionary(Of Object, Object))
			If mDataRow Is Nothing Then
				NewData()
			End If
			Data.RecordDataToDataRow(value, mDataRow)

			OldId = ID
			mbIsNew = (CInt(mDataRow("PackrunPaymentTypeId")) = 0)
			RecordIsDeleted = DeletedDate <> Constants.EmptyDateValue
		End Set
	End Property

	''' <summary>
	''' Column names and order must match FieldNames.ToArray and the SELECT lists. The defaults give
	''' a blank record an Id of 0, empty strings and the empty deleted date.
	''' </summary>
	Protected Overrides Sub mDataTableInit()

		mDataTable = New DataTable

		Dim dataColumn As DataColumn
		With mDataTable
			dataColumn = New DataColumn("PackrunPaymentTypeId", GetType(Integer))
			dataColumn.DefaultValue = 0
			.Columns.Add(dataColumn)

			dataColumn = New DataColumn("PackrunPaymentTypeCode", GetType(String))
			dataColumn.DefaultValue = ""
			.Columns.Add(dataColumn)

			dataColumn = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
			dataColumn.DefaultValue = ""
			.Columns.Add(dataColumn)

			dataColumn = New DataColumn("DeletedDate", GetType(DateTime))
			dataColumn.DefaultValue = Constants.EmptyDateValue
			.Columns.Add(dataColumn)

			dataColumn = New DataColumn("CreatedDateTime", GetType(DateTime))
			.Columns.Add(dataColumn)

			dataColumn = New DataColumn("ConcurTimeStamp", GetType(Byte()))
			dataColumn.DefaultValue = Nothing
			.Columns.Add(dataColumn)
		End With

	End Sub

	''' <summary>
	''' Each property records a condition on one table column through SetFilter. The optional
	''' operator defaults to "=", so Id("&lt;&gt;") = 5 means Id not equal to 5. Codes and
	''' descriptions are sent as AnsiString.
	''' </summary>
	Public Class FilterArguments
		Inherits BaseFilterArguments

		Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "PackrunPaymentTypeId", 0)
			End Get
			Set(ByVal Value As Integer)
				SetFilter(TABLE_NAME, "PackrunPaymentTypeId", DbType.Int32, Value, arithOperator)
			End Set
		End Property


		Public Property PackrunPaymentTypeCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "PackrunPaymentTypeCode", "")
			End Get
			Set(ByVal Value As String)
				SetFilter(TABLE_NAME, "PackrunPaymentTypeCode", DbType.AnsiString, Value, arithOperator)
			End Set
		End Property


		Public Property PackrunPaymentTypeDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
			End Get
			Set(ByVal Value As String)
				SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, Value, arithOperator)
			End Set
		End Property


		Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
			Get
				Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
			End Get
			Set(ByVal Value As Date)
				SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, Value, arithOperator)
			End Set
		End Property

		Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
			SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
		End Sub


		Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
			Get
				Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Nothing)
			End Get
			Set(ByVal Value As Date)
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
			Set(ByVal Value As Byte())
				SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, Value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Every new instance starts with the base's default deleted-date parameter, which callers
		''' may clear with ClearFilterParameters.
		''' </summary>
		Public Sub New()
			MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
		End Sub
	End Class

	Public Class FieldNames
		Public Const Id As String = "PackrunPaymentTypeId"
		Public Const PackrunPaymentTypeId As String = "PackrunPaymentTypeId"
		Public Const PackrunPaymentTypeCode As String = "PackrunPaymentTypeCode"
		Public Const PackrunPaymentTypeDescription As String = "PackrunPaymentTypeDescription"
		Public Const DeletedDate As String = "DeletedDate"
		Public Const CreatedDateTime As String = "CreatedDateTime"
		Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

		Public Const OpenRecordSelect As String = "SELECT  PackrunPaymentTypeId, PackrunPaymentTypeCode, PackrunPaymentTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackrunPaymentType]"

		''' <summary>
		''' Returns the six columns in the same order as mDataTableInit. It is used by InitDataRow
		''' and GetFieldNames.
		''' </summary>
		Public Shared Function ToArray() As String()
			Dim dynArr() As String = {"PackrunPaymentTypeId", PackrunPaymentTypeCode, "PackrunPaymentTypeDescription", DeletedDate, CreatedDateTime, ConcurTimeStamp}
			Return dynArr
		End Function

	End Class

	''' <summary>
	''' Named key values, with Undefined as 0, the same value OpenRecord rejects, and Na as -1.
	''' </summary>
	Public Enum PackrunPaymentTypeIndex
		Undefined = 0
		Na = -1
		PaybyPacked = 1
		PaybyTipped = 2
	End Enum

End Class
