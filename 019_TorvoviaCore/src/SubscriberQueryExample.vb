' Maps one row of the [Core].[SubscriberQueryExample] table onto a business object whose field
' values live in a single DataRow, mDataRow, and provides lookups, lists, validated saves and
' deletes for it. For web API and data service clients, saves, deletes, ListAsDataTable,
' FetchDataSet and generic operations are handed to mSysArgs.DalvaVanProvider. Every other client
' builds SQL commands and runs them against mDb inside the optional mDbTransaction. A save runs
' ValidateRecord, then ValidateRecordUsingDatabase (unique name and current timestamp), then an
' insert or update whose returned Id and ConcurTimeStamp are copied back into the row before
' AcceptChanges. The nested FilterArguments class builds the filters used by the open, exists,
' count and list methods. OldId and mbIsNew must stay in step with the row, because the update's
' WHERE clause and the timestamp check both key on OldId.
Imports System.Data.Common
Imports System.Runtime.Serialization

Imports Torvovia.Interfaces
Imports System.Text
Imports ClientTypeIndex = Torvovia.Interfaces.ISystemArguments.ClientTypeIndex
Imports MethodResultStatus = Torvovia.Interfaces.IMethodResult.MethodResultStatus
Imports Torvovia.Core.FieldMapping
Imports Dapper.Contrib.Extensions
Imports System.ComponentModel
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports DalvaVanConstants = Torvovia.Interfaces.Constants

<DataContract()>
Partial Public Class SubscriberQueryExample
  Inherits BaseBusinessClass
#Region "Class Constants"
  ''' <summary>
  ''' NewCommon copies this text into ClassNameAsWords, which then appears in the delete failure
  ''' messages.
  ''' </summary>
  Public Const ClassNameToText As String = "Subscriber Query Example"
  Public Const TABLE_NAME As String = "[Core].[SubscriberQueryExample]"
  Public Const DISPLAY_FIELDNAME As String = "SubscriberQueryExampleName"
  ''' <summary>
  ''' Column aliases become the headings of the DataTable that ListAsDataTable returns; DeletedDate,
  ''' CreatedDateTime and ConcurTimeStamp are left out of this list.
  ''' </summary>
  Private Const LIST_SQL As String = "SELECT SubscriberQueryExampleId, SubscriberQueryExampleName AS [Subscriber Query Example Name], SubscriberQuery AS [Subscriber Query] FROM [Core].[SubscriberQueryExample]"
  ''' <summary>
  ''' Kept separate from LIST_SQL so CreateCommand can place the WHERE text between the select and
  ''' the ordering.
  ''' </summary>
  Private Const LIST_SQL_ORDER_BY As String = " ORDER BY SubscriberQueryExampleName"
#End Region

  'Common functions supporting the IObject Interface
  Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments

    ' Returns the nested FilterArguments, so callers of the interface get filters that already
    ' know this table's column names.
    Return New FilterArguments

  End Function

  ''' <summary>
  ''' Translates a property name used in a filter expression into its database column. For example,
  ''' the member "ID" yields "SubscriberQueryExampleId", while the other five supported names map to
  ''' identically named columns.
  ''' </summary>
  Public Shared Function GetPropertysFieldName(m As Reflection.MemberInfo) As String

    Select Case m.Name
      Case "ID" : Return "SubscriberQueryExampleId"
      Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
      Case "SubscriberQuery" : Return "SubscriberQuery"
      Case "DeletedDate" : Return "DeletedDate"
      Case "CreatedDateTime" : Return "CreatedDateTime"
      Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
      ' Any property not listed here cannot be filtered on, so adding a new column requires a
      ' matching case here.
      Case Else : Throw New NotSupportedException($"Using the property '{m.Name}' in filter expressions is not supported.")
    End Select

  End Function

  '** Child classes must Override and amend according to whether the Generic UI can be used, refer GenericUI.rtf
  Public Overrides ReadOnly Property GenericUIEnabled As Boolean
    Get
      ' Returning False keeps this object out of the generic UI.
      Return False
    End Get
  End Property

  Public Overrides Function ToString() As String

    ' Delegates to UniqueDescription, so list boxes and debug output show the record's name.
    Return UniqueDescription

  End Function
  ''' <summary>
  ''' The description consists of the name alone; a record with an empty name gives an empty string.
  ''' </summary>
  Public Overrides ReadOnly Property UniqueDescription As String
    Get
      Dim s As New StringBuilder
      If s.Length > 0 Then s.Append(", ")
      s.Append(SubscriberQueryExampleName)
      Return s.ToString

    End Get
  End Property
  Public Overrides ReadOnly Property FindMember As String
    Get
      ' Lookups by display text search the name column.
      Return DISPLAY_FIELDNAME
    End Get
  End Property
  Public Overrides ReadOnly Property PrimaryKeyFieldName As String
    Get
      ' Must match the identity column that the insert command reads back through SCOPE_IDENTITY.
      Return "SubscriberQueryExampleId"
    End Get
  End Property

  Public Overrides ReadOnly Property ValueMember As String
    Get
      ' ValueMember and DisplayMember pair the Id with the name for bound list controls.
      Return "SubscriberQueryExampleId"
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
  ''' <summary>
  ''' Adds no behaviour of its own and simply returns the base result.
  ''' </summary>
  Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
    Get
      Return MyBase.ObjectHasBeenUpdated
    End Get
  End Property
  Public Overrides Property ID() As Object
    Get
      ' An unset Id is reported as 0, and the rest of the class treats 0 as "no record"
      ' (OpenRecord, DeleteRecord and RecordData all test for it).
      If IsDBNull(mDataRow("SubscriberQueryExampleId")) Then
        Return 0
      Else
        Return mDataRow("SubscriberQueryExampleId")
      End If
    End Get
    Set(ByVal value As Object)
      ' Both Nothing and DBNull are stored as DBNull, which the getter then reports as 0.
      If value Is Nothing OrElse IsDBNull(value) Then
        mDataRow("SubscriberQueryExampleId") = DBNull.Value
      Else
        mDataRow("SubscriberQueryExampleId") = value
      End If
    End Set
  End Property

  ''' <summary>
  ''' The setter trims the value, and Trim turns Nothing into an empty string, so a missing name
  ''' reaches ValidateRecord as "" and is reported there. The attributes cap the length at 50
  ''' characters and mark the field as required for UI validation.
  ''' </summary>
  <DisplayName("Name")>
  <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)>
  <DataAnnotations.StringLength(50)>
  <DataAnnotations.Required(ErrorMessage:="Name is required")>
  Public Property SubscriberQueryExampleName As String
    Get
      Return CType(mDataRow(DISPLAY_FIELDNAME), String)
    End Get
    Set(ByVal Value As String)
      mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
    End Set
  End Property


  ''' <summary>
  ''' Trimmed in the same way as the name. The MultilineText hint asks bound editors for a
  ''' multi-line box, and the query text is stored unchanged apart from trimming.
  ''' </summary>
  <DisplayName("Subscriber Query")>
  <RadPropertyKey(TABLE_NAME, "SubscriberQuery")>
  <DataAnnotations.DataType(DataAnnotations.DataType.MultilineText)>
  <DataAnnotations.Required(ErrorMessage:="Subscriber Query is required")>
  Public Property SubscriberQuery As String
    Get
      Return CType(mDataRow("SubscriberQuery"), String)
    End Get
    Set(ByVal Value As String)
      mDataRow("SubscriberQuery") = Trim(Value)
    End Set
  End Property


  ''' <summary>
  ''' The setter keeps RecordIsDeleted in step with the date. Assigning Nothing stores
  ''' EmptyDateValue and clears the flag, while assigning any real date, such as Date.Now, marks the
  ''' record deleted.
  ''' </summary>
  <DisplayName("Deleted Date")>
  <RadPropertyKey(TABLE_NAME, "DeletedDate")>
  <DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public Property DeletedDate() As Date
    Get
      Return CType(mDataRow("DeletedDate"), Date)
    End Get
    Set(ByVal value As Date)
      If value = Nothing Then value = DalvaVanConstants.EmptyDateValue
      RecordIsDeleted = (value <> DalvaVanConstants.EmptyDateValue)
      mDataRow("DeletedDate") = value
    End Set
  End Property

  ''' <summary>
  ''' Read-only because the insert and update commands never send this column. The getter returns
  ''' Nothing (Date.MinValue) when the row holds DBNull.
  ''' </summary>
  <DisplayName("Created Date Time")>
  <RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
  <DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public ReadOnly Property CreatedDateTime() As Date
    Get
      If IsDBNull(mDataRow("CreatedDateTime")) Then
        Return Nothing
      Else
        Return CType(mDataRow("CreatedDateTime"), Date)
      End If

    End Get
  End Property


  ''' <summary>
  ''' This value is the optimistic-concurrency token. It is copied back after each save, sent as the
  ''' update's WHERE condition, and compared by IsTimeStampCurrent. The HiddenInput hint lets it
  ''' travel through forms without being shown.
  ''' </summary>
  <DisplayName("Concur Time Stamp")>
  <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
  <DataAnnotations.UIHint("HiddenInput")>
  Public Overrides Property ConcurTimeStamp() As Byte()
    Get
      If IsDBNull(mDataRow("ConcurTimeStamp")) Then
        Return Nothing
      Else
        Return CType(mDataRow("ConcurTimeStamp"), Byte())
      End If

    End Get
    Set(ByVal Value As Byte())
      mDataRow("ConcurTimeStamp") = Value
    End Set
  End Property

  ''' <summary>
  ''' Resets the object to an unsaved state. mbIsNew makes the next SaveRecord build an insert, and
  ''' OldId 0 means the timestamp check has no existing row to match.
  ''' </summary>
  Public Overrides Sub AddNew()

    mbIsNew = True
    OldId = 0
    RecordIsDeleted = False
    ' Replaces the row with a fresh one from CreateDataRow. That row gets its defaults from
    ' mDataTableInit, after which the creation time and the not-deleted marker are set explicitly.
    mDataRow = CreateDataRow()
    mDataRow("CreatedDateTime") = Date.Now
    mDataRow("DeletedDate") = DalvaVanConstants.EmptyDateValue
  End Sub

  ''' <summary>
  ''' Keeps every field value but drops the identity, so the next SaveRecord inserts a copy. The
  ''' stale ConcurTimeStamp does no harm, because the insert declares that parameter as output only.
  ''' </summary>
  Public Overrides Sub Clone()

    mbIsNew = True
    OldId = 0
    mDataRow("SubscriberQueryExampleId") = 0

  End Sub
  Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
    Return MyBase.RecordExists(filterArgs)
  End Function
  ''' <summary>
  ''' DBNull short-circuits to False without a query. Any other value becomes an Id equality filter
  ''' that is passed to the base existence check.
  ''' </summary>
  Public Overrides Function RecordExists(ByVal Value As Object) As Boolean

    Dim args As Boolean
    If IsDBNull(Value) Then
      args = False
    Else
      Dim f = New FilterArguments
      With f
        ' Clearing first removes whatever the FilterArguments constructor added, leaving only the
        ' Id condition set on the next line.
        .ClearFilterParameters()
        .ID("=") = Value
        args = RecordExists(f)
      End With
    End If

    Return args
  End Function

  '** Template required


  Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)

    ' A throwaway instance on the same system arguments and transaction supplies a blank row with
    ' this table's schema and column defaults. The base InitDataRow then works on the FieldNames
    ' columns of the caller's row.
    Dim workDataRow As DataRow = (New SubscriberQueryExample(mSysArgs, mDbTransaction)).mDataTable.NewRow
    MyBase.InitDataRow(dataRow, workDataRow, FieldNames.ToArray) 'dataRow, workDataRow

  End Sub

  Public Function GetIdByCode(value As String) As Integer

    ' Resolves a display code to its integer Id through the base implementation, which searches
    ' the FindMember column.
    Return MyBase.GetIdByCode(Of Integer)(value)

  End Function

  Public Overrides Function GetFieldNames() As String()

    ' Shares the single column list with InitDataRow, so both always use the same names in the
    ' same order.
    Return FieldNames.ToArray

  End Function


  Public Overloads Overrides Function OpenRecord(value As Object) As IMethodResult

    ' Any value that CType cannot turn into an Integer throws here. A zero Id is refused with a
    ' Fail result before the database is queried.
    If CType(value, Integer) = 0 Then
      Return New MethodResult(MethodResultStatus.Fail, "Unable to open record where Id has not been specified.")
    End If

    Dim args As New FilterArguments
    With args
      .ClearFilterParameters()
      .ID("=") = value
      ' The filter holds only the Id condition, so the base open works on the matching row.
      Return OpenRecordByFilterArguments(args)
    End With

  End Function

  Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult

    Return MyBase.OpenRecordByFilterArguments(filterArgs)
  End Function


  ''' <summary>
  ''' Equality filter on the trimmed-name column. Because the property setter trims, a caller
  ''' passing untrimmed text may not match the stored name.
  ''' </summary>
  Public Function OpenRecordBySubscriberQueryExampleName(subscriberQueryExampleName As String) As IMethodResult

    Dim args As New FilterArguments
    With args
      .ClearFilterParameters()
      .SubscriberQueryExampleName("=") = subscriberQueryExampleName
      Return OpenRecordByFilterArguments(args)
    End With

  End Function

  ''' <summary>
  ''' Equality-only check, useful before creating a record. ValidateRecordUsingDatabase performs the
  ''' same test but leaves out the record's own Id.
  ''' </summary>
  Public Function RecordExistsForSubscriberQueryExampleName(subscriberQueryExampleName As String) As Boolean

    Dim args As New FilterArguments
    With args
      .ClearFilterParameters()
      .SubscriberQueryExampleName("=") = subscriberQueryExampleName
      Return RecordExists(args)
    End With

  End Function
  '---


  Public Overrides Function SaveRecord() As IMethodResult
    Return MyBase.SaveRecord()
  End Function
  Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

    ' The action is fixed before saving, because a successful insert clears mbIsNew further down
    ' and the broadcast and audit must still report SaveNew.
    Dim saveResult As IMethodResult = New MethodResult, action As IObjectEvents.zalbeRexAction
    If mbIsNew = True Then
      action = IObjectEvents.zalbeRexAction.SaveNew
    Else
      action = IObjectEvents.zalbeRexAction.SaveEdit
    End If

    ' Web API and data service clients skip local validation and SQL entirely and let the provider
    ' save. Every other client goes through the direct database path below.
    Select Case mSysArgs.ClientType
      Case ClientTypeIndex.WebAPI, ClientTypeIndex.DataService

        Dim retval As New MethodResult
        If mSysArgs.DalvaVanProvider.SaveRecordData(Me, retval.ErrorMessage) = True Then
          If broadCastEvents = True Then
            ' Broadcast happens only after the provider reports success, and it uses the current
            ' ID, which the provider may have set during the save.
            Broadcast(action, ID)
          End If
          retval.Result = MethodResultStatus.Successful
        Else
          retval.Result = MethodResultStatus.DataProviderFail
        End If
        Return retval

      ' Local path in order: validate fields, validate against the database, skip unchanged rows,
      ' execute, copy back the Id and timestamp, audit, accept, broadcast.
      Case Else

        'Check for existing data update required or update fail (ie optimistic concurrency violation).
        ReOpenRequired = False

        'Perform any data value validation
        Dim errors = ValidateRecord()

        'Enforce Unique Key Constraint by looking up the database
        ValidateRecordUsingDatabase(errors)

        'Return for validation errors
        If errors.Count > 0 Then
          ' Validation errors are returned before any command is built, so an invalid record never
          ' reaches the database.
          Return New MethodResult(errors)
        End If

        'Check for changes
        If HasChanges = False Then Return New MethodResult(MethodResultStatus.Successful)

        'Save the record
        Try

          'Create the SaveRecordDbCommand object
          Dim cmd = SaveRecordDbCommandCreate(mDb, mbIsNew)

          'Execute
          If ExecuteNonQuery(mSysArgs, mDbTransaction, cmd) = 0 Then
            ' Zero affected rows is treated as a concurrency violation, since the update's WHERE
            ' also requires the old timestamp. For example, two users load timestamp A, the first
            ' save changes it to B, and the second update then matches no row. ReOpenRequired
            ' tells the caller to reload before trying again.
            ReOpenRequired = True
            Return New MethodResult(MethodResultStatus.ConcurrencyViolation)
          End If

          'Update the Id if new
          If mbIsNew Then mDataRow("SubscriberQueryExampleId") = CInt(mDb.GetParameterValue(cmd, "ReturnId"))

          'Update the timestamp
          If "ConcurTimeStamp".Length > 0 Then
            ' The check on the literal column name is always true, so the database's new timestamp
            ' is always stored. Without it the next update would send a stale token and fail.
            mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(cmd, "ConcurTimeStamp")
          End If

          'Audit the record change(s)
          SaveRecordAudit(action)

          ' Marks the row Unchanged only after the Id and timestamp have been written, so those
          ' copied-back values do not look like pending user edits.
          mDataRow.AcceptChanges()
          If broadCastEvents = True Then
            Broadcast(action, ID)
          End If

          ' OldId now points at the saved row. Later updates use it in their WHERE clause, and
          ' IsTimeStampCurrent uses it to find the row.
          OldId = ID
          mbIsNew = False
          saveResult.Result = MethodResultStatus.Successful

        Catch ex As Exception

          ' On an exception the lines that reset mbIsNew and OldId are skipped, so the object
          ' keeps its previous insert or update mode.
          saveResult = New MethodResult("Error Saving Subscriber Query Example", ex)

        End Try

        Return saveResult

    End Select

  End Function


  Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
    ' Checked-list saving is not offered for this type and always throws.
    Throw New SystemException($"SaveCheckedListData not supported for {GetTypeName()}")


  End Function

  Public Overrides ReadOnly Property HasChanges As Boolean
    Get

      Return MyBase.HasChanges
    End Get
  End Property


  ''' <summary>
  ''' Chooses between insert and update by mbIsNew, then adds the shared parameter set. bIsInsert
  ''' controls only the direction of the timestamp parameter.
  ''' </summary>
  Protected Overloads Overrides Function SaveRecordDbCommandCreate(ByRef MyDb As Database, ByVal bIsInsert As Boolean) As DbCommand

    Dim MyDbCommand As DbCommand = Nothing
    Dim sbSQL As New StringBuilder

    If mbIsNew Then
      MyDbCommand = CreateInsertDbCommand(MyDb)
    Else
      MyDbCommand = CreateUpdateDbCommand(MyDb)
    End If

    'Add the parameters
    SaveRecordDbCommandCreateAddParameters(MyDb, MyDbCommand, bIsInsert)
    Return MyDbCommand

  End Function


  ''' <summary>
  ''' The insert writes only the name, query and deletion date. The identity, creation time and
  ''' timestamp come from the database. The trailing SELECT reads the new Id through SCOPE_IDENTITY,
  ''' which is limited to this batch's scope, and fetches the generated timestamp into the output
  ''' parameters.
  ''' </summary>
  Protected Overrides Function CreateInsertDbCommand(MyDb As Database) As DbCommand

    Dim sbSQL As New StringBuilder

    sbSQL.Append("INSERT INTO [Core].[SubscriberQueryExample](")
    sbSQL.Append(DISPLAY_FIELDNAME)
    sbSQL.Append(", SubscriberQuery")
    sbSQL.Append(", DeletedDate")
    sbSQL.Append(") VALUES(")
    sbSQL.Append(" @SubscriberQueryExampleName")
    sbSQL.Append(", @SubscriberQuery")
    sbSQL.Append(", @DeletedDate")
    sbSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[SubscriberQueryExample] WHERE SubscriberQueryExampleId= SCOPE_IDENTITY()")
    ' The command text is fixed and every value goes in as a parameter added by
    ' SaveRecordDbCommandCreateAddParameters.
    Dim MyDbCommand As DbCommand = MyDb.GetSqlStringCommand(sbSQL.ToString)
    sbSQL = Nothing
    Return MyDbCommand

  End Function

  ''' <summary>
  ''' The SET list comes from the base SaveRecordUpdateSQLGet. The trailing SELECT returns the
  ''' unchanged Id and the newly generated timestamp through the same output parameters that the
  ''' insert uses.
  ''' </summary>
  Protected Overrides Function CreateUpdateDbCommand(MyDb As Database) As DbCommand

    Dim sbSQL As New StringBuilder

    sbSQL.Append("UPDATE [Core].[SubscriberQueryExample] SET ")
    sbSQL.Append(SaveRecordUpdateSQLGet())

    'Note: We now -also- use ConcurTimeStamp in the WhereClause to ensure that the record has not been updated since our last ReOpen
    sbSQL.Append(" WHERE SubscriberQueryExampleId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")

    'ConcurTimeStamp available?
    sbSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[SubscriberQueryExample] WHERE SubscriberQueryExampleId=@WhereId")
    Dim MyDbCommand As DbCommand = MyDb.GetSqlStringCommand(sbSQL.ToString)
    ' WhereId comes from OldId rather than ID, so the update always targets the row that was
    ' loaded, even if ID has been reassigned since.
    MyDb.AddInParameter(MyDbCommand, "WhereId", DbType.Int32, OldId)
    sbSQL = Nothing
    Return MyDbCommand

  End Function

  ''' <summary>
  ''' Adds the parameters that both the insert and the update text reference. Parameter names must
  ''' match the @ names in that SQL.
  ''' </summary>
  Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef MyDb As Database, ByVal MyDbCommand As DbCommand, ByVal bIsInsert As Boolean)

    MyDb.AddInParameter(MyDbCommand, DISPLAY_FIELDNAME, DbType.String, SubscriberQueryExampleName)
    MyDb.AddInParameter(MyDbCommand, "SubscriberQuery", DbType.String, SubscriberQuery)
    MyDb.AddInParameter(MyDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
    ' DirectCast requires the Database object to produce SqlClient commands, and any other
    ' provider's command throws InvalidCastException here.
    Dim tps As System.Data.SqlClient.SqlParameter = DirectCast(MyDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
    If bIsInsert = True Then
      ' An insert has no prior timestamp to send, so the parameter only receives the new value.
      tps.Direction = ParameterDirection.Output
    Else
      tps.Direction = ParameterDirection.InputOutput
      ' An update sends the loaded timestamp to satisfy the WHERE condition and receives the
      ' regenerated one in the same parameter.
      tps.Value = ConcurTimeStamp
    End If

    ' Filled by both trailing SELECT statements. SaveRecord reads it only for inserts.
    MyDb.AddOutParameter(MyDbCommand, "ReturnId", DbType.Int32, 4)

  End Sub

  '** End template 
  '**
  'Data Validation Code
  Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
    ' Reports every failing field together instead of stopping at the first, each result keyed by
    ' its column name.
    Dim errors As New List(Of IValidateRecordResult)

    ' The setters trim input, so a name of only spaces is stored as "" and fails here.
    If String.IsNullOrEmpty(SubscriberQueryExampleName) Then
      errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Name must be specified."))
    End If
    If String.IsNullOrEmpty(SubscriberQuery) Then
      errors.Add(New ValidateRecordResult("SubscriberQuery", "Subscriber Query must be specified."))
    End If

    Return errors
  End Function

  Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))

    ' Counts other rows with the same name. Excluding the record's own ID lets an edit keep its
    ' name. A new record has ID 0, so the count covers every matching row.
    Dim args As New FilterArguments
    With args
      .ClearFilterParameters()
      .SubscriberQueryExampleName("=") = SubscriberQueryExampleName
      .ID("<>") = ID
    End With

    If RecordCount(args) > 0 Then

      ' The message refers to deleted records because a soft-deleted row that still holds the name
      ' also blocks the save; reactivating it is the suggested remedy.
      errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, $"A record with this {"Name"} already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
    End If

    'ConcurTimeStamp
    If Not IsTimeStampCurrent() Then
      ' A stale timestamp is reported as a validation error, which stops the save before the
      ' update can hit zero rows.
      errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
    End If


  End Sub

  'Concur TimeStamp
  Public Overrides Function IsTimeStampCurrent() As Boolean
    ' The literal is non-empty, so this early return is never taken and the database comparison
    ' always runs.
    If "ConcurTimeStamp".Length = 0 Then Return True

    Dim args As New FilterArguments
    With args
      .ClearFilterParameters()
      ' Matches the row by OldId together with the loaded timestamp. For a new record OldId is 0,
      ' and the base IsTimeStampCurrent decides the result for that case.
      .ID("=") = OldId
      .ConcurTimeStamp("=") = ConcurTimeStamp
      Return IsTimeStampCurrent(args)
    End With

  End Function

  Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

    Dim action As IObjectEvents.zalbeRexAction = IObjectEvents.zalbeRexAction.Delete
    ' A zero Id is refused before any provider or database work begins.
    If value.Equals(0) Then
      Return New MethodResult(MethodResultStatus.Fail, "Unable to delete " & ClassNameAsWords & " & record where SubscriberQueryExampleId has not been specified.")
    End If

    Select Case mSysArgs.ClientType
      Case ClientTypeIndex.WebAPI, ClientTypeIndex.DataService

        Dim retval As New MethodResult
        ' Provider path for web API and data service clients. The provider receives ignoreWarnings
        ' and EnforceDelete and decides everything itself, and events are broadcast only on
        ' success.
        If mSysArgs.DalvaVanProvider.DeleteRecord(Me,
                                                 value,
                                                 ignoreWarnings,
                                                 EnforceDelete,
                                                 retval.ErrorMessage) = True Then
          If broadCastEvents = True Then
            Broadcast(action, value)
          End If
          retval.Result = MethodResultStatus.Successful
        Else
          retval.Result = MethodResultStatus.DataProviderFail
        End If
        Return retval

      ' Local path in order: open, skip records already deleted, check permission, delete
      ' children, delete the row, flag, audit, broadcast.
      Case Else

        'Code for Core application
        Try

          'Open the record
          Dim deleteResult As IMethodResult = OpenRecord(value)

          'Is the record previously deleted

          If deleteResult.Result = MethodResultStatus.Successful AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then Return New MethodResult(MethodResultStatus.Successful)
          ' The line above returns success without deleting when the record opened and its
          ' DeletedDate is before the server date, unless EnforceDelete is set. A failed open is
          ' passed back as is.
          If deleteResult.Result <> MethodResultStatus.Successful Then Return deleteResult

          'Check if the deletion of this record is OK
          deleteResult = DeleteRecordOK(value, True)
          ' DeleteRecordOK is called with ignoreWarnings True, so only hard errors stop the delete
          ' here.
          If deleteResult.Result <> MethodResultStatus.Successful Then Return deleteResult

          'Attempt to delete the children
          deleteResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
          ' Children are removed before the parent row so that foreign keys do not block the
          ' parent delete.
          If deleteResult.Result <> MethodResultStatus.Successful Then Return deleteResult

          ' The filter holds only the Id condition and is handed to CreateDeleteDbCommand, which
          ' builds the delete statement.
          Dim args As New FilterArguments
          With args
            .ClearFilterParameters()
            .ID("=") = CType(value, Integer)

            'Create the SaveRecordDbCommand object
            Using cmd = CreateDeleteDbCommand(args)

              'Execute
              ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)

            End Using

          End With

          'Mark the record as deleted
          'Note: If using a transaction (as flagged by the Web Service method) then do not call MyBase.RecordIsDeleted = True 
          'Note: as this will automatically update the database on commit of the transaction
          RecordIsDeleted = True

          'Audit the record change(s)
          DeleteRecordAudit()
          'broadcast the event
          If broadCastEvents = True Then
            ' Broadcasts with the value passed in, which is the Id that was deleted.
            Broadcast(action, value)
          End If

          ' Reached only when every step above succeeded.
          Return New MethodResult(MethodResultStatus.Successful)

        Catch ex As Exception
          ' Only a SqlException with this Number goes through the foreign-key message
          ' builder. Any other exception gets the generic message.
          If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
            ' The foreign-key helper turns the raw SQL message into a readable one naming the
            ' blocking constraint.
            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
          Else
            Return New MethodResult($"Error Deleting 'Subscriber Query Example' Record: {ex.Message}", ex)
          End If

        End Try

    End Select

  End Function

  ''' <summary>
  ''' The local branch checks the error message first, then whether warnings are ignored, then the
  ''' warning message; only when all are empty does the result turn into Successful.
  ''' </summary>
  Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

    ' Starts as Fail so that a provider returning False leaves a failed result.
    Dim okResult As New MethodResult(MethodResultStatus.Fail)
    Select Case mSysArgs.ClientType
      Case ClientTypeIndex.WebAPI, ClientTypeIndex.DataService

        If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me,
                                                   value,
                                                   okResult.ErrorMessage,
                                                   okResult.WarningMessage,
                                                   ignoreWarnings) = True Then
          ' The provider fills in both the error and warning messages, while only its Boolean
          ' return sets the status.
          okResult.Result = MethodResultStatus.Successful
        Else
          okResult.Result = MethodResultStatus.Fail
        End If

        Return okResult

      Case Else


        Dim rowName As String = ClassNameAsWords
        If Len(okResult.ErrorMessage) > 0 Then
          Return okResult
        ElseIf ignoreWarnings = True Then
          Return New MethodResult(MethodResultStatus.Successful)
        ElseIf Len(okResult.WarningMessage) > 0 Then
          Return okResult
        Else
          okResult.Result = MethodResultStatus.Successful
          Return okResult
        End If

    End Select

  End Function

  Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult

    ' A fresh instance without the current transaction is handed to the base batch delete, which
    ' works through the given ids.
    Return DeleteRecordsByIds(New SubscriberQueryExample(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

  End Function

  Public Overrides Function DeleteAllRecords() As IMethodResult

    Dim args As New FilterArguments
    ' Passes a new FilterArguments, which keeps the default DeletedDate parameter its constructor
    ' adds, with events off and warnings honoured.
    Return DeleteRecordsByFilterArguments(args, False, False)

  End Function

  ''' <summary>
  ''' This type has no child tables, so the method always returns Successful and nothing in the Try
  ''' can throw.
  ''' </summary>
  Protected Overrides Function DeleteChildren(ByVal value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

    Try


      Return New MethodResult(MethodResultStatus.Successful)
    Catch ex As Exception
      Return New MethodResult("Error deleting child records for Subscriber Query Example", ex)
    End Try

  End Function
  ''' <summary>
  ''' When EnforceDelete is set, the parameters the constructor added are cleared; otherwise the
  ''' default DeletedDate parameter stays in place.
  ''' </summary>
  Private Function GetDeleteFilterArguments() As FilterArguments
    Dim args = New FilterArguments
    If EnforceDelete = True Then
      args.ClearFilterParameters()
    End If
    Return args
  End Function
  Public Overrides Sub ReActivateRecord(value As Object)
    If "DeletedDate".Length = 0 Then Exit Sub

    ' A separate instance does the reopen and save, so this object's own row and state are left
    ' untouched.
    Dim args = New SubscriberQueryExample(mSysArgs, mDbTransaction)
    Dim dtOriginal As IMethodResult = args.OpenRecord(value)
    ' A failed open is raised as an ApplicationException carrying the result's error message.
    If dtOriginal.Result <> MethodResultStatus.Successful Then Throw New ApplicationException(dtOriginal.ErrorMessage)

    'Used when reactivating the children
    Dim originalDeletedDate As Date = args.DeletedDate.AddMinutes(-1)
    ' Setting EmptyDateValue through the property also clears RecordIsDeleted before the save.
    args.DeletedDate = DalvaVanConstants.EmptyDateValue
    dtOriginal = args.SaveRecord

    If dtOriginal.Result <> MethodResultStatus.Successful Then Throw New ApplicationException(dtOriginal.ErrorMessage)

    'Reactivate Child Record(s)
    ReActivateChildRecords(value, originalDeletedDate)

  End Sub

  ''' <summary>
  ''' Empty because no child tables hang off this record.
  ''' </summary>
  Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)

    'SubscriberQueryExample children
    '** No children...
  End Sub

  ''' <summary>
  ''' Uses a new FilterArguments, so the constructor's default DeletedDate parameter shapes the
  ''' query.
  ''' </summary>
  Public Function SubscriberQueryExamples() As IQueryable(Of SubscriberQueryExample)
    Return SubscriberQueryExamples(New FilterArguments)
  End Function
  ''' <summary>
  ''' Loads every matching row into its own object on the same transaction. The IQueryable wraps an
  ''' in-memory array, so any further LINQ runs in memory once all rows are loaded.
  ''' </summary>
  Private Function SubscriberQueryExamples(filterArgs As IFilterArguments) As IQueryable(Of SubscriberQueryExample)
    Dim lst As New List(Of SubscriberQueryExample)

    Try
      Dim dt As DataTable
      Using cmd = CreateCommand(mDb, mDbTransaction, filterArgs, "SELECT  SubscriberQueryExampleId, SubscriberQueryExampleName, SubscriberQuery, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [Core].[SubscriberQueryExample]", "")
        dt = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
      End Using

      Dim rec As SubscriberQueryExample
      For Each r As DataRow In dt.Rows
        rec = New SubscriberQueryExample(mSysArgs, mDbTransaction)
        ' Each row fills a separate instance through OpenRecordByDataRow, so the returned objects
        ' share no state with one another.
        rec.OpenRecordByDataRow(r)
        lst.Add(rec)
      Next
      Return lst.ToArray().AsQueryable()

    Catch ex As Exception
      Throw ex
    End Try
  End Function

  Public Overrides Function ListAsDataTable() As DataTable
    Return ListAsDataTable(New FilterArguments)
  End Function

  Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable

    Select Case mSysArgs.ClientType
      Case ClientTypeIndex.WebAPI, ClientTypeIndex.DataService

        ' The provider returns the table for web API and data service clients. The local branch
        ' below builds the SQL itself.
        Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

      Case Else

        Dim sqlSelect As String
        Dim sqlOrderBy As String
        Dim sqlGroupBy As String

        ' Only the default empty argument is supported. Any other value throws before a command is
        ' built.
        Select Case filterArgs.OptionalStringArgument
          Case ""
            sqlSelect = LIST_SQL
            sqlOrderBy = LIST_SQL_ORDER_BY
            sqlGroupBy = ""

          Case Else

            Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

        End Select

        ' WHERE text comes from the filter's parameters and goes between LIST_SQL and its ORDER
        ' BY.
        Dim where As String = CreateWhereFromArrayList(filterArgs)
        Using cmd = CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, where, sqlOrderBy, sqlGroupBy)

          Return ExecuteDataTable(mSysArgs, mDbTransaction, cmd)

        End Using
    End Select

  End Function



  Public Overrides Function FetchListForComboControl() As DataTable

    ' A new FilterArguments keeps the default DeletedDate parameter the constructor adds.
    Return FetchListForComboControl(New FilterArguments)

  End Function

  Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable

    Dim sqlSelect As String = ""
    Dim sqlOrderBy As String
    Dim sqlGroupBy As String

    ' The combo list has two columns, aliased ID and Name. Only the empty argument is supported,
    ' and any other value throws.
    Select Case filterArgs.OptionalStringArgument
      Case ""
        sqlGroupBy = ""
        sqlOrderBy = ""
        sqlSelect = "SELECT  [Core].[SubscriberQueryExample].SubscriberQueryExampleId As [ID], [Core].[SubscriberQueryExample].SubscriberQueryExampleName AS [Name] FROM [Core].[SubscriberQueryExample]"
        sqlOrderBy = " ORDER BY .[Core].[SubscriberQueryExample].SubscriberQueryExampleName ASC"

      Case Else

        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

    End Select

    ' The base overload receives the SELECT, WHERE, ORDER BY and GROUP BY pieces separately.
    Dim where As String = CreateWhereFromArrayList(filterArgs)
    Return FetchListForComboControl(filterArgs, sqlSelect, where, sqlOrderBy, sqlGroupBy)

  End Function


  ''' <summary>
  ''' Uniqueness in an in-memory table is judged by the name column alone, after GetMappedFieldNames
  ''' applies any field mapping.
  ''' </summary>
  Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean

    Dim keyFieldNames As String() = New String() {DISPLAY_FIELDNAME}

    'Apply field mapping to field names (if required) - Refer UniquifierFieldMapping
    keyFieldNames = GetMappedFieldNames(keyFieldNames)

    'Check uniqueness
    Return IsRecordUniqueInDataTable(datTable, row, keyFieldNames)

  End Function
  Public Overloads Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object

    Dim orderBySQL As String = ""
    ' Passes an empty ORDER BY, leaving row order to the base FetchList.
    Return FetchList(filterArgs, orderBySQL)

  End Function
  Public Overloads Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySQL As String) As Object

    ' A Nothing filter is replaced by a new FilterArguments, which adds the default DeletedDate
    ' parameter.
    If filterArgs Is Nothing Then filterArgs = New FilterArguments
    Dim sqlSelect As String
    Dim sqlGroupBy As String

    Select Case filterArgs.OptionalStringArgument
      Case ""
        ' Returns Id, name, deletion date and timestamp under display aliases; the query text is
        ' not part of this list.
        sqlSelect = "SELECT [Core].[SubscriberQueryExample].SubscriberQueryExampleId AS [ID], [Core].[SubscriberQueryExample].SubscriberQueryExampleName AS [Name], [Core].[SubscriberQueryExample].DeletedDate AS [Deleted Date], [Core].[SubscriberQueryExample].ConcurTimeStamp AS [Concur Time Stamp] FROM [Core].[SubscriberQueryExample] "
        sqlGroupBy = ""

      Case Else

        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

    End Select

    Dim where As String = CreateWhereFromArrayList(filterArgs)
    Return FetchList(filterArgs, sqlSelect, where, orderBySQL, sqlGroupBy)

  End Function

  Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet

    Select Case mSysArgs.ClientType
      Case ClientTypeIndex.WebAPI, ClientTypeIndex.DataService

        ' Only the provider can fulfil data-set requests. The local branch below throws for every
        ' fetchName.
        Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

      Case Else

        Select Case fetchName
          Case Else
            Throw New SystemException($"FetchName = {fetchName} is not supported for {Me.GetType.Name}")
        End Select

    End Select

  End Function

  Public Overloads Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean

    Select Case mSysArgs.ClientType
      Case ClientTypeIndex.WebAPI, ClientTypeIndex.DataService

        ' The provider handles generic operations for web API and data service clients. Locally no
        ' method name is recognised, so errmsg is set and False returned.
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

      Case Else

        Select Case methodName
          Case Else
            errmsg = $"MethodName = {methodName} is not supported for {Me.GetType.Name}"
            Return False
        End Select

    End Select

  End Function

  Public Overloads Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errmsg As String) As Boolean

    Select Case mSysArgs.ClientType
      Case ClientTypeIndex.WebAPI, ClientTypeIndex.DataService

        ' Same routing as the string overload, but with a DataSet payload. Locally every name
        ' fails with a message.
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errmsg)

      Case Else

        Select Case fetchName
          Case Else
            errmsg = $"FetchName = {fetchName} is not supported for {Me.GetType.Name}"
            Return False
        End Select

    End Select

  End Function

  Public Function ListAsSubscriberQueryExamples() As List(Of SubscriberQueryExample)
    ' Passes Nothing rather than a new FilterArguments, so no default DeletedDate parameter is
    ' applied, unlike SubscriberQueryExamples().
    Return ListAsSubscriberQueryExamples(Nothing)
  End Function
  ''' <summary>
  ''' Same loading loop as SubscriberQueryExamples, but it returns the list itself instead of a
  ''' queryable.
  ''' </summary>
  Private Function ListAsSubscriberQueryExamples(filterArgs As IFilterArguments) As List(Of SubscriberQueryExample)
    Dim lst As New List(Of SubscriberQueryExample)

    Try
      Dim dt As DataTable
      Using cmd = CreateCommand(mDb, mDbTransaction, filterArgs, "SELECT  SubscriberQueryExampleId, SubscriberQueryExampleName, SubscriberQuery, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [Core].[SubscriberQueryExample]", "")
        dt = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
      End Using

      Dim rec As SubscriberQueryExample
      For Each r As DataRow In dt.Rows
        rec = New SubscriberQueryExample(mSysArgs, mDbTransaction)
        rec.OpenRecordByDataRow(r)
        lst.Add(rec)
      Next
      Return lst

    Catch ex As Exception
      Throw ex
    End Try
  End Function

  ''' <summary>
  ''' Adds a "&gt;=" DeletedDate condition on top of the constructor's default one. The four methods
  ''' below build the same filter for other result shapes.
  ''' </summary>
  Public Function SubscriberQueryExamplesByDeletedDate(Value As Date) As IQueryable(Of SubscriberQueryExample)
    Dim args As New FilterArguments
    args.DeletedDate(">=") = Value
    Return SubscriberQueryExamples(args)
  End Function

  Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
    Dim args As New FilterArguments
    args.DeletedDate(">=") = value
    Return ListAsDataTable(args)
  End Function

  Public Function ListAsSubscriberQueryExamplesByDeletedDate(value As Date) As List(Of SubscriberQueryExample)
    Dim args As New FilterArguments
    args.DeletedDate(">=") = value
    Return ListAsSubscriberQueryExamples(args)
  End Function

  Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
    Dim args As New FilterArguments
    args.DeletedDate(">=") = value
    Return FetchListForComboControl(args)
  End Function

  Public Function RecordCountByDeletedDate(value As Date) As Integer
    Dim args As New FilterArguments
    args.DeletedDate(">=") = value
    Return RecordCount(args)
  End Function

  ''' <summary>
  ''' Runs no NewCommon, so mSysArgs, the database and the class settings stay unset until something
  ''' initialises them.
  ''' </summary>
  Public Sub New()
  End Sub

  Public Sub New(sysArgs As ISystemArguments)
    ' Same as the two-argument constructor, without a transaction.
    NewCommon(sysArgs, Nothing)
  End Sub

  Public Sub New(transaction As DbTransaction)
    ' Only the base constructor runs, so NewCommon and its settings are skipped.
    MyBase.New(transaction)
  End Sub

  Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
    NewCommon(sysArgs, transaction)
  End Sub

  ''' <summary>
  ''' After the base setup, it sets the message text and turns on soft deletion through DeletedDate.
  ''' </summary>
  Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
    MyBase.NewCommon(sysArgs, transaction)
    ClassNameAsWords = ClassNameToText
    UsesDeletedDate = True
  End Sub

  Public Overrides Function GetOpenRecordSelect() As String
    ' The column order matches FieldNames and mDataTableInit.
    Return "SELECT  SubscriberQueryExampleId, SubscriberQueryExampleName, SubscriberQuery, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [Core].[SubscriberQueryExample]"
  End Function

  Public Overrides Property RecordData As Dictionary(Of Object, Object)
    Get
      ' Copies the row into a dictionary through the base helper.
      Return DataRowToRecordData(mDataRow)
    End Get
    Set(value As Dictionary(Of Object, Object))
      ' NewData runs first when no row exists yet, so the incoming values always have a row to
      ' land in.
      If mDataRow Is Nothing Then NewData()
      RecordDataToDataRow(value, mDataRow)
      OldId = ID
      ' Derives state from the copied values. An Id of 7 sets OldId 7 and update mode, while an Id
      ' of 0 makes the next save an insert.
      mbIsNew = (CInt(mDataRow("SubscriberQueryExampleId")) = 0)
      RecordIsDeleted = (DeletedDate <> DalvaVanConstants.EmptyDateValue)
    End Set
  End Property

  ''' <summary>
  ''' Defaults make a new row valid before any property is set: Id 0, empty strings and
  ''' EmptyDateValue, which marks the record as not deleted. CreatedDateTime has no default and
  ''' stays DBNull until AddNew sets it.
  ''' </summary>
  Protected Overrides Sub mDataTableInit()

    mDataTable = New DataTable
    Dim col As DataColumn
    With mDataTable
      col = New DataColumn("SubscriberQueryExampleId", GetType(Integer))
      col.DefaultValue = 0
      .Columns.Add(col)

      col = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
      col.DefaultValue = ""
      .Columns.Add(col)

      col = New DataColumn("SubscriberQuery", GetType(String))
      col.DefaultValue = ""
      .Columns.Add(col)

      col = New DataColumn("DeletedDate", GetType(Date))
      col.DefaultValue = DalvaVanConstants.EmptyDateValue
      .Columns.Add(col)

      col = New DataColumn("CreatedDateTime", GetType(Date))
      .Columns.Add(col)

      col = New DataColumn("ConcurTimeStamp", GetType(Byte()))
      col.DefaultValue = Nothing
      .Columns.Add(col)
    End With

  End Sub

  ''' <summary>
  ''' Typed filter builder whose properties each record a column condition with an operator such as
  ''' "=", "&lt;&gt;" or "&gt;=". Because VB is case-insensitive, the .ID calls elsewhere in this
  ''' class resolve to Id here.
  ''' </summary>
  Public Class FilterArguments
    Inherits BaseFilterArguments

    Public Property Id(Optional arithOperator As String = "=") As Integer
      Get
        ' Reads back the stored filter value, or 0 when none is set.
        Return GetFilterValue(Of Integer)(TABLE_NAME, "SubscriberQueryExampleId", 0)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, "SubscriberQueryExampleId", DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property SubscriberQueryExampleName(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property SubscriberQuery(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "SubscriberQuery", "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, "SubscriberQuery", DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property DeletedDate(Optional arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
      End Get
      Set(value As Date)
        SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Range helpers set both bounds on the date column through the base SetDateRange.
    ''' </summary>
    Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
      SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
    End Sub

    Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Nothing)
      End Get
      Set(value As Date)
        SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
      End Set
    End Property

    Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
      SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
    End Sub

    Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
      Get
        Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
      End Get
      Set(value As Byte())
        ' Binary filter used by IsTimeStampCurrent to match the loaded ConcurTimeStamp exactly.
        SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
      End Set
    End Property

    Public Sub New()
      ' Every new filter starts with the base default DeletedDate parameter. Callers that want
      ' only their own conditions call ClearFilterParameters first.
      AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
    End Sub

  End Class

  Public Class FieldNames

    Public Shared Function ToArray() As String()
      ' The order matches the columns in mDataTableInit and GetOpenRecordSelect; InitDataRow and
      ' GetFieldNames both depend on this list.
      Return New String() {"SubscriberQueryExampleId", "SubscriberQueryExampleName", "SubscriberQuery", "DeletedDate", "CreatedDateTime", "ConcurTimeStamp"}
    End Function

  End Class

End Class
