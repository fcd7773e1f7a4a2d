Imports System.Data.Common
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Text
Imports System.Runtime.Serialization
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data

<DataContract()> _
Public Class ProductCodeAttributeType
		Inherits BaseBusinessClass

#Region "Declarations"

		''' <summary>
		''' Name of the sql table.
		''' </summary>
		Public Const TABLE_NAME As String = "[dbo].[ProductCodeAttributeType]"

		''' <summary>
		''' Descriptive name of the class.
		''' </summary>
		Public Const ClassNameToText As String = "Product Code Attribute Type"

		Public Const DISPLAY_FIELDNAME As String = "ProductCodeAttributeTypeDescription"

		Public SkipDbUniquesness As Boolean

		''' <summary>
		''' Added under the ConcurTimeStamp field by ValidateRecordUsingDatabase when
		''' IsTimeStampCurrent returns False during a local save.
		''' </summary>
		Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

		'Simplified sqls
		Private Const LIST_SQL As String = "SELECT ProductCodeAttributeTypeId, ProductCodeAttributeTypeDescription As [Product Code Attribute Type Description] FROM [dbo].[ProductCodeAttributeType]"
		''' <summary>
		''' Appended after the WHERE built from the filter arguments in ListAsDataTable, so list
		''' rows come back sorted by description.
		''' </summary>
		Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ProductCodeAttributeTypeDescription"
#End Region

#Region "Filter Arguments"

		''' <summary>
		''' Each property setter records a condition on one column of TABLE_NAME using the operator
		''' passed in brackets, e.g. .Id("&lt;&gt;") = 5 adds a not-equal condition on
		''' ProductCodeAttributeTypeId; getters ignore the operator and return the stored value or
		''' the default given to GetFilterValue when none is set.
		''' </summary>
		Public Class FilterArguments
				Inherits BaseFilterArguments

				Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
						Get
								Const FIELD_NAME As String = "ProductCodeAttributeTypeId"
								' Returns 0 when no Id filter has been set.
								Return GetFilterValue(Of Integer)(TABLE_NAME, FIELD_NAME, 0)
						End Get
						Set(ByVal value As Integer)
								Const FIELD_NAME As String = "ProductCodeAttributeTypeId"
								SetFilter(TABLE_NAME, FIELD_NAME, DbType.Int32, value, arithOperator)
						End Set
				End Property

				Public Property ProductCodeAttributeTypeDescription(Optional ByVal arithOperator As String = "=") As String
						Get
								Const FIELD_NAME As String = DISPLAY_FIELDNAME
								Return GetFilterValue(Of String)(TABLE_NAME, FIELD_NAME, "")
						End Get
						Set(ByVal value As String)
								Const FIELD_NAME As String = DISPLAY_FIELDNAME
								' The value is passed as given; unlike the business object's
								' property setter, nothing here trims it.
								SetFilter(TABLE_NAME, FIELD_NAME, DbType.String, value, arithOperator)
						End Set
				End Property

				Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
						Get
								Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Date.MinValue)
						End Get
						Set(ByVal value As Date)
								SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
						End Set
				End Property

				''' <summary>
				''' Sets a from/to range on DeletedDate through SetDateRange instead of a single
				''' comparison.
				''' </summary>
				Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)

						SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)

				End Sub

				Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
						Get
								Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Date.MinValue)
						End Get
						Set(ByVal value As Date)
								SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
						End Set
				End Property

				Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)

						SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)

				End Sub

				''' <summary>
				''' Used by IsTimeStampCurrent to compare the stamp held in memory with the stored
				''' one for the same id.
				''' </summary>
				Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
						Get
								Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
						End Get
						Set(ByVal value As Byte())
								SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
						End Set
				End Property

				''' <summary>
				''' Every new instance starts with the default DeletedDate parameter; methods that
				''' need a filter on one column only call ClearFilterParameters before adding their
				''' condition.
				''' </summary>
				Public Sub New()

						AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)

				End Sub

		End Class

#End Region

#Region "Field Names"

		''' <summary>
		''' Id and ProductCodeAttributeTypeId hold the same string, so either can index mDataRow or
		''' name the column in a filter.
		''' </summary>
		Public Class FieldNames

				Public Const [Id] As String = "ProductCodeAttributeTypeId"
				Public Const ProductCodeAttributeTypeId As String = "ProductCodeAttributeTypeId"
				Public Const ProductCodeAttributeTypeDescription As String = "ProductCodeAttributeTypeDescription"
				Public Const DeletedDate As String = "DeletedDate"
				Public Const CreatedDateTime As String = "CreatedDateTime"
				Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

				''' <summary>
				''' Column order matches ToArray and the columns built in mDataTableInit; the object
				''' list methods pass rows from this select to OpenRecordByDataRow.
				''' </summary>
				Public Const OpenRecordSelect As String = _
				"SELECT  ProductCodeAttributeTypeId, ProductCodeAttributeTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ProductCodeAttributeType]"

				''' <summary>
				''' Builds a new array on each call, so a caller can change the result without
				''' affecting other callers.
				''' </summary>
				Public Shared Function ToArray() As String()
						Return New String() {"ProductCodeAttributeTypeId", "ProductCodeAttributeTypeDescription", "DeletedDate", "CreatedDateTime", "ConcurTimeStamp"}
				End Function

		End Class

#End Region

		''' <summary>
		''' Lets base class code obtain a filter of this table's own type without knowing the class.
		''' </summary>
		Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments

				Return New FilterArguments

		End Function

#Region "Public Properties"

		''' <summary>
		''' Translates the member named in a filter expression into its column; a property named
		''' "ID" yields "ProductCodeAttributeTypeId", while any unlisted name, such as "Foo", raises
		''' NotSupportedException quoting that name.
		''' </summary>
		Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String

				Select Case m.Name

						Case "ID"
								Return "ProductCodeAttributeTypeId"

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

		Public Overrides ReadOnly Property GenericUIEnabled As Boolean
				Get
						Return False
				End Get
		End Property

		''' <summary>
		''' Same text as UniqueDescription, which is the description alone.
		''' </summary>
		Public Overrides Function ToString() As String

				Return UniqueDescription

		End Function

		''' <summary>
		''' The StringBuilder is new, so nothing precedes the description and the result is the
		''' description as held in the row.
		''' </summary>
		Public Overrides ReadOnly Property UniqueDescription() As String
				Get
						Dim retVal As New System.Text.StringBuilder
						If retVal.Length > 0 Then retVal.Append(", ")
						retVal.Append(ProductCodeAttributeTypeDescription)
						Return retVal.ToString
				End Get
		End Property


		Public Overrides ReadOnly Property FindMember() As String
				Get
						Return DISPLAY_FIELDNAME
				End Get
		End Property

		Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
				Get
						Return "ProductCodeAttributeTypeId"
				End Get
		End Property

		Public Overrides ReadOnly Property ValueMember() As String

				Get

						Return "ProductCodeAttributeTypeId"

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
		''' A DBNull id reads back as 0, and setting Nothing or DBNull stores DBNull; changing ID
		''' leaves OldId alone, and OldId is what the update's WHERE uses.
		''' </summary>
		Public Overrides Property ID() As Object
				Get

						If IsDBNull(mDataRow.Item(FieldNames.Id)) Then
								Return 0
						Else
								Return mDataRow.Item(FieldNames.Id)
						End If

				End Get

				Set(ByVal Value As Object)

						If Value Is Nothing OrElse IsDBNull(Value) Then
								mDataRow.Item(FieldNames.Id) = DBNull.Value
						Else
								mDataRow.Item(FieldNames.Id) = Value
						End If
				End Set
		End Property

		''' <summary>
		''' The setter trims, so "  Colour " is stored as "Colour"; the getter returns the row value
		''' with no DBNull check. ValidateRecord tests only for an empty value, while the 50
		''' character limit is declared by attribute.
		''' </summary>
		<DisplayName("Description")> _
		<RadPropertyKey(TABLE_NAME, FieldNames.ProductCodeAttributeTypeDescription)> _
		<StringLength(50), Required(ErrorMessage:="Description is required")> _
		Public Property ProductCodeAttributeTypeDescription() As String
				Get
						Return mDataRow.Item(DISPLAY_FIELDNAME)
				End Get
				Set(ByVal value As String)
						mDataRow.Item(DISPLAY_FIELDNAME) = Trim(value)
				End Set
		End Property

		<DisplayName("Deleted Date")> _
		<RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)> _
		<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
		Public Property DeletedDate() As Date
				Get

						Return mDataRow.Item(FieldNames.DeletedDate)

				End Get

				Set(ByVal Value As Date)
						' Date.MinValue is folded into Constants.EmptyDateValue and
						' RecordIsDeleted follows the result: setting Date.MinValue gives
						' RecordIsDeleted False, while any other date that differs from
						' EmptyDateValue gives True.
						If Value = Date.MinValue Then Value = Constants.EmptyDateValue

						RecordIsDeleted = Value <> Constants.EmptyDateValue

						mDataRow.Item(FieldNames.DeletedDate) = Value
				End Set
		End Property

		<DisplayName("Created Date Time")> _
		<RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)> _
		<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
		Public ReadOnly Property CreatedDateTime() As Date
				Get

						' The column has no default, so a row neither made by AddNew nor loaded
						' from the database holds DBNull, which is returned as Date.MinValue.
						If IsDBNull(mDataRow.Item(FieldNames.CreatedDateTime)) Then
								Return Date.MinValue
						Else
								Return mDataRow.Item(FieldNames.CreatedDateTime)
						End If

				End Get
		End Property

		''' <summary>
		''' Refreshed from the database after each local save; on update it is sent as an
		''' InputOutput parameter and must equal the stored stamp for the UPDATE to match a row.
		''' </summary>
		<DisplayName("Concur Time Stamp")> _
		<RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)> _
		<UIHint("HiddenInput")> _
		Public Overrides Property ConcurTimeStamp() As Byte()
				Get

						If IsDBNull(mDataRow.Item(FieldNames.ConcurTimeStamp)) Then
								Return Nothing
						Else
								Return mDataRow.Item(FieldNames.ConcurTimeStamp)
						End If

				End Get
				Set(ByVal Value As Byte())
						mDataRow.Item(FieldNames.ConcurTimeStamp) = Value
				End Set
		End Property

#End Region

#Region "AddNew,Clone,RecordExists,InitDataRow,GetIdByCode,OpenRecordByFilterArgs,OpenRecord,SaveRecord, DeleteRecord, ReactivateRecord"

		''' <summary>
		''' OldId 0 and mbIsNew True make the next save an insert. CreatedDateTime is set in memory
		''' from the local clock, but the insert SQL does not write that column.
		''' </summary>
		Public Overrides Sub AddNew()

				mbIsNew = True
				OldId() = 0

				'Reset record deleted flag
				RecordIsDeleted = False

				mDataRow = CreateDataRow()

				'set default values
				mDataRow.Item(FieldNames.CreatedDateTime) = Date.Now
				mDataRow.Item(FieldNames.DeletedDate) = Constants.EmptyDateValue

		End Sub

		''' <summary>
		''' Keeps the loaded values but zeroes the id and OldId and marks the record new, so the
		''' next save inserts a copy under a new identity; the old stamp stays in the row but the
		''' insert's stamp parameter is output only and is not sent.
		''' </summary>
		Public Overrides Sub Clone()

				mbIsNew = True
				OldId() = 0

				mDataRow.Item(FieldNames.Id) = 0

		End Sub

		Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean

				Return MyBase.RecordExists(filterArgs)

		End Function

		''' <summary>
		''' A DBNull value returns False without a query; any other value is tested as an id
		''' equality filter.
		''' </summary>
		Public Overrides Function RecordExists(ByVal value As Object) As Boolean

				If IsDBNull(value) Then

						Return False

				Else

						Dim filterArgs As New FilterArguments
						With filterArgs
								.ClearFilterParameters()
								.Id("=") = value
						End With
						Return RecordExists(filterArgs)

				End If

		End Function

		''' <summary>
		''' Takes a new row from a temporary instance's mDataTable so the base overload receives a
		''' row with this table's columns and defaults, together with the column list from
		''' FieldNames.ToArray.
		''' </summary>
		Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)

				Dim tmpProductCodeAttributeType As New ProductCodeAttributeType(mSysArgs, mDbTransaction)

				InitDataRow(dataRow, tmpProductCodeAttributeType.mDataTable.NewRow, FieldNames.ToArray)

		End Sub

		''' <summary>
		''' Returns the id typed as Integer through the base generic lookup.
		''' </summary>
		Public Function GetIdByCode(ByVal value As String) As Integer

				Return MyBase.GetIdByCode(Of Integer)(value)

		End Function

		Public Overrides Function GetFieldNames() As String()

				Return FieldNames.ToArray

		End Function

		Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

				' CInt turns Nothing into 0, so Nothing also fails here with a MethodResult; a
				' non-numeric string raises an exception from CInt instead.
				If CInt(value) = 0 Then

						Return New MethodResult(IMethodResult.MethodResultStatus.Fail, _
						"Unable to open record where Id has not been specified.")

				Else

						Dim filterArgs As New FilterArguments
						With filterArgs
								.ClearFilterParameters()
								.Id("=") = value
						End With
						Return OpenRecordByFilterArguments(filterArgs)

				End If

		End Function

		Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult

				Return MyBase.OpenRecordByFilterArguments(filterArgs)

		End Function

		''' <summary>
		''' Matches the argument exactly as passed; descriptions are trimmed when set on the object,
		''' so callers need to pass trimmed text to find them.
		''' </summary>
		Public Function OpenRecordByProductCodeAttributeTypeDescription(ByVal productCodeAttributeTypeDescription As String) As IMethodResult

				Dim filterArgs As New FilterArguments
				With filterArgs
						.ClearFilterParameters()
						.ProductCodeAttributeTypeDescription("=") = productCodeAttributeTypeDescription
				End With
				Return OpenRecordByFilterArguments(filterArgs)

		End Function

		Public Function RecordExistsForProductCodeAttributeTypeDescription(ByVal productCodeAttributeTypeDescription As String) As Boolean

				Dim filterArgs As New FilterArguments
				With filterArgs
						.ClearFilterParameters()
						.ProductCodeAttributeTypeDescription("=") = productCodeAttributeTypeDescription
				End With
				Return RecordExists(filterArgs)

		End Function

		''' <summary>
		''' Save a record, inserting a new record if it is new, otherwise updating the record
		''' </summary>
		''' <returns>Returns an instance of IMethodResult indicating the outcome of the action</returns>
		''' <remarks>Note that concurrent record amendment is checked for in this method.</remarks>
		Public Overrides Function SaveRecord() As IMethodResult

				Return MyBase.SaveRecord

		End Function

		''' <summary>
		''' Save a record, inserting a new record if it is new, otherwise updating the record
		''' </summary>
		''' <returns>Returns an instance of IMethodResult indicating the outcome of the action</returns>
		''' <remarks>Note that concurrent record amendment is checked for in this method.</remarks>
		Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

				'Broadcast new record data
				Dim action As IObjectEvents.zalbeRexAction

				Dim methodResult As IMethodResult = New MethodResult

				If mbIsNew Then
						action = IObjectEvents.zalbeRexAction.Add
				Else
						action = IObjectEvents.zalbeRexAction.Change
				End If

				'main validation and saving record
				Dim errs As List(Of IValidateRecordResult)


				Select Case mSysArgs.ClientType

						' Web and web service clients hand the whole save to DalvaVanProvider.
						' ValidateRecord, the uniqueness check and the stamp check below are not
						' run locally on this path. On failure the provider writes the reason into
						' result.ErrorMessage.
						Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebService

								Dim result As New MethodResult
								If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) Then

										If broadCastEvents Then

												Broadcast(action, ID)

										End If

										result.Result = IMethodResult.MethodResultStatus.Pass

								Else

										result.Result = IMethodResult.MethodResultStatus.Exception

								End If

								Return result



						Case Else


								' Reset on every local save and set True only when the update
								' matches no row.
								Me.ReOpenRequired = False

								'validate record
								errs = Me.ValidateRecord()

								'Validate record using database.  (Any validations requiring a database interigation should occur here)
								ValidateRecordUsingDatabase(errs)

								' Any error from the empty check, the duplicate check or the stamp
								' check stops the save before a command is built.
								If errs.Count > 0 Then

										Return New MethodResult(errs)

								Else

										' With no pending row changes the save returns Pass
										' without touching the database, auditing or broadcasting.
										If HasChanges = False Then

												methodResult = New MethodResult(IMethodResult.MethodResultStatus.Pass)

										Else

												Try

														' mbIsNew is passed both as the insert/update choice
														' and as bIsInsert, so the SQL text and the stamp
														' parameter direction agree.
														Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

														Dim rowsAffected As Integer = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)

														' Zero means the UPDATE found no row with OldId and
														' the sent stamp, e.g. another user saved between
														' this user's load and save and the stored stamp
														' changed; the caller is told to reopen.
														If rowsAffected = 0 Then

																Me.ReOpenRequired = True

																Return New MethodResult(IMethodResult.MethodResultStatus.RecordAlteredWhilstEditing)

														End If

														'Set new ProductCodeAttributeTypeId of record
														If mbIsNew Then

																' On insert ReturnId holds SCOPE_IDENTITY; on update
																' it only echoes @WhereId, so it is read for new
																' records only.
																mDataRow.Item(FieldNames.Id) = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))

														End If

														' The constant is non-empty, so the new stamp is
														' always copied back; without it the next update
														' would send the old stamp and match no row.
														If FieldNames.ConcurTimeStamp.Length > 0 Then

																'Set new concurrency timestamp

																mDataRow.Item(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")

														End If

														' Audit runs once the row carries its new id and
														' stamp, and before AcceptChanges marks the row
														' unchanged.
														SaveRecordAudit(action)

														'Commit changes to row
														mDataRow.AcceptChanges()

														If broadCastEvents Then

																'Broadcast new record data
																Broadcast(action, Me.ID)

														End If

														'reset variables
														OldId = Me.ID
														' OldId must follow the saved id here so the next
														' update's WhereId targets this record; clearing
														' mbIsNew makes that next save an update.
														mbIsNew = False

														methodResult.Result = IMethodResult.MethodResultStatus.Pass

												Catch ex As Exception

														' Exceptions from building or running the command
														' become a failed result carrying this text and the
														' exception.
														methodResult = New MethodResult("Error Saving Product Code Attribute Type", ex)

												End Try

										End If

										Return methodResult

								End If

				End Select

		End Function

		''' <summary>
		''' Locally, each checked id not yet present gets a new record saved without broadcasting,
		''' and each unchecked id that exists is deleted with EnforceDelete set; the first failing
		''' step returns its result, and saves or deletes made before it remain.
		''' </summary>
		Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, _
																									ByVal parentId As Object, ByVal checkedValues() As Object, _
																								 ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult

				'N.B.  VALIDATION OF ARGUMENTS SHOULD BE PERFORMED IN THE BUSINESS CLASS E.G.  MULTIPLE LOCATION BOOKING CANNOT BE MORE 
				'THAN SPECIFIED NUMBER OF LOCATIONS or can ONLY CONTAIN 0,1 OR 2 Locations unless definition has been previously extended

				Select Case mSysArgs.ClientType

						' Web and web service clients delegate the checked-list save to
						' DalvaVanProvider, which writes any error into result.ErrorMessage.
						Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebService

								Dim result As New MethodResult
								If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
										result.Result = IMethodResult.MethodResultStatus.Pass
								Else
										result.Result = IMethodResult.MethodResultStatus.Exception
								End If

								Return result

						Case Else

								Dim methodResult As IMethodResult

#Region "Save Checked (default checkbox value = True)"

								'Cast the parentId as specific type
								Dim specificParentId As Integer = parentId

								Dim filterArgs As New ProductCodeAttributeType.FilterArguments

								With filterArgs

										'Loop thru the checked values

										For Each selectedId As Integer In checkedValues

												'Check that the record to be added is not already on the database

												.ClearFilterParameters()
												.Id("=") = selectedId

												' Existence is tested per id; AddNew replaces
												' mDataRow, so any record loaded in this instance
												' before the call is discarded.
												If RecordExists(filterArgs) = False Then

														'If no record exits - save a new record

														'Open a new record
														AddNew()

														'Save record to database
														methodResult = SaveRecord(False)

														'Return response if an error occurred
														If methodResult.Result <> IMethodResult.MethodResultStatus.Pass Then

																Return methodResult

														End If

												End If

										Next

								End With

#End Region

#Region "Delete UnChecked (default checkbox value = True)"

								With filterArgs

										'Loop thru the unchecked values

										For Each unSelectedId As Integer In unCheckedValues

												'Check that the record is on the database

												.ClearFilterParameters()
												.Id("=") = unSelectedId

												If RecordExists(filterArgs) = True Then

														'Delete the existing record
														EnforceDelete = True
														' EnforceDelete stays True on this instance after
														' the loop, so a later local DeleteRecord on it does
														' not take the early return for records with a past
														' DeletedDate.
														methodResult = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)

														'Return response if an error occurred
														If methodResult.Result <> IMethodResult.MethodResultStatus.Pass Then

																Return methodResult

														End If

												End If

										Next

								End With

#End Region

								Return New MethodResult(IMethodResult.MethodResultStatus.Pass)

				End Select

		End Function

		Public Overrides ReadOnly Property HasChanges() As Boolean
				Get

						Return MyBase.HasChanges

				End Get
		End Property

		''' <summary>
		''' The SQL text follows mbIsNew while bIsInsert only sets the stamp parameter direction;
		''' both must describe the same operation.
		''' </summary>
		Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand

				Dim myDbCommand As DbCommand

				If mbIsNew Then

						myDbCommand = CreateInsertDbCommand(myDb)

				Else

						myDbCommand = CreateUpdateDbCommand(myDb)

				End If

				SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

				Return myDbCommand

		End Function
		Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand


				Dim sSql As New StringBuilder
				sSql.Append("INSERT INTO [dbo].[ProductCodeAttributeType](")
				sSql.Append(DISPLAY_FIELDNAME)
				sSql.Append(", DeletedDate")

				sSql.Append(") VALUES(")
				sSql.Append(" @ProductCodeAttributeTypeDescription")
				sSql.Append(", @DeletedDate")

				sSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ProductCodeAttributeType] WHERE ProductCodeAttributeTypeId= SCOPE_IDENTITY()")

				Return myDb.GetSqlStringCommand(sSql.ToString)

		End Function

		''' <summary>
		''' The WHERE uses OldId and the stamp sent in, and the trailing SELECT writes the current
		''' stamp back into the same parameter for SaveRecord to store.
		''' </summary>
		Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand

				Dim sSql As New StringBuilder

				sSql.Append("UPDATE [dbo].[ProductCodeAttributeType] SET ")
				sSql.Append(SaveRecordUpdateSQLGet())

				sSql.Append(" WHERE ProductCodeAttributeTypeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")

				sSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ProductCodeAttributeType] WHERE ProductCodeAttributeTypeId=@WhereId")

				Dim myDbCommand As DbCommand
				myDbCommand = myDb.GetSqlStringCommand(sSql.ToString)

				'Add WHERE Parameter for ID 
				myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)

				Return myDbCommand
		End Function

		Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)

				'Main Table Fields
				myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, System.Data.DbType.String, ProductCodeAttributeTypeDescription)
				myDb.AddInParameter(myDbCommand, "DeletedDate", System.Data.DbType.DateTime, DeletedDate)

				'Add Parameters for Concurrency and common standard values for insert or update

				Dim param As SqlClient.SqlParameter

				' The cast requires mDb to produce SqlClient commands; any other command type
				' throws InvalidCastException here.
				param = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
				If bIsInsert Then
						param.Direction = ParameterDirection.Output
				Else
						param.Direction = ParameterDirection.InputOutput
						param.Value = ConcurTimeStamp
				End If

				' Added for both insert and update; SaveRecord reads it only after an insert.
				myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

		End Sub

		''' <summary>
		''' A description of one space is stored as "" because the setter trims, so it fails this
		''' check.
		''' </summary>
		Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

				Dim errs As New List(Of IValidateRecordResult)

				If String.IsNullOrEmpty(Me.ProductCodeAttributeTypeDescription) Then
						errs.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
				End If

				Return errs

		End Function

		''' <summary>
		''' Counts other rows with the same description: Id("&lt;&gt;") = Me.ID leaves out this
		''' record, so re-saving record 7 under its own description finds no clash, while a new
		''' record (ID 0) clashes with any row holding that description.
		''' </summary>
		Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

				Dim filterArgs As New FilterArguments
				Dim msg As String

				'Product Code Attribute Type Description
				With filterArgs
						.ClearFilterParameters()
						.ProductCodeAttributeTypeDescription("=") = Me.ProductCodeAttributeTypeDescription()
						.Id("<>") = Me.ID
				End With

				If RecordCount(filterArgs) > 0 Then

						msg = "A record with this Description already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."
						errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, msg))

				End If

				' The stamp is checked before the UPDATE is built, so a stale edit is refused with
				' a message; the rowsAffected test in SaveRecord covers a change made between this
				' check and the UPDATE.
				If (Not IsTimeStampCurrent()) Then
						'Concurrency failure
						errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
				End If


		End Sub

		''' <summary>
		''' Compares the stamp in memory with the stored one for OldId; the constant is non-empty,
		''' so the early True branch is not taken.
		''' </summary>
		Public Overrides Function IsTimeStampCurrent() As Boolean

				If FieldNames.ConcurTimeStamp.Length = 0 Then

						Return True

				Else

						Dim filterArgs As New FilterArguments
						With filterArgs
								.ClearFilterParameters()
								.Id("=") = OldId
								.ConcurTimeStamp("=") = Me.ConcurTimeStamp
						End With
						Return IsTimeStampCurrent(filterArgs)

				End If

		End Function

		''' <summary>
		''' Equals(0) matches only a boxed Integer zero; a Long 0, for example, goes on to
		''' OpenRecord, whose CInt check then returns the failure.
		''' </summary>
		Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

				If value.Equals(0) Then

						Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to delete " & ClassNameAsWords & " & record where ProductCodeAttributeTypeId has not been specified.")

				Else

						Dim methodResult As IMethodResult
						Select Case mSysArgs.ClientType

								Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebService

										methodResult = New MethodResult
										If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, methodResult.ErrorMessage) Then

												If broadCastEvents Then

														Broadcast(IObjectEvents.zalbeRexAction.Delete, value)

												End If

												methodResult.Result = IMethodResult.MethodResultStatus.Pass

										Else

												methodResult.Result = IMethodResult.MethodResultStatus.Exception

										End If

										Return methodResult


								Case Else

										Try

												Dim filterArgs As FilterArguments

												' Opening loads the record into this instance,
												' replacing its row, so DeletedDate below is the
												' stored value.
												methodResult = OpenRecord(value)

												' A stored DeletedDate earlier than the server date
												' with EnforceDelete off returns Pass without
												' running the delete, audit or broadcast.
												If methodResult.Result = IMethodResult.MethodResultStatus.Pass AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then

														Return New MethodResult(IMethodResult.MethodResultStatus.Pass)

												End If

												If methodResult.Result <> IMethodResult.MethodResultStatus.Pass Then

														Return methodResult

												End If

												'test if the record can be deleted
												methodResult = DeleteRecordOK(value, True)

												' DeleteRecordOK is called with ignoreWarnings True
												' whatever the caller passed, so only an error
												' message from it can stop the delete.
												If methodResult.Result <> IMethodResult.MethodResultStatus.Pass Then

														Return methodResult

												End If

												'Delete Child Records

												methodResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)

												If methodResult.Result <> IMethodResult.MethodResultStatus.Pass Then

														Return methodResult

												End If

												'do delete
												filterArgs = New FilterArguments
												With filterArgs
														.ClearFilterParameters()
														.Id("=") = CInt(value)
												End With
												' The filter holds only the id condition; the
												' command is disposed once run and its row count is
												' not checked.
												Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
														Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
												End Using

												RecordIsDeleted = True

												'Audit delete action
												DeleteRecordAudit()

												If broadCastEvents Then

														'Broadcast delete record data
														Broadcast(IObjectEvents.zalbeRexAction.Delete, value)

												End If

												Return New MethodResult(IMethodResult.MethodResultStatus.Pass)

										Catch ex As Exception

												' SQL errors with this Number are turned into a
												' foreign key message by CoreApplication. All other
												' errors get the generic prefix below.
												If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then

														Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)

												Else

														Return New MethodResult("Error Deleting 'Product Code Attribute Type' Record: " & ex.Message, ex)

												End If

										End Try

						End Select

				End If

		End Function

		''' <summary>
		''' Locally no dependency query runs here; the outcome depends on the messages on the new
		''' MethodResult and on ignoreWarnings, in this order: an error message returns the Fail
		''' result, ignoreWarnings gives Pass, a warning returns the result as it is, otherwise
		''' Pass.
		''' </summary>
		Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

				Dim methodResult As New MethodResult(IMethodResult.MethodResultStatus.Fail)

				Dim strClassNameAsWords As String = ClassNameAsWords

				Select Case mSysArgs.ClientType

						Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebService


								If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, methodResult.ErrorMessage, methodResult.WarningMessage, ignoreWarnings) Then

										methodResult.Result = IMethodResult.MethodResultStatus.Pass

								Else

										methodResult.Result = IMethodResult.MethodResultStatus.Fail

								End If


								Return methodResult

						Case Else


								If Len(methodResult.ErrorMessage) > 0 Then

										Return methodResult

								ElseIf ignoreWarnings Then

										Return New MethodResult(IMethodResult.MethodResultStatus.Pass)

								ElseIf Len(methodResult.WarningMessage) > 0 Then

										Return methodResult

								Else

										methodResult.Result = IMethodResult.MethodResultStatus.Pass

										Return methodResult

								End If

				End Select

		End Function

		''' <summary>
		''' The instance handed to the base method is built with mSysArgs only, without
		''' mDbTransaction.
		''' </summary>
		Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult

				Return DeleteRecordsByIds(New ProductCodeAttributeType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

		End Function

		''' <summary>
		''' The filter is not cleared, so the constructor's default DeletedDate parameter stays in
		''' it.
		''' </summary>
		Public Overrides Function DeleteAllRecords() As IMethodResult

				Dim filterArgs As New FilterArguments

				Return DeleteRecordsByFilterArguments(filterArgs, False, False)

		End Function


		''' <summary>
		''' Nothing in the Try can throw, so this returns Pass and DeleteRecord always goes on to
		''' the delete command.
		''' </summary>
		Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

				Try

						Return New MethodResult(IMethodResult.MethodResultStatus.Pass)

				Catch ex As Exception

						Return New MethodResult("Error deleting child records for Product Code Attribute Type", ex)

				End Try

		End Function

		''' <summary>
		''' Clears the default deleted-date parameter only when EnforceDelete is set; otherwise the
		''' constructor's default remains.
		''' </summary>
		Private Function GetDeleteFilterArguments() As FilterArguments

				Dim filterArgs As New FilterArguments()

				If EnforceDelete Then

						filterArgs.ClearFilterParameters()

				End If

				Return filterArgs

		End Function

		''' <summary>
		''' Works on a separate instance, so this object's row is left as it was; a failed open or
		''' save throws ApplicationException carrying the result's message.
		''' </summary>
		Public Overrides Sub ReActivateRecord(ByVal value As Object)

				If FieldNames.DeletedDate.Length = 0 Then
						Exit Sub
				End If

				Dim rpproductCodeAttributeType As New ProductCodeAttributeType(mSysArgs, mDbTransaction)

				Dim mr As IMethodResult

				mr = rpproductCodeAttributeType.OpenRecord(value)

				If mr.Result <> IMethodResult.MethodResultStatus.Pass Then

						Throw New ApplicationException(mr.ErrorMessage)

				End If

				' Captured before the next statement overwrites DeletedDate; the value passed on
				' is one minute before the deletion, e.g. deleted at 10:30 gives 10:29.
				Dim originalDeletedDate As Date = rpproductCodeAttributeType.DeletedDate.AddMinutes(-1)

				rpproductCodeAttributeType.DeletedDate = Constants.EmptyDateValue

				mr = rpproductCodeAttributeType.SaveRecord()

				If mr.Result <> IMethodResult.MethodResultStatus.Pass Then

						Throw New ApplicationException(mr.ErrorMessage)

				End If

				'Reactivate child records

				ReActivateChildRecords(value, originalDeletedDate)


		End Sub

		''' <summary>
		''' Empty, so reactivation changes only this table's row.
		''' </summary>
		Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

		End Sub


#End Region

#Region "List procedures"


		Public Function ProductCodeAttributeTypes() As IQueryable(Of ProductCodeAttributeType)

				Return ProductCodeAttributeTypes(New FilterArguments)

		End Function

		''' <summary>
		''' Builds one object per row, each with its own row through OpenRecordByDataRow and sharing
		''' mSysArgs and mDbTransaction; AsQueryable over an array means further LINQ runs in memory
		''' after the whole filtered result has been read.
		''' </summary>
		Private Function ProductCodeAttributeTypes(ByVal filterArgs As IFilterArguments) As IQueryable(Of ProductCodeAttributeType)

				Dim retVal As New List(Of ProductCodeAttributeType)

				Const selectSQL As String = FieldNames.OpenRecordSelect
				Const orderBySQL As String = ""
				Dim dat As DataTable
				Using myCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSQL, orderBySQL)
						dat = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCommand)
				End Using

				Dim record As ProductCodeAttributeType

				For Each Row As DataRow In dat.Rows

						record = New ProductCodeAttributeType(mSysArgs, mDbTransaction)

						record.OpenRecordByDataRow(Row)

						retVal.Add(record)

				Next

				Return retVal.ToArray.AsQueryable

		End Function

		Public Overrides Function ListAsDataTable() As DataTable

				Return ListAsDataTable(New FilterArguments)

		End Function

		''' <summary>
		''' Locally only an empty OptionalStringArgument is supported; any other value, such as
		''' "ByCode", raises SystemException before a query runs.
		''' </summary>
		Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

				Select Case mSysArgs.ClientType

						Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebService

								Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

						Case Else


								Select Case filterArgs.OptionalStringArgument
										Case ""
												'default option - legacy option selection

												Dim selectSQL As String = LIST_SQL
												Dim orderBy As String = LIST_SQL_ORDER_BY
												Dim postWhere As String

												postWhere = ""

												Dim Where As String = Data.CreateWhereFromArrayList(filterArgs)

												Dim dt As DataTable

												Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSQL, Where, orderBy, postWhere)
														dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
												End Using

												Return dt

										Case Else
												Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

								End Select


				End Select

		End Function

		Public Overrides Function FetchListForComboControl() As System.Data.DataTable

				Return FetchListForComboControl(New FilterArguments)

		End Function

		''' <summary>
		''' Same OptionalStringArgument rule; returns ID and Description columns sorted by
		''' description ascending, and runs the query here for every client type.
		''' </summary>
		Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable

				Dim sqlSelect As String
				Dim sqlOrderBy As String
				Dim sqlPostArguments As String
				Dim sqlWhere As String

				Select Case filterArgs.OptionalStringArgument
						Case ""
								sqlPostArguments = ""
								sqlOrderBy = ""
								sqlSelect = "SELECT  [dbo].[ProductCodeAttributeType].ProductCodeAttributeTypeId As [ID], [dbo].[ProductCodeAttributeType].ProductCodeAttributeTypeDescription AS [Description] FROM [dbo].[ProductCodeAttributeType]"
								sqlOrderBy = " ORDER BY [dbo].[ProductCodeAttributeType].ProductCodeAttributeTypeDescription ASC"

						Case Else
								Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

				End Select

				sqlWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

				Return FetchListForComboControl(filterArgs, sqlSelect, sqlWhere, sqlOrderBy, sqlPostArguments)

		End Function

		''' <summary>
		''' Uniqueness is tested on the description column only, after GetMappedFieldNames maps it
		''' to the names used in the table passed in.
		''' </summary>
		Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean

				Dim fields() As String = {FieldNames.ProductCodeAttributeTypeDescription}

				fields = GetMappedFieldNames(fields)

				Return Data.IsRecordUniqueInDataTable(datTable, row, fields)

		End Function

		Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object

				Dim orderBySql As String = String.Empty

				Return FetchList(filterArgs, orderBySql)

		End Function

		''' <summary>
		''' A Nothing filter becomes a new FilterArguments with its default deleted-date parameter;
		''' columns are aliased ID, Description, Deleted Date and Concur Time Stamp.
		''' </summary>
		Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

				If filterArgs Is Nothing Then

						filterArgs = New FilterArguments

				End If

				Dim selectSql As String
				Dim postArgumentCondition As String

				Select Case filterArgs.OptionalStringArgument
						Case ""
								selectSql = "SELECT [dbo].[ProductCodeAttributeType].ProductCodeAttributeTypeId AS [ID], [dbo].[ProductCodeAttributeType].ProductCodeAttributeTypeDescription AS [Description], [dbo].[ProductCodeAttributeType].DeletedDate AS [Deleted Date], [dbo].[ProductCodeAttributeType].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[ProductCodeAttributeType] "
								postArgumentCondition = ""

						Case Else
								Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

				End Select

				Dim whereForArgs As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

				Return FetchList(filterArgs, selectSql, whereForArgs, orderBySql, postArgumentCondition)

		End Function

		''' <summary>
		''' Locally every fetchName reaches Case Else and throws SystemException naming it and this
		''' type.
		''' </summary>
		Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet

				Select Case mSysArgs.ClientType

						Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebService

								Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

						Case Else

								Select Case fetchName

										Case Else

												Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)

								End Select

				End Select

		End Function

		''' <summary>
		''' Locally every methodName reaches Case Else, so the result is False with errmsg naming
		''' the method and this type.
		''' </summary>
		Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

				Select Case mSysArgs.ClientType

						Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebService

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
		''' Locally every fetchName returns False with errMsg naming it and this type.
		''' </summary>
		Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean

				Select Case mSysArgs.ClientType

						Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebService

								Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

						Case Else

								Select Case fetchName

										Case Else

												errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
												Return False

								End Select

				End Select

		End Function

		Public Function ListAsProductCodeAttributeTypes() As List(Of ProductCodeAttributeType)

				Return ListAsProductCodeAttributeTypes(Nothing)

		End Function

		''' <summary>
		''' Same row-to-object building as ProductCodeAttributeTypes, returned as a List without the
		''' queryable wrapper.
		''' </summary>
		Private Function ListAsProductCodeAttributeTypes(ByVal filterArgs As IFilterArguments) As List(Of ProductCodeAttributeType)

				Dim retVal As New List(Of ProductCodeAttributeType)

				Const selectSQL As String = FieldNames.OpenRecordSelect
				Const orderBySQL As String = ""
				Dim dat As DataTable
				Using myCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSQL, orderBySQL)
						dat = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCommand)
				End Using

				Dim record As ProductCodeAttributeType

				For Each Row As DataRow In dat.Rows

						record = New ProductCodeAttributeType(mSysArgs, mDbTransaction)

						record.OpenRecordByDataRow(Row)

						retVal.Add(record)

				Next

				Return retVal

		End Function

#Region "List by DeletedDate"

		''' <summary>
		''' "&gt;=" keeps rows whose DeletedDate is on or after the value given.
		''' </summary>
		Public Function ProductCodeAttributeTypesByDeletedDate(ByVal value As Date) As IQueryable(Of ProductCodeAttributeType)

				Dim filterArgs As New FilterArguments
				filterArgs.DeletedDate(">=") = value

				Return ProductCodeAttributeTypes(filterArgs)

		End Function

		Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable

				Dim filterArgs As New FilterArguments
				filterArgs.DeletedDate(">=") = value

				Return ListAsDataTable(filterArgs)

		End Function

		Public Function ListAsProductCodeAttributeTypesByDeletedDate(ByVal value As Date) As List(Of ProductCodeAttributeType)

				Dim filterArgs As New FilterArguments
				filterArgs.DeletedDate(">=") = value

				Return ListAsProductCodeAttributeTypes(filterArgs)

		End Function

		''' <summary>
		''' Counts with the same "&gt;=" deleted-date filter used by the list methods above.
		''' </summary>
		Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer

				Dim filterArgs As New FilterArguments
				filterArgs.DeletedDate(">=") = value

				Return RecordCount(filterArgs)

		End Function

#End Region

#End Region

#Region "Constructors"

		''' <summary>
		''' Runs only the base default constructor; the other constructors pass system arguments and
		''' or a transaction to the base.
		''' </summary>
		Public Sub New()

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
		''' Sets the class's readable name and UsesDeletedDate after the base setup has run.
		''' </summary>
		Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)

				MyBase.NewCommon(sysArgs, transaction)

				'Set properties only available for derived class
				ClassNameAsWords = ClassNameToText

				UsesDeletedDate = True

		End Sub

		Public Overrides Function GetOpenRecordSelect() As String

				Return FieldNames.OpenRecordSelect

		End Function

#End Region

#Region "RecordData"


		''' <summary>
		''' The setter copies the dictionary into the row, creating one through NewData when none
		''' exists; e.g. data with ProductCodeAttributeTypeId 0 sets mbIsNew True so the next save
		''' inserts, and a DeletedDate other than EmptyDateValue marks the record deleted.
		''' </summary>
		Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
				Get

						Return Data.DataRowToRecordData(mDataRow)

				End Get

				Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))

						If mDataRow Is Nothing Then NewData()

						'Transfer the data
						Data.RecordDataToDataRow(value, mDataRow)

						'Set instance variables
						OldId = ID  'must be set for update to work
						mbIsNew = CInt(mDataRow.Item(FieldNames.ProductCodeAttributeTypeId)) = 0
						RecordIsDeleted = DeletedDate <> Constants.EmptyDateValue

				End Set
		End Property

#End Region

#Region "mDataTableInit"

		''' <summary>
		''' Defaults give a new row id 0, description "" and DeletedDate EmptyDateValue;
		''' CreatedDateTime has no default and stays DBNull until set.
		''' </summary>
		Protected Overrides Sub mDataTableInit()

				mDataTable = New DataTable

				With mDataTable
						Dim column As DataColumn

						'Add table fields

						column = New DataColumn(FieldNames.ProductCodeAttributeTypeId, GetType(Integer))
						column.DefaultValue = 0
						.Columns.Add(column)

						column = New DataColumn(FieldNames.ProductCodeAttributeTypeDescription, GetType(String))
						column.DefaultValue = ""
						.Columns.Add(column)

						column = New DataColumn(FieldNames.DeletedDate, GetType(Date))
						column.DefaultValue = Constants.EmptyDateValue
						.Columns.Add(column)

						column = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
						.Columns.Add(column)

						column = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
						column.DefaultValue = Nothing
						.Columns.Add(column)

				End With

		End Sub

#End Region

		''' <summary>
		''' With includeSystemDefault False an Id &gt; 0 condition is added, so rows with ids 0, 3
		''' and 5 return only 3 and 5; negative ids are dropped too.
		''' </summary>
		Public Function FetchListForComboControlByDeletedDate(ByVal value As Date, ByVal includeSystemDefault As Boolean) As DataTable

				Dim filterArgs As New FilterArguments
				With filterArgs
						.DeletedDate(">=") = value
						If Not includeSystemDefault Then

								.Id(">") = 0

						End If
				End With

				Return FetchListForComboControl(filterArgs)

		End Function

		Public Enum ProductCodeAttributeTypeIndex As Integer
				Undefined = 0
				Na = -1
				Code = 1
				Description = 2
		End Enum

End Class
