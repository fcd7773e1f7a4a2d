' Maps one row of the [dbo].[ProductCodeProductType] table (an integer identity key, a
' description, a soft-delete date, a creation time and a concurrency timestamp) to a business
' object whose state lives in a single DataRow, mDataRow. Reads are driven by the nested
' FilterArguments, which collects per-column filter parameters that the base class turns into
' WHERE clauses for OpenRecord, RecordExists, RecordCount and the list methods. Writes go through
' SaveRecord, which validates, then builds an INSERT or UPDATE batch whose output parameters bring
' back the new id and the row's new timestamp. Many operations first branch on
' mSysArgs.ClientType: mobile and web-service clients hand the work to mSysArgs.DalvaVanProvider,
' while other clients run SQL through mDb inside mDbTransaction. The flags mbIsNew, OldId and
' RecordIsDeleted describe the row's state, and AddNew, Clone, the RecordData setter and a
' successful save each reset them together.
Option Strict On

Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports System.Text
Imports DorleZa.DapperObjects
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' Every property reads and writes mDataRow, whose columns are created in mDataTableInit, so a new
''' column must also be added to FieldNames, the SELECT strings, the insert and update SQL and
''' SaveRecordDbCommandCreateAddParameters before it is loaded and saved.
''' </summary>
<DataContract()>
Public Class ProductCodeProductType
	Inherits BaseBusinessClass

#Region "Members/Constants"

	''' <summary>
	''' The name of the field that represents the object in web controls or reports.
	''' </summary>
	Public Const DISPLAY_FIELDNAME As String = "ProductCodeProductTypeDescription"

       ''' <summary>
       ''' NewCommon copies this text into ClassNameAsWords, which DeleteRecord puts into its
       ''' message when asked to delete id 0.
       ''' </summary>
       Public Const ClassNameToText As String = "Product Code Product Type"

	''' <summary>
	''' Table name
	''' </summary>
	Public Const TABLE_NAME As String = "[dbo].[ProductCodeProductType]"
       Public SkipDbUniquesness As Boolean

	''' <summary>
	''' ValidateRecordUsingDatabase files this message under the "ConcurTimeStamp" key when
	''' IsTimeStampCurrent reports that the stored timestamp no longer matches the one this object
	''' loaded.
	''' </summary>
	Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
       ''' <summary>
       ''' ListAsDataTable combines this with a WHERE clause built from the filter arguments and
       ''' with LIST_SQL_ORDER_BY; the description column is aliased with spaces so grids can show
       ''' the alias as a heading.
       ''' </summary>
       Private Const LIST_SQL As String = "SELECT ProductCodeProductTypeId, ProductCodeProductTypeDescription As [Product Code Product Type Description] FROM [dbo].[ProductCodeProductType]"
	Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ProductCodeProductTypeDescription"

       ''' <summary>
       ''' Returning the nested FilterArguments means base-class code gets arguments whose
       ''' constructor has already added the default DeletedDate parameter.
       ''' </summary>
       Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
           Return New ProductCodeProductType.FilterArguments
       End Function

	''' <summary>
	''' Translates a property used in a filter expression into its column: ID maps to the key column
	''' and the other four map to columns of the same name; the match is on m.Name alone, so a
	''' same-named member of any type maps the same way.
	''' </summary>
	Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
		Select Case m.Name
			Case "ID"
				Return "ProductCodeProductTypeId"
			Case "ProductCodeProductTypeDescription"
                   Return "ProductCodeProductTypeDescription"
               Case "DeletedDate"
				Return "DeletedDate"
			Case "CreatedDateTime"
				Return "CreatedDateTime"
			Case "ConcurTimeStamp"
				Return "ConcurTimeStamp"
			' Any other property name, including members inherited from the base class, throws, so
			' a property added to this class must be added here before it can appear in filter
			' expressions.
			Case Else
				Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
		End Select
	End Function

	Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
		Get
			Return False
		End Get
	End Property

	''' <summary>
	''' Bound lists and debugger views therefore show the record's description rather than the type
	''' name.
	''' </summary>
	Public Overrides Function ToString() As String
		Return UniqueDescription
	End Function

	''' <summary>
	''' The builder starts empty, so the separator branch is skipped and the result is just the
	''' description held in the row; an extra unique field would be appended after a ", " separator.
	''' </summary>
	Public Overrides ReadOnly Property UniqueDescription() As String
		Get
			Dim str As New StringBuilder
			If str.Length > 0 Then
				str.Append(", ")
			End If
               str.Append(Me.ProductCodeProductTypeDescription)
               Return str.ToString
           End Get
       End Property

       ''' <summary>
       ''' FindMember and DisplayMember name the description column, while PrimaryKeyFieldName and
       ''' ValueMember below name the key column, so list controls bound to this object show
       ''' descriptions and carry ids.
       ''' </summary>
       Public Overrides ReadOnly Property FindMember() As String
           Get
               Return ProductCodeProductType.DISPLAY_FIELDNAME
           End Get
       End Property

       Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
           Get
               Return "ProductCodeProductTypeId"
           End Get
       End Property

       Public Overrides ReadOnly Property ValueMember() As String
           Get
               Return "ProductCodeProductTypeId"
           End Get
       End Property

       Public Overrides ReadOnly Property DisplayMember() As String
           Get
               Return ProductCodeProductType.DISPLAY_FIELDNAME
           End Get
       End Property

       Public Overrides ReadOnly Property TableName() As String
           Get
               Return ProductCodeProductType.TABLE_NAME
           End Get
       End Property

       Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
           Get
               Return MyBase.ObjectHasBeenUpdated()
           End Get
       End Property

#End Region

#Region "MAG Properties"
	''' <summary>
	''' The value is the boxed Integer stored in the key column; a DBNull key reads as 0, so an
	''' unsaved row (column default 0) and a null key look the same to callers.
	''' </summary>
	Public Overrides Property ID() As Object
		Get
			If IsDBNull(mDataRow("ProductCodeProductTypeId")) = True Then
				Return 0
			Else
				Return mDataRow("ProductCodeProductTypeId")
			End If
		End Get
		Set(ByVal value As Object)
			' Nothing and DBNull are both stored as DBNull, which the getter then reports as 0.
			If value Is Nothing OrElse IsDBNull(value) Then
				mDataRow("ProductCodeProductTypeId") = System.DBNull.Value
			Else
				mDataRow("ProductCodeProductTypeId") = value
			End If
		End Set
	End Property


	''' <summary>
	''' StringLength(50) and Required are annotations read by whatever validates through them;
	''' ValidateRecord separately rejects an empty description on save.
	''' </summary>
	<System.ComponentModel.DisplayName("Description"), _
	RadPropertyKey("[dbo].[ProductCodeProductType]", "ProductCodeProductTypeDescription"), _
	StringLength(50), Required(ErrorMessage:="Description is required")> _
       Public Property ProductCodeProductTypeDescription() As String
           Get
               ' CStr throws InvalidCastException on DBNull; rows built from mDataTableInit
               ' default this column to an empty string, so a fresh row reads as "".
               Return CStr(mDataRow(ProductCodeProductType.DISPLAY_FIELDNAME))
           End Get
           Set(ByVal value As String)
               ' Leading and trailing spaces are removed before storing, so the empty check in
               ' ValidateRecord and the equality check in ValidateRecordUsingDatabase see the
               ' trimmed text.
               mDataRow(ProductCodeProductType.DISPLAY_FIELDNAME) = Trim(value)
           End Set
       End Property

       <System.ComponentModel.DisplayName("Deleted Date"), _
       RadPropertyKey("[dbo].[ProductCodeProductType]", "DeletedDate"), _
       System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
       Public Property DeletedDate() As Date
           Get
               ' Read without a DBNull check; AddNew and the column default both fill this column
               ' with EmptyDateValue, so rows built here hold a date.
               Return CDate(mDataRow("DeletedDate"))
           End Get
           Set(ByVal value As Date)
               ' An unset Date (Date.MinValue) is normalised to EmptyDateValue; RecordIsDeleted
               ' then follows the value, e.g. assigning Date.MinValue leaves RecordIsDeleted
               ' False, while assigning any real date sets it True.
               If value = Date.MinValue Then value = Torvovia.Interfaces.Constants.EmptyDateValue
               RecordIsDeleted = (value <> Torvovia.Interfaces.Constants.EmptyDateValue)
               mDataRow("DeletedDate") = value
           End Set
       End Property

       <System.ComponentModel.DisplayName("Created Date Time"), _
       RadPropertyKey("[dbo].[ProductCodeProductType]", "CreatedDateTime"), _
       System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
       Public ReadOnly Property CreatedDateTime() As Date
           Get
               ' The column has no default in mDataTableInit and the insert command never sends
               ' it, so a row not created through AddNew or loaded from the table may hold DBNull,
               ' reported here as Date.MinValue.
               If IsDBNull(mDataRow("CreatedDateTime")) = True Then
                   Return Date.MinValue
               Else
                   Return CDate(mDataRow("CreatedDateTime"))
               End If


           End Get
       End Property


	''' <summary>
	''' Holds the database row-version bytes loaded with the record; the update command's WHERE
	''' clause compares them, and every successful save replaces them with the value the database
	''' returns.
	''' </summary>
	<System.ComponentModel.DisplayName("Concur Time Stamp"), _
	RadPropertyKey("[dbo].[ProductCodeProductType]", "ConcurTimeStamp"), _
	System.ComponentModel.DataAnnotations.UIHint("HiddenInput")> _
       Public Overrides Property ConcurTimeStamp() As Byte()
           Get
               ' A DBNull timestamp, as on a new row, comes back as Nothing rather than an empty
               ' array.
               If IsDBNull(mDataRow("ConcurTimeStamp")) = True Then
                   Return Nothing
               Else
                   Return CType(mDataRow("ConcurTimeStamp"), Byte())
               End If
           End Get
           Set(value As Byte())
               mDataRow("ConcurTimeStamp") = value
           End Set
       End Property
#End Region

#Region "MAG Public Subs"
	''' <summary>
	''' Starts a fresh, unsaved record: the key column keeps its default 0, so ID reads 0 and
	''' SaveRecord will pick the insert path.
	''' </summary>
	Public Overrides Sub AddNew()
		mbIsNew = True
		Me.OldId = 0
		Me.RecordIsDeleted = False
		mDataRow = CreateDataRow()
           ' CreatedDateTime is stamped from the local clock for in-memory use only; the insert
           ' command sends just the description and DeletedDate.
           mDataRow("CreatedDateTime") = Date.Now
           mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue
       End Sub
       ''' <summary>
       ''' Avoids the record always being in an existing state after cloning
       ''' </summary>
       Public Overrides Sub Clone()
           ' Keeps the current column values but marks the object new with key 0, so the next
           ' SaveRecord inserts a copy and gets a fresh id through ReturnId; the copied timestamp
           ' is not sent because the insert's timestamp parameter is output-only.
           mbIsNew = True
           Me.OldId = 0
           mDataRow("ProductCodeProductTypeId") = 0
       End Sub

       Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
		Return MyBase.RecordExists(filterArgs)
	End Function
	''' <summary>
	''' Looks a record up by key: DBNull returns False without a query, and otherwise CInt converts
	''' the value (Nothing becomes 0) before it becomes an Id = filter passed to the filter-argument
	''' overload.
	''' </summary>
	Public Overrides Function RecordExists(ByVal value As Object) As Boolean
		If IsDBNull(value) = True Then
			Return False
		End If
		Dim args As New ProductCodeProductType.FilterArguments
		With args
			.ClearFilterParameters()
			.Id("=") = CInt(value)
		End With
		Return RecordExists(args)
	End Function

	''' <summary>
	''' A throwaway instance supplies an empty row with this class's columns; the base overload then
	''' receives the caller's row, that template row and the five column names from
	''' FieldNames.ToArray.
	''' </summary>
	Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
           Dim dest As System.Data.DataRow = (New ProductCodeProductType(mSysArgs, mDbTransaction)).mDataTable.NewRow
           InitDataRow(dataRow, dest, ProductCodeProductType.FieldNames.ToArray)
       End Sub

       ''' <summary>
       ''' Fixes the base method's generic type to Integer, matching the integer key column.
       ''' </summary>
       Public Function GetIdByCode(value As String) As Integer
           Return MyBase.GetIdByCode(Of Integer)(value)
       End Function


	Public Overrides Function GetFieldNames() As String()
           Return ProductCodeProductType.FieldNames.ToArray
       End Function

       ''' <summary>
       ''' Comparing an Integer with Nothing compares it with 0, so a value of 0 or Nothing is
       ''' rejected as Invalid before any query; a value CInt cannot convert throws
       ''' InvalidCastException instead.
       ''' </summary>
       Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
           If CInt(value) = Nothing Then
			Return New MethodResult(IMethodResult.MethodResultStatus.Invalid, "Unable to open record where Id has not been specified.")
		Else
			Dim args As New ProductCodeProductType.FilterArguments
			With args
				.ClearFilterParameters()
				.Id("=") = CInt(value)
			End With
			Return OpenRecordByFilterArguments(args)
		End If
	End Function
	Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
		Return MyBase.OpenRecordByFilterArguments(filterArgs)
	End Function

       ''' <summary>
       ''' Uses an equality filter on the description, so the caller must pass the text as stored;
       ''' the setter trims on save, so a value with surrounding spaces will not match.
       ''' </summary>
       Public Function OpenRecordByProductCodeProductTypeDescription(ByVal productCodeProductTypeDescription As String) As IMethodResult
           Dim filterArgs As New ProductCodeProductType.FilterArguments
           With filterArgs
               .ClearFilterParameters()
               .ProductCodeProductTypeDescription("=") = productCodeProductTypeDescription
           End With
           Return OpenRecordByFilterArguments(filterArgs)
       End Function
       ''' <summary>
       ''' Same equality filter as OpenRecordByProductCodeProductTypeDescription, but only reports
       ''' whether a match exists instead of loading it.
       ''' </summary>
       Public Function RecordExistsForProductCodeProductTypeDescription(ByVal productCodeProductTypeDescription As String) As Boolean
           Dim filterArgs As New ProductCodeProductType.FilterArguments
           With filterArgs
               .ClearFilterParameters()
               .ProductCodeProductTypeDescription("=") = productCodeProductTypeDescription
           End With
           Return RecordExists(filterArgs)
       End Function

       Public Overrides Function SaveRecord() As IMethodResult
		Return MyBase.SaveRecord()
	End Function
       ''' <summary>
       ''' Saves the current row: the remote path delegates to the provider, while the local path
       ''' validates, skips the database when nothing changed, then runs one INSERT or UPDATE batch
       ''' and copies back the id and timestamp it returns.
       ''' </summary>
       Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult

           Dim mr As New MethodResult
           Dim action As IObjectEvents.zalbeRexAction
           Dim errors As List(Of IValidateRecordResult)

           ' The action is chosen before saving because mbIsNew becomes False after a successful
           ' insert, while the audit and broadcast still need INSERT.
           If mbIsNew = True Then
               action = IObjectEvents.zalbeRexAction.INSERT
           Else
               action = IObjectEvents.zalbeRexAction.UPDATE
           End If
           ' Mobile and web-service clients skip local validation here; the provider reports
           ' failure text through ErrorMessage and any failure becomes FatalErrorTransaction.
           Select Case mSysArgs.ClientType
               Case ISystemArguments.ClientTypeIndex.Mobile, ISystemArguments.ClientTypeIndex.WebServiceClient
                   Dim method As New MethodResult
                   If mSysArgs.DalvaVanProvider.SaveRecordData(Me, method.ErrorMessage) = True Then
                       If broadCastEvents = True Then
                           Broadcast(action, Me.ID)
                       End If
                       method.Result = IMethodResult.MethodResultStatus.Successful
                   Else
                       method.Result = IMethodResult.MethodResultStatus.FatalErrorTransaction
                   End If
                   Return method
               Case Else
                   ' Cleared on every local save and set again only when the command touches no
                   ' row.
                   ReOpenRequired = False
                   ' Field checks come first, and the database checks append to the same list, so
                   ' the caller receives every validation error at once.
                   errors = ValidateRecord()
                   ValidateRecordUsingDatabase(errors)
                   If errors.Count > 0 Then
                       Return New MethodResult(errors)
                   ElseIf HasChanges = False Then
                       Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                   Else
                       Try
                           Dim cmd As System.Data.Common.DbCommand
                           cmd = SaveRecordDbCommandCreate(mDb, mbIsNew)
                           ' Zero rows affected means the UPDATE's id-and-timestamp WHERE matched
                           ' nothing, e.g. another user saved the row after it was loaded;
                           ' ReOpenRequired tells the caller to reload before trying again.
                           If ExecuteNonQuery(mSysArgs, mDbTransaction, cmd) = 0 Then
                               ReOpenRequired = True
                               Return New MethodResult(IMethodResult.MethodResultStatus.NotFoundDatabase)
                           End If
                           ' The insert batch sets @ReturnId from SCOPE_IDENTITY(), which becomes
                           ' the object's key.
                           If mbIsNew = True Then
                               mDataRow("ProductCodeProductTypeId") = CInt(mDb.GetParameterValue(cmd, "ReturnId"))
                           End If
                           ' The literal is non-empty, so the timestamp returned by the batch is
                           ' always copied into the row, ready for the next update's concurrency
                           ' check.
                           If "ConcurTimeStamp".Length > 0 Then
                               mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(cmd, "ConcurTimeStamp")
                           End If
                           ' The audit is written while the row still holds its pending changes;
                           ' AcceptChanges then marks the row Unchanged so the saved values become
                           ' its original values.
                           SaveRecordAudit(action)
                           mDataRow.AcceptChanges()
                           If broadCastEvents = True Then
                               Broadcast(action, Me.ID)
                           End If
                           ' OldId feeds @WhereId in the next update and the id filter in
                           ' IsTimeStampCurrent, so it must follow the key after an insert.
                           Me.OldId = Me.ID
                           mbIsNew = False
                           mr.Result = IMethodResult.MethodResultStatus.Successful
                       Catch ex As Exception
                           mr = New MethodResult("Error Saving Product Code Product Type", ex)
                       End Try
                       Return mr
                   End If
           End Select

       End Function
       ''' <summary>
       ''' Remote clients delegate to the provider; locally, each checked value leads to a
       ''' RecordExists call on a cleared filter, with a new record added and saved without
       ''' broadcasting when none is found, and each unchecked value that exists by id is deleted;
       ''' the first failure is returned and later values are not processed.
       ''' </summary>
       Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
           Select Case mSysArgs.ClientType
               Case ISystemArguments.ClientTypeIndex.Mobile, ISystemArguments.ClientTypeIndex.WebServiceClient
                   Dim method As New MethodResult
                   If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, method.ErrorMessage) = True Then
                       method.Result = IMethodResult.MethodResultStatus.Successful
                   Else
                       method.Result = IMethodResult.MethodResultStatus.FatalErrorTransaction
                   End If
                   Return method
           End Select
           ' A parentId that CInt cannot convert throws here, before any record is added or
           ' deleted.
           Dim intParentId As Integer = CInt(parentId)
           Dim filterArgs As ProductCodeProductType.FilterArguments
           Dim x As Integer
           Dim result As IMethodResult
           filterArgs = New ProductCodeProductType.FilterArguments
           With filterArgs
               ' Zero-length arrays skip their loop, so empty checked and unchecked lists return
               ' Successful without touching the database.
               For x = 0 To checkedValues.Length - 1
                   Dim checkedValue As Integer = CInt(checkedValues(x))
                   .ClearFilterParameters()
                   If Me.RecordExists(filterArgs) = False Then
                       Me.AddNew()
                       result = SaveRecord(False)
                       If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                           Return result
                       End If
                   End If
               Next
               For x = 0 To unCheckedValues.Length - 1
                   Dim unCheckedValue As Integer = CInt(unCheckedValues(x))
                   .ClearFilterParameters()
                   .Id("=") = unCheckedValue
                   If Me.RecordExists(filterArgs) = True Then
                       ' EnforceDelete stays True on this instance after the loop, so later
                       ' deletes through the same object also run with it set.
                       Me.EnforceDelete = True
                       result = DeleteRecordsByFilterArguments(filterArgs, False, True)
                       If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                           Return result
                       End If
                   End If
               Next
           End With
           Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
       End Function

       Public Overrides ReadOnly Property HasChanges() As Boolean
           Get
               Return MyBase.HasChanges()
           End Get
       End Property

	''' <summary>
	''' The command type follows mbIsNew while the parameters follow bIsInsert; SaveRecord passes
	''' mbIsNew for both, keeping the SQL and its parameters in step.
	''' </summary>
	Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
		Dim dbCmd As System.Data.Common.DbCommand
		If mbIsNew = True Then
			dbCmd = CreateInsertDbCommand(myDb)
		Else
			dbCmd = CreateUpdateDbCommand(myDb)
		End If
		' Parameters are added after the SQL exists because the timestamp parameter's direction
		' depends on whether the command is an insert or an update.
		SaveRecordDbCommandCreateAddParameters(myDb, dbCmd, bIsInsert)
		Return dbCmd
	End Function
	''' <summary>
	''' Creates the insert sql statement including all custom logic.
	''' </summary>
	''' <param name="myDb">The current database connection.</param>
	''' <returns>System.Data.Common.DbCommand</returns>
	Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
		' Only the description and DeletedDate are inserted; the key and the timestamp come from
		' the database.
		Dim sqlInsert As New StringBuilder
           sqlInsert.Append("INSERT INTO [dbo].[ProductCodeProductType](")
           sqlInsert.Append(ProductCodeProductType.DISPLAY_FIELDNAME)
           sqlInsert.Append(", DeletedDate")
           sqlInsert.Append(") VALUES(")
           sqlInsert.Append(" @ProductCodeProductTypeDescription")
           sqlInsert.Append(", @DeletedDate")
           ' Runs in the same batch as the INSERT, so SCOPE_IDENTITY() returns the identity
           ' generated by that INSERT and the new row's timestamp can be read back by that id.
           sqlInsert.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ProductCodeProductType] WHERE ProductCodeProductTypeId= SCOPE_IDENTITY()")
           Return myDb.GetSqlStringCommand(sqlInsert.ToString)
	End Function
	''' <summary>
	''' Creates the update command to be saved.
	''' </summary>
	Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
		' The SET list comes from the base SaveRecordUpdateSQLGet, and @WhereId carries OldId, so
		' the update targets the id the row was loaded or last saved with.
		Dim sqlUpdate As New StringBuilder
           sqlUpdate.Append("UPDATE [dbo].[ProductCodeProductType] SET ")
		sqlUpdate.Append(Me.SaveRecordUpdateSQLGet())
		' Matching the old timestamp as well as the id makes the update touch no row once another
		' save has changed the timestamp.
		sqlUpdate.Append(" WHERE ProductCodeProductTypeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
           ' Reads back the new timestamp into the InputOutput parameter and echoes the id into
           ' @ReturnId, so SaveRecord can read both output parameters after either command type.
           sqlUpdate.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ProductCodeProductType] WHERE ProductCodeProductTypeId=@WhereId")
           Dim dbCmd As System.Data.Common.DbCommand
		dbCmd = myDb.GetSqlStringCommand(sqlUpdate.ToString)
		myDb.AddInParameter(dbCmd, "WhereId", DbType.Int32, Me.OldId)
		Return dbCmd
	End Function
	''' <summary>
	''' Adds parameters to the command object.
	''' </summary>
	''' <param name="myDb">The current database connection.</param>
	''' <param name="myDbCommand">The command object.</param>
	''' <param name="bIsInsert">Indicates to add insert or update parameters.</param>
	Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
           ' The description and DeletedDate parameters are added for both command types, matching
           ' @ProductCodeProductTypeDescription and @DeletedDate in the insert SQL and the SET
           ' list used by the update.
           myDb.AddInParameter(myDbCommand, ProductCodeProductType.DISPLAY_FIELDNAME, DbType.String, Me.ProductCodeProductTypeDescription)
           myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
           ' The cast requires the command to be a SqlCommand; any other DbCommand type throws
           ' InvalidCastException here.
           Dim concurrencyParameter As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
           ' On insert the parameter only receives the new timestamp; on update it also carries
           ' the loaded timestamp that the WHERE clause compares.
           If bIsInsert = True Then
               concurrencyParameter.Direction = ParameterDirection.Output
           Else
               concurrencyParameter.Direction = ParameterDirection.InputOutput
               concurrencyParameter.Value = Me.ConcurTimeStamp
           End If
           ' Added for both command types because SaveRecord reads ReturnId on inserts and the
           ' update batch sets it too.
           myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

       End Sub


       ''' <summary>
       ''' Only checks that the description is non-empty; a value of spaces set through the property
       ''' is trimmed to "" and fails here with a message keyed to the description column.
       ''' </summary>
       Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)
           Dim errors As New List(Of IValidateRecordResult)
           If String.IsNullOrEmpty(Me.ProductCodeProductTypeDescription) Then
               errors.Add(New ValidateRecordResult(ProductCodeProductType.DISPLAY_FIELDNAME, "Description must be specified."))
           End If
           Return errors
       End Function
	''' <summary>
	''' Looks for another record with the same description and checks that this object's timestamp
	''' is still current, appending any failures to the caller's list.
	''' </summary>
	Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As System.Collections.Generic.List(Of IValidateRecordResult))
		Dim args As New ProductCodeProductType.FilterArguments
		With args
			.ClearFilterParameters()
			.ProductCodeProductTypeDescription("=") = Me.ProductCodeProductTypeDescription
			' Excluding this record's own id lets an unchanged description be re-saved; a new
			' record has ID 0, so any match counts, e.g. saving "Box" with id 7 while id 3 already
			' holds "Box" gives a count of 1 and a duplicate error.
			.Id("<>") = CInt(Me.ID)
		End With
		If RecordCount(args) > 0 Then
			errors.Add(New ValidateRecordResult(ProductCodeProductType.DISPLAY_FIELDNAME, "A record with this Description already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
		End If
           ' Adds the concurrency message under "ConcurTimeStamp" so the caller can report it
           ' separately from the description error.
           If IsTimeStampCurrent() = False Then errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
	End Sub

	''' <summary>
	''' The literal is non-empty, so the early return is not taken; the base overload receives a
	''' filter on OldId and the loaded timestamp.
	''' </summary>
	Public Overrides Function IsTimeStampCurrent() As Boolean
		If "ConcurTimeStamp".Length = 0 Then Return True
		Dim args As New ProductCodeProductType.FilterArguments
		With args
			.ClearFilterParameters()
			' OldId is used rather than ID so the check targets the row as it was loaded, even
			' after Clone has reset the key.
			.ID("=") = CInt(Me.OldId)
			.ConcurTimeStamp("=") = Me.ConcurTimeStamp
		End With
		Return IsTimeStampCurrent(args)
	End Function

	''' <summary>
	''' A boxed Integer 0 is rejected before any work, but Equals is type-sensitive, so a Long 0 or
	''' the string "0" passes this check, and a Nothing value throws NullReferenceException.
	''' </summary>
	Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

		'Silly idea to be able to delete 0.  Don't allow it.
		If value.Equals(0) Then
               Return New MethodResult(IMethodResult.MethodResultStatus.Invalid, "Unable to delete " & Me.ClassNameAsWords & " & record where ProductCodeProductTypeId has not been specified.")
           End If

		Select Case mSysArgs.ClientType

			' Remote clients let the provider perform the delete and pass EnforceDelete through;
			' broadcasting happens only after the provider reports success.
			Case ISystemArguments.ClientTypeIndex.Mobile, ISystemArguments.ClientTypeIndex.WebServiceClient
				Dim result As IMethodResult
				result = New MethodResult
				If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, result.ErrorMessage) = True Then
					If broadCastEvents = True Then
                           Broadcast(IObjectEvents.zalbeRexAction.DELETE, value)
                       End If
					result.Result = IMethodResult.MethodResultStatus.Successful
				Else
					result.Result = IMethodResult.MethodResultStatus.FatalErrorTransaction
				End If
				Return result

			Case Else
	    Try
		    Dim result As IMethodResult
		    ' Opening the record first both confirms it exists and loads its DeletedDate for the
		    ' next check.
		    result = OpenRecord(value)

               ' When the opened record's DeletedDate is before the server date and EnforceDelete
               ' is off, this returns Successful without running the delete, checks, audit or
               ' broadcast.
               If result.Result = IMethodResult.MethodResultStatus.Successful AndAlso (Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction)) And Me.EnforceDelete = False Then
                   Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
               End If

	        If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result
		    ' The check is always run with ignoreWarnings True, whatever the caller passed, so
		    ' only errors stop the delete here.
		    result = DeleteRecordOK(value, True)
		    If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result
		    ' DeleteChildren in this class has no child tables to remove and returns Successful.
		    result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
		    If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result
		    Dim filterArgs As New ProductCodeProductType.FilterArguments
		    With filterArgs
			    .ClearFilterParameters()
			    .ID("=") = CInt(value)
			    ' The delete command is built by the base CreateDeleteDbCommand from an id filter;
			    ' the number of rows it affects is not checked.
			    Using cmd As System.Data.Common.DbCommand = CreateDeleteDbCommand(filterArgs)
				    ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
			    End Using
		    End With

               ' The in-memory flag, audit and broadcast run only after the command executes
               ' without throwing.
               Me.RecordIsDeleted = True
               DeleteRecordAudit()
               If broadCastEvents = True Then Broadcast(IObjectEvents.zalbeRexAction.DELETE, value)
		    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

	    Catch ex As System.Exception
		    ' SQL Server error 547 is a constraint conflict; it becomes a foreign-key message from
		    ' CoreApplication, while any other exception returns the raw message with the
		    ' exception attached.
		    If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                   Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
               End If
		    Return New MethodResult("Error Deleting 'Product Code Product Type' Record: " & ex.Message, ex)
	    End Try
           End Select
       End Function

	''' <summary>
	''' The remote path lets the provider fill ErrorMessage and WarningMessage; the local path adds
	''' no checks, so both messages stay empty and the result ends as Successful.
	''' </summary>
	Public Overrides Function DeleteRecordOK(ByVal value As Object, ignoreWarnings As Boolean) As IMethodResult
		Dim result As New MethodResult(IMethodResult.MethodResultStatus.Invalid)
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Mobile, ISystemArguments.ClientTypeIndex.WebServiceClient
				If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) = True Then
					result.Result = IMethodResult.MethodResultStatus.Successful
				Else
					result.Result = IMethodResult.MethodResultStatus.Invalid
				End If
				Return result
		End Select
		Dim strClassName As String = Me.ClassNameAsWords

		' Errors block regardless of ignoreWarnings, while warnings block only when ignoreWarnings
		' is False.
		If Len(result.ErrorMessage) > 0 Then Return result
		If ignoreWarnings = True Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
		If Len(result.WarningMessage) > 0 Then Return result

		result.Result = IMethodResult.MethodResultStatus.Successful
		Return result
	End Function
       ''' <summary>
       ''' The base overload receives a fresh instance built from mSysArgs alone, so it carries no
       ''' transaction from this object.
       ''' </summary>
       Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
           Return DeleteRecordsByIds(New ProductCodeProductType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
       End Function
       ''' <summary>
       ''' Passes a filter carrying only the constructor's default DeletedDate parameter, so the
       ''' delete covers every record that default filter matches.
       ''' </summary>
       Public Overrides Function DeleteAllRecords() As IMethodResult
		Dim argsDelete As New ProductCodeProductType.FilterArguments
		Return DeleteRecordsByFilterArguments(argsDelete, False, False)
	End Function

	''' <summary>
	''' Deletes all the child items for the record to be deleted.
	''' </summary>
	Protected Overrides Function DeleteChildren(ByVal value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
		' No child tables exist, so this returns Successful; the Try keeps the same error shape if
		' child deletes are added.
		Try
               Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
           Catch ex As System.Exception
			Return New MethodResult("Error deleting child records for Product Code Product Type", ex)
		End Try
	End Function

	''' <summary>
	''' Gets the filter arguments required for the delete statement.
	''' Helps to eliminate drift.
	''' </summary>
	Private Function GetDeleteFilterArguments() As ProductCodeProductType.FilterArguments
		Dim filterArgs As New ProductCodeProductType.FilterArguments
		If Me.EnforceDelete = True Then filterArgs.ClearFilterParameters()
		Return filterArgs
	End Function

	''' <summary>
	''' Uses a separate instance in the same transaction so this object's own row is left untouched;
	''' open and save failures throw ApplicationException with the result's message.
	''' </summary>
	Public Overrides Sub ReActivateRecord(value As Object)
           ' The literal is non-empty, so this early exit is never taken.
           If "DeletedDate".Length = 0 Then Exit Sub
           Dim objMaster As New ProductCodeProductType(mSysArgs, mDbTransaction)
		Dim result As IMethodResult = objMaster.OpenRecord(value)
		If result.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New ApplicationException(result.ErrorMessage)
		' The recorded date is one minute before the stored deletion time, e.g. a record deleted
		' at 10:30 passes 10:29 to ReActivateChildRecords.
		Dim origDeletedDate As Date = objMaster.DeletedDate.AddMinutes(-1)
		' Setting EmptyDateValue through the property also sets RecordIsDeleted False on that
		' instance before its save.
		objMaster.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
		result = objMaster.SaveRecord()
		If result.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New ApplicationException(result.ErrorMessage)
           ' ReActivateChildRecords does nothing in this class, so only the master record is
           ' restored.
           ReActivateChildRecords(value, origDeletedDate)
	End Sub

	Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
           'Do Nothing
	End Sub

	''' <summary>
	''' A new FilterArguments carries only the constructor's default DeletedDate parameter.
	''' </summary>
	Public Function ProductCodeProductTypes() As IQueryable(Of ProductCodeProductType)
		Return ProductCodeProductTypes(New ProductCodeProductType.FilterArguments)
	End Function
	''' <summary>
	''' Loads all matching rows into separate objects sharing this transaction and wraps them in an
	''' in-memory IQueryable, so any LINQ applied afterwards runs over the loaded list, not in SQL.
	''' </summary>
	Private Function ProductCodeProductTypes(ByVal filterArgs As IFilterArguments) As IQueryable(Of ProductCodeProductType)

		Dim list As New Generic.List(Of ProductCodeProductType)
		Dim dat As System.Data.DataTable
		Dim obj As ProductCodeProductType

		Using cmd As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, "SELECT  ProductCodeProductTypeId, ProductCodeProductTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ProductCodeProductType]", String.Empty)
			dat = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
		End Using
		' Each row is loaded through OpenRecordByDataRow, so every object gets its own state
		' exactly as OpenRecord would set it.
		For Each datRow As System.Data.DataRow In dat.Rows
			obj = New ProductCodeProductType(mSysArgs, mDbTransaction)
			obj.OpenRecordByDataRow(datRow)
			list.Add(obj)
           Next
		Return list.ToArray.AsQueryable
	End Function

	Public Overrides Function ListAsDataTable() As System.Data.DataTable
		Return ListAsDataTable(New ProductCodeProductType.FilterArguments)
	End Function
	''' <summary>
	''' Remote clients delegate to the provider; locally only an empty OptionalStringArgument is
	''' supported, and any other value throws SystemException before SQL is built.
	''' </summary>
	Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As System.Data.DataTable
           Dim sqlSelect As String
           Dim sqlOrderBy As String
           Dim sqlTop As String
           Dim whereClause As String
           Select Case mSysArgs.ClientType
               Case ISystemArguments.ClientTypeIndex.Mobile, ISystemArguments.ClientTypeIndex.WebServiceClient
                   Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
           End Select
           Select Case filterArgs.OptionalStringArgument
               Case ""
                   sqlSelect = ProductCodeProductType.LIST_SQL
                   sqlOrderBy = ProductCodeProductType.LIST_SQL_ORDER_BY
                   sqlTop = ""
               Case Else
                   Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
           End Select
           ' The WHERE clause comes from the filter parameters, so the rows returned depend on the
           ' DeletedDate default the filter arguments carry.
           whereClause = CreateWhereFromArrayList(filterArgs)
		Using cmd As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, whereClause, sqlOrderBy, sqlTop)
			Return ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
		End Using
	End Function

       Public Overrides Function FetchListForComboControl() As System.Data.DataTable
           Return FetchListForComboControl(New ProductCodeProductType.FilterArguments)
       End Function
       ''' <summary>
       ''' Returns columns aliased ID and Description, ordered by description, for combo controls;
       ''' only an empty OptionalStringArgument is supported.
       ''' </summary>
       Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As System.Data.DataTable
           Dim ReturnId As String
           Dim orderBy As String
           Dim selectSQL As String
           Dim whereClause As String
           Select Case filterArgs.OptionalStringArgument
               Case ""
                   ReturnId = ""
                   orderBy = ""
                   selectSQL = "SELECT " & " [dbo].[ProductCodeProductType].ProductCodeProductTypeId As [ID], [dbo].[ProductCodeProductType].ProductCodeProductTypeDescription AS [Description] FROM [dbo].[ProductCodeProductType]"
                   orderBy = " ORDER BY [dbo].[ProductCodeProductType].ProductCodeProductTypeDescription ASC"
               Case Else
                   Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
           End Select
           whereClause = CreateWhereFromArrayList(filterArgs)
           Return FetchListForComboControl(filterArgs, selectSQL, whereClause, orderBy, ReturnId)
       End Function

	''' <summary>
	''' Checks that the row's description is unique within the given DataTable, after
	''' GetMappedFieldNames translates the column name into the name used in that table.
	''' </summary>
	Public Overridable Function FetchListTestUnique(ByVal datTable As System.Data.DataTable, ByVal row As System.Data.DataRow) As Boolean
		'Test Uniqueness
		Dim uniqueFields() As String = {ProductCodeProductType.DISPLAY_FIELDNAME}
		uniqueFields = GetMappedFieldNames(uniqueFields)
		Return IsRecordUniqueInDataTable(datTable, row, uniqueFields)
	End Function
	Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
           Dim orderBySql As String = String.Empty
           Return FetchList(filterArgs, orderBySql)
       End Function
       ''' <summary>
       ''' A Nothing filter is replaced with a default one; ordering comes only from orderBySql,
       ''' which the single-argument overload passes as an empty string.
       ''' </summary>
       Public Overrides Function FetchList(filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
		If filterArgs Is Nothing Then filterArgs = New ProductCodeProductType.FilterArguments
           Dim selectSQLSegment As String
           Dim joinSQLSegment As String
           Select Case filterArgs.OptionalStringArgument
               Case ""
                   selectSQLSegment = "SELECT [dbo].[ProductCodeProductType].ProductCodeProductTypeId AS [ID], [dbo].[ProductCodeProductType].ProductCodeProductTypeDescription AS [Description], [dbo].[ProductCodeProductType].DeletedDate AS [Deleted Date], [dbo].[ProductCodeProductType].ConcurTimeStamp AS [Concur Time Stamp]" & " FROM [dbo].[ProductCodeProductType] "
                   joinSQLSegment = ""
               Case Else
                   Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
           End Select
           Dim whereClause As String = CreateWhereFromArrayList(filterArgs)
           Return FetchList(filterArgs, selectSQLSegment, whereClause, orderBySql, joinSQLSegment)
       End Function

       ''' <summary>
       ''' No local fetch names are defined, so any local call throws SystemException naming the
       ''' unsupported fetchName.
       ''' </summary>
       Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As System.Data.DataSet
           Select Case mSysArgs.ClientType
               Case ISystemArguments.ClientTypeIndex.Mobile, ISystemArguments.ClientTypeIndex.WebServiceClient
                   Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
               Case Else
                   Select Case fetchName
                       Case Else
                           Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                   End Select
           End Select
       End Function
       ''' <summary>
       ''' Locally no method names are supported: the function returns False and sets errmsg; the
       ''' same applies to the DataSet overload below.
       ''' </summary>
       Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
           Select Case mSysArgs.ClientType
               Case ISystemArguments.ClientTypeIndex.Mobile, ISystemArguments.ClientTypeIndex.WebServiceClient
                   Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
               Case Else
                   Select Case methodName
                       Case Else
                           errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                           PerformGenericOperation = False
                   End Select
           End Select
       End Function
       Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
           Select Case mSysArgs.ClientType
               Case ISystemArguments.ClientTypeIndex.Mobile, ISystemArguments.ClientTypeIndex.WebServiceClient
                   Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
               Case Else
                   Select Case fetchName
                       Case Else
                           errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                           PerformGenericOperation = False
                   End Select
           End Select
       End Function

	''' <summary>
	''' Passes Nothing as the filter, unlike ProductCodeProductTypes, which passes new
	''' FilterArguments carrying the default DeletedDate parameter.
	''' </summary>
	Public Function ListAsProductCodeProductTypes() As Generic.List(Of ProductCodeProductType)
		Return ListAsProductCodeProductTypes(Nothing)
	End Function
	''' <summary>
	''' Same loading loop as the IQueryable version, but returns the list itself so callers can add
	''' or remove items.
	''' </summary>
	Private Function ListAsProductCodeProductTypes(ByVal filterArgs As IFilterArguments) As Generic.List(Of ProductCodeProductType)

		Dim list As New Generic.List(Of ProductCodeProductType)
		Dim dat As System.Data.DataTable
		Dim obj As ProductCodeProductType

		Using cmd As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, "SELECT  ProductCodeProductTypeId, ProductCodeProductTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ProductCodeProductType]", String.Empty)
			dat = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
		End Using
		For Each datRow As System.Data.DataRow In dat.Rows
			obj = New ProductCodeProductType(mSysArgs, mDbTransaction)
			obj.OpenRecordByDataRow(datRow)
			list.Add(obj)
           Next
		Return list
	End Function

	''' <summary>
	''' The four ByDeletedDate methods build the same DeletedDate &gt;= value filter and differ only
	''' in what they return: objects as IQueryable, a DataTable, a List or a count.
	''' </summary>
	Public Function ProductCodeProductTypesByDeletedDate(ByVal value As Date) As IQueryable(Of ProductCodeProductType)
		Dim args As New ProductCodeProductType.FilterArguments
		With args
			.DeletedDate(">=") = value
		End With
		Return ProductCodeProductTypes(args)
	End Function

	Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As System.Data.DataTable
		Dim args As New ProductCodeProductType.FilterArguments
		With args
			.DeletedDate(">=") = value
		End With
		Return ListAsDataTable(args)
	End Function

	Public Function ListAsProductCodeProductTypesByDeletedDate(ByVal value As Date) As Generic.List(Of ProductCodeProductType)
		Dim args As New ProductCodeProductType.FilterArguments
		With args
			.DeletedDate(">=") = value
		End With
		Return ListAsProductCodeProductTypes(args)
	End Function

	Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
		Dim args As New ProductCodeProductType.FilterArguments
		With args
			.DeletedDate(">=") = value
		End With
		Return RecordCount(args)
	End Function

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

#Region "MAG - Protected members"
	''' <summary>
	''' ClassNameAsWords feeds the message DeleteRecord returns for id 0.
	''' </summary>
	Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
		MyBase.NewCommon(sysArgs, transaction)
		Me.ClassNameAsWords = ProductCodeProductType.ClassNameToText
		' Marks the object as one that tracks deletion through its DeletedDate column.
		Me.UsesDeletedDate = True

	End Sub

	''' <summary>
	''' Returns the same column list as FieldNames.OpenRecordSelect; the two strings must change
	''' together.
	''' </summary>
	Public Overrides Function GetOpenRecordSelect() As String
		Return "SELECT  ProductCodeProductTypeId, ProductCodeProductTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ProductCodeProductType]"
	End Function

       ''' <summary>
       ''' The getter converts the current row to a dictionary; the setter loads such a dictionary
       ''' and derives the state flags from the loaded values.
       ''' </summary>
       Public Overrides Property RecordData As System.Collections.Generic.Dictionary(Of Object, Object)
           Get
               Return DataRowToRecordData(mDataRow)
           End Get
           Set(value As System.Collections.Generic.Dictionary(Of Object, Object))
               ' A dictionary can be assigned before any row exists; NewData creates one first.
               If mDataRow Is Nothing Then
                   NewData()
               End If
               RecordDataToDataRow(value, mDataRow)
               Me.OldId = Me.ID
               ' A key of 0 marks the record as new, e.g. a dictionary holding key 12 gives OldId
               ' 12 and mbIsNew False; a DBNull key makes CInt throw here.
               mbIsNew = (CInt(mDataRow("ProductCodeProductTypeId")) = 0)
               ' RecordIsDeleted follows the same rule as the DeletedDate setter: any date other
               ' than EmptyDateValue means deleted.
               RecordIsDeleted = (Me.DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
           End Set
       End Property

	''' <summary>
	''' Creates a new empty datatable with all the columns to be used by the class.
	''' </summary>
	Protected Overrides Sub mDataTableInit()
           ' Defaults decide what a fresh row reads as: key 0 (new), empty description and
           ' DeletedDate EmptyDateValue (not deleted).
           mDataTable = New System.Data.DataTable
           With mDataTable
               Dim dColumn As System.Data.DataColumn
               dColumn = New System.Data.DataColumn("ProductCodeProductTypeId", GetType(Integer)) With {.DefaultValue = 0}
               .Columns.Add(dColumn)
               dColumn = New System.Data.DataColumn("ProductCodeProductTypeDescription", GetType(String)) With {.DefaultValue = ""}
               .Columns.Add(dColumn)
               dColumn = New System.Data.DataColumn("DeletedDate", GetType(Date)) With {.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue}
               .Columns.Add(dColumn)
               ' No default, so CreatedDateTime stays DBNull unless AddNew or a load fills it,
               ' which the property getter reports as Date.MinValue.
               dColumn = New System.Data.DataColumn("CreatedDateTime", GetType(Date))
               .Columns.Add(dColumn)
               dColumn = New System.Data.DataColumn("ConcurTimeStamp", GetType(Byte()))
               dColumn.DefaultValue = Nothing
               .Columns.Add(dColumn)
           End With
       End Sub
#End Region

#Region "Custom methods, properties and subs"
       ''' <summary>
       ''' With includeSystemDefault False an Id &gt; 0 filter drops any row whose key is 0 or
       ''' below, in addition to the DeletedDate &gt;= value filter.
       ''' </summary>
       Public Function FetchListForComboControlByDeletedDate(ByVal value As Date, ByVal includeSystemDefault As Boolean) As System.Data.DataTable
           Dim filterArgs As New ProductCodeProductType.FilterArguments
           With filterArgs
               .DeletedDate(">=") = value
               If includeSystemDefault = False Then .Id(">") = 0
           End With
           Return FetchListForComboControl(filterArgs)
       End Function
#End Region

       ''' <summary>
       ''' Holds filter parameters keyed by table and column; each setter records a value and
       ''' comparison operator through SetFilter, and each getter returns the stored value or a type
       ''' default (0, "", Date.MinValue, Nothing).
       ''' </summary>
       Public Class FilterArguments
		Inherits BaseFilterArguments

		''' <summary>
		''' Every instance starts with the base class's default DeletedDate parameter for this
		''' table, so filtering by DeletedDate is present before any caller filter is set.
		''' </summary>
		Public Sub New()
               MyBase.New()
               MyBase.AddDefaultDeletedDateParameter(ProductCodeProductType.TABLE_NAME, "DeletedDate")
           End Sub
		''' <summary>
		''' The operator only matters when setting, e.g. .Id("&lt;&gt;") = 5 records
		''' ProductCodeProductTypeId &lt;&gt; 5; reading .Id returns 5 whatever operator is passed.
		''' </summary>
		Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(ProductCodeProductType.TABLE_NAME, "ProductCodeProductTypeId", 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(ProductCodeProductType.TABLE_NAME, "ProductCodeProductTypeId", DbType.Int32, value, arithOperator)
			End Set
		End Property

           Public Property ProductCodeProductTypeDescription(Optional ByVal arithOperator As String = "=") As String
               Get
                   Return GetFilterValue(Of String)(ProductCodeProductType.TABLE_NAME, ProductCodeProductType.DISPLAY_FIELDNAME, "")
               End Get
               Set(ByVal value As String)
                   SetFilter(ProductCodeProductType.TABLE_NAME, ProductCodeProductType.DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
               End Set
           End Property

           Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
               Get
                   Return GetFilterValue(Of Date)(ProductCodeProductType.TABLE_NAME, "DeletedDate", Date.MinValue)
               End Get
               Set(ByVal value As Date)
                   SetFilter(ProductCodeProductType.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
               End Set
           End Property
           Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
               Me.SetDateRange(ProductCodeProductType.TABLE_NAME, "DeletedDate", fromDate, toDate)
           End Sub

           Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
               Get
                   Return GetFilterValue(Of Date)(ProductCodeProductType.TABLE_NAME, "CreatedDateTime", Date.MinValue)
               End Get
               Set(ByVal value As Date)
                   SetFilter(ProductCodeProductType.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
               End Set
           End Property
           Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
               Me.SetDateRange(ProductCodeProductType.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
           End Sub

           ''' <summary>
           ''' Used by IsTimeStampCurrent to compare the loaded timestamp bytes against the stored
           ''' row as a binary parameter.
           ''' </summary>
           Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
               Get
                   Return GetFilterValue(Of Byte())(ProductCodeProductType.TABLE_NAME, "ConcurTimeStamp", Nothing)
               End Get
               Set(ByVal value As Byte())
                   SetFilter(ProductCodeProductType.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
               End Set
           End Property

	End Class

       ''' <summary>
       ''' Id and ProductCodeProductTypeId hold the same column name; ToArray lists only the latter,
       ''' so the five names appear once each in table order.
       ''' </summary>
       Public Class FieldNames
           Public Const Id As String = "ProductCodeProductTypeId"
           Public Const ProductCodeProductTypeId As String = "ProductCodeProductTypeId"
           Public Const ProductCodeProductTypeDescription As String = "ProductCodeProductTypeDescription"
           Public Const DeletedDate As String = "DeletedDate"
           Public Const CreatedDateTime As String = "CreatedDateTime"
           Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

           Public Const OpenRecordSelect As String = "SELECT  ProductCodeProductTypeId, ProductCodeProductTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ProductCodeProductType]"

           ''' <summary>
           ''' InitDataRow and GetFieldNames both use this list, so its order and contents define
           ''' which columns are copied.
           ''' </summary>
           Public Shared Function ToArray() As String()
               Return New String() _
               {FieldNames.ProductCodeProductTypeId, _
               FieldNames.ProductCodeProductTypeDescription, _
               FieldNames.DeletedDate, _
               FieldNames.CreatedDateTime, _
               FieldNames.ConcurTimeStamp}
           End Function
       End Class

	''' <summary>
	''' Undefined shares the value 0 that ID reports for an unsaved or null key, and an Id &gt; 0
	''' filter excludes both Undefined and Na.
	''' </summary>
	Public Enum ProductCodeProductTypeIndex
		Undefined = 0
		Na = -1
           OutwardsProduct = 1
           InwardsProduct = 2
       End Enum

   End Class
