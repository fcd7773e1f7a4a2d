' Represents one row of the [dbo].[DataMappingRecordType] table. The row is held in mDataRow, its
' columns are laid out by mDataTableInit, and the typed properties read and write it. Save,
' delete, list and generic operations first check mSysArgs.ClientType: WinClient and
' WinApplicationServer pass the call to DalvaVanProvider, and every other client type builds SQL
' and runs it through the core data helpers on mDb and mDbTransaction. A local save validates in
' memory, then against the database (unique code, current ConcurTimeStamp), then runs an insert or
' an update and copies the new id and timestamp back into the row. The nested FilterArguments
' builds the filters passed to nearly every lookup, and FieldNames supplies the column names used
' throughout.
Imports DorleZa.Interfaces
Imports System.ServiceModel
Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations
Imports System.Text
Imports Torvovia.Core
Imports Torvovia.Interfaces

<DataContract()> _
Public Class DataMappingRecordType : Inherits BaseBusinessClass

   Public SkipDbUniquesness As Boolean
   ''' <summary>
   ''' Added by ValidateRecordUsingDatabase when IsTimeStampCurrent returns False, which is how a
   ''' save detects that the stored ConcurTimeStamp has moved on since this record was loaded.
   ''' </summary>
   Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
   ''' <summary>
   ''' Used by ListAsDataTable when no OptionalStringArgument is given. The bracketed aliases
   ''' contain spaces, so they become the column captions of the returned DataTable. The WHERE
   ''' clause built from the filter is added separately by CreateCommand.
   ''' </summary>
   Private Const LIST_SQL As String = "SELECT DataMappingRecordTypeId, DataMappingRecordTypeCode As [Data Mapping Record Type Code], DataMappingRecordTypeDescription As [Data Mapping Record Type Description] FROM [dbo].[DataMappingRecordType]"
   ''' <summary>
   ''' Appended after the WHERE clause by ListAsDataTable, so the list is sorted by description,
   ''' while the combo list sorts by code.
   ''' </summary>
   Private Const LIST_SQL_ORDER_BY As String = " ORDER BY DataMappingRecordTypeDescription"

#Region "TableSpecificMethods - Do Not Move !"
   ''' <summary>
   ''' Gives base-class code a filter of this table's own type, so any filter it creates gets these
   ''' column names and the default deleted-date parameter that the FilterArguments constructor
   ''' adds.
   ''' </summary>
   Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
      Return New FilterArguments
   End Function

   ''' <summary>
   ''' Maps a property name to its database column for filter expressions. Any property not listed,
   ''' such as a new one, throws NotSupportedException, so a property that must be filterable needs
   ''' its own case here.
   ''' </summary>
   Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
      Select Case m.Name
         Case "ID" : Return FieldNames.DataMappingRecordTypeId
         Case "DataMappingRecordTypeCode" : Return FieldNames.DataMappingRecordTypeCode
         ' DISPLAY_FIELDNAME holds "DataMappingRecordTypeDescription", which is also the
         ' property's name, so this case matches the DataMappingRecordTypeDescription property.
         Case DISPLAY_FIELDNAME : Return FieldNames.DataMappingRecordTypeDescription
         Case "DeletedDate" : Return FieldNames.DeletedDate
         Case "CreatedDateTime" : Return FieldNames.CreatedDateTime
         Case "ConcurTimeStamp" : Return FieldNames.ConcurTimeStamp
         Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
      End Select
   End Function
#End Region

   ''' <summary>
   ''' The description column is used as the display member, as the column name in mDataTableInit,
   ''' and as the filter key for the description.
   ''' </summary>
   Public Const DISPLAY_FIELDNAME As String = FieldNames.DataMappingRecordTypeDescription

   Public Overrides ReadOnly Property GenericUIEnabled As Boolean
      Get
         Return False
      End Get
   End Property

   ''' <summary>
   ''' Copied into ClassNameAsWords by NewCommon, which then feeds the delete error messages.
   ''' </summary>
   Public Const ClassNameToText As String = "Data Mapping Record Type"

   Public Overrides Function ToString() As String
      Return UniqueDescription
   End Function

   ''' <summary>
   ''' Only one field is appended and the builder starts empty, so the ", " separator is not added
   ''' and the result is the trimmed code alone: a code of "SUP" gives "SUP". ToString returns the
   ''' same text.
   ''' </summary>
   Public Overrides ReadOnly Property UniqueDescription() As String
      Get
         Dim sb As New Text.StringBuilder
         If sb.Length > 0 Then sb.Append(", ")
         sb.Append(DataMappingRecordTypeCode)
         Return sb.ToString
      End Get
   End Property

   Public Overrides ReadOnly Property FindMember() As String
      Get
         Return FieldNames.DataMappingRecordTypeCode
      End Get
   End Property
   ''' <summary>
   ''' The primary key and ValueMember are both the id column, so bound lists carry the id as their
   ''' value and show the description through DisplayMember.
   ''' </summary>
   Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
      Get
         Return FieldNames.DataMappingRecordTypeId
      End Get
   End Property
   Public Overrides ReadOnly Property ValueMember() As String
      Get
         Return FieldNames.DataMappingRecordTypeId
      End Get
   End Property
   Public Overrides ReadOnly Property DisplayMember() As String
      Get
         Return DISPLAY_FIELDNAME
      End Get
   End Property

   Public Const TABLE_NAME As String = "[dbo].[DataMappingRecordType]"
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
   ''' A DBNull id reads as 0, which is the value that OpenRecord and DeleteRecord reject and that
   ''' the RecordData setter treats as a new record. Setting Nothing or DBNull stores DBNull, which
   ''' then reads back as 0.
   ''' </summary>
   Public Overrides Property ID() As Object
      Get
         Return If(IsDBNull(mDataRow(FieldNames.DataMappingRecordTypeId)), 0, mDataRow(FieldNames.DataMappingRecordTypeId))
      End Get
      Set(ByVal Value As Object)
         If Value Is Nothing OrElse IsDBNull(Value) Then
            mDataRow(FieldNames.DataMappingRecordTypeId) = DBNull.Value
         Else
            mDataRow(FieldNames.DataMappingRecordTypeId) = Value
         End If
      End Set
   End Property

   ''' <summary>
   ''' ValidateRecord repeats the Required check for this property but not the 50-character limit,
   ''' which is declared only here.
   ''' </summary>
   <RadPropertyKey(TABLE_NAME, FieldNames.DataMappingRecordTypeCode)> _
   <Required(ErrorMessage:="Code is required")> _
   <StringLength(50)> _
   <System.ComponentModel.DisplayName("Code")> _
   Public Property DataMappingRecordTypeCode() As String
      Get
         Return CType(mDataRow(FieldNames.DataMappingRecordTypeCode), String)
      End Get
      Set(ByVal Value As String)
         ' VB's Trim turns Nothing into "" and strips surrounding spaces, so " SUP " is stored as
         ' "SUP". A whitespace-only value becomes "", which ValidateRecord reports as missing, and
         ' the uniqueness check compares trimmed codes.
         mDataRow(FieldNames.DataMappingRecordTypeCode) = Trim(Value)
      End Set
   End Property

   <RadPropertyKey(TABLE_NAME, FieldNames.DataMappingRecordTypeDescription)> _
   <Required(ErrorMessage:="Description is required")> _
   <StringLength(50)> _
   <System.ComponentModel.DisplayName("Description")> _
   Public Property DataMappingRecordTypeDescription() As String
      Get
         Return CType(mDataRow(DISPLAY_FIELDNAME), String)
      End Get
      Set(ByVal Value As String)
         ' Trimmed like the code, so a description of spaces only fails ValidateRecord.
         mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
      End Set
   End Property

   <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)> _
   <System.ComponentModel.DisplayName("Deleted Date")> _
   <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
   Public Property DeletedDate() As Date
      Get
         ' Any stored date other than EmptyDateValue counts as deleted.
         Return CType(mDataRow(FieldNames.DeletedDate), Date)
      End Get
      Set(ByVal Value As Date)
         If Value = Nothing Then Value = Torvovia.Interfaces.Constants.EmptyDateValue '() use of date.empty does not work with sql server
         ' Keeps RecordIsDeleted in step with the date on every write: a real date marks the
         ' record deleted, and EmptyDateValue, or Nothing after it is swapped above, marks it
         ' active.
         RecordIsDeleted = Value <> Torvovia.Interfaces.Constants.EmptyDateValue
         mDataRow(FieldNames.DeletedDate) = Value
      End Set
   End Property

   <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)> _
   <System.ComponentModel.DisplayName("Created Date Time")> _
   <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
   Public ReadOnly Property CreatedDateTime As DateTime
      Get
         ' The column has no default in mDataTableInit, so a row that did not come from AddNew or
         ' from loaded data may hold DBNull, which is read here as DateTime.MinValue. The insert
         ' command does not include this column.
         Return If(IsDBNull(mDataRow(FieldNames.CreatedDateTime)), DateTime.MinValue, CDate(mDataRow(FieldNames.CreatedDateTime)))
      End Get
   End Property

   <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)> _
   <UIHint("HiddenInput")> _
   <System.ComponentModel.DisplayName("Concur Time Stamp")> _
   Public Overrides Property ConcurTimeStamp As Byte()
      Get
         ' DBNull is returned as Nothing. On an update this value goes into the WHERE clause next
         ' to the id, so it must be the one read with the record.
         Return If(IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)), Nothing, CType(mDataRow(FieldNames.ConcurTimeStamp), Byte()))
      End Get
      Set(ByVal Value As Byte())
         mDataRow(FieldNames.ConcurTimeStamp) = Value
      End Set
   End Property

   ''' <summary>
   ''' Prepares the object for an insert. A fresh row from CreateDataRow replaces the current one,
   ''' and OldId and mbIsNew are reset so that SaveRecord takes the insert path.
   ''' </summary>
   Public Overrides Sub AddNew()
      mbIsNew = True
      OldId = 0
      RecordIsDeleted = False
      mDataRow = CreateDataRow()
      '() initalize values for new object.
      mDataRow(FieldNames.CreatedDateTime) = DateTime.Now
      ' Starting with EmptyDateValue keeps the row consistent with RecordIsDeleted = False set
      ' above.
      mDataRow(FieldNames.DeletedDate) = Torvovia.Interfaces.Constants.EmptyDateValue
   End Sub

   ''' <summary>
   ''' Keeps the current field values but marks the object new and clears its id, so the next
   ''' SaveRecord inserts a copy. The copied ConcurTimeStamp is not sent, because the insert command
   ''' treats that parameter as output only.
   ''' </summary>
   Public Overrides Sub Clone()
      mbIsNew = True
      OldId = 0
      '() make sure ID is unique in database
      mDataRow(FieldNames.DataMappingRecordTypeId) = 0
   End Sub

   Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
      Return MyBase.RecordExists(filterArgs)
   End Function
   ''' <summary>
   ''' A DBNull value reports False without a query. Any other value is cast to Integer, so a value
   ''' that cannot convert throws.
   ''' </summary>
   Public Overrides Function RecordExists(ByVal value As Object) As Boolean
      If IsDBNull(value) Then Return False
      Dim args As New FilterArguments
      With args
         .ClearFilterParameters()
         .Id() = CType(value, Integer)
      End With
      Return RecordExists(args)
   End Function
   ''' <summary>
   ''' Builds a throwaway instance only to get a blank row carrying the defaults from mDataTableInit
   ''' (0, "", EmptyDateValue). The base overload then uses it with the full field list.
   ''' </summary>
   Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
      Dim table As DataTable = (New DataMappingRecordType(mSysArgs, mDbTransaction)).mDataTable
      Dim blankRow As DataRow = table.NewRow
      InitDataRow(dataRow, blankRow, FieldNames.ToArray)
   End Sub
   ''' <summary>
   ''' Calls the base generic lookup with Integer as the id type.
   ''' </summary>
   Public Function GetIdByCode(ByVal value As String) As Integer
      Return MyBase.GetIdByCode(Of Integer)(value)
   End Function

   Public Overrides Function GetFieldNames() As String()
      Return FieldNames.ToArray
   End Function
   Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
      ' An id of 0 is rejected without a database call. A value that cannot convert to Integer
      ' throws instead of returning a result.
      If CType(value, Integer) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.ValidationError, "Unable to open record where Id has not been specified.")
      Dim args As New FilterArguments
      With args
         .ClearFilterParameters()
         .Id() = CType(value, Integer)
      End With
      Return OpenRecordByFilterArguments(args)
   End Function
   Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
      Return MyBase.OpenRecordByFilterArguments(filterArgs)
   End Function
   ''' <summary>
   ''' Opens the record whose code equals the given value exactly. Codes are stored trimmed, so an
   ''' argument with spaces around it will not match.
   ''' </summary>
   Public Function OpenRecordByDataMappingRecordTypeCode(ByVal dataMappingRecordTypeCode As String) As IMethodResult
      Dim args As New FilterArguments
      With args
         .ClearFilterParameters()
         .DataMappingRecordTypeCode() = dataMappingRecordTypeCode
      End With
      Return OpenRecordByFilterArguments(args)
   End Function
   Public Function RecordExistsForDataMappingRecordTypeCode(ByVal dataMappingRecordTypeCode As String) As Boolean
      Dim args As New FilterArguments
      With args
         .ClearFilterParameters()
         .DataMappingRecordTypeCode() = dataMappingRecordTypeCode
      End With
      Return RecordExists(args)
   End Function

   Public Overrides Function SaveRecord() As IMethodResult
      Return MyBase.SaveRecord()
   End Function
   ''' <summary>
   ''' For remote client types the provider does the whole save, with no local validation. Locally
   ''' the steps run in order: validate, skip when nothing changed, execute, copy back the id and
   ''' timestamp, audit, accept changes, broadcast. Any failure before the copy-back leaves mbIsNew
   ''' and OldId untouched, so the save can be retried.
   ''' </summary>
   Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
      Dim result As IMethodResult = New MethodResult()
      ' Worked out before the save because mbIsNew is set to False at the end of a successful
      ' save.
      Dim whatHappened As IObjectEvents.zalbeRexAction = If(mbIsNew, IObjectEvents.zalbeRexAction.Inserted, IObjectEvents.zalbeRexAction.Updated)
      Select Case mSysArgs.ClientType
         Case ISystemArguments.ClientTypeIndex.WinClient, ISystemArguments.ClientTypeIndex.WinApplicationServer
            Dim resultRemote As MethodResult = New MethodResult()
            If mSysArgs.DalvaVanProvider.SaveRecordData(Me, resultRemote.ErrorMessage) Then
               If broadCastEvents Then Broadcast(whatHappened, ID)
               resultRemote.Result = IMethodResult.MethodResultStatus.Success
            Else
               resultRemote.Result = IMethodResult.MethodResultStatus.DataError
            End If
            Return resultRemote
         Case Else
            ' Cleared on every local save, so it is True only after the save that just found zero
            ' affected rows.
            ReOpenRequired = False
            Dim errs As List(Of IValidateRecordResult) = ValidateRecord()
            ' The database checks add to the same list as the in-memory checks, so a caller gets
            ' every problem in one result and no SQL runs while any remain.
            ValidateRecordUsingDatabase(errs)
            If errs.Count > 0 Then
               Return New MethodResult(errs)
            ElseIf Not HasChanges Then
               Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            Else
               Try
                  Dim dbCommand As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                  ' Zero rows means the UPDATE's WHERE clause, with id and ConcurTimeStamp,
                  ' matched nothing, for example because another user saved first and changed the
                  ' timestamp. ReOpenRequired tells the caller to reload.
                  If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand) = 0 Then
                     ReOpenRequired = True
                     Return New MethodResult(IMethodResult.MethodResultStatus.UnableToSaveData)
                  Else
                     ' For an insert, ReturnId holds the SCOPE_IDENTITY value, which becomes the
                     ' in-memory id.
                     If mbIsNew Then mDataRow(FieldNames.DataMappingRecordTypeId) = CInt(mDb.GetParameterValue(dbCommand, "ReturnId"))
                     ' FieldNames.ConcurTimeStamp is a non-empty constant, so this always runs.
                     ' The new timestamp must be stored, or the next update's WHERE clause would
                     ' match nothing.
                     If FieldNames.ConcurTimeStamp.Length > 0 Then mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(dbCommand, "ConcurTimeStamp") '() remove if no timestamp
                     ' The audit runs before AcceptChanges, while the row still holds its pending
                     ' changes.
                     SaveRecordAudit(whatHappened)
                     mDataRow.AcceptChanges()
                     If broadCastEvents Then Broadcast(whatHappened, ID)
                     ' The saved id becomes the key for later updates (@WhereId) and for
                     ' IsTimeStampCurrent.
                     OldId = ID
                     mbIsNew = False
                     result.Result = IMethodResult.MethodResultStatus.Success
                  End If
               Catch exp As Exception
                  ' Exceptions are turned into a failed result rather than rethrown. The object
                  ' keeps its pre-save new and id state.
                  result = New MethodResult("Error Saving Data Mapping Record Type", exp)
               End Try
               Return result
            End If
      End Select
   End Function

   ''' <summary>
   ''' Remote client types pass the whole call to the provider. Locally the method walks the checked
   ''' values and then the unchecked ones, and returns the first failed result at once, so items
   ''' handled before the failure stay saved. It reports Success only when every save and delete
   ''' succeeds.
   ''' </summary>
   Public Overrides Function SaveCheckedListData(datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues As Object(), ByVal unCheckedValues As Object(), ByVal optionalArgument As Object) As IMethodResult
      Select Case mSysArgs.ClientType
         Case ISystemArguments.ClientTypeIndex.WinClient, ISystemArguments.ClientTypeIndex.WinApplicationServer
            Dim resultRemote As MethodResult = New MethodResult()
            If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, resultRemote.ErrorMessage) Then
               resultRemote.Result = IMethodResult.MethodResultStatus.Success
            Else
               resultRemote.Result = IMethodResult.MethodResultStatus.DataError
            End If
            Return resultRemote
         Case Else
            '().  Note: CreateDataRow not required for these checked list functions.
            Dim recParentId As Integer = CType(parentId, Integer)
            Dim args As New FilterArguments
            With args
               '() Optional make sure checked items exist in database for this parent.
               For i As Integer = 0 To checkedValues.Length - 1
                  Dim recChildId As Integer = CType(checkedValues(i), Integer)
                  .ClearFilterParameters()
                  ' Each check uses args exactly as it stands after ClearFilterParameters above.
                  ' AddNew replaces this object's current row before the insert.
                  If Not RecordExists(args) Then
                     AddNew()
                     ' Events are not broadcast for these item saves.
                     Dim m As IMethodResult = SaveRecord(False)
                     If m.Result <> IMethodResult.MethodResultStatus.Success Then Return m
                  End If
               Next
               '() Optional make sure un-checked items do not exist in the database for this parent.
               For i As Integer = 0 To unCheckedValues.Length - 1
                  Dim recChildIdRevoke As Integer = CType(unCheckedValues(i), Integer)
                  .ClearFilterParameters()
                  ' The unchecked value is used as the record id to look up and delete.
                  .Id() = recChildIdRevoke
                  If RecordExists(args) Then
                     ' EnforceDelete stays True on this instance after the loop, which changes
                     ' later DeleteRecord and GetDeleteFilterArguments behaviour.
                     EnforceDelete = True
                     Dim m As IMethodResult = DeleteRecordsByFilterArguments(args, False, True)
                     If m.Result <> IMethodResult.MethodResultStatus.Success Then Return m
                  End If
               Next
            End With
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
      End Select
   End Function

   Public Overrides ReadOnly Property HasChanges As Boolean
      Get
         Return MyBase.HasChanges
      End Get
   End Property
   ''' <summary>
   ''' The command type follows mbIsNew while the parameter directions follow bIsInsert. SaveRecord
   ''' passes mbIsNew, so the two agree.
   ''' </summary>
   Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
      Dim dbCommand As System.Data.Common.DbCommand
      If mbIsNew Then dbCommand = CreateInsertDbCommand(myDb) Else dbCommand = CreateUpdateDbCommand(myDb)
      SaveRecordDbCommandCreateAddParameters(myDb, dbCommand, bIsInsert)
      Return dbCommand
   End Function
   ''' <summary>
   ''' The INSERT and a SELECT run in one batch. SCOPE_IDENTITY gives the identity created in this
   ''' scope, and the SELECT reads the new row's ConcurTimeStamp into an output parameter. Parameter
   ''' names match the FieldNames constants used by SaveRecordDbCommandCreateAddParameters.
   ''' </summary>
   Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
      Dim sb As New Text.StringBuilder
      sb.Append("INSERT INTO " & TABLE_NAME & "(")
      sb.Append(FieldNames.DataMappingRecordTypeCode)
      sb.Append(", " & FieldNames.DataMappingRecordTypeDescription)
      sb.Append(", " & FieldNames.DeletedDate)
      sb.Append(") VALUES(")
      sb.Append(" @DataMappingRecordTypeCode")
      sb.Append(", @DataMappingRecordTypeDescription")
      sb.Append(", @DeletedDate")
      sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE " & FieldNames.DataMappingRecordTypeId & "= SCOPE_IDENTITY()")
      Return myDb.GetSqlStringCommand(sb.ToString)
   End Function
   ''' <summary>
   ''' The WHERE clause needs both the loaded id and the unchanged timestamp. The SELECT that
   ''' follows returns the row's new timestamp through the input-output parameter.
   ''' </summary>
   Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
      Dim sb As New Text.StringBuilder
      sb.Append("UPDATE " & TABLE_NAME & " SET ")
      sb.Append(SaveRecordUpdateSQLGet)
      sb.Append(" WHERE " & FieldNames.DataMappingRecordTypeId & " = @WhereId AND " & FieldNames.ConcurTimeStamp & " = @ConcurTimeStamp")
      sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE " & FieldNames.DataMappingRecordTypeId & "=@WhereId")
      Dim dbCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sb.ToString)
      ' OldId is used rather than ID, so the update targets the record as it was loaded even if
      ' the id in the row has been changed.
      myDb.AddInParameter(dbCommand, "WhereId", System.Data.DbType.Int32, OldId)
      Return dbCommand
   End Function
   Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
      myDb.AddInParameter(myDbCommand, FieldNames.DataMappingRecordTypeCode, System.Data.DbType.String, DataMappingRecordTypeCode)
      myDb.AddInParameter(myDbCommand, FieldNames.DataMappingRecordTypeDescription, System.Data.DbType.String, DataMappingRecordTypeDescription)
      myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, System.Data.DbType.DateTime, DeletedDate)
      ' Added directly on a SqlCommand, so the command must be a SqlCommand or this cast throws.
      Dim timeStamp As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@" & FieldNames.ConcurTimeStamp, SqlDbType.Binary, 14)
      If bIsInsert Then
         ' An insert has no earlier timestamp, so the parameter only carries the new value back.
         timeStamp.Direction = ParameterDirection.Output
      Else
         ' An update sends the loaded timestamp for the WHERE comparison and gets back the value
         ' written by the update.
         timeStamp.Direction = ParameterDirection.InputOutput
         timeStamp.Value = ConcurTimeStamp
      End If
      ' Filled from SCOPE_IDENTITY on insert and from @WhereId on update. SaveRecord reads it only
      ' for inserts.
      myDb.AddOutParameter(myDbCommand, "ReturnId", System.Data.DbType.Int32, 4)
   End Sub
   ''' <summary>
   ''' Checks in memory only, with no database access. Because the setters trim, a null, empty or
   ''' whitespace-only code or description each adds one error keyed by its column name.
   ''' </summary>
   Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
      Dim errors As New List(Of IValidateRecordResult)
      If String.IsNullOrEmpty(DataMappingRecordTypeCode) Then errors.Add(New ValidateRecordResult(FieldNames.DataMappingRecordTypeCode, "Code must be specified."))
      If String.IsNullOrEmpty(DataMappingRecordTypeDescription) Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
      Return errors
   End Function
   ''' <summary>
   ''' The filter is code equals this code AND id &lt;&gt; this id. Saving id 7 with code "SUP"
   ''' while id 3 already has "SUP" counts 1 and adds the error. A new record has id 0, so any
   ''' existing row with the same code conflicts.
   ''' </summary>
   Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
      Dim args As New FilterArguments
      With args
         .ClearFilterParameters()
         .DataMappingRecordTypeCode() = DataMappingRecordTypeCode
         .Id("<>") = ID
      End With
      If RecordCount(args) > 0 Then errors.Add(New ValidateRecordResult(FieldNames.DataMappingRecordTypeCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
      If Not IsTimeStampCurrent() Then errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
   End Sub
   ''' <summary>
   ''' The field-name constant is never empty, so the comparison always runs. It checks the record
   ''' at OldId against the timestamp held in memory.
   ''' </summary>
   Public Overrides Function IsTimeStampCurrent() As Boolean
      If FieldNames.ConcurTimeStamp.Length = 0 Then Return True
      Dim args As New FilterArguments
      With args
         .ClearFilterParameters()
         .Id() = OldId
         .ConcurTimeStamp() = ConcurTimeStamp
      End With
      Return IsTimeStampCurrent(args)
   End Function

   ''' <summary>
   ''' Equals is called on value, so value must not be Nothing. Only a boxed Integer 0 matches the
   ''' guard, and any other value goes on to OpenRecord.
   ''' </summary>
   Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
      If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.ValidationError, "Unable to delete " & ClassNameAsWords & " & record where " & FieldNames.DataMappingRecordTypeId & " has not been specified.")
      Dim wsResult As IMethodResult
      Select Case mSysArgs.ClientType
         Case ISystemArguments.ClientTypeIndex.WinClient, ISystemArguments.ClientTypeIndex.WinApplicationServer
            wsResult = New MethodResult()
            ' Passes EnforceDelete so the provider sees the same forced-delete setting.
            If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, wsResult.ErrorMessage) Then
               If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Removed, value)
               wsResult.Result = IMethodResult.MethodResultStatus.Success
            Else
               wsResult.Result = IMethodResult.MethodResultStatus.DataError
            End If
            Return wsResult
         Case Else
            Try
               wsResult = OpenRecord(value)
               ' Opening the record loads its DeletedDate, and the delete is skipped with Success
               ' when that date is earlier than the server date and EnforceDelete is False.
               If wsResult.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                  '() return success as the original delete did happen.
                  Return New MethodResult(IMethodResult.MethodResultStatus.Success)
               ElseIf wsResult.Result <> IMethodResult.MethodResultStatus.Success Then
                  Return wsResult
               Else
                  ' Warnings are ignored here, so only the DeleteRecordOK result decides whether
                  ' the delete goes on.
                  wsResult = DeleteRecordOK(value, True)
                  If wsResult.Result <> IMethodResult.MethodResultStatus.Success Then Return wsResult
               End If
               '() Optional. Delete children here. 
               wsResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
               If wsResult.Result <> IMethodResult.MethodResultStatus.Success Then Return wsResult
               '() Only delete object if now tagged for deletion
               Dim args As New FilterArguments
               With args
                  .ClearFilterParameters()
                  .Id() = CType(value, Integer)
                  ' The delete command comes from the base class, built from an id-only filter.
                  ' Its affected-row count is not checked.
                  Using dbCommand As System.Data.Common.DbCommand = CreateDeleteDbCommand(args)
                     Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
                  End Using
               End With
               ' Flags the in-memory object as deleted before the audit and the broadcast.
               RecordIsDeleted = True
               DeleteRecordAudit()
               If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Removed, value)
               wsResult = New MethodResult(IMethodResult.MethodResultStatus.Success)
            Catch exp As Exception
               If TypeOf exp Is System.Data.SqlClient.SqlException Then
                  Dim sqlExp As System.Data.SqlClient.SqlException = CType(exp, System.Data.SqlClient.SqlException)
                  ' SQL Server error 547 is a constraint conflict, such as a foreign key still
                  ' referencing this row, and gets its own message.
                  If sqlExp.Number = 547 Then Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(exp.Message), exp)
               End If
               wsResult = New MethodResult("Error Deleting 'Data Mapping Record Type' Record: " & exp.Message, exp)
            End Try
      End Select
      Return wsResult
   End Function
   ''' <summary>
   ''' Remote client types ask the provider, which fills the error and warning messages. Locally the
   ''' order is: an error message blocks, ignoreWarnings allows, a warning message blocks, and
   ''' otherwise the delete is allowed with Success.
   ''' </summary>
   Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
      Dim deleteResult As MethodResult = New MethodResult(IMethodResult.MethodResultStatus.ValidationError)
      Select Case mSysArgs.ClientType
         Case ISystemArguments.ClientTypeIndex.WinClient, ISystemArguments.ClientTypeIndex.WinApplicationServer
            If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, deleteResult.ErrorMessage, deleteResult.WarningMessage, ignoreWarnings) Then
               deleteResult.Result = IMethodResult.MethodResultStatus.Success
            Else
               deleteResult.Result = IMethodResult.MethodResultStatus.ValidationError
            End If
            Return deleteResult
         Case Else
            Dim ClassName As String = ClassNameAsWords
            If Len(deleteResult.ErrorMessage) > 0 Then
               Return deleteResult
            ElseIf ignoreWarnings Then
               Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            ElseIf Len(deleteResult.WarningMessage) > 0 Then
               Return deleteResult
            End If
            deleteResult.Result = IMethodResult.MethodResultStatus.Success
            Return deleteResult
      End Select
   End Function

   Public Overrides Function DeleteRecordsByIds(ByVal ids As Object(), ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
      ' Hands a new instance, built without mDbTransaction, to the base overload, which performs
      ' the deletes for the given ids.
      Return DeleteRecordsByIds(New DataMappingRecordType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
   End Function

   ''' <summary>
   ''' A new FilterArguments holds only the default deleted-date parameter added by its constructor.
   ''' It is passed with events off and warnings not ignored.
   ''' </summary>
   Public Overrides Function DeleteAllRecords() As IMethodResult
      'No dependencies have been identified so we can delete all Data Mapping Record Type records as long as user has permission
      Dim args As New FilterArguments
      Return DeleteRecordsByFilterArguments(args, False, False)
   End Function
   Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
      Try
         Return New MethodResult(IMethodResult.MethodResultStatus.Success)
      Catch exp As Exception
         Return New MethodResult("Error deleting child records for Data Mapping Record Type", exp)
      End Try
   End Function

   ''' <summary>
   ''' When EnforceDelete is set, ClearFilterParameters is called on the new filter, which runs
   ''' after the constructor has added its default deleted-date parameter.
   ''' </summary>
   Private Function GetDeleteFilterArguments() As FilterArguments
      Dim args As New FilterArguments
      If EnforceDelete Then args.ClearFilterParameters()
      Return args
   End Function

   ''' <summary>
   ''' Works on a separate instance, so this object's own row is not changed. A failed open or save
   ''' throws ApplicationException with the result's message.
   ''' </summary>
   Public Overrides Sub ReActivateRecord(ByVal value As Object)
      ' FieldNames.DeletedDate is a non-empty constant, so this exit is never taken.
      If FieldNames.DeletedDate.Length = 0 Then Exit Sub
      Dim rec As New DataMappingRecordType(mSysArgs, mDbTransaction)
      Dim result As IMethodResult = rec.OpenRecord(value)
      If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New System.ApplicationException(result.ErrorMessage)
      ' The child cut-off is one minute before the stored deleted date: a deletion at 10:30 passes
      ' 10:29.
      Dim dteOriginalDeletedDate As Date = rec.DeletedDate.AddMinutes(-1)
      rec.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
      result = rec.SaveRecord()
      If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New System.ApplicationException(result.ErrorMessage)
      ReActivateChildRecords(value, dteOriginalDeletedDate)
   End Sub
   Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
   End Sub

   ''' <summary>
   ''' Loads every matching row into its own instance. The result is an in-memory array wrapped as
   ''' IQueryable, so later queries run over the loaded objects, not the database.
   ''' </summary>
   Public Function DataMappingRecordTypes() As IQueryable(Of DataMappingRecordType)
      Return DataMappingRecordTypes(New FilterArguments())
   End Function
   Private Function DataMappingRecordTypes(ByVal filterArgs As IFilterArguments) As IQueryable(Of DataMappingRecordType)
      Dim _DataMappingRecordTypes As New List(Of DataMappingRecordType)
      ' Selects the same six columns as OpenRecordSelect. With an empty ORDER BY, rows come back
      ' in the database's order.
      Dim sSql As String = "SELECT " & " " & FieldNames.DataMappingRecordTypeId & ", " & FieldNames.DataMappingRecordTypeCode & ", " & FieldNames.DataMappingRecordTypeDescription & ", " & FieldNames.DeletedDate & ", " & FieldNames.CreatedDateTime & ", " & FieldNames.ConcurTimeStamp & " FROM [dbo].[DataMappingRecordType]"
      Dim sOrderBy As String = String.Empty
      Dim table As DataTable
      Using dbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sOrderBy)
         table = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
      End Using
      For Each row As DataRow In table.Rows
         Dim obj As New DataMappingRecordType(mSysArgs, mDbTransaction)
         obj.OpenRecordByDataRow(row)
         _DataMappingRecordTypes.Add(obj)
      Next
      Return _DataMappingRecordTypes.ToArray.AsQueryable
   End Function

   Public Overrides Function ListAsDataTable() As DataTable
      Return ListAsDataTable(New FilterArguments)
   End Function
   ''' <summary>
   ''' Only an empty OptionalStringArgument is supported. In VB, Nothing compares equal to "", so an
   ''' unset argument also takes the first case, and any other value throws SystemException.
   ''' </summary>
   Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
      Select Case mSysArgs.ClientType
         Case ISystemArguments.ClientTypeIndex.WinClient, ISystemArguments.ClientTypeIndex.WinApplicationServer
            Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
         Case Else
            Dim sSql As String
            Dim sWhere As String
            Dim sOrderBy As String
            Dim sOptional As String
            Select Case filterArgs.OptionalStringArgument 'e.g. used a select stored procedure instead of sSql with filters
               Case ""
                  sSql = LIST_SQL
                  sOrderBy = LIST_SQL_ORDER_BY
                  sOptional = ""
               Case Else
                  Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
            End Select

            sWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
            Dim table As DataTable
            Using dbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sWhere, sOrderBy, sOptional)
               table = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
            End Using
            Return table
      End Select
   End Function
   Public Overrides Function FetchListForComboControl() As DataTable
      Return FetchListForComboControl(New FilterArguments)
   End Function
   ''' <summary>
   ''' Has no client-type branch, so remote client types also build the SQL here. ID must be the
   ''' first column and Code the second, and the list is sorted by code because the second sOrderBy
   ''' assignment replaces the empty one.
   ''' </summary>
   Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
      Dim sSql As String
      Dim sOptional As String
      Dim sOrderBy As String
      Select Case filterArgs.OptionalStringArgument 'e.g. used a select stored procedure instead of sSql with filters
         Case ""
            'Note: MUST return ID as first field and text as 2nd field.
            sOptional = ""
            sOrderBy = ""
            sSql = "SELECT  [dbo].[DataMappingRecordType].DataMappingRecordTypeId As [ID], [dbo].[DataMappingRecordType].DataMappingRecordTypeCode AS [Code] FROM [dbo].[DataMappingRecordType]"
            sOrderBy = " ORDER BY [dbo].[DataMappingRecordType].DataMappingRecordTypeCode ASC"
         Case Else
            Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
      End Select
      Dim sWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
      Return FetchListForComboControl(filterArgs, sSql, sWhere, sOrderBy, sOptional)
   End Function

   ''' <summary>
   ''' GetMappedFieldNames converts the code column name to the name used in datTable before the
   ''' uniqueness test, so the check works on a table whose columns carry other names.
   ''' </summary>
   Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
      Dim columns() As String = {FieldNames.DataMappingRecordTypeCode}
      columns = GetMappedFieldNames(columns)
      Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, columns)
   End Function

   Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
      Dim orderBySql As String = String.Empty
      Return FetchList(filterArgs, orderBySql)
   End Function
   ''' <summary>
   ''' A Nothing filter is replaced by a new one. orderBySql comes from the caller, and the
   ''' one-argument overload passes an empty string, which adds no ordering.
   ''' </summary>
   Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
      If filterArgs Is Nothing Then filterArgs = New FilterArguments
      Dim sSql As String
      Dim sOptional As String
      Select Case filterArgs.OptionalStringArgument 'e.g. used a select stored procedure instead of sSql with filters
         Case ""
            'Note: MUST return ID as first field and text as 2nd field.
            sSql = "SELECT " &
         TABLE_NAME & "." & FieldNames.DataMappingRecordTypeId & " AS [ID], " &
         TABLE_NAME & "." & FieldNames.DataMappingRecordTypeCode & " AS [Code], " &
         TABLE_NAME & "." & FieldNames.DataMappingRecordTypeDescription & " AS [Description], " &
         TABLE_NAME & "." & FieldNames.DeletedDate & " AS [Deleted Date], " &
         TABLE_NAME & "." & FieldNames.ConcurTimeStamp & " AS [Concur Time Stamp] " &
      "FROM [dbo].[DataMappingRecordType] "
            sOptional = ""
         Case Else
            Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
      End Select
      Dim sWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
      Return FetchList(filterArgs, sSql, sWhere, orderBySql, sOptional)
   End Function

   ''' <summary>
   ''' Locally no fetch name is supported, so every call on the non-remote path throws
   ''' SystemException naming the fetch and the type.
   ''' </summary>
   Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
      Select Case mSysArgs.ClientType
         Case ISystemArguments.ClientTypeIndex.WinClient, ISystemArguments.ClientTypeIndex.WinApplicationServer
            Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
         Case Else
            Select Case fetchName
               Case Else : Throw New SystemException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name)
            End Select
      End Select
   End Function

   ''' <summary>
   ''' Locally no method name is supported, so the call returns False and puts the reason in errmsg.
   ''' </summary>
   Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
      Select Case mSysArgs.ClientType
         Case ISystemArguments.ClientTypeIndex.WinClient, ISystemArguments.ClientTypeIndex.WinApplicationServer
            Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
         Case Else
            Select Case methodName
               Case Else
                  errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType.Name
                  Return False
            End Select
      End Select
   End Function
   ''' <summary>
   ''' this is used when upload of data is specified and this class is included with Import Data. Data is imported and any values put into dsData which should be updated.
   ''' </summary>
   Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
      ' Locally no fetch name is handled, so this returns False with errMsg set, and dsData is
      ' left unchanged.
      Select Case mSysArgs.ClientType
         Case ISystemArguments.ClientTypeIndex.WinClient, ISystemArguments.ClientTypeIndex.WinApplicationServer
            Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
         Case Else
            Select Case fetchName
               Case Else
                  errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name
                  Return False
            End Select
      End Select
   End Function

   ''' <summary>
   ''' Passes Nothing as the filter, unlike DataMappingRecordTypes, which passes a new
   ''' FilterArguments carrying its constructor's default deleted-date parameter.
   ''' </summary>
   Public Function ListAsDataMappingRecordTypes() As List(Of DataMappingRecordType)
      Return ListAsDataMappingRecordTypes(Nothing)
   End Function
   ''' <summary>
   ''' Same query and loading as DataMappingRecordTypes, but returns the list itself rather than an
   ''' IQueryable.
   ''' </summary>
   Private Function ListAsDataMappingRecordTypes(ByVal filterArgs As IFilterArguments) As List(Of DataMappingRecordType)
      Dim _DataMappingRecordTypes As New List(Of DataMappingRecordType)
      Dim sSql As String = "SELECT " & " " & FieldNames.DataMappingRecordTypeId & ", " & FieldNames.DataMappingRecordTypeCode & ", " & FieldNames.DataMappingRecordTypeDescription & ", " & FieldNames.DeletedDate & ", " & FieldNames.CreatedDateTime & ", " & FieldNames.ConcurTimeStamp & " FROM [dbo].[DataMappingRecordType]"
      Dim sOrderBy As String = String.Empty
      Dim table As DataTable
      Using dbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sOrderBy)
         table = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
      End Using
      For Each row As DataRow In table.Rows
         Dim obj As New DataMappingRecordType(mSysArgs, mDbTransaction)
         obj.OpenRecordByDataRow(row)
         _DataMappingRecordTypes.Add(obj)
      Next
      Return _DataMappingRecordTypes
   End Function


   ''' <summary>
   ''' This and the four ByDeletedDate methods after it build a filter of DeletedDate &gt;= value
   ''' and pass it to the matching general method, so each returns records whose deleted date is on
   ''' or after the given date.
   ''' </summary>
   Public Function DataMappingRecordTypesByDeletedDate(ByVal value As Date) As IQueryable(Of DataMappingRecordType)
      Dim filterArgs As New FilterArguments
      filterArgs.DeletedDate(">=") = value
      Return DataMappingRecordTypes(filterArgs)
   End Function
   Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
      Dim filterArgs As New FilterArguments
      filterArgs.DeletedDate(">=") = value
      Return ListAsDataTable(filterArgs)
   End Function
   Public Function ListAsDataMappingRecordTypesByDeletedDate(ByVal value As Date) As List(Of DataMappingRecordType)
      Dim filterArgs As New FilterArguments
      filterArgs.DeletedDate(">=") = value
      Return ListAsDataMappingRecordTypes(filterArgs)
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

#Region "New Method"

   Public Sub New()
      MyBase.New()
   End Sub

   Public Sub New(ByVal sysArgs As ISystemArguments)
      MyBase.New(sysArgs)
   End Sub

   Public Sub New(transaction As System.Data.Common.DbTransaction)
      MyBase.New(transaction)
   End Sub
   Public Sub New(ByVal sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
      MyBase.New(sysArgs, transaction)
   End Sub

   ''' <summary>
   ''' Runs the base setup first, then sets the readable class name used in messages and turns on
   ''' deleted-date handling for this class.
   ''' </summary>
   Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
      MyBase.NewCommon(sysArgs, transaction)
      ClassNameAsWords = ClassNameToText
      UsesDeletedDate = True        '() turn off for audit or other non active classes (optimization).
   End Sub

   ''' <summary>
   ''' Lists the six columns in the same order as mDataTableInit and FieldNames.ToArray, with no
   ''' WHERE clause.
   ''' </summary>
   Public Overrides Function GetOpenRecordSelect() As String
      Return FieldNames.OpenRecordSelect
   End Function

#End Region

   Public Overrides Property RecordData() As Dictionary(Of Object, Object)
      Get
         ' Converts the current row to a dictionary, for example for passing the record to another
         ' tier.
         Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
      End Get
      Set(ByVal value As Dictionary(Of Object, Object))
         ' Creates a row if none exists, so the copy below has somewhere to go.
         If mDataRow Is Nothing Then NewData()
         Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
         OldId = ID
         ' The state is taken from the data itself: a dictionary with id 5 gives OldId 5 and
         ' mbIsNew False, and id 0 gives a new record that SaveRecord will insert.
         mbIsNew = CInt(mDataRow(FieldNames.DataMappingRecordTypeId)) = 0
         RecordIsDeleted = DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue
      End Set
   End Property

#Region "Populate DataTable"
   ''' <summary>
   ''' The defaults shape every new row: id 0, empty strings, EmptyDateValue and a Nothing
   ''' timestamp. CreatedDateTime has no default, which is why its getter handles DBNull.
   ''' </summary>
   Protected Overrides Sub mDataTableInit()
      mDataTable = New DataTable
      With mDataTable
         .Columns.Add(New DataColumn(FieldNames.DataMappingRecordTypeId, GetType(Integer)) With {.DefaultValue = 0})
         .Columns.Add(New DataColumn(FieldNames.DataMappingRecordTypeCode, GetType(String)) With {.DefaultValue = ""})
         .Columns.Add(New DataColumn(DISPLAY_FIELDNAME, GetType(String)) With {.DefaultValue = ""})
         .Columns.Add(New DataColumn(FieldNames.DeletedDate, GetType(DateTime)) With {.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue})
         .Columns.Add(New DataColumn(FieldNames.CreatedDateTime, GetType(DateTime)))
         .Columns.Add(New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte())) With {.DefaultValue = Nothing})
      End With
   End Sub
#End Region

   ''' <summary>
   ''' Named record-type values, with 0 as Undefined.
   ''' </summary>
   Public Enum DataMappingRecordTypeIndex
      Undefined = 0
      Supplier = 1
      Customer = 2
      PackagingSupplier = 3
   End Enum

   ''' <summary>
   ''' Used when passing the record data into a filter.
   ''' </summary>
   ''' <remarks></remarks>
   Public Class FilterArguments : Inherits Torvovia.Core.BaseFilterArguments

      ''' <summary>
      ''' The optional argument sets the comparison: .Id("&lt;&gt;") = 5 adds an id-not-equal-to-5
      ''' filter, as ValidateRecordUsingDatabase does. The getter returns 0 when no id filter is
      ''' set.
      ''' </summary>
      Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
         Get
            Return GetFilterValue(TABLE_NAME, FieldNames.DataMappingRecordTypeId, 0)
         End Get
         Set(ByVal value As Integer)
            SetFilter(TABLE_NAME, FieldNames.DataMappingRecordTypeId, System.Data.DbType.Int32, value, arithOperator)
         End Set
      End Property
      Public Property DataMappingRecordTypeCode(Optional ByVal arithOperator As String = "=") As String
         Get
            Return GetFilterValue(TABLE_NAME, FieldNames.DataMappingRecordTypeCode, "")
         End Get
         Set(ByVal value As String)
            ' The filter sends the code as AnsiString, while the save command sends it as String.
            SetFilter(TABLE_NAME, FieldNames.DataMappingRecordTypeCode, System.Data.DbType.AnsiString, value, arithOperator)
         End Set
      End Property
      Public Property DataMappingRecordTypeDescription(Optional ByVal arithOperator As String = "=") As String
         Get
            Return GetFilterValue(TABLE_NAME, DISPLAY_FIELDNAME, "")
         End Get
         Set(ByVal value As String)
            SetFilter(TABLE_NAME, DataMappingRecordType.DISPLAY_FIELDNAME, System.Data.DbType.AnsiString, value, arithOperator)
         End Set
      End Property
      Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
         Get
            Return GetFilterValue(TABLE_NAME, FieldNames.DeletedDate, CType(Nothing, Date))
         End Get
         Set(ByVal value As Date)
            SetFilter(TABLE_NAME, FieldNames.DeletedDate, System.Data.DbType.DateTime, value, arithOperator)
         End Set
      End Property
      ''' <summary>
      ''' Sets a range filter between the two dates on the deleted-date column.
      ''' </summary>
      Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
         SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
      End Sub
      Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
         Get
            Return GetFilterValue(TABLE_NAME, FieldNames.CreatedDateTime, CType(Nothing, DateTime))
         End Get
         Set(ByVal value As DateTime)
            SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, System.Data.DbType.DateTime, value, arithOperator)
         End Set
      End Property
      Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
         SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
      End Sub
      ''' <summary>
      ''' Compared as binary data. IsTimeStampCurrent pairs it with the Id filter to check that the
      ''' loaded timestamp still matches the stored one.
      ''' </summary>
      Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
         Get
            Return GetFilterValue(TABLE_NAME, FieldNames.ConcurTimeStamp, CType(Nothing, Byte()))
         End Get
         Set(ByVal value As Byte())
            SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, System.Data.DbType.Binary, value, arithOperator)
         End Set
      End Property
      ''' <summary>
      ''' Every new filter starts with the default deleted-date parameter. Callers that then call
      ''' ClearFilterParameters do so after this has run.
      ''' </summary>
      Public Sub New()
         '() include deleted date parameter if required
         AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
      End Sub
   End Class

   ''' <summary>
   ''' Id is an alias of DataMappingRecordTypeId, so filters and rows can use either name. ToArray
   ''' returns the six columns in the same order as mDataTableInit and OpenRecordSelect, and that
   ''' order must stay the same across all three if a column is added.
   ''' </summary>
   Public Class FieldNames
      Public Const Id As String = FieldNames.DataMappingRecordTypeId
      Public Const DataMappingRecordTypeId As String = "DataMappingRecordTypeId"
      Public Const DataMappingRecordTypeCode As String = "DataMappingRecordTypeCode"
      Public Const DataMappingRecordTypeDescription As String = "DataMappingRecordTypeDescription"
      Public Const DeletedDate As String = "DeletedDate"
      Public Const CreatedDateTime As String = "CreatedDateTime"
      Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
      Public Const OpenRecordSelect As String = "SELECT " & " " & FieldNames.DataMappingRecordTypeId & ", " & FieldNames.DataMappingRecordTypeCode & ", " & FieldNames.DataMappingRecordTypeDescription & ", " & FieldNames.DeletedDate & ", " & FieldNames.CreatedDateTime & ", " & FieldNames.ConcurTimeStamp & " FROM [dbo].[DataMappingRecordType]"
      Public Shared Function ToArray() As String()
         Return {DataMappingRecordTypeId, DataMappingRecordTypeCode, DataMappingRecordTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp}
      End Function
   End Class
#Region "Not In Use"
#End Region
End Class
