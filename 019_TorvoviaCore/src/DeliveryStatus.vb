' Holds one delivery status record of the [Core].[DeliveryStatus] table in a single DataRow,
' mDataRow, whose columns mDataTableInit defines and whose typed properties read and write it.
' Open, save, delete and list operations build DeliveryStatus.FilterArguments conditions on table
' columns and pass them to base-class helpers or to the Data SQL builders. For the WebClient and
' WebService client types, save, delete, list, dataset and generic operations go to
' mSysArgs.DalvaVanProvider instead of running SQL here. Local saves use the binary
' ConcurTimeStamp column for optimistic concurrency: an update only matches while the stored stamp
' equals the held one, and the new stamp is read back into the row. Deletion is refused while
' OutputSubscription records reference the id.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Reflection
Imports Torvovia.Interfaces
Imports System.Runtime.Serialization

<DataContract()>
Partial Public Class DeliveryStatus
	Inherits Torvovia.Core.BaseBusinessClass
#Region "Class Constants"
	''' <summary>
	''' Copied into ClassNameAsWords by NewCommon, so it appears in the delete error messages built
	''' from ClassNameAsWords.
	''' </summary>
	Public Const ClassNameToText As String = "Delivery Status"
	''' <summary>
	''' Table qualifier passed with every FilterArguments condition and returned by TableName, so
	''' filters and SQL name the same table.
	''' </summary>
	Public Const TABLE_NAME As String = "[Core].[DeliveryStatus]"
	Public Const DISPLAY_FIELDNAME As String = "DeliveryStatusDescription"
	''' <summary>
	''' Used only by ListAsDataTable for the default empty OptionalStringArgument, where it is
	''' passed to Data.CreateCommand together with the where text built from the filter.
	''' </summary>
	Private Const LIST_SQL As String = "SELECT DeliveryStatusId, DeliveryStatusCode AS [Delivery Status Code] FROM [Core].[DeliveryStatus]"
	''' <summary>
	''' Starts with a space so it can follow the generated SQL text without joining two words.
	''' </summary>
	Private Const LIST_SQL_ORDER_BY As String = " ORDER BY DeliveryStatusCode"
#End Region

	''' <summary>
	''' The stored DeliveryStatusId values (see Constants.DeliveryStatusIndex).
	''' </summary>
	Public Enum DeliveryStatusIndex
		''' <summary>
		''' Members take their values from Constants.DeliveryStatusIndex, so they compare directly
		''' with stored DeliveryStatusId values.
		''' </summary>
		NotDelivered = Constants.DeliveryStatusIndex.NotDelivered
		NextRun = Constants.DeliveryStatusIndex.NextRun
	End Enum

	''' <summary>
	''' Returns this class's FilterArguments, whose constructor adds the default DeletedDate
	''' parameter, so generic callers get the same filtering as the typed methods.
	''' </summary>
	Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
		Return New DeliveryStatus.FilterArguments
	End Function

#Region " Property Names "

	''' <summary>
	''' Maps a property's member name to the column used in filter expressions. ID maps to
	''' DeliveryStatusId and the other listed names map to same-named columns. Any other member, for
	''' example OutputSubscriptions, throws NotSupportedException, so a new filterable property
	''' needs its own case here.
	''' </summary>
	Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
		Dim rVal As String

		Select Case m.Name
			Case "ID"
				rVal = "DeliveryStatusId"
			Case "DeliveryStatusCode"
				rVal = "DeliveryStatusCode"
			Case DeliveryStatus.DISPLAY_FIELDNAME
				rVal = DeliveryStatus.DISPLAY_FIELDNAME
			Case "DeletedDate"
				rVal = "DeletedDate"
			Case "CreatedDateTime"
				rVal = "CreatedDateTime"
			Case "ConcurTimeStamp"
				rVal = "ConcurTimeStamp"
			Case Else
				Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
		End Select

		Return rVal
	End Function

#End Region ' Property Names

	''' <summary>
	''' Returns False unconditionally for this class.
	''' </summary>
	Public Overrides ReadOnly Property GenericUIEnabled As Boolean
		Get
			Return False
		End Get
	End Property

	''' <summary>
	''' A textual representation of this instance.
	''' </summary>
	''' <returns>A string value</returns>
	Public Overrides Function ToString() As String
		' Delegates to UniqueDescription, so the text is the delivery status code.
		Return UniqueDescription()
	End Function

	''' <summary>
	''' Returns a unique description used to identify each row.
	''' </summary>
	''' <value>String up to 200 chars max</value>
	''' <returns>A string value</returns>
	Public Overrides ReadOnly Property UniqueDescription As String
		Get
			' The description is built from DeliveryStatusCode alone, so a record with code "NR"
			' describes itself as "NR".
			Dim sb As New System.Text.StringBuilder

			If sb.Length > 0 Then
				sb.Append(", ")
			End If
			sb.Append(Me.DeliveryStatusCode)

			Return sb.ToString()
		End Get
	End Property

	''' <summary>
	''' Gets the minimum value for the "find as you type" member.  Typically a code, reference or username.
	''' </summary>
	''' <value>DeliveryStatusCode</value>
	Public Overrides ReadOnly Property FindMember As String
		Get
			Return "DeliveryStatusCode"
		End Get
	End Property

	''' <summary>
	''' Primary key and value member both name the DeliveryStatusId column, which the ID property
	''' reads and writes.
	''' </summary>
	Public Overrides ReadOnly Property PrimaryKeyFieldName As String
		Get
			Return "DeliveryStatusId"
		End Get
	End Property

	Public Overrides ReadOnly Property ValueMember As String
		Get
			Return "DeliveryStatusId"
		End Get
	End Property

	Public Overrides ReadOnly Property DisplayMember As String
		Get
			Return DeliveryStatus.DISPLAY_FIELDNAME
		End Get
	End Property

	Public Overrides ReadOnly Property TableName As String
		Get
			Return DeliveryStatus.TABLE_NAME
		End Get
	End Property

	''' <summary>
	''' No extra tracking here; the base class decides whether the object was updated.
	''' </summary>
	Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
		Get
			Return MyBase.ObjectHasBeenUpdated
		End Get
	End Property

#Region "Properties"

	'DeliveryStatusId
	<System.ComponentModel.Browsable(False)>
	Public Overrides Property [ID] As Object
		Get
			' A new row holds the column default of 0, and DBNull is also reported as 0.
			' OpenRecord and DeleteRecord treat 0 as "no id specified".
			If IsDBNull(mDataRow.Item("DeliveryStatusId")) Then
				Return 0
			Else
				Return mDataRow.Item("DeliveryStatusId")
			End If
		End Get
		Set(value As Object)
			' Both Nothing and DBNull are stored as DBNull.Value in the row.
			If value Is Nothing OrElse IsDBNull(value) Then
				mDataRow.Item("DeliveryStatusId") = DBNull.Value
			Else
				mDataRow.Item("DeliveryStatusId") = value
			End If
		End Set
	End Property

	''' <summary>
	''' Attributes declare the code as required with at most 10 characters. ValidateRecord checks
	''' only that it is not empty, and ValidateRecordUsingDatabase checks that it is unique.
	''' </summary>
	<DisplayName("Code")>
	<Required(ErrorMessage:="Code is required")>
	<StringLength(10)>
	Public Property DeliveryStatusCode As String
		Get
			Return mDataRow.Item("DeliveryStatusCode")
		End Get
		Set(value As String)
			' Trim strips surrounding spaces, so "  NR " is stored as "NR". Trim of Nothing gives
			' an empty string, which ValidateRecord then rejects.
			mDataRow.Item("DeliveryStatusCode") = Trim(value)
		End Set
	End Property

	''' <summary>
	''' Same pattern as the code: required, at most 50 characters, and trimmed on set.
	''' </summary>
	<DisplayName("Description")>
	<Required(ErrorMessage:="Description is required")>
	<StringLength(50)>
	Public Property DeliveryStatusDescription As String
		Get
			Return mDataRow.Item(DeliveryStatus.DISPLAY_FIELDNAME)
		End Get
		Set(value As String)
			mDataRow.Item(DeliveryStatus.DISPLAY_FIELDNAME) = Trim(value)
		End Set
	End Property

	<DisplayName("Deleted Date")>
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public Property DeletedDate As Date
		Get
			Return mDataRow.Item("DeletedDate")
		End Get
		Set(value As Date)
			' The default Date value is normalised to Constants.EmptyDateValue, so an unset date
			' and the empty marker are stored alike. RecordIsDeleted becomes True for any other
			' date.
			If value = Date.MinValue Then
				value = Constants.EmptyDateValue
			End If
			Me.RecordIsDeleted = value <> Constants.EmptyDateValue
			mDataRow.Item("DeletedDate") = value
		End Set
	End Property

	<DisplayName("Created Date Time")>
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public ReadOnly Property CreatedDateTime As Date
		Get
			' DBNull becomes Nothing, which for a Date is Date.MinValue. The column is set by
			' AddNew and is not written by the insert SQL.
			If IsDBNull(mDataRow.Item("CreatedDateTime")) Then
				Return Nothing
			Else
				Return mDataRow.Item("CreatedDateTime")
			End If
		End Get
	End Property

	<DisplayName("Concur Time Stamp")>
	<UIHint("HiddenInput")>
	Public Overrides Property ConcurTimeStamp As Byte()
		Get
			' DBNull is reported as Nothing, which is also the column default, so a row that has
			' never been saved has no stamp.
			If IsDBNull(mDataRow.Item("ConcurTimeStamp")) Then
				Return Nothing
			Else
				Return mDataRow.Item("ConcurTimeStamp")
			End If
		End Get
		Set(value As Byte())
			' The array is stored as given. SaveRecord overwrites it with the stamp read back
			' after each successful write.
			mDataRow.Item("ConcurTimeStamp") = value
		End Set
	End Property

	''' <summary>
	''' Queries every time the property is read, using a new OutputSubscription that shares this
	''' object's arguments and transaction. The query filters on the current ID and DateTime.Now.
	''' </summary>
	Public ReadOnly Property OutputSubscriptions As List(Of OutputSubscription)
		Get
			Dim businessObject As OutputSubscription

			businessObject = New OutputSubscription(mSysArgs, mDbTransaction)

			Return businessObject.ListAsOutputSubscriptionsByDeliveryStatusId(Me.ID, DateTime.Now)
		End Get
	End Property

#End Region ' Properties

	''' <summary>
	''' Create all record level variables, clear object's previous data and set new record flag.
	''' </summary>
	Public Overrides Sub AddNew()

		' Marks the object as new with OldId 0, so no update or timestamp check targets an
		' existing row. It then builds a fresh row with column defaults, the local creation time
		' and the empty DeletedDate marker.
		mbIsNew = True
		OldId = 0
		RecordIsDeleted = False

		mDataRow = CreateDataRow()
		mDataRow.Item("CreatedDateTime") = DateTime.Now
		mDataRow.Item("DeletedDate") = Constants.EmptyDateValue
	End Sub

	''' <summary>
	''' Clone the object.
	''' </summary>
	Public Overrides Sub Clone()

		' We are now a new object so set IsNew to True again.
		mbIsNew = True

		' Set OldID to new value so Cancel code does not try to close the object.
		OldId = 0

		' Set the clones ID to 0.
		mDataRow.Item("DeliveryStatusId") = 0
	End Sub

	''' <summary>
	''' Test to see if record exists or not.
	''' </summary>
	Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
		' No class-specific logic; the base class runs the existence query for the filter.
		Return MyBase.RecordExists(filterArgs)
	End Function

	''' <summary>
	''' Test to see if record exists or not.
	''' </summary>
	Public Overrides Function RecordExists(ByVal Value As Object) As Boolean

		' DBNull is answered with False without querying.
		If IsDBNull(Value) Then Return False

		Dim filterArgs As DeliveryStatus.FilterArguments

		filterArgs = New DeliveryStatus.FilterArguments
		With filterArgs
			.ClearFilterParameters()
			' Matches the record by id on a freshly cleared parameter set.
			.Id("=") = Value
		End With
		Return RecordExists(filterArgs)
	End Function

	''' <summary>
	''' Initialise datarow.
	''' </summary>
	''' <param name="dataRow">The datarow object to initialise.</param>
	Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
		' Builds a throwaway DeliveryStatus only to borrow a new row of its table schema.
		' FieldNames.ToArray tells the base which columns to initialise.
		Dim dummy As New Torvovia.Core.DeliveryStatus(mSysArgs, mDbTransaction)

		MyBase.InitDataRow(dataRow, dummy.mDataTable.NewRow, FieldNames.ToArray)
	End Sub

	''' <summary>
	''' Get record ID by [code field].
	''' </summary>
	Public Function GetIdByCode(ByVal value As String) As Integer
		' Looks the id up through the base helper, typed as Integer to match the DeliveryStatusId
		' column.
		Return MyBase.GetIdByCode(Of Integer)(value)
	End Function

	''' <summary>
	''' Returns the same column list InitDataRow uses.
	''' </summary>
	Public Overrides Function GetFieldNames() As String()
		Return Torvovia.Core.DeliveryStatus.FieldNames.ToArray
	End Function

	''' <summary>
	''' Open or re-open record.
	''' </summary>
	''' <param name="value">Id of record to be opened.</param>
	Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

		Dim filterArgs As DeliveryStatus.FilterArguments

		' CInt turns Nothing into 0, so both 0 and Nothing return RecordNotFound before any query.
		If CInt(value) = 0 Then
			Return New MethodResult(IMethodResult.MethodResultStatus.RecordNotFound, "Unable to open record where Id has not been specified.")
		End If

		filterArgs = New DeliveryStatus.FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.Id("=") = value
		End With
		' The base opens the record matching the id filter.
		Return OpenRecordByFilterArguments(filterArgs)
	End Function

	''' <summary>
	''' Open or re-open record.
	''' </summary>
	''' <param name="filterArgs">filter arguments to be used to open record.</param>
	Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
		Return MyBase.OpenRecordByFilterArguments(filterArgs)
	End Function

	''' <summary>
	''' Opens the record whose code equals the given value exactly.
	''' </summary>
	Public Function OpenRecordByDeliveryStatusCode(ByVal deliveryStatusCode As String) As IMethodResult

		Dim filterArgs As DeliveryStatus.FilterArguments
		filterArgs = New DeliveryStatus.FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.DeliveryStatusCode("=") = deliveryStatusCode
		End With
		Return OpenRecordByFilterArguments(filterArgs)
	End Function

#Region "Save methods"

	''' <summary>
	''' Unlike ValidateRecordUsingDatabase, this does not exclude the current record's id, so it
	''' also finds this record itself.
	''' </summary>
	Public Function RecordExistsForDeliveryStatusCode(ByVal deliveryStatusCode As String) As Boolean

		Dim filterArgs As DeliveryStatus.FilterArguments

		filterArgs = New DeliveryStatus.FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.DeliveryStatusCode("=") = deliveryStatusCode
		End With
		Return RecordExists(filterArgs)
	End Function

	''' <summary>
	''' Save the record.
	''' </summary>
	Public Overrides Function SaveRecord() As IMethodResult
		' No class-specific logic; the base class handles this overload.
		Return MyBase.SaveRecord()
	End Function

	''' <summary>
	''' Save the record.
	''' </summary>
	Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult

		Dim mr As IMethodResult = New MethodResult
		Dim objectEvent As IObjectEvents.zalbeRexAction
		Dim errors As List(Of IValidateRecordResult)

		' The event kind is chosen up front because mbIsNew is cleared once a save succeeds.
		If mbIsNew Then
			objectEvent = IObjectEvents.zalbeRexAction.New
		Else
			objectEvent = IObjectEvents.zalbeRexAction.Changed
		End If

		' Web clients and web services hand the save to DalvaVanProvider. Local validation, the
		' change check, the audit and the local event order are all skipped on that path.
		Select Case mSysArgs.ClientType
			' On this path the provider's answer decides the result. Events are broadcast only
			' when the provider reports success.
			Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WebService
				Dim mrSR As MethodResult = New MethodResult
				If mSysArgs.DalvaVanProvider.SaveRecordData(Me, mrSR.ErrorMessage) Then ' Saved OK
					If broadCastEvents Then
						Broadcast(objectEvent, ID)
					End If
					mrSR.Result = IMethodResult.MethodResultStatus.Successful
				Else
					mrSR.Result = IMethodResult.MethodResultStatus.ServerError
				End If
				Return mrSR
		End Select

		' Reset first, so only a concurrency miss during this call leaves it True.
		Me.ReOpenRequired = False

		' Validate record before saving.
		errors = ValidateRecord()

		' Database checks append to the same list, so field, duplicate-code and timestamp errors
		' come back together.
		ValidateRecordUsingDatabase(errors)

		' Check for errors if there are any then return with them.
		If errors.Count > 0 Then
			' Any error stops the save before a command is built.
			Return New MethodResult(errors)
		End If

		' An unchanged record returns Successful without a database write, audit or broadcast.
		If Not HasChanges() Then
			Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
		End If

		Try

			' Create the database command.
			Dim MyDbCommand As DbCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)

			' No rows affected then Record Changed by another user, cannot save.
			If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, MyDbCommand) = 0 Then

				' The update's WHERE clause includes the held ConcurTimeStamp, so a stamp changed
				' by another save matches no row and 0 rows are affected.
				Me.ReOpenRequired = True
				Return New MethodResult(IMethodResult.MethodResultStatus.RecordChanged)
			End If

			If mbIsNew Then
				' For an insert, ReturnId holds the SCOPE_IDENTITY value the batch selected after
				' inserting.
				mDataRow.Item("DeliveryStatusId") = CInt(mDb.GetParameterValue(MyDbCommand, "ReturnId"))
			End If

			' Get the concurrency timestamp if one is being used.
			If "ConcurTimeStamp".Length > 0 Then
				' The fresh stamp is stored so that the next update's WHERE clause and
				' IsTimeStampCurrent compare against the current database value.
				mDataRow.Item("ConcurTimeStamp") = mDb.GetParameterValue(MyDbCommand, "ConcurTimeStamp")
			End If

			' Save Audit record.
			Me.SaveRecordAudit(objectEvent)

			' Marks the row's current values as its original ones, after the audit has been
			' written.
			mDataRow.AcceptChanges()

			' Broadcast runs last, with the new or existing ID, so listeners only hear about
			' writes that succeeded.
			If broadCastEvents Then
				Broadcast(objectEvent, ID)
			End If

			' OldId supplies @WhereId for the next update, and clearing mbIsNew makes the next
			' save take the update path.
			OldId = ID
			mbIsNew = False
			mr.Result = IMethodResult.MethodResultStatus.Successful

		Catch ex As Exception
			' Any exception turns into an error result. mbIsNew and the row's pending changes are
			' left as they were, so a retry repeats the same insert or update.
			mr = New MethodResult("Error Saving Delivery Status", ex)
		End Try

		Return mr

	End Function

	''' <summary>
	''' Save data from check list to defined database table.
	''' </summary>
	''' <param name="datObject">object to save</param>
	''' <param name="parentObjectTypeName">object parent table's name</param>
	''' <param name="parentId">object parent record id</param>
	''' <param name="checkedValues">An array of checked ids.</param>
	''' <param name="unCheckedValues">An array of unchecked ids.</param>
	Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
		' Throws for every call.
		Throw New SystemException("SaveCheckedListData not supported for " & GetTypeName())
	End Function

	''' <summary>
	''' Return if object has changed or not.
	''' </summary>
	Public Overrides ReadOnly Property HasChanges() As Boolean
		Get
			' No class-specific logic; the base class reports whether the row has changed.
			Return MyBase.HasChanges
		End Get
	End Property

	'''<summary>
	''' Create the save record command for a database.
	'''<para>A Database Command object</para>
	''' </summary>
	Protected Overrides Function SaveRecordDbCommandCreate(ByRef MyDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As DbCommand

		' The statement kind follows mbIsNew, while bIsInsert sets the timestamp parameter's
		' direction. SaveRecord passes mbIsNew for both, which keeps them in step.
		Dim sSql As System.Text.StringBuilder
		Dim MyDbCommand As DbCommand

		MyDbCommand = Nothing
		sSql = New System.Text.StringBuilder

		If mbIsNew Then
			MyDbCommand = CreateInsertDbCommand(MyDb)
		Else
			MyDbCommand = CreateUpdateDbCommand(MyDb)
		End If

		SaveRecordDbCommandCreateAddParameters(MyDb, MyDbCommand, bIsInsert)

		Return MyDbCommand

	End Function

	Protected Overrides Function CreateInsertDbCommand(ByVal MyDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand

		' Do the INSERT
		Dim sSql As New System.Text.StringBuilder
		Dim MyDbCommand As DbCommand

		' The id and CreatedDateTime are not inserted; the id comes from the identity value read
		' back below.
		sSql.Append("INSERT INTO [Core].[DeliveryStatus](")
		sSql.Append("DeliveryStatusCode")
		sSql.Append(", DeliveryStatusDescription")
		sSql.Append(", DeletedDate")
		sSql.Append(") VALUES(")
		sSql.Append(" @DeliveryStatusCode")
		sSql.Append(", @DeliveryStatusDescription")
		sSql.Append(", @DeletedDate")
		' The second statement reads the identity created in this scope and that row's new stamp
		' into the @ReturnId and @ConcurTimeStamp output parameters.
		sSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[DeliveryStatus] WHERE DeliveryStatusId= SCOPE_IDENTITY()")

		MyDbCommand = MyDb.GetSqlStringCommand(sSql.ToString)

		sSql = Nothing
		Return MyDbCommand
	End Function

	Protected Overrides Function CreateUpdateDbCommand(ByVal MyDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand

		Dim sSql As New System.Text.StringBuilder
		Dim MyDbCommand As DbCommand

		' The column assignments come from SaveRecordUpdateSQLGet.
		sSql.Append("UPDATE [Core].[DeliveryStatus] SET ")
		sSql.Append(SaveRecordUpdateSQLGet())
		' Matching on both the opened id and the held stamp makes the update affect no rows when
		' the stamp has changed; SaveRecord then reports RecordChanged.
		sSql.Append(" WHERE DeliveryStatusId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")

		' ReturnId is filled on updates too, so both paths leave the same output parameters, and
		' the new stamp is selected again.
		sSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[DeliveryStatus] WHERE DeliveryStatusId=@WhereId")
		MyDbCommand = MyDb.GetSqlStringCommand(sSql.ToString)

		' WhereId uses OldId, the id the record was opened or last saved with. For example, after
		' opening id 7 the update targets row 7.
		MyDb.AddInParameter(MyDbCommand, "WhereId", DbType.Int32, OldId)
		sSql = Nothing

		Return MyDbCommand
	End Function

	Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef MyDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal MyDbCommand As DbCommand, ByVal bIsInsert As Boolean)

		' Parameter names must match the @ placeholders in the insert and update SQL; the
		' description's name comes from DISPLAY_FIELDNAME.
		MyDb.AddInParameter(MyDbCommand, "DeliveryStatusCode", DbType.String, Me.DeliveryStatusCode)
		MyDb.AddInParameter(MyDbCommand, DeliveryStatus.DISPLAY_FIELDNAME, DbType.String, Me.DeliveryStatusDescription)
		MyDb.AddInParameter(MyDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)

		Dim Parameter As SqlParameter
		' The cast needs the database to produce a SqlCommand; any other command type raises
		' InvalidCastException.
		Parameter = CType(MyDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)

		If bIsInsert Then
			' An insert only receives a stamp. An update sends the held stamp for its WHERE clause
			' and receives the new one.
			Parameter.Direction = ParameterDirection.Output
		Else
			Parameter.Direction = ParameterDirection.InputOutput
			Parameter.Value = ConcurTimeStamp
		End If

		' ReturnId is an Int32 output that both SQL batches assign and SaveRecord reads for new
		' records.
		MyDb.AddOutParameter(MyDbCommand, "ReturnId", System.Data.DbType.Int32, 4)
	End Sub

	''' <summary>
	''' Only emptiness is checked here. Because the setters trim, a whitespace-only code or
	''' description also fails, while length limits are left to the attributes.
	''' </summary>
	Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

		Dim errors As New List(Of IValidateRecordResult)

		If String.IsNullOrEmpty(DeliveryStatusCode) Then
			errors.Add(New ValidateRecordResult("DeliveryStatusCode", "Code must be specified."))
		End If

		If String.IsNullOrEmpty(DeliveryStatusDescription) Then
			errors.Add(New ValidateRecordResult(DeliveryStatus.DISPLAY_FIELDNAME, "Description must be specified."))
		End If

		Return errors
	End Function

	''' <summary>
	''' Counts other records with the same code, excluding this record's id. For example, editing id
	''' 7 with code "NR" while id 9 also has "NR" gives a count of 1 and a duplicate error. A new
	''' record has ID 0, so every existing row is compared.
	''' </summary>
	Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

		Dim filterArgs As DeliveryStatus.FilterArguments

		filterArgs = New DeliveryStatus.FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.DeliveryStatusCode("=") = DeliveryStatusCode
			.Id("<>") = ID
		End With

		If RecordCount(filterArgs) > 0 Then
			errors.Add(New ValidateRecordResult("DeliveryStatusCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
		End If

		' A changed stamp is reported as a validation error before any write is tried.
		If IsTimeStampCurrent() = False Then
			errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
		End If

	End Sub

	''' <summary>
	''' Builds a filter for the opened id (OldId) and the held stamp; the base overload judges the
	''' stamp current from that filter.
	''' </summary>
	Public Overrides Function IsTimeStampCurrent() As Boolean

		Dim filterArgs As DeliveryStatus.FilterArguments

		If "ConcurTimeStamp".Length = 0 Then Return True

		filterArgs = New DeliveryStatus.FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.Id("=") = OldId
			.ConcurTimeStamp("=") = ConcurTimeStamp
		End With

		Return IsTimeStampCurrent(filterArgs)
	End Function

#End Region ' Save Methods

#Region "Delete methods"

	''' <summary>
	''' Delete record.
	''' </summary>
	''' <param name="value">Delivery Status id</param>
	''' <param name="broadCastEvents">Broadcast event if var is true.</param>
	Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

		Dim mr As IMethodResult
		Dim objectEvent As IObjectEvents.zalbeRexAction

		objectEvent = IObjectEvents.zalbeRexAction.Delete

		' Object.Equals matches a boxed Integer 0. A zero of another numeric type is not equal
		' here and reaches OpenRecord, which rejects it through CInt.
		If value.Equals(0) Then
			Return New MethodResult(IMethodResult.MethodResultStatus.RecordNotFound, "Unable to delete " & ClassNameAsWords & " & record where DeliveryStatusId has not been specified.")
		End If

		Select Case mSysArgs.ClientType
			' Delegated deletes pass EnforceDelete and ignoreWarnings, and broadcast only after
			' the provider reports success.
			Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WebService
				Dim mrSR As IMethodResult = New MethodResult
				If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, mrSR.ErrorMessage) Then ' Saved OK
					If broadCastEvents Then
						Broadcast(objectEvent, value)
					End If
					mrSR.Result = IMethodResult.MethodResultStatus.Successful
				Else
					mrSR.Result = IMethodResult.MethodResultStatus.ServerError
				End If
				Return mrSR
		End Select

		Try

			' Open record so that ReactivateRecord Members can work (if Needed)
			mr = Me.OpenRecord(value)

			' If record has already been deleted then return.
			If mr.Result = IMethodResult.MethodResultStatus.Successful AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Me.EnforceDelete = False Then
				Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
			End If

			' A failed open, such as RecordNotFound, is returned unchanged.
			If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
				Return mr
			End If

			' Check record can be deleted.
			mr = DeleteRecordOK(value, True)

			' DeleteRecordOK is called with ignoreWarnings True, so only its errors can stop the
			' delete here.
			If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
				Return mr
			End If

			' Delete any child objects.
			mr = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
			' DeleteChildren returns success for this class, so this return is only reached if
			' that changes.
			If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
				Return mr
			End If

			' Mark record as deleted or physically delete row.
			Dim filterArgs As DeliveryStatus.FilterArguments

			filterArgs = New DeliveryStatus.FilterArguments
			With filterArgs
				.ClearFilterParameters()
				' Targets only the record being deleted.
				.Id("=") = value
			End With

			' The command comes from the base class; the number of rows affected is not checked.
			Using MyDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
				Data.ExecuteNonQuery(mSysArgs, mDbTransaction, MyDbCommand)
			End Using

			' Set only after the command ran without throwing.
			RecordIsDeleted = True

			' Call delete record Audit method if required by app.
			DeleteRecordAudit()

			If broadCastEvents Then
				Broadcast(objectEvent, value)
			End If
			mr = New MethodResult(IMethodResult.MethodResultStatus.Successful)
		Catch ex As Exception
			' SQL Server error 547, treated here as a foreign key conflict, gets a message from
			' CoreApplication.CreateForeignKeyConstraintErrorMessage.
			If TypeOf ex Is SqlException AndAlso CType(ex, SqlException).Number = 547 Then
				Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
			End If
			' Any other failure is wrapped with the exception text.
			Return New MethodResult("Error Deleting 'Delivery Status' Record: " & ex.Message, ex)
		End Try
		Return mr
	End Function

	''' <summary>
	''' The result starts as RecordNotFound and becomes Successful only when nothing blocks the
	''' delete. The web path asks the provider; the local path counts referencing OutputSubscription
	''' rows.
	''' </summary>
	Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

		' This function is called by the DeliveryStatus Deletion object to assess whether 
		'   the user is allowed to delete the DeliveryStatus.
		Dim mrResult As New MethodResult(IMethodResult.MethodResultStatus.RecordNotFound)

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WebService
				If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, mrResult.ErrorMessage, mrResult.WarningMessage, ignoreWarnings) Then
					mrResult.Result = IMethodResult.MethodResultStatus.Successful
				Else
					mrResult.Result = IMethodResult.MethodResultStatus.RecordNotFound
				End If
				Return mrResult
		End Select

		Dim lngCount As Integer = 0
		Dim ownerName As String = Me.ClassNameAsWords
		Dim splitName As String


		' Check Output Subscription Table for records linked to this record.
		Dim outputSubscriptionObject As New OutputSubscription(mSysArgs, mDbTransaction)
		' Counts OutputSubscription records that reference this id, evaluated as of DateTime.Now.
		lngCount = outputSubscriptionObject.RecordCountByDeliveryStatusId(value, DateTime.Now)
		If lngCount > 0 Then
			splitName = outputSubscriptionObject.ClassNameAsWords
			' For example, 3 linked records produce "Delivery Status is currently assigned to 3
			' <subscription name> record(s), cannot delete" followed by a new line.
			mrResult.ErrorMessage &= ownerName & " is currently assigned to " & lngCount & " " & splitName & " record(s), cannot delete" & vbNewLine
		End If

		' Errors block first, then ignoreWarnings forces success, then warnings block; otherwise
		' the delete is allowed.
		If Len(mrResult.ErrorMessage) > 0 Then
			Return mrResult
		ElseIf ignoreWarnings Then
			Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
		ElseIf Len(mrResult.WarningMessage) > 0 Then
			Return mrResult
		Else
			mrResult.Result = IMethodResult.MethodResultStatus.Successful
			Return mrResult
		End If

	End Function

	Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
		' The base helper receives a new instance built from mSysArgs only, without this object's
		' transaction.
		Return DeleteRecordsByIds(New DeliveryStatus(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
	End Function

	Public Overrides Function DeleteAllRecords() As IMethodResult
		Dim filterArgs As DeliveryStatus.FilterArguments

		filterArgs = New DeliveryStatus.FilterArguments

		' The filter holds only the default DeletedDate parameter its constructor adds; no events
		' are broadcast and warnings are not ignored.
		Return DeleteRecordsByFilterArguments(filterArgs, False, False)
	End Function

	''' <summary>
	''' Always reports success, because there are no child tables to clear.
	''' </summary>
	Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

		Try
			' No Business Child records to delete.

			' No record link field in child so no children to enforce delete.

			Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
		Catch ex As Exception
			Return New MethodResult("Error deleting child records for Delivery Status", ex)
		End Try
	End Function

	''' <summary>
	''' A separate instance opens the record, clears DeletedDate and saves, so this object's own row
	''' is not changed. Failures in the open or the save throw ApplicationException with the
	''' result's message; child records are reactivated only after the save succeeds.
	''' </summary>
	Public Overrides Sub ReActivateRecord(ByVal value As Object)
		Dim mr As IMethodResult
		Dim businessObject As DeliveryStatus

		If "DeletedDate".Length = 0 Then Exit Sub

		businessObject = New DeliveryStatus(mSysArgs, mDbTransaction)

		mr = businessObject.OpenRecord(value)
		If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
			Throw New ApplicationException(mr.ErrorMessage)
		End If

		' Set DeletedDate to Nothing.
		businessObject.DeletedDate = Constants.EmptyDateValue

		' Save record.
		mr = businessObject.SaveRecord
		If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
			Throw New ApplicationException(mr.ErrorMessage)
		End If

		ReActivateChildRecords(value)
	End Sub

#End Region ' Delete methods

#Region "List methods"

	''' <summary>
	''' Return all records ordered by SQL Order By
	''' </summary>
	''' <returns>IQueryable(Of DeliveryStatus)</returns>
	Public Function DeliveryStatuss() As IQueryable(Of DeliveryStatus)
		' The default filter carries only the DeletedDate parameter from the FilterArguments
		' constructor.
		Return DeliveryStatuss(New DeliveryStatus.FilterArguments)
	End Function
	Private Function DeliveryStatuss(ByVal filterArgs As IFilterArguments) As IQueryable(Of DeliveryStatus)

		Dim businessObjects As New List(Of DeliveryStatus) ' Colection to load
		Dim dt As DataTable
		Dim businessObject As DeliveryStatus
		' The selected columns match FieldNames and the DataTable schema, so OpenRecordByDataRow
		' can load each row. The empty order-by leaves the row order unspecified.
		Dim SQL As String = "SELECT  DeliveryStatusId, DeliveryStatusCode, " & _
					"DeliveryStatusDescription, " & _
					"DeletedDate, CreatedDateTime, " & _
					"ConcurTimeStamp " & _
					"FROM [Core].[DeliveryStatus]"
		Dim OrderBySQL As String = ""
		Try
			' Data.CreateCommand combines the select with the filter's conditions inside the
			' current transaction.
			Using MyDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, SQL, OrderBySQL)
				dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, MyDbCommand)
			End Using
			' Each row becomes its own DeliveryStatus that shares this object's arguments and
			' transaction.
			For Each rowData As DataRow In dt.Rows
				businessObject = New DeliveryStatus(mSysArgs, mDbTransaction)
				businessObject.OpenRecordByDataRow(rowData)
				businessObjects.Add(businessObject)
			Next

			' The array is wrapped with AsQueryable, so further LINQ operators run in memory, not
			' in SQL.
			Return businessObjects.ToArray.AsQueryable
		Catch ex As Exception
			Throw ex
		End Try

	End Function

	Public Overrides Function ListAsDataTable() As DataTable
		Return ListAsDataTable(New DeliveryStatus.FilterArguments)
	End Function

	''' <summary>
	''' Only the empty OptionalStringArgument is supported locally; any other value throws
	''' SystemException.
	''' </summary>
	Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable

		Dim sSql As String
		Dim sOrderBy As String
		Dim sGroupBy As String
		Dim sWhere As String

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WebService
				Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
		End Select

		Select Case filterArgs.OptionalStringArgument
			Case ""
				sSql = LIST_SQL
				sOrderBy = LIST_SQL_ORDER_BY
				sGroupBy = ""
			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select

		' The where text is built from the same filter arguments that are passed to CreateCommand.
		sWhere = Data.CreateWhereFromArrayList(filterArgs)

		Using MyDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sWhere, sOrderBy, sGroupBy)
			Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, MyDbCommand)
		End Using

	End Function

	''' <summary>
	''' Fetch list of records visible for particular businessObject in ComboBox.
	''' </summary>
	Public Overrides Function FetchListForComboControl() As DataTable
		' Uses the default filter, with only the DeletedDate parameter.
		Return FetchListForComboControl(New DeliveryStatus.FilterArguments)
	End Function

	''' <summary>
	''' Fetch list of records visible for particular businessObject in ComboBox.
	''' </summary>
	Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable

		Dim selectSQL As String = ""
		Dim sSql As String
		Dim sOrderBySql As String
		Dim sWhereSql As String

		Select Case filterArgs.OptionalStringArgument
			Case ""
				sOrderBySql = ""
				sSql = ""
				' Columns are aliased [ID] and [Code] for the combo and sorted by code ascending.
				selectSQL = "SELECT " & _
							" [Core].[DeliveryStatus].DeliveryStatusId As [ID], [Core].[DeliveryStatus].DeliveryStatusCode AS [Code]" & _
							" FROM [Core].[DeliveryStatus]"
				sOrderBySql = " ORDER BY " & "[Core].[DeliveryStatus].DeliveryStatusCode" & " ASC"
			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select

		' Get sWhereSQL
		sWhereSql = Data.CreateWhereFromArrayList(filterArgs)

		' Execute SQL
		Return FetchListForComboControl(filterArgs, selectSQL, sWhereSql, sOrderBySql, sSql)

	End Function

	''' <summary>
	''' Checks uniqueness of the code in the given table. GetMappedFieldNames swaps in mapped column
	''' names first, so a table whose columns are aliased is still compared on the right column.
	''' </summary>
	Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean

		Dim unique As String() = {"DeliveryStatusCode"}

		' Switch fieldnames with mapped fieldnames if required.
		unique = GetMappedFieldNames(unique)

		Return Data.IsRecordUniqueInDataTable(datTable, row, unique)
	End Function

	''' <summary>
	''' Fetch list of records visible for particular businessObject in GridView.
	''' </summary>
	''' <returns>A data object containing records</returns>
	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
		' An empty order-by is passed on to the two-argument overload.
		Dim sSql As String = ""

		Return FetchList(filterArgs, sSql)
	End Function

	''' <summary>
	''' Fetch list of records visible for particular businessObject in GridView.
	''' </summary>
	''' <returns>A data object containing records</returns>
	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySQL As String) As Object

		Dim properties As String
		Dim groupBy As String
		Dim Where As String

		' A missing filter becomes a new FilterArguments, which still carries the default
		' DeletedDate parameter.
		If filterArgs Is Nothing Then filterArgs = New DeliveryStatus.FilterArguments

		Select Case filterArgs.OptionalStringArgument
			Case ""
				' The column aliases are the grid headers; ID and Code match the combo query's
				' aliases.
				properties = "SELECT [Core].[DeliveryStatus].DeliveryStatusId AS [ID], " & _
				"[Core].[DeliveryStatus].DeliveryStatusCode AS [Code], " & _
				"[Core].[DeliveryStatus].DeliveryStatusDescription AS [Description], " & _
				"[Core].[DeliveryStatus].DeletedDate AS [Deleted Date], " & _
				"[Core].[DeliveryStatus].ConcurTimeStamp AS [Concur Time Stamp] " & _
				"FROM [Core].[DeliveryStatus] "
				groupBy = ""
			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select

		Where = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

		Return FetchList(filterArgs, properties, Where, orderBySQL, groupBy)
	End Function

	''' <summary>
	''' The local path defines no fetch names, so any name throws SystemException.
	''' </summary>
	Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WebService
				Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
		End Select

		Select Case fetchName
			Case Else
				Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
		End Select

	End Function

	''' <summary>
	''' Locally no method names are supported; the call returns False and sets errmsg.
	''' </summary>
	Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WebService
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
		End Select

		Select Case methodName
			Case Else
				errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
				Return False
		End Select

	End Function

	''' <summary>
	''' The dataset overload behaves like the string one: it delegates on the web path and otherwise
	''' returns False with errmsg.
	''' </summary>
	Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errmsg As String) As Boolean

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WebService
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errmsg)
		End Select

		Select Case fetchName
			Case Else
				errmsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
				Return False
		End Select

	End Function

	''' <summary>
	''' Same query and loading as DeliveryStatuss, but the result is a List instead of an
	''' IQueryable.
	''' </summary>
	Public Function ListAsDeliveryStatuss() As List(Of DeliveryStatus)
		Return ListAsDeliveryStatuss(New FilterArguments)
	End Function

	''' <summary>
	''' Return all records using sql filter and sort information from the filter and sort objects parsed dictionaries.  
	''' If no parameters, returns all records using default business object order by.
	''' </summary>
	''' <returns>A list of businessobjects.</returns>
	Private Function ListAsDeliveryStatuss(ByVal filterArgs As IFilterArguments) As List(Of DeliveryStatus)
		Dim businessObjects As New List(Of DeliveryStatus)
		Dim dt As DataTable
		Dim businessObject As DeliveryStatus
		Dim SQL As String = "SELECT  DeliveryStatusId, DeliveryStatusCode, " & _
					"DeliveryStatusDescription, " & _
					"DeletedDate, CreatedDateTime, " & _
					"ConcurTimeStamp " & _
					"FROM [Core].[DeliveryStatus]"
		Dim OrderBySQL As String = ""
		Try
			Using MyDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, SQL, OrderBySQL)
				dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, MyDbCommand)
			End Using
			For Each rowData As DataRow In dt.Rows
				businessObject = New DeliveryStatus(mSysArgs, mDbTransaction)
				businessObject.OpenRecordByDataRow(rowData)
				businessObjects.Add(businessObject)
			Next
			Return businessObjects
		Catch ex As Exception
			Throw ex
		End Try
	End Function

	''' <summary>
	''' Return all records where DeletedDate > Value
	''' </summary>
	''' <returns>IQueryable(Of DeliveryStatus)</returns>
	Public Function DeliveryStatussByDeletedDate(ByVal Value As DateTime) As IQueryable(Of DeliveryStatus)
		' The >= operator includes a record whose DeletedDate equals Value.
		Dim filterArgs As New DeliveryStatus.FilterArguments
		filterArgs.DeletedDate(">=") = Value
		Return DeliveryStatuss(filterArgs)
	End Function

	''' <summary>
	''' Return all records where DeletedDate > Value as Data Table
	''' </summary>
	''' <returns>Data Table</returns>
	Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
		' Same >= filter as above, returned through ListAsDataTable, which also delegates on the
		' web path.
		Dim filterArgs As New DeliveryStatus.FilterArguments
		filterArgs.DeletedDate(">=") = value
		Return ListAsDataTable(filterArgs)
	End Function

	''' <summary>
	''' Return all records where DeletedDate > Value as List(Of DeliveryStatus)
	''' </summary>
	''' <returns>List(Of DeliveryStatus)</returns>
	Public Function ListAsDeliveryStatussByDeletedDate(ByVal value As DateTime) As List(Of DeliveryStatus)
		' Same >= filter, loaded as a List of business objects.
		Dim filterArgs As New DeliveryStatus.FilterArguments

		filterArgs.DeletedDate(">=") = value
		Return ListAsDeliveryStatuss(filterArgs)
	End Function

	''' <summary>
	''' Return all records visible for particular businessObject in ComboBox where DeletedDate > Value.
	''' </summary>
	Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable

		' Same >= filter, applied to the combo query.
		Dim mfa As New DeliveryStatus.FilterArguments
		mfa.DeletedDate(">=") = value

		Return FetchListForComboControl(mfa)
	End Function

	Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer

		' Counts the records matching the same >= filter.
		Dim mfa As New DeliveryStatus.FilterArguments
		mfa.DeletedDate(">=") = value

		Return RecordCount(mfa)
	End Function

#End Region ' List methods

#Region "Constructors"

	''' <summary>
	''' Skips NewCommon, so this class does not set ClassNameAsWords or UsesDeletedDate on such an
	''' instance.
	''' </summary>
	Public Sub New()
		MyBase.New()
	End Sub

	''' <summary>
	''' Runs the common setup with no transaction.
	''' </summary>
	Public Sub New(ByVal sysArgs As ISystemArguments)
		NewCommon(sysArgs, Nothing)
	End Sub

	''' <summary>
	''' Only the base constructor runs; NewCommon is not called.
	''' </summary>
	Public Sub New(ByVal transaction As DbTransaction)
		MyBase.New(transaction)
	End Sub

	Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
		NewCommon(sysArgs, transaction)
	End Sub

	''' <summary>
	''' Runs the base setup first, then sets the name used in messages and turns on DeletedDate
	''' handling.
	''' </summary>
	Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)

		MyBase.NewCommon(sysArgs, transaction)
		ClassNameAsWords = ClassNameToText
		UsesDeletedDate = True
	End Sub

	''' <summary>
	''' Same column list as the list queries, in the same order as FieldNames.ToArray.
	''' </summary>
	Public Overrides Function GetOpenRecordSelect() As String

		Return "SELECT  DeliveryStatusId, DeliveryStatusCode, " & _
				"DeliveryStatusDescription, " & _
				"DeletedDate, CreatedDateTime, " & _
				"ConcurTimeStamp " & _
				"FROM [Core].[DeliveryStatus]"
	End Function

	''' <summary>
	''' Get converts the row to a dictionary. Set copies a dictionary into the row, creating it
	''' first if needed, and then derives the state flags. For example, DeliveryStatusId 7 gives
	''' OldId 7 and mbIsNew False, so the next save updates row 7.
	''' </summary>
	Public Overrides Property RecordData As Dictionary(Of Object, Object)
		Get
			Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
		End Get
		Set(ByVal value As Dictionary(Of Object, Object))

			If mDataRow Is Nothing Then
				NewData()
			End If

			Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
			OldId = ID
			mbIsNew = (CInt(mDataRow.Item("DeliveryStatusId")) = 0)
			RecordIsDeleted = (DeletedDate) <> Constants.EmptyDateValue
		End Set
	End Property

	''' <summary>
	''' Initialise Datatable object definition for creating a record.
	''' </summary>
	Protected Overrides Sub mDataTableInit()

		' Column defaults give new rows id 0, empty strings, the empty DeletedDate marker and no
		' stamp.
		mDataTable = New DataTable

		With mDataTable

			Dim DeliveryStatusId As New DataColumn("DeliveryStatusId", GetType(Integer))
			DeliveryStatusId.DefaultValue = 0
			.Columns.Add(DeliveryStatusId)

			Dim DeliveryStatusCode As New DataColumn("DeliveryStatusCode", GetType(String))
			DeliveryStatusCode.DefaultValue = ""
			.Columns.Add(DeliveryStatusCode)

			Dim DeliveryStatusDescription As New DataColumn(DeliveryStatus.DISPLAY_FIELDNAME, GetType(String))
			DeliveryStatusDescription.DefaultValue = ""
			.Columns.Add(DeliveryStatusDescription)

			Dim DeletedDate As New DataColumn("DeletedDate", GetType(DateTime))
			DeletedDate.DefaultValue = Constants.EmptyDateValue
			.Columns.Add(DeletedDate)

			Dim CreatedDateTime As New DataColumn("CreatedDateTime", GetType(DateTime))
			' No default, so the value stays DBNull until AddNew sets it or a record is loaded.
			.Columns.Add(CreatedDateTime)

			Dim ConcurTimeStamp As New DataColumn("ConcurTimeStamp", GetType(Byte()))
			ConcurTimeStamp.DefaultValue = Nothing
			.Columns.Add(ConcurTimeStamp)

		End With

	End Sub

#End Region ' Constructors

	Partial Public Shadows Class FilterArguments
		Inherits Torvovia.Core.BaseFilterArguments

		''' <summary>
		''' The getter ignores arithOperator and returns the stored value or 0. The setter records
		''' the column, type, value and operator for the where text.
		''' </summary>
		Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "DeliveryStatusId", 0)
			End Get
			Set(ByVal Value As Integer)
				MyBase.SetFilter(DeliveryStatus.TABLE_NAME, "DeliveryStatusId", DbType.Int32, Value, arithOperator)
			End Set
		End Property

		Public Property DeliveryStatusCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return MyBase.GetFilterValue(Of String)(DeliveryStatus.TABLE_NAME, "DeliveryStatusCode", "")
			End Get
			Set(ByVal Value As String)
				MyBase.SetFilter(DeliveryStatus.TABLE_NAME, "DeliveryStatusCode", DbType.String, Value, arithOperator)
			End Set
		End Property

		Public Property DeliveryStatusDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return MyBase.GetFilterValue(Of String)(DeliveryStatus.TABLE_NAME, DeliveryStatus.DISPLAY_FIELDNAME, "")
			End Get
			Set(ByVal Value As String)
				MyBase.SetFilter(DeliveryStatus.TABLE_NAME, DeliveryStatus.DISPLAY_FIELDNAME, DbType.String, Value, arithOperator)
			End Set
		End Property

		Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
			Get
				' Nothing is returned when no DeletedDate condition is set.
				Return MyBase.GetFilterValue(Of DateTime)(TABLE_NAME, "DeletedDate", Nothing)
			End Get
			Set(ByVal Value As DateTime)
				MyBase.SetFilter(DeliveryStatus.TABLE_NAME, "DeletedDate", DbType.DateTime, Value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' Sets a from-to condition on DeletedDate through the base helper.
		''' </summary>
		Public Sub DeletedDateRangeSet(fromDate As DateTime, toDate As DateTime)
			MyBase.SetDateRange(DeliveryStatus.TABLE_NAME, "DeletedDate", fromDate, toDate)
		End Sub

		Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
			Get
				Return MyBase.GetFilterValue(Of DateTime)(TABLE_NAME, "CreatedDateTime", Nothing)
			End Get
			Set(ByVal Value As DateTime)
				MyBase.SetFilter(DeliveryStatus.TABLE_NAME, "CreatedDateTime", DbType.DateTime, Value, arithOperator)
			End Set
		End Property
		Public Sub CreatedDateTimeRangeSet(fromDate As DateTime, toDate As DateTime)
			MyBase.SetDateRange(DeliveryStatus.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
		End Sub

		''' <summary>
		''' Compares the stamp as binary; IsTimeStampCurrent uses it with the "=" operator.
		''' </summary>
		Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
			Get
				Return MyBase.GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
			End Get
			Set(ByVal Value As Byte())
				MyBase.SetFilter(DeliveryStatus.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, Value, arithOperator)
			End Set
		End Property

		Public Sub New()
			' Every new FilterArguments starts with this DeletedDate parameter, so list and count
			' methods built on a fresh instance include it.
			AddDefaultDeletedDateParameter(DeliveryStatus.TABLE_NAME, "DeletedDate")
		End Sub

	End Class

	Partial Public Class FieldNames
		Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
		Public Const CreatedDateTime As String = "CreatedDateTime"
		Public Const DeletedDate As String = "DeletedDate"
		Public Const DeliveryStatusCode As String = "DeliveryStatusCode"
		''' <summary>
		''' Lists the columns in the DataTable's order; InitDataRow and GetFieldNames both use this
		''' list.
		''' </summary>
		Public Shared Function ToArray() As String()
			Return New String() {"DeliveryStatusId", DeliveryStatusCode, _
				"DeliveryStatusDescription", DeletedDate, CreatedDateTime, _
				ConcurTimeStamp}
		End Function
	End Class

End Class
