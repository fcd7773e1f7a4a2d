' Maps one row of the [dbo].[ProductFreightCode] table onto a business object whose properties
' read and write the single DataRow mDataRow. The row holds an ID, code, description, deleted
' date, creation time and concurrency timestamp. Saves, deletes, lists, data-set fetches and
' generic operations first branch on mSysArgs.ClientType: remote clients go through the provider,
' and other clients build parameterised SQL here and run it through Torvovia.Core.Data on mDb and
' mDbTransaction. A local save validates the fields, checks that no other counted row has the same
' code and that the stored timestamp still matches, then inserts or updates and reads the new ID
' and timestamp back into the row. The nested FilterArguments records column conditions with an
' operator, and FieldNames holds the column names shared by the SQL, the filters and
' mDataTableInit.
Option Explicit On
Option Strict On
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization

''' <summary>
''' Data object for one product freight code row, held in mDataRow. WCF and ASMX clients hand saves,
''' deletes and lists to DalvaVanProvider. Every other client type runs the SQL built in this class
''' directly.
''' </summary>
<DataContract( )> _
Public Class ProductFreightCode
  Inherits BaseBusinessClass
  Implements DorleZa.Interfaces.IFileImportObjectValidator
  Public SkipDbUniquesness As Boolean
  ''' <summary>
  ''' Gives the base class a filter object of this type, so its generic queries start from the
  ''' default deleted-date parameter that the FilterArguments constructor adds.
  ''' </summary>
  Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
    Return New ProductFreightCode.FilterArguments
  End Function

  ''' <summary>
  ''' Translates a property name used in a filter expression into its column name.
  ''' ProductFreightCodeDescription matches through DISPLAY_FIELDNAME because that constant equals
  ''' the property's name. Any property not listed, such as RecordData, raises NotSupportedException
  ''' instead of being passed through.
  ''' </summary>
  Public Shared Shadows Function GetPropertysFieldName(m As Reflection.MemberInfo) As String
    Dim ReturnValue As String
    Select Case m.Name
      Case "ID" : ReturnValue = FieldNames.ProductFreightCodeId
      Case "ProductFreightCodeCode" : ReturnValue = FieldNames.ProductFreightCodeCode
      Case DISPLAY_FIELDNAME : ReturnValue = DISPLAY_FIELDNAME
      Case "DeletedDate" : ReturnValue = FieldNames.DeletedDate
      Case "CreatedDateTime" : ReturnValue = FieldNames.CreatedDateTime
      Case "ConcurTimeStamp" : ReturnValue = FieldNames.ConcurTimeStamp
      Case Else
        Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Select
    Return ReturnValue
  End Function


  Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
    Get
      ' Always reports False for this type.
      Return False
    End Get
  End Property
  Public Overrides Function ToString() As String
    ' Returns the code alone through UniqueDescription, so anything that calls ToString shows, for
    ' example, "FR1".
    Return Me.UniqueDescription
  End Function

  Public Overrides ReadOnly Property UniqueDescription() As String
    Get
      ' The builder starts empty, so the separator is not written and the result is just the code:
      ' a code of "FR1" gives "FR1".
      Dim ReturnValue As New System.Text.StringBuilder
      If ReturnValue.Length > 0 Then ReturnValue.Append(", ")
      ReturnValue.Append(Me.ProductFreightCodeCode)
      Return ReturnValue.ToString
    End Get
  End Property
  Public Overrides ReadOnly Property FindMember() As String
    Get
      ' Names the code column as the member to search on, not the description.
      Return FieldNames.ProductFreightCodeCode
    End Get
  End Property

  Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
    Get
      ' The ID column is both the primary key and, in ValueMember below, the value a bound list
      ' returns while it shows the description from DisplayMember.
      Return FieldNames.ProductFreightCodeID
    End Get
  End Property
  Public Overrides ReadOnly Property ValueMember() As String
    Get
      Return FieldNames.ProductFreightCodeID
    End Get
  End Property
  Public Overrides ReadOnly Property DisplayMember() As String
    Get
      Return Me.DISPLAY_FIELDNAME
    End Get
  End Property
  Public Const DISPLAY_FIELDNAME As String = FieldNames.ProductFreightCodeDescription
  Public Const ClassNameToText As String = "Product Freight Code"

  Public Overrides ReadOnly Property TableName() As String
    Get
      Return Me.TABLE_NAME
    End Get
  End Property
  ''' <summary>
  ''' The list, combo and filter code uses this constant, but the insert and update SQL and
  ''' FieldNames.OpenRecordSelect spell the same table out literally, so renaming the table means
  ''' changing those too.
  ''' </summary>
  Public Const TABLE_NAME As String = "[dbo].[ProductFreightCode]"
  Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
    Get
      Return MyBase.ObjectHasBeenUpdated
    End Get
  End Property
   Public Overrides Property ID() As Object Implements DorleZa.Interfaces.IFileImportObjectValidator.ID
    Get
      ' A DBNull ID reads as 0. OpenRecord and DeleteRecord treat 0 as "no ID given".
      If IsDBNull(mDataRow.Item(FieldNames.ProductFreightCodeID)) Then
        Return 0
      Else
        Return mDataRow.Item(FieldNames.ProductFreightCodeID)
      End If
    End Get
    Set(ByVal Value As Object)
      ' Nothing and DBNull are both stored as DBNull, and the getter above then reports them as 0.
      If Value Is Nothing OrElse IsDBNull(Value) Then
        mDataRow.Item(FieldNames.ProductFreightCodeID) = DBNull.Value
      Else
        mDataRow.Item(FieldNames.ProductFreightCodeID) = Value
      End If
    End Set
  End Property

  <DisplayName("Code"), _
   Required(ErrorMessage:="Code is required"), _
   StringLength(10)> _
 Public Property ProductFreightCodeCode() As String
    Get
      ' The column defaults to "" in mDataTableInit, so a row made by AddNew reads "" here rather
      ' than failing CStr on DBNull.
      Return CStr(mDataRow.Item(FieldNames.ProductFreightCodeCode))
    End Get
    Set(ByVal Value As String)
      ' The value is trimmed on the way in, so " FR1 " is stored and compared for uniqueness as
      ' "FR1".
      mDataRow.Item(FieldNames.ProductFreightCodeCode) = Trim(Value)
    End Set
  End Property
  <DisplayName("Description"), _
   Required(ErrorMessage:="Description is required"), _
   StringLength(50)> _
 Public Property ProductFreightCodeDescription() As String
    Get
      Return CStr(mDataRow.Item(Me.DISPLAY_FIELDNAME))
    End Get
    Set(ByVal Value As String)
      mDataRow.Item(Me.DISPLAY_FIELDNAME) = Trim(Value)
    End Set
  End Property

  <DisplayName("Deleted Date"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
  Public Property DeletedDate() As Date
    Get
      Return CDate(mDataRow.Item(FieldNames.DeletedDate))
    End Get
    Set(ByVal Value As Date)
      ' Date.MinValue, the default of an unset Date, is mapped to Constants.EmptyDateValue so both
      ' mean "not deleted". RecordIsDeleted is then derived from the stored value, so setting
      ' EmptyDateValue clears the flag in memory.
      If Value = Date.MinValue Then Value = Constants.EmptyDateValue
      Me.RecordIsDeleted = (Value <> Constants.EmptyDateValue)
      mDataRow.Item(FieldNames.DeletedDate) = Value
    End Set
  End Property
  <DisplayName("Created Date Time"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
  Public ReadOnly Property CreatedDateTime() As Date
    Get
      ' This column has no default in mDataTableInit, so a row where it was never set holds DBNull
      ' and this returns Nothing, which is Date.MinValue for a VB Date.
      If IsDBNull(mDataRow.Item(FieldNames.CreatedDateTime)) Then
        Return Nothing
      Else
        Return CDate(mDataRow.Item(FieldNames.CreatedDateTime))
      End If
    End Get
  End Property

  ''' <summary>
  ''' The timestamp is read back after every save and sent with every update. The hidden-input hint
  ''' lets it round-trip through a form, so the concurrency check still works after a post-back.
  ''' </summary>
  <DisplayName("Concur Time Stamp"), UIHint("HiddenInput")> _
  Public Overrides Property ConcurTimeStamp() As Byte()
    Get
      ' A new row has no timestamp yet, so Nothing is returned instead of attempting the cast.
      If IsDBNull(mDataRow.Item(FieldNames.ConcurTimeStamp)) Then
        Return Nothing
      Else
        Return DirectCast(mDataRow.Item(FieldNames.ConcurTimeStamp), Byte())
      End If
    End Get
    Set(ByVal Value As Byte())
      mDataRow.Item(FieldNames.ConcurTimeStamp) = Value
    End Set
  End Property
Public Overrides Sub AddNew()
    ' Clears the flags before the row is replaced, so nothing from a previously opened record (old
    ' ID, deleted state) carries into the new one.
    mbIsNew = True
    OldId = 0
    RecordIsDeleted = False
    mDataRow = CreateDataRow()
    ' The creation time comes from the local clock. CreatedDateTime is not in the INSERT column
    ' list, so this value is only held in memory.
    mDataRow.Item(FieldNames.CreatedDateTime) = Date.Now
    ' Set explicitly so a new record starts out as not deleted.
    mDataRow.Item(FieldNames.DeletedDate) = Constants.EmptyDateValue
  End Sub
Public Overrides Sub Clone()
    ' Keeps the current field values but marks the object new and zeroes the ID, so the next
    ' SaveRecord inserts a copy under a new identity. On insert the timestamp parameter is
    ' output-only, so the copied timestamp is not sent.
    mbIsNew = True
    OldId = 0
    mDataRow.Item(FieldNames.ProductFreightCodeId) = 0
  End Sub

  Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
    Return MyBase.RecordExists(filterArgs)
  End Function
  Public Overrides Function RecordExists(ByVal value As Object) As Boolean
    ' DBNull gives False without querying. Any other value goes through CInt, so it must convert
    ' to an Integer.
    If IsDBNull(value) Then
      Return False
    Else
      Dim filterArgs As New ProductFreightCode.FilterArguments
      With filterArgs
        .ClearFilterParameters()
        .ID = CInt(value)
      End With
      Return Me.RecordExists(filterArgs)
    End If
  End Function

  Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
    ' Uses a fresh instance's empty mDataTable row as the template, together with the six column
    ' names from FieldNames, so the caller's row gets this class's layout.
    InitDataRow(dataRow, (New ProductFreightCode(mSysArgs, mDbTransaction)).mDataTable.NewRow, ProductFreightCode.FieldNames.ToArray)
  End Sub

  Public Overloads Function GetIdByCode(ByVal value As String) As Integer
    Return MyBase.GetIdByCode(Of Integer)(value)
  End Function
  Public Overrides Function GetFieldNames() As String()
    Return ProductFreightCode.FieldNames.ToArray
  End Function

  Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
    ' CInt of Nothing is 0 in VB, so both Nothing and 0 are rejected here before any query runs.
    If CInt(value) = 0 Then
      Return New MethodResult(IMethodResult.MethodResultStatus.ErrorDuringValidation, "Unable to open record where Id has not been specified.")
    Else
      Dim filterArgs As New ProductFreightCode.FilterArguments
      With filterArgs
        .ClearFilterParameters()
        .ID = CInt(value)
      End With
      Return Me.OpenRecordByFilterArguments(filterArgs)
    End If
  End Function

  Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
    Return MyBase.OpenRecordByFilterArguments(filterArgs)
  End Function
  ''' <summary>
  ''' Opens by an equality filter on the code. ValidateRecordUsingDatabase keeps codes unique among
  ''' the rows it counts, so this normally matches a single record.
  ''' </summary>
  Public Function OpenRecordByProductFreightCodeCode(ByVal productFreightCodeCode As String) As IMethodResult
    Dim filterArgs As New ProductFreightCode.FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .ProductFreightCodeCode = productFreightCodeCode
    End With
    Return Me.OpenRecordByFilterArguments(filterArgs)
  End Function

  Public Function RecordExistsForProductFreightCodeCode(ByVal productFreightCodeCode As String) As Boolean
    Dim filterArgs As New ProductFreightCode.FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .ProductFreightCodeCode = productFreightCodeCode
    End With
    Return Me.RecordExists(filterArgs)
  End Function

  Public Overrides Function SaveRecord() As IMethodResult
    Return MyBase.SaveRecord()
  End Function
  Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
    ' Starts with a default MethodResult that the local path marks Successful only after the
    ' database write has gone through.
    Dim ReturnValue As IMethodResult = New MethodResult
    Dim objEvent As IObjectEvents.zalbeRexAction
    ' The event is chosen before saving, because mbIsNew is cleared once an insert succeeds.
    If mbIsNew Then
      objEvent = IObjectEvents.zalbeRexAction.create
    Else
      objEvent = IObjectEvents.zalbeRexAction.update
    End If
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WCF_CLIENT, ISystemArguments.ClientTypeIndex.ASMX_CLIENT
        ReturnValue = New MethodResult
        ' The provider fills ErrorMessage by reference. The broadcast carries the ID as it stands
        ' after the provider call.
        If mSysArgs.DalvaVanProvider.SaveRecordData(Me, ReturnValue.ErrorMessage) Then
          If broadCastEvents Then Me.Broadcast(objEvent, ID)
          ReturnValue.Result = IMethodResult.MethodResultStatus.Successful
        Else
          ReturnValue.Result = IMethodResult.MethodResultStatus.ErrorDuringProcessing
        End If
        Return ReturnValue
      Case Else
        ' Reset so that a failed earlier attempt does not leave the flag set for this one.
        Me.ReOpenRequired = False
        ' Field checks run first, and the database checks then append to the same list, so a
        ' caller gets every problem at once. For example, an empty description and a duplicate
        ' code come back as two errors.
        Dim Errors As List(Of IValidateRecordResult) = ValidateRecord()
        ValidateRecordUsingDatabase(Errors)
        If Errors.Count > 0 Then
          Return New MethodResult(Errors)
        ElseIf Not Me.HasChanges Then
          Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Else
          Try

            Dim dbCmd As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
            ' The UPDATE's WHERE clause includes the timestamp, so a row changed or removed since
            ' it was read matches nothing and 0 rows are reported. ReOpenRequired tells the caller
            ' to reload before trying again.
            If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCmd) = 0 Then
              Me.ReOpenRequired = True
              Return New MethodResult(IMethodResult.MethodResultStatus.RecordHasBeenModified)
            Else
              ' Only inserts read ReturnId, which the insert batch fills from SCOPE_IDENTITY. The
              ' update batch sets ReturnId to @WhereId, so the ID would not change anyway.
              If mbIsNew Then mDataRow.Item(FieldNames.ProductFreightCodeId) = CInt(mDb.GetParameterValue(dbCmd, "ReturnId"))
              ' The constant is never empty, so the timestamp is always refreshed here. Without
              ' this, the next update would send the old timestamp and match no row.
              If FieldNames.ConcurTimeStamp.Length > 0 Then mDataRow.Item(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(dbCmd, "ConcurTimeStamp")
              ' The audit runs before AcceptChanges. AcceptChanges discards the row's original
              ' values, so moving it earlier would leave the audit only the current values.
              SaveRecordAudit(objEvent)
              mDataRow.AcceptChanges()
              If broadCastEvents Then Me.Broadcast(objEvent, ID)
              ' OldId is what the next update's WHERE @WhereId uses, so it must follow the saved
              ' ID, including one that an insert just assigned.
              Me.OldId = Me.ID
              mbIsNew = False
              ReturnValue.Result = IMethodResult.MethodResultStatus.Successful
            End If
          Catch ex As Exception
            ' Any exception turns into a failed result. The row is not accepted and mbIsNew is
            ' unchanged, so a retry repeats the same insert or update.
            ReturnValue = New MethodResult("Error Saving Product Freight Code", ex)
          End Try
          Return ReturnValue
        End If
    End Select
  End Function
  Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
    ' Checked-list saving is not available for this type, and any call throws.
    Throw New SystemException("SaveCheckedListData not supported for " & GetTypeName())
  End Function
  Public Overrides ReadOnly Property HasChanges() As Boolean
    Get
      Return MyBase.HasChanges()
    End Get
  End Property

 Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
    Dim returnValue As System.Data.Common.DbCommand
    ' The command text follows mbIsNew, while the timestamp parameter's direction follows
    ' bIsInsert. SaveRecord passes mbIsNew for both, so the two agree on that path.
    If mbIsNew Then
      returnValue = CreateInsertDbCommand(myDb)
    Else
      returnValue = CreateUpdateDbCommand(myDb)
    End If
    SaveRecordDbCommandCreateAddParameters(myDb, returnValue, bIsInsert)
    Return returnValue
  End Function

  Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
    Dim strSQL As New System.Text.StringBuilder
    ' Only the code, description and deleted date are written. The ID is taken from SCOPE_IDENTITY
    ' in the same batch, and CreatedDateTime and ConcurTimeStamp are left out of the column list.
    strSQL.Append("INSERT INTO [dbo].[ProductFreightCode](")
    strSQL.Append(FieldNames.ProductFreightCodeCode)
    strSQL.Append(", " & Me.DISPLAY_FIELDNAME)
    strSQL.Append(", " & FieldNames.DeletedDate)

    strSQL.Append(") VALUES(")
    strSQL.Append(" @" & FieldNames.ProductFreightCodeCode)
    strSQL.Append(", @" & Me.DISPLAY_FIELDNAME)
    strSQL.Append(", @" & FieldNames.DeletedDate)
    ' The trailing SELECT in the same batch fills @ReturnId with the new identity and
    ' @ConcurTimeStamp with the new row's timestamp, so SaveRecord gets both without a second
    ' round trip.
    strSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = " & FieldNames.ConcurTimeStamp & " FROM [dbo].[ProductFreightCode] WHERE " & FieldNames.ProductFreightCodeID & "= SCOPE_IDENTITY()")
    Return myDb.GetSqlStringCommand(strSQL.ToString)
  End Function
  Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
    Dim strSQL As New System.Text.StringBuilder
    strSQL.Append("UPDATE [dbo].[ProductFreightCode] SET ")
    ' The SET list comes from the base class's SaveRecordUpdateSQLGet.
    strSQL.Append(SaveRecordUpdateSQLGet())
    ' The timestamp in the WHERE clause makes this an optimistic concurrency check. Example: row 7
    ' is opened with timestamp T1, another user saves and the row now holds T2, and "=
    ' @ConcurTimeStamp" with T1 then matches 0 rows.
    strSQL.Append(" WHERE " & FieldNames.ProductFreightCodeID & " = @WhereId AND " & FieldNames.ConcurTimeStamp & " = @ConcurTimeStamp")
    ' Re-reads the timestamp after the update so the output parameter carries the new value back
    ' to SaveRecord.
    strSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = " & FieldNames.ConcurTimeStamp & " FROM [dbo].[ProductFreightCode] WHERE " & FieldNames.ProductFreightCodeID & "=@WhereId")
    Dim returnValue As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(strSQL.ToString)
    ' WhereId is bound to OldId rather than ID, so the row updated is the one that was opened or
    ' last saved.
    myDb.AddInParameter(returnValue, "WhereId", System.Data.DbType.Int32, Me.OldId)
    Return returnValue
  End Function

  Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
    ' Parameter names are the column names, so they match the @-placeholders in the insert text.
    myDb.AddInParameter(myDbCommand, FieldNames.ProductFreightCodeCode, DbType.String, Me.ProductFreightCodeCode)
    myDb.AddInParameter(myDbCommand, Me.DISPLAY_FIELDNAME, DbType.String, Me.ProductFreightCodeDescription)
    myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, Me.DeletedDate)
    ' The timestamp parameter is added on the SqlCommand itself so its direction can be set, which
    ' requires mDb to produce SQL Server commands; any other command type fails this DirectCast.
    ' On insert it is output-only, and on update it is input-output: the incoming value feeds the
    ' WHERE check and the outgoing value is the refreshed timestamp.
    Dim myParam As System.Data.SqlClient.SqlParameter = DirectCast(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
    If bIsInsert Then
      myParam.Direction = ParameterDirection.Output
    Else
      myParam.Direction = ParameterDirection.InputOutput
      myParam.Value = Me.ConcurTimeStamp
    End If
    ' ReturnId is an output parameter for both statements, so SaveRecord can read it after either
    ' one.
    myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
  End Sub

  Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
    Dim ReturnValue As New List(Of IValidateRecordResult)
    ' Only emptiness is checked here. The StringLength limits on the properties are not enforced
    ' by this method.
    If String.IsNullOrEmpty(Me.ProductFreightCodeCode) Then ReturnValue.Add(New ValidateRecordResult(FieldNames.ProductFreightCodeCode, "Code must be specified."))
    If String.IsNullOrEmpty(Me.ProductFreightCodeDescription) Then ReturnValue.Add(New ValidateRecordResult(Me.DISPLAY_FIELDNAME, "Description must be specified."))
    Return ReturnValue
  End Function
  ''' <summary>
  ''' Counts rows that have this code but a different ID. Example: saving ID 5 with code "FR1" while
  ''' row 9 also has "FR1" gives a count of 1 and an error. A new record has ID 0, so any counted
  ''' row with the code conflicts.
  ''' </summary>
  Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
    Dim filterArgs As New ProductFreightCode.FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .ProductFreightCodeCode = Me.ProductFreightCodeCode
      ' The "<>" operator turns this into an Id <> current-ID condition, so the record does not
      ' count against itself.
      .ID("<>") = CInt(Me.ID)
    End With
    If Me.RecordCount(filterArgs) > 0 Then
      errors.Add(New ValidateRecordResult(FieldNames.ProductFreightCodeCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
    End If
    ' The timestamp check adds to the same list, so a stale record is reported alongside any field
    ' errors.
    If Not Me.IsTimeStampCurrent Then errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
  End Sub
  Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
  
  Public Overrides Function IsTimeStampCurrent() As Boolean
    ' The constant is never empty, so this always takes the database branch.
    If FieldNames.ConcurTimeStamp.Length = 0 Then
      Return True
    Else
      Dim filterArgs As New ProductFreightCode.FilterArguments
      With filterArgs
        .ClearFilterParameters()
        ' Compares against OldId, the ID the record was opened or last saved with, together with
        ' the timestamp held in memory.
        .ID = CInt(Me.OldId)
        .ConcurTimeStamp = Me.ConcurTimeStamp
      End With
      Return Me.IsTimeStampCurrent(filterArgs)
    End If
  End Function
  Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
    ' A zero ID is refused before any routing or database work.
    If value.Equals(0) Then
      Return New MethodResult(IMethodResult.MethodResultStatus.ErrorDuringValidation, "Unable to delete " & Me.ClassNameAsWords & " & record where ProductFreightCodeId has not been specified.")
    Else
      Select Case mSysArgs.ClientType
        Case ISystemArguments.ClientTypeIndex.WCF_CLIENT, ISystemArguments.ClientTypeIndex.ASMX_CLIENT
          Dim deleteResult As New MethodResult
          ' The provider receives both ignoreWarnings and EnforceDelete, so remote deletes follow
          ' the same options.
          If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, deleteResult.ErrorMessage) Then
            If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.delete, value)
            deleteResult.Result = IMethodResult.MethodResultStatus.Successful
          Else
            deleteResult.Result = IMethodResult.MethodResultStatus.ErrorDuringProcessing
          End If
          Return deleteResult
        Case Else

          Try
            Dim returnValue As IMethodResult
            ' Opening the record first loads its stored DeletedDate into this instance for the
            ' check below.
            returnValue = OpenRecord(value)
            ' When the opened record's DeletedDate is earlier than the server's date and
            ' EnforceDelete is False, success is returned and nothing runs. Using the server date
            ' means the client's clock plays no part in this comparison.
            If returnValue.Result = IMethodResult.MethodResultStatus.Successful AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And (Not EnforceDelete) Then
              Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
            End If
            If returnValue.Result <> IMethodResult.MethodResultStatus.Successful Then
              Return returnValue
            End If
            ' Always passes True for ignoreWarnings, whatever the caller passed in.
            returnValue = DeleteRecordOK(value, True)
            If returnValue.Result <> IMethodResult.MethodResultStatus.Successful Then
              Return returnValue
            End If
            ' Children are removed before the row itself.
            returnValue = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If returnValue.Result <> IMethodResult.MethodResultStatus.Successful Then
              Return returnValue
            End If
            Dim filterArgs As New ProductFreightCode.FilterArguments
            With filterArgs
              .ClearFilterParameters()
              .ID = CInt(value)
            End With
            ' The DELETE command is built by the base class's CreateDeleteDbCommand from a filter
            ' that holds only this ID.
            Using myCommand As System.Data.Common.DbCommand = CreateDeleteDbCommand(filterArgs)
              Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myCommand)
            End Using
            ' The flag, audit and broadcast only happen after the delete command ran without
            ' throwing.
            Me.RecordIsDeleted = True
            DeleteRecordAudit()
            If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.delete, value)
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
          Catch ex As Exception
            If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso DirectCast(ex, System.Data.SqlClient.SqlException).Number = 547 Then
              'foreign key constraint - use intelligent message 
              Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            Else
              ' Any other failure is wrapped with the exception's own message.
              Return New MethodResult("Error Deleting 'Product Freight Code' Record: " & ex.Message, ex)
            End If
          End Try
      End Select
    End If
  End Function

  Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
    Dim checkResult As MethodResult
    ' Starts as a validation error and is switched to Successful only by the branches below.
    checkResult = New MethodResult(IMethodResult.MethodResultStatus.ErrorDuringValidation)
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WCF_CLIENT, ISystemArguments.ClientTypeIndex.ASMX_CLIENT
        ' The provider fills the error and warning messages by reference.
        If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, checkResult.ErrorMessage, checkResult.WarningMessage, ignoreWarnings) Then
          checkResult.Result = IMethodResult.MethodResultStatus.Successful
        Else
          checkResult.Result = IMethodResult.MethodResultStatus.ErrorDuringValidation
        End If
        Return checkResult
      Case Else
        Dim objectDescription As String = Me.ClassNameAsWords
        ' For non-remote clients nothing adds messages to checkResult. So with ignoreWarnings True
        ' a new Successful result is returned, and otherwise the final branch marks checkResult
        ' Successful.
        If Len(checkResult.ErrorMessage) > 0 Then
          Return checkResult
        ElseIf ignoreWarnings Then
          Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        ElseIf Len(checkResult.WarningMessage) > 0 Then
          Return checkResult
        Else
          checkResult.Result = IMethodResult.MethodResultStatus.Successful
          Return checkResult
        End If
    End Select
  End Function

  Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult

    ' The worker instance is built from mSysArgs only, without this object's transaction.
    Return DeleteRecordsByIds(New ProductFreightCode(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

  End Function
  Public Overrides Function DeleteAllRecords() As IMethodResult
    ' Uses a filter that holds only its constructor defaults.
    Dim filterArgs As New ProductFreightCode.FilterArguments
    Return DeleteRecordsByFilterArguments(filterArgs, False, False)
  End Function
  ''' <summary>
  ''' This type has no child tables to delete, so the result is always Successful.
  ''' </summary>
  Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
    Dim result As IMethodResult
    Try
      result = New MethodResult(IMethodResult.MethodResultStatus.Successful)
    Catch ex As Exception
      result = New MethodResult("Error deleting child records for Product Freight Code", ex)
    End Try
    Return result
  End Function

  Private Function GetDeleteFilterArguments() As ProductFreightCode.FilterArguments
    Dim filterArgs As New ProductFreightCode.FilterArguments
    ' With EnforceDelete, the filter is cleared before it is returned. Otherwise it keeps what the
    ' constructor set.
    If EnforceDelete Then filterArgs.ClearFilterParameters()
    Return filterArgs
  End Function
  Public Overrides Sub ReActivateRecord(value As Object)
    ' The constant is never empty, so this exit is never taken.
    If Len(FieldNames.DeletedDate) = 0 Then Exit Sub
    ' Works on a separate instance so this object's own state is left alone.
    Dim obj As New ProductFreightCode(mSysArgs, mDbTransaction)
    Dim result As IMethodResult = obj.OpenRecord(value)
    If result.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New ApplicationException(result.ErrorMessage)
    ' Child records are reactivated from one minute before the deletion time. Example: a record
    ' deleted at 10:30 reactivates children from 10:29.
    Dim fromDateTime As Date = obj.DeletedDate.AddMinutes(-1)
    obj.DeletedDate = Constants.EmptyDateValue
    ' The save goes through the full validation, so a duplicate code or a stale timestamp stops
    ' the reactivation with an ApplicationException.
    result = obj.SaveRecord()
    If result.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New ApplicationException(result.ErrorMessage)
    Me.ReActivateChildRecords(value, fromDateTime)
  End Sub
  ''' <summary>
  ''' Empty because this type has no child records to reactivate.
  ''' </summary>
  Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
  End Sub
  Public Shadows Function ProductFreightCodes() As System.Linq.IQueryable(Of ProductFreightCode)
    Return Me.ProductFreightCodes(New ProductFreightCode.FilterArguments)
  End Function
  ''' <summary>
  ''' Runs OpenRecordSelect with the filter and opens one new instance per row, all sharing this
  ''' object's transaction. The list is turned into an array before AsQueryable, so later LINQ runs
  ''' in memory rather than as SQL.
  ''' </summary>
  Private Shadows Function ProductFreightCodes(ByVal filterArgs As IFilterArguments) As System.Linq.IQueryable(Of ProductFreightCode)
    Dim ReturnValue As New List(Of ProductFreightCode)
    Dim openRecordSQL As String = FieldNames.OpenRecordSelect
    Dim openRecordSQL_Order_Sql As String = String.Empty
    Dim datTable As System.Data.DataTable
    Using dbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, openRecordSQL, openRecordSQL_Order_Sql)
      datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
    End Using
    Dim datRow As System.Data.DataRow
    Dim datObj As ProductFreightCode
    For Each datRow In datTable.Rows
      datObj = New ProductFreightCode(mSysArgs, mDbTransaction)
      datObj.OpenRecordByDataRow(datRow)
      ReturnValue.Add(datObj)
    Next
    Return ReturnValue.ToArray.AsQueryable
  End Function
  Public Overrides Function ListAsDataTable() As System.Data.DataTable
    Return ListAsDataTable(New ProductFreightCode.FilterArguments)
  End Function
  ''' <summary>
  ''' Aliases with spaces give readable column headers. The ID column keeps its raw name.
  ''' </summary>
  Private Const LIST_SQL As String = "SELECT " &
                                     FieldNames.ProductFreightCodeID & ", " &
                                     FieldNames.ProductFreightCodeCode & " As [Product Freight Code Code], " &
                                     FieldNames.ProductFreightCodeDescription & " As [Product Freight Code Description]" &
                                     " FROM " & TABLE_NAME
  Private Const LIST_SQL_ORDER_BY As String = " ORDER BY" &
                                              " " & FieldNames.ProductFreightCodeDescription
  ''' <summary>
  ''' Only an empty OptionalStringArgument is supported. VB's string Select Case treats Nothing as
  ''' "", so a Nothing argument also takes the first branch, and any other value throws.
  ''' </summary>
  Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WCF_CLIENT, ISystemArguments.ClientTypeIndex.ASMX_CLIENT
        Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
      Case Else
        Dim openRecordSQL As String
        Dim openRecordSQL_Order_Sql As String
        Dim fromSQL As String
        Select Case filterArgs.OptionalStringArgument
          Case ""
            openRecordSQL = LIST_SQL
            openRecordSQL_Order_Sql = LIST_SQL_ORDER_BY
            fromSQL = ""
          Case Else
            Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        ' The WHERE text is built from the conditions stored in filterArgs.
        Dim whereSQL As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Dim datTable As System.Data.DataTable
        Using dbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, openRecordSQL, whereSQL, openRecordSQL_Order_Sql, fromSQL)
          datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using
        Return datTable
    End Select
  End Function
  Public Overrides Function FetchListForComboControl() As System.Data.DataTable
    Return Me.FetchListForComboControl(New ProductFreightCode.FilterArguments)
  End Function
  ''' <summary>
  ''' Returns ID, Code and Description columns for a combo. As in the other list builders, any
  ''' OptionalStringArgument other than empty throws.
  ''' </summary>
  Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
    Dim selectField As String
    Dim fromSQL As String
    Dim orderBySQL As String
    Select Case filterArgs.OptionalStringArgument
      Case ""
        orderBySQL = ""
        fromSQL = ""
        selectField = "SELECT  " & TABLE_NAME & "." & FieldNames.ProductFreightCodeID & " As [ID], " &
                       TABLE_NAME & "." & FieldNames.ProductFreightCodeCode & " AS [Code], " &
                       TABLE_NAME & "." & FieldNames.ProductFreightCodeDescription & " AS [Description]" &
                       " FROM " & TABLE_NAME

        orderBySQL = " ORDER BY ." & TABLE_NAME & "." & FieldNames.ProductFreightCodeCode & " ASC, ." &
                      TABLE_NAME & "." & FieldNames.ProductFreightCodeDescription & " ASC"
      Case Else
        Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select
    Dim whereSQL As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
    Return FetchListForComboControl(filterArgs, selectField, whereSQL, orderBySQL, fromSQL)
  End Function
  Public Overridable Function FetchListTestUnique(ByVal datTable As System.Data.DataTable, ByVal row As DataRow) As Boolean
    ' Uniqueness is tested on the code only. The names go through GetMappedFieldNames before the
    ' DataTable comparison.
    Dim uniqueFieldNames() As String = {FieldNames.ProductFreightCodeCode}
    uniqueFieldNames = Me.GetMappedFieldNames(uniqueFieldNames)
    Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, uniqueFieldNames)
  End Function
  Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
    ' An empty order string is passed through, and the base FetchList receives it as given.
    Dim orderBySQL As String = String.Empty
    Return Me.FetchList(filterArgs, orderBySQL)
  End Function
  Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
    ' A Nothing filter is replaced by a new default filter, so OptionalStringArgument can be read
    ' below.
    If filterArgs Is Nothing Then filterArgs = New ProductFreightCode.FilterArguments
    Dim selectField As String
    Dim fromSQL As String
    Select Case filterArgs.OptionalStringArgument
      Case ""
        ' Unlike the combo list, this list includes the deleted date and the timestamp.
        selectField = "SELECT " & TABLE_NAME & "." & FieldNames.ProductFreightCodeID & " AS [ID], " &
                                  TABLE_NAME & "." & FieldNames.ProductFreightCodeCode & " AS [Code], " &
                                  TABLE_NAME & "." & Me.DISPLAY_FIELDNAME & " AS [Description], " &
                                  TABLE_NAME & "." & FieldNames.DeletedDate & " AS [Deleted Date], " &
                                  TABLE_NAME & "." & FieldNames.ConcurTimeStamp & " AS [Concur Time Stamp] FROM " & TABLE_NAME & " "
        fromSQL = ""
      Case Else
        Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select
    Dim whereSQL As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
    Return Me.FetchList(filterArgs, selectField, whereSQL, orderBySql, fromSQL)
  End Function

  Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As System.Data.DataSet
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WCF_CLIENT, ISystemArguments.ClientTypeIndex.ASMX_CLIENT
        Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
      Case Else
        ' No local fetch names exist, so every name throws for non-remote clients.
        Select Case fetchName
          Case Else
            Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select
    End Select
  End Function
  Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WCF_CLIENT, ISystemArguments.ClientTypeIndex.ASMX_CLIENT
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
      Case Else
        ' No local operations exist, so every name returns False with errmsg set.
        Select Case methodName
          Case Else
            errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
            Return False
        End Select
    End Select
  End Function
  Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WCF_CLIENT, ISystemArguments.ClientTypeIndex.ASMX_CLIENT
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
      Case Else
        ' As above, every name returns False with errMsg set.
        Select Case fetchName
          Case Else
            errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
            Return False
        End Select
    End Select
  End Function
  Public Function ListAsProductFreightCodes() As List(Of ProductFreightCode)
    ' Passes Nothing as the filter to the private overload.
    Return Me.ListAsProductFreightCodes(Nothing)
  End Function
  ''' <summary>
  ''' Builds a List rather than an IQueryable, with one opened instance per returned row on this
  ''' object's transaction.
  ''' </summary>
  Private Function ListAsProductFreightCodes(filterArgs As IFilterArguments) As List(Of ProductFreightCode)
    Dim ReturnValue As New List(Of ProductFreightCode)
    Dim openRecordSQL As String = FieldNames.OpenRecordSelect
    Dim openRecordSQL_Order_Sql As String = String.Empty
    Dim datTable As System.Data.DataTable
    Using dbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, openRecordSQL, openRecordSQL_Order_Sql)
      datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
    End Using
    Dim datRow As System.Data.DataRow
    Dim datObj As ProductFreightCode
    For Each datRow In datTable.Rows
      datObj = New ProductFreightCode(mSysArgs, mDbTransaction)
      datObj.OpenRecordByDataRow(datRow)
      ReturnValue.Add(datObj)
    Next
    Return ReturnValue
  End Function
  ''' <summary>
  ''' These five helpers build the same DeletedDate &gt;= value filter and send it to a different
  ''' output: queryable, data table, object list, combo list or count.
  ''' </summary>
  Public Function ProductFreightCodesByDeletedDate(ByVal Value As Date) As System.Linq.IQueryable(Of ProductFreightCode)
    Dim filterArgs As New ProductFreightCode.FilterArguments
    With filterArgs
      .DeletedDate(">=") = Value
    End With
    Return Me.ProductFreightCodes(filterArgs)
  End Function
  Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As System.Data.DataTable
    Dim filterArgs As New ProductFreightCode.FilterArguments
    With filterArgs
      .DeletedDate(">=") = value
    End With
    Return Me.ListAsDataTable(filterArgs)
  End Function
  Public Function ListAsProductFreightCodesByDeletedDate(ByVal value As Date) As List(Of ProductFreightCode)
    Dim filterArgs As New ProductFreightCode.FilterArguments
    With filterArgs
      .DeletedDate(">=") = value
    End With
    Return Me.ListAsProductFreightCodes(filterArgs)
  End Function
  Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
    Dim filterArgs As New ProductFreightCode.FilterArguments
    With filterArgs
      .DeletedDate(">=") = value
    End With
    Return Me.FetchListForComboControl(filterArgs)
  End Function
  Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
    Dim filterArgs As New ProductFreightCode.FilterArguments
    With filterArgs
      .DeletedDate(">=") = value
    End With
    Return Me.RecordCount(filterArgs)
  End Function
  ' #Constructors
  Public Sub New()
    MyBase.New()
  End Sub
  Public Sub New(ByVal sysArgs As ISystemArguments)
    MyBase.New(sysArgs)
  End Sub
  Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
    MyBase.New(transaction)
  End Sub
  Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
    MyBase.New(sysArgs, transaction)
  End Sub
  Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
    ' ClassNameAsWords feeds messages such as "Unable to delete Product Freight Code ...".
    ' UsesDeletedDate marks this type as keeping a DeletedDate.
    MyBase.NewCommon(sysArgs, transaction)
    Me.ClassNameAsWords = ClassNameToText
    UsesDeletedDate = True

  End Sub

  Public Overrides Function GetOpenRecordSelect() As String
    Return FieldNames.OpenRecordSelect
  End Function
  Public Overrides Property RecordData() As Dictionary(Of Object, Object)
    Get
      ' Converts the current row into a dictionary through Torvovia.Core.Data.
      Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
    End Get
    Set(value As Dictionary(Of Object, Object))
      ' Creates a row first when none exists, so a fresh instance can be filled from a dictionary.
      If mDataRow Is Nothing Then NewData()
      Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
      ' OldId takes the incoming ID so the next update targets that row. An ID of 0 marks the
      ' object as new, and the deleted flag is derived from the DeletedDate held in the row.
      OldId = ID
      mbIsNew = CInt(mDataRow.Item(FieldNames.ProductFreightCodeId)) = 0
      RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
    End Set
  End Property
  ''' <summary>
  ''' Each property stores a condition keyed by TABLE_NAME and the column, with an operator that
  ''' defaults to "=". For example, .ID("&lt;&gt;") = 5 adds an Id &lt;&gt; 5 condition. The getters
  ''' pass 0, "" or Nothing as the fallback value to GetFilterValue.
  ''' </summary>
  Public Class FilterArguments
    Inherits Torvovia.Core.BaseFilterArguments

    Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProductFreightCodeId, 0)
      End Get
      Set(ByVal value As Integer)
        MyBase.SetFilter(TABLE_NAME, FieldNames.ProductFreightCodeId, DbType.Int32, value, arithOperator)
      End Set
    End Property
    Public Property ProductFreightCodeCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductFreightCodeCode, "")
      End Get
      Set(ByVal value As String)
        ' Code and description conditions are typed as AnsiString.
        MyBase.SetFilter(TABLE_NAME, FieldNames.ProductFreightCodeCode, DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property ProductFreightCodeDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return MyBase.GetFilterValue(Of String)(TABLE_NAME, ProductFreightCode.DISPLAY_FIELDNAME, "")
      End Get
      Set(ByVal value As String)
        MyBase.SetFilter(TABLE_NAME, ProductFreightCode.DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return MyBase.GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
      End Get
      Set(ByVal value As Date)
        MyBase.SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
      End Set
    End Property
    Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      ' Stores a from-to range on DeletedDate through SetDateRange instead of a single operator
      ' condition.
      MyBase.SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
    End Sub
    Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return MyBase.GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
      End Get
      Set(ByVal value As Date)
        MyBase.SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
      End Set
    End Property
    Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      MyBase.SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
    End Sub
    Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
      Get
        Return Me.GetFilterValue(Of Byte())(ProductFreightCode.TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
      End Get
      Set(ByVal value() As Byte)
        SetFilter(ProductFreightCode.TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Every instance starts with the default deleted-date parameter. The methods in this class
    ''' that call ClearFilterParameters do so right after construction, before adding their own
    ''' conditions.
    ''' </summary>
    Public Sub New()
      AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
    End Sub

  End Class

  ''' <summary>
  ''' Id and ProductFreightCodeId name the same column. OpenRecordSelect, ToArray and mDataTableInit
  ''' list the same six columns in the same order, so adding a column means changing all three as
  ''' well as the insert and list SQL.
  ''' </summary>
  Public Class FieldNames
    Public Const Id As String = "ProductFreightCodeId"
    Public Const ProductFreightCodeId As String = "ProductFreightCodeId"
    Public Const ProductFreightCodeCode As String = "ProductFreightCodeCode"
    Public Const ProductFreightCodeDescription As String = "ProductFreightCodeDescription"
    Public Const DeletedDate As String = "DeletedDate"
    Public Const CreatedDateTime As String = "CreatedDateTime"
    Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
    Public Const OpenRecordSelect As String = "SELECT  ProductFreightCodeId, ProductFreightCodeCode, ProductFreightCodeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ProductFreightCode]"
    Public Shared Function ToArray() As String()
      Return New String() {ProductFreightCodeId, ProductFreightCodeCode, ProductFreightCodeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp}
    End Function

  End Class 'Fields
  Protected Overrides Sub mDataTableInit()
    mDataTable = New DataTable
    With mDataTable
      Dim objColumn As DataColumn

      ' ID defaults to 0, which reads as "no ID" to the ID getter and OpenRecord.
      objColumn = New DataColumn(FieldNames.ProductFreightCodeId, GetType(Integer))
      objColumn.DefaultValue = 0
      .Columns.Add(objColumn)
      objColumn = New DataColumn(FieldNames.ProductFreightCodeCode, GetType(String))
      objColumn.DefaultValue = ""
      .Columns.Add(objColumn)
      objColumn = New DataColumn(FieldNames.ProductFreightCodeDescription, GetType(String))
      objColumn.DefaultValue = ""
      .Columns.Add(objColumn)
      ' DeletedDate defaults to the empty marker, so new rows read as not deleted.
      objColumn = New DataColumn(FieldNames.DeletedDate, GetType(Date))
      objColumn.DefaultValue = Constants.EmptyDateValue
      .Columns.Add(objColumn)
      ' No default is set here, so CreatedDateTime can be DBNull, which the property getter
      ' handles.
      objColumn = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
      .Columns.Add(objColumn)
      objColumn = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
      objColumn.DefaultValue = Nothing
      .Columns.Add(objColumn)

    End With
  End Sub

  Private Function GetFileImportOptionalArgument(ByVal optionalArgument As Object) As FileImportOptionalArgument
    ' Expects an Object array whose third element, at index 2, is a FileImportOptionalArgument.
    ' Anything else fails one of the casts.
    Return DirectCast(DirectCast(optionalArgument, Object())(2), FileImportOptionalArgument)
  End Function
  Public Function ValidateRecordForImport(ByRef code As String, parentCode As String, requiredField As Boolean) As IMethodResult Implements DorleZa.Interfaces.IFileImportObjectValidator.ValidateRecordForImport
    Try
      ' The code is checked first, with requiredField deciding whether an empty code is allowed.
      Dim returnValue As IMethodResult = FileImportGenericObjectValidator.ValidateObjectCode(code, requiredField)
      If returnValue.Result = IMethodResult.MethodResultStatus.ErrorDuringValidation Then
        ' Only a validation failure gets this fixed message. Other results from the code check
        ' pass through unchanged.
        returnValue.ErrorMessage = "Product Freight Code is required"
        Return returnValue
      End If
      ' Opens into this instance, so on success the caller's object holds the matched record.
      Dim openResult As IMethodResult = Me.OpenRecordByProductFreightCodeCode(code)
      If openResult.Result <> IMethodResult.MethodResultStatus.Successful Then
        ' A failed open is thrown here so the handler below turns it into ErrorDuringProcessing
        ' with the code in the message.
        Throw New Exception(openResult.ErrorMessage)
      End If
      openResult = Nothing
      Return returnValue
    Catch ex As Exception
      Return New MethodResult(IMethodResult.MethodResultStatus.ErrorDuringProcessing, String.Format("Error opening product freight code {0}. {1}", code, ex.Message))
    End Try
  End Function

End Class
