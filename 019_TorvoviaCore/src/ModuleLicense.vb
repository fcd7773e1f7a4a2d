' Loads, validates, saves and deletes module license records, holding the current record in one
' DataRow whose columns and defaults come from mDataTableInit. On the direct path a save validates
' locally and then against the database, and runs a parameterised INSERT or UPDATE. Output
' parameters on that command return the new id and the fresh ConcurTimeStamp. An UPDATE matches on
' both OldId and the timestamp, so a row changed or removed elsewhere affects zero rows. mbIsNew,
' OldId and RecordIsDeleted are state that AddNew, Clone, RecordData, SaveRecord and DeleteRecord
' each set.
Imports System.ComponentModel
Imports System.Diagnostics.CodeAnalysis
Imports System.Linq
Imports System.Runtime.Serialization
Imports System.Xml.Serialization
Imports Torvovia.Interfaces
Imports System.ComponentModel.DataAnnotations

''' <summary>
''' Business object over one row of [Core].[ModuleLicense]. Field values live in mDataRow, whose
''' columns are defined in mDataTableInit. For the rSystemDH and rSystem client types, work is
''' handed to mSysArgs.DalvaVanProvider; every other client type runs SQL directly.
''' </summary>
<DataContract()>
Public Class ModuleLicense
  Inherits BaseBusinessClass
#Region "Class Constants"
  ''' <summary>
  ''' NewCommon copies this into ClassNameAsWords, which DeleteRecord uses in its missing-id
  ''' message.
  ''' </summary>
  Public Const ClassNameToText As String = "Module License"
  ''' <summary>
  ''' Used only by the direct path of ListAsDataTable; the aliases become the DataTable column
  ''' captions, and the ORDER BY is appended separately from LIST_SQL_ORDER_BY.
  ''' </summary>
  Private Const LIST_SQL As String = "SELECT LicenseId, ModuleKey AS [Module Key], ModuleName AS [Module Name], ValidationKey AS [Validation Key], LicenseInfo AS [License Info] FROM [Core].[ModuleLicense]"
  Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ModuleName"
#End Region

#Region "Constants"

  ''' <summary>
  ''' Unqualified name returned by TableName; every SQL string in this class uses the
  ''' schema-qualified [Core].[ModuleLicense] instead.
  ''' </summary>
  Const TABLE_NAME As String = "ModuleLicense"
  ''' <summary>
  ''' Serves at once as column name, property name, SQL parameter name, FindMember and
  ''' DisplayMember, so all of those move together if it changes.
  ''' </summary>
  Const DISPLAY_FIELDNAME As String = "ModuleName"

#End Region

#Region "Methods"

  ''' <summary>
  ''' Maps a reflected property name to its column name for filter expressions. The only rename is
  ''' ID to LicenseId; any other name throws NotSupportedException.
  ''' </summary>
  Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
    Select Case m.Name
      Case "ID"
        Return "LicenseId"
      Case "ModuleKey"
        Return "ModuleKey"
      Case DISPLAY_FIELDNAME
        Return DISPLAY_FIELDNAME
      Case "ValidationKey"
        Return "ValidationKey"
      Case "LicenseInfo"
        Return "LicenseInfo"
      Case "DeletedDate"
        Return "DeletedDate"
      Case "ConcurTimeStamp"
        Return "ConcurTimeStamp"
      Case "CreatedDateTime"
        Return "CreatedDateTime"
      Case Else
        Throw New NotSupportedException(String.Concat("Using the property '", m.Name, "' in filter expressions is not supported."))
    End Select
  End Function

  Public Overrides Function ToString() As String
    Return UniqueDescription
  End Function

#End Region

#Region "Validation & Identifying Methods"

  ''' <summary>
  ''' Joins the three identifying values with ", " but only after text already exists. For example,
  ''' ModuleKey "A", ModuleName "B" and ValidationKey 5 give "A, B, 5", while an empty ModuleKey
  ''' leaves the builder at length 0, so the result is "B, 5".
  ''' </summary>
  Public Overrides ReadOnly Property UniqueDescription As String
    Get
      With New System.Text.StringBuilder
        If .Length > 0 Then .Append(", ")
        .Append(ModuleKey)
        If .Length > 0 Then .Append(", ")
        .Append(ModuleName)
        If .Length > 0 Then .Append(", ")
        .Append(ValidationKey.ToString)
        Return .ToString
      End With
    End Get
  End Property

#End Region

#Region "Standard Properties"

  Public Overrides ReadOnly Property FindMember As String
    Get
      Return DISPLAY_FIELDNAME
    End Get
  End Property

  Public Overrides ReadOnly Property PrimaryKeyFieldName As String
    Get
      Return "LicenseId"
    End Get
  End Property

  Public Overrides ReadOnly Property ValueMember As String
    Get
      Return "LicenseId"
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
      Return MyBase.ObjectHasBeenUpdated
    End Get
  End Property

#End Region

#Region "Public Properties"

  ''' <summary>
  ''' A DBNull id reads as 0, the same value that RecordData and the DataTable default use to mark
  ''' an unsaved record; the setter stores both Nothing and DBNull as DBNull.
  ''' </summary>
  Public Overrides Property ID As Object
    Get
      If IsDBNull(mDataRow("LicenseId")) Then
        Return 0
      Else
        Return mDataRow("LicenseId")
      End If
    End Get
    Set(value As Object)
      If value Is Nothing OrElse IsDBNull(value) Then
        mDataRow("LicenseId") = DBNull.Value
      Else
        mDataRow("LicenseId") = value
      End If
    End Set
  End Property


  '''<Summary>
  ''' Module Key
  '''</Summary>
  <DisplayName("Module Key")>
  <StringLength(100)> ' Validate the size of the column
  <Required(ErrorMessage:="Module Key is required")>
  Public Property ModuleKey As String
    Get
      ' The setter trims the value, and VB Trim turns Nothing into an empty string, so a
      ' whitespace-only key is stored as "" and fails ValidateRecord's IsNullOrEmpty test.
      Return mDataRow("ModuleKey")
    End Get
    Set(value As String)
      mDataRow("ModuleKey") = Trim(value)
    End Set
  End Property

  '''<Summary>
  ''' Module Name
  '''</Summary>
  <DisplayName("Module Name")>
  <StringLength(100)> ' Validate the size of the column
  <Required(ErrorMessage:="Module Name is required")>
  Public Property ModuleName As String
    Get
      Return mDataRow(DISPLAY_FIELDNAME)
    End Get
    Set(value As String)
      mDataRow(DISPLAY_FIELDNAME) = Trim(value)
    End Set
  End Property

  '''<Summary>
  ''' Validation Key
  '''</Summary>
  <DisplayName("Validation Key")>
  <Required(ErrorMessage:="Validation Key is required")>
  Public Property ValidationKey As Integer
    Get
      ' The column defaults to 0, and ValidateRecord treats 0 as not specified, so 0 can never be
      ' saved on the direct path.
      Return mDataRow("ValidationKey")
    End Get
    Set(value As Integer)
      mDataRow("ValidationKey") = value
    End Set
  End Property

  '''<Summary>
  ''' License Info
  '''</Summary>
  <DisplayName("License Info")>
  <DataType(DataType.MultilineText)> 'Display multiline textbox like memo control
  <Required(ErrorMessage:="License Info is required")>
  Public Property LicenseInfo As String
    Get
      Return mDataRow("LicenseInfo")
    End Get
    Set(value As String)
      mDataRow("LicenseInfo") = Trim(value)
    End Set
  End Property

  '''<Summary>
  ''' Deleted Date
  '''</Summary>
  <DisplayName("Deleted Date")>
  <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public Property DeletedDate As Date
    Get
      Return mDataRow("DeletedDate")
    End Get
    Set(value As Date)
      ' Date Nothing is mapped to the empty-date constant, so assigning Nothing leaves
      ' RecordIsDeleted False; any other date marks the record deleted before the row is written.
      If value = Nothing Then value = Torvovia.Interfaces.Constants.EmptyDateValue
      RecordIsDeleted = value <> Torvovia.Interfaces.Constants.EmptyDateValue
      mDataRow("DeletedDate") = value
    End Set
  End Property

  '''<Summary>
  ''' Concur Time Stamp
  '''</Summary>
  <DisplayName("Concur Time Stamp"), UIHint("HiddenInput")> _
  Public Overrides Property ConcurTimeStamp As Byte()
    Get
      ' Returns Nothing while the column is DBNull, which is its default until a save or load
      ' fills it from the server.
      If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing
      Return mDataRow("ConcurTimeStamp")
    End Get
    Set(Value As Byte())
      mDataRow("ConcurTimeStamp") = Value
    End Set
  End Property

  '''<Summary>
  ''' Created Date/Time
  '''</Summary>
  '''<remarks>
  ''' NO 'UPDATE' or 'INSERT' anywhere for this column as it is managed by the backend server.
  '''</remarks>
  <DisplayName("Created Date Time")>
  <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public ReadOnly Property CreatedDateTime As Date
    Get
      ' The column has no default, so this returns Date Nothing until AddNew or a load fills it;
      ' no INSERT or UPDATE in this class sends it.
      If IsDBNull(mDataRow("CreatedDateTime")) Then Return Nothing
      Return mDataRow("CreatedDateTime")
    End Get
  End Property


#End Region

#Region "Public Functions & Subroutines"

  Public Overrides Sub AddNew()
    ' Resets the identity state before replacing the row, so the next SaveRecord picks the INSERT
    ' path.
    mbIsNew = True
    OldId = 0
    RecordIsDeleted = False
    mDataRow = CreateDataRow()
    ' The local clock value sits in the row only; the INSERT column list leaves CreatedDateTime
    ' out.
    mDataRow("CreatedDateTime") = Date.Now
    'Set date field to valid date
    mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue
  End Sub

  Public Overrides Sub Clone()
    ' Keeps every field value but clears the key and OldId, so the next SaveRecord inserts a copy.
    ' The kept ConcurTimeStamp is not sent, because on insert its parameter is output-only.
    mbIsNew = True
    OldId = 0
    mDataRow("LicenseId") = 0 ' Null/Zero as would be primary key
  End Sub

  Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
    Return MyBase.RecordExists(filterArgs)
  End Function

  Public Overrides Function RecordExists(ByVal Value As Object) As Boolean
    ' DBNull gives False without a query; any other value must convert with CInt, and the id
    ' filter is then checked by the base RecordExists.
    If IsDBNull(Value) Then Return False
    Dim args As New FilterArguments
    With args
      .ClearFilterParameters()
      .Id = CInt(Value)
      Return RecordExists(args)
    End With
  End Function

  Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
    Dim tmpDataRow As DataRow
    ' A blank row from another instance's table carries the defaults of mDataTableInit, and it is
    ' passed to the base overload with the field-name list.
    tmpDataRow = New ModuleLicense(mSysArgs, mDbTransaction).mDataTable.NewRow()
    MyBase.InitDataRow(dataRow, tmpDataRow, ModuleLicense.FieldNames.ToArray)
  End Sub

  Public Function GetIdByCode(ByVal value As String) As Integer
    Return MyBase.GetIdByCode(Of Integer)(value)
  End Function

  Public Overrides Function GetFieldNames() As String()
    Return ModuleLicense.FieldNames.ToArray()
  End Function

  Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
    ' An id that converts to 0 is rejected before any query, because 0 marks an unsaved record.
    If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.InvalidMethodArgument, "Unable to open record where Id has not been specified.")
    Dim args As New FilterArguments
    With args
      .ClearFilterParameters()
      .Id = CInt(value)
      Return OpenRecordByFilterArguments(args)
    End With
  End Function

  Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
    Return MyBase.OpenRecordByFilterArguments(filterArgs)
  End Function

  ''' <summary>
  ''' Opens by the same three-column combination that ValidateRecordUsingDatabase and
  ''' FetchListTestUnique treat as unique.
  ''' </summary>
  Public Function OpenRecordByModuleKeyModuleNameValidationKey(ByVal moduleKey As String, ByVal moduleName As String, ByVal validationKey As Integer) As IMethodResult
    Dim args As New FilterArguments
    With args
      .ClearFilterParameters()
      .ModuleKey = moduleKey
      .ModuleName = moduleName
      .ValidationKey = validationKey
      Return OpenRecordByFilterArguments(args)
    End With
  End Function

  ''' <summary>
  ''' Checks the same three-column key as the open above, without loading the record.
  ''' </summary>
  Public Function RecordExistsForModuleKeyModuleNameValidationKey(ByVal moduleKey As String, ByVal moduleName As String, ByVal validationKey As Integer) As Boolean
    Dim args As New FilterArguments
    With args
      .ClearFilterParameters()
      .ModuleKey = moduleKey
      .ModuleName = moduleName
      .ValidationKey = validationKey
      Return RecordExists(args)
    End With
  End Function

  Public Overrides Function SaveRecord() As IMethodResult
    Return MyBase.SaveRecord()
  End Function

  Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult

    ' Data object can be used 'as is' after changed value saved (because Updates and Inserts republish 'Concur' TimeStamp column).

    Dim errmsg As New MethodResult
    ' The action is fixed before the save, because a successful insert clears mbIsNew and the
    ' broadcast must still report an insert.
    Dim eAction As IObjectEvents.zalbeRexAction
    If mbIsNew Then
      eAction = IObjectEvents.zalbeRexAction.eInsert
    Else
      eAction = IObjectEvents.zalbeRexAction.eUpdate
    End If
    Select Case mSysArgs.ClientType
      ' On this path ValidateRecord and the database checks are not called here; the provider
      ' receives the whole object, and its error text is returned through result.ErrorMessage.
      Case ISystemArguments.ClientTypeIndex.rSystemDH, ISystemArguments.ClientTypeIndex.rSystem
        Dim result As New MethodResult
        If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) Then
          If broadCastEvents Then
            Broadcast(eAction, ID)
          End If
          result.Result = IMethodResult.MethodResultStatus.eOK
        Else
          result.Result = IMethodResult.MethodResultStatus.DatabaseError
        End If
        Return result
      Case Else
        ' Cleared on each attempt and set again only when the write matches no row, so callers can
        ' tell a concurrency miss from other failures.
        ReOpenRequired = False
        Dim errors = ValidateRecord()
        ValidateRecordUsingDatabase(errors)
        ' Local field errors and database errors are gathered into one list before returning, so
        ' the caller sees every problem at once.
        If errors.Count > 0 Then Return New MethodResult(errors) ' Return failure
        ' This runs after validation, so an unchanged but invalid record still reports its errors
        ' rather than OK.
        If Not HasChanges Then Return New MethodResult(IMethodResult.MethodResultStatus.eOK)  ' Return with no error as nothing to update
        Try
          Dim MyDbCommand As Common.DbCommand
          Dim bIsInsert As Boolean = mbIsNew
          MyDbCommand = SaveRecordDbCommandCreate(mDb, bIsInsert)
          ' Zero affected rows means the UPDATE's id-and-timestamp match failed.
          If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, MyDbCommand) = 0 Then
            ' failed to update record as someone else may have deleted it or changed it's contents (Concurancy!)
            ReOpenRequired = True
            Return New MethodResult(IMethodResult.MethodResultStatus.eNotFoundError)
          End If
          ' ReturnId is read only for inserts; the UPDATE also sets it, but the key is already
          ' known.
          If mbIsNew Then mDataRow("LicenseId") = CInt(mDb.GetParameterValue(MyDbCommand, "ReturnId"))
          ' Storing the server's new timestamp lets the next UPDATE from this same instance match
          ' the row, without reopening it.
          mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(MyDbCommand, "ConcurTimeStamp")
          ' The audit call runs before AcceptChanges, which marks the current row values as the
          ' original ones.
          SaveRecordAudit(eAction)
          mDataRow.AcceptChanges()
          If broadCastEvents Then Broadcast(eAction, ID)
          ' From here OldId holds the saved key, which CreateUpdateDbCommand uses in its WHERE
          ' clause.
          OldId = ID
          mbIsNew = False
          errmsg.Result = IMethodResult.MethodResultStatus.eOK
        Catch ex As Exception
          ' Any exception, including a failed output-parameter read, becomes a failed result
          ' instead of propagating.
          errmsg = New MethodResult("Error Saving Module License", ex)
        End Try
        Return errmsg
    End Select

  End Function

  Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject,
                                                ByVal parentObjectTypeName As String,
                                                ByVal parentId As Object,
                                                ByVal checkedValues() As Object,
                                                ByVal unCheckedValues() As Object,
                                                ByVal optionalArgument As Object) As IMethodResult
    ' Checked lists are not supported for this type, so this always throws.
    Throw New SystemException("SaveCheckedListData not supported for " & GetTypeName())

  End Function

  Public Overrides ReadOnly Property HasChanges As Boolean
    Get
      Return MyBase.HasChanges
    End Get
  End Property

  ''' <summary>
  ''' The SQL is chosen by mbIsNew and the parameters by bIsInsert; SaveRecord passes mbIsNew, so
  ''' both always agree on that path.
  ''' </summary>
  Protected Overrides Function SaveRecordDbCommandCreate(ByRef MyDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, bIsInsert As Boolean) As Common.DbCommand
    Dim MyDbCommand As Common.DbCommand = Nothing
    Dim szSql As New System.Text.StringBuilder
    If mbIsNew Then
      MyDbCommand = CreateInsertDbCommand(MyDb)
    Else
      MyDbCommand = CreateUpdateDbCommand(MyDb)
    End If
    SaveRecordDbCommandCreateAddParameters(MyDb, MyDbCommand, bIsInsert)
    Return MyDbCommand
  End Function

  Protected Overrides Function CreateInsertDbCommand(ByVal MyDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As Common.DbCommand
    Dim szSql As New System.Text.StringBuilder
    ' LicenseId, ConcurTimeStamp and CreatedDateTime are left out; the key and timestamp are read
    ' back by the trailing SELECT below.
    szSql.Append("INSERT INTO [Core].[ModuleLicense](")
    szSql.Append("ModuleKey")
    szSql.Append(", ModuleName")
    szSql.Append(", ValidationKey")
    szSql.Append(", LicenseInfo")
    szSql.Append(", DeletedDate")
    szSql.Append(") VALUES(")
    szSql.Append(" @ModuleKey")
    szSql.Append(", @ModuleName")
    szSql.Append(", @ValidationKey")
    szSql.Append(", @LicenseInfo")
    szSql.Append(", @DeletedDate")
    ' SCOPE_IDENTITY returns the identity created by this INSERT in the same scope, so the SELECT
    ' fills @ReturnId and @ConcurTimeStamp for the new row.
    szSql.Append("); SELECT @ReturnId=SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[ModuleLicense]WHERE LicenseId=SCOPE_IDENTITY()")
    Dim MyDbCommand As Common.DbCommand = MyDb.GetSqlStringCommand(szSql.ToString)
    szSql = Nothing
    Return MyDbCommand
  End Function

  Protected Overrides Function CreateUpdateDbCommand(ByVal MyDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As Common.DbCommand
    Dim szSql As New System.Text.StringBuilder
    szSql.Append("UPDATE [Core].[ModuleLicense] SET ")
    szSql.Append(SaveRecordUpdateSQLGet())
    ' Matching on the timestamp as well as the id gives optimistic concurrency: if another writer
    ' changed the row, the stored timestamp differs and nothing is updated.
    szSql.Append(" WHERE LicenseId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
    szSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[ModuleLicense] WHERE LicenseId=@WhereId")
    Dim MyDbCommand As System.Data.Common.DbCommand = MyDb.GetSqlStringCommand(szSql.ToString)
    ' OldId, not ID, is the row that was loaded or last saved, so the WHERE targets it.
    MyDb.AddInParameter(MyDbCommand, "WhereId", DbType.Int32, OldId)
    szSql = Nothing
    Return MyDbCommand
  End Function

  Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef MyDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal MyDbCommand As Common.DbCommand, bIsInsert As Boolean)
    ' AnsiString sends the strings as non-Unicode parameters.
    MyDb.AddInParameter(MyDbCommand, "ModuleKey", DbType.AnsiString, ModuleKey)
    MyDb.AddInParameter(MyDbCommand, DISPLAY_FIELDNAME, DbType.AnsiString, ModuleName)

    MyDb.AddInParameter(MyDbCommand, "ValidationKey", DbType.Int32, ValidationKey)
    MyDb.AddInParameter(MyDbCommand, "LicenseInfo", DbType.AnsiString, LicenseInfo)
    MyDb.AddInParameter(MyDbCommand, "DeletedDate", DbType.Date, DeletedDate)
    ' This is a direct cast to SqlCommand, so the database object must create SQL Server commands.
    ' The parameter is added with an "@" prefix, unlike the others.
    Dim paramConcurTimeStamp As System.Data.SqlClient.SqlParameter = CType(MyDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
    If bIsInsert Then
      ' An insert has no timestamp yet, so the value only comes back from the trailing SELECT.
      paramConcurTimeStamp.Direction = ParameterDirection.Output
    Else
      ' An update sends the current timestamp for the WHERE match and receives the new one in the
      ' same parameter.
      paramConcurTimeStamp.Direction = ParameterDirection.InputOutput
      paramConcurTimeStamp.Value = ConcurTimeStamp
    End If
    ' Filled by both SQL strings: the new identity for an insert, and @WhereId for an update.
    MyDb.AddOutParameter(MyDbCommand, "ReturnId", DbType.Int32, 4)
  End Sub

  Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
    Dim errors As New List(Of IValidateRecordResult)
    ' A row with all column defaults fails all four checks: three empty strings and a
    ' ValidationKey of 0.
    If String.IsNullOrEmpty(ModuleKey) Then
      errors.Add(New ValidateRecordResult("ModuleKey", "Module Key must be specified."))
    End If

    If String.IsNullOrEmpty(ModuleName) Then
      errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Module Name must be specified."))
    End If

    If ValidationKey = Nothing Then
      errors.Add(New ValidateRecordResult("ValidationKey", "Validation Key must be specified."))
    End If

    If String.IsNullOrEmpty(LicenseInfo) Then
      errors.Add(New ValidateRecordResult("LicenseInfo", "License Info must be specified."))
    End If

    Return errors
  End Function

  Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

    ' Rule 1: Check for duplicates names (ignoring software element which requires a valid Id)
    If Not (SkipDbUniquesness And IsNew) Then
      Dim args As New ModuleLicense.FilterArguments
      args.ModuleKey = ModuleKey
      args.ModuleName = ModuleName
      args.ValidationKey = ValidationKey
      ' Excludes the record's own row. For example, saving id 7 when row 9 has the same key, name
      ' and validation key gives a tally of 1, so an error is added.
      args.Id("<>") = ID
      ' This SQL has no WHERE of its own and is passed to Data.CreateCommand together with args.
      Dim szSQL As String = "SELECT COUNT(LicenseId) AS Tally FROM [Core].[ModuleLicense] "
      Dim tally As Integer
      Using MyDbCommand As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, args, szSQL)
        tally = Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, MyDbCommand, 0)
      End Using
      ' The count does not filter on DeletedDate, so a soft-deleted row with the same key still
      ' blocks the save, which is why the message mentions reactivation.
      If tally > 0 Then errors.Add(New ValidateRecordResult("LicenseId", "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
    End If

    ' Rule 2: Check concurrent time stamp is the same as the database
    If IsTimeStampCurrent() = False Then errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))

  End Sub

  ''' <summary>
  ''' Compares this record's id and timestamp with the database through the base overload;
  ''' SaveRecord adds ConcurrencyErrorMessage when it returns False.
  ''' </summary>
  Public Overrides Function IsTimeStampCurrent() As Boolean
    Dim args As New FilterArguments
    With args
      .ClearFilterParameters()
      .Id = ID
      .ConcurTimeStamp = ConcurTimeStamp
      Return IsTimeStampCurrent(args)
    End With
  End Function

  Public Overrides Function DeleteRecord(ByVal value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
    Dim eAction As IObjectEvents.zalbeRexAction
    eAction = IObjectEvents.zalbeRexAction.eDelete
    ' Equals is called on the argument, so this test works only when value is not Nothing.
    If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.InvalidMethodArgument, "Unable to delete " & ClassNameAsWords & " & record where LicenseId has not been specified.")
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.rSystemDH, ISystemArguments.ClientTypeIndex.rSystem
        Dim result As New MethodResult
        ' The provider receives EnforceDelete and the caller's ignoreWarnings, and its error text
        ' is returned through result.ErrorMessage.
        If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
          If broadCastEvents Then
            Broadcast(eAction, value)
          End If
          result.Result = IMethodResult.MethodResultStatus.eOK
        Else
          result.Result = IMethodResult.MethodResultStatus.DatabaseError
        End If
        Return result
      Case Else
        Try
          ' OpenRecord runs on this instance, and DeletedDate in the next test is read from this
          ' instance afterwards.
          Dim DeleteResult As IMethodResult = OpenRecord(value)
          ' A record whose DeletedDate is already before the server date counts as deleted and
          ' returns OK, unless EnforceDelete is set. This test runs only after the open has
          ' succeeded.
          If DeleteResult.Result = IMethodResult.MethodResultStatus.eOK AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then Return New MethodResult(IMethodResult.MethodResultStatus.eOK)
          If DeleteResult.Result <> IMethodResult.MethodResultStatus.eOK Then
            Return DeleteResult
          End If
          ' DeleteRecordOK is passed True for ignoreWarnings, not the caller's ignoreWarnings.
          DeleteResult = DeleteRecordOK(value, True)
          If DeleteResult.Result <> IMethodResult.MethodResultStatus.eOK Then
            Return DeleteResult
          End If
          ' Children are removed before the parent row's own delete command runs.
          DeleteResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
          If DeleteResult.Result <> IMethodResult.MethodResultStatus.eOK Then
            Return DeleteResult
          End If
          Dim args As New FilterArguments
          With args
            .ClearFilterParameters()
            .Id = value
            ' Delete is filtered by id alone; the timestamp is not checked here.
            Using MyDbCommand As Common.DbCommand = CreateDeleteDbCommand(args)
              Data.ExecuteNonQuery(mSysArgs, mDbTransaction, MyDbCommand)
            End Using
          End With
          ' Marks this instance deleted only after the command and before the audit and broadcast.
          RecordIsDeleted = True
          DeleteRecordAudit()
          If broadCastEvents Then
            Broadcast(eAction, value)
          End If
          Return New MethodResult(IMethodResult.MethodResultStatus.eOK)
        Catch ex As Exception
          ' SQL errors with this Number get the foreign-key constraint message; all others
          ' get a generic one.
          If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso DirectCast(ex, System.Data.SqlClient.SqlException).Number = 547 Then
            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
          End If
          Return New MethodResult("Error Deleting 'Module License' Record: " & ex.Message, ex)
        End Try
    End Select

  End Function

  Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
    ' The result starts as InvalidMethodArgument and is changed to OK only on success.
    Dim errmsg As New MethodResult(IMethodResult.MethodResultStatus.InvalidMethodArgument)
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.rSystemDH, ISystemArguments.ClientTypeIndex.rSystem
        ' The provider fills both message fields by reference, and its Boolean decides the status.
        If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, errmsg.ErrorMessage, errmsg.WarningMessage, ignoreWarnings) Then
          errmsg.Result = IMethodResult.MethodResultStatus.eOK
        Else
          errmsg.Result = IMethodResult.MethodResultStatus.InvalidMethodArgument
        End If
        Return errmsg
      Case Else
        ' Direct path: an error message returns the result as it is; otherwise ignoreWarnings
        ' short-circuits to a fresh OK before warnings are considered.
        If Len(errmsg.ErrorMessage) > 0 Then Return errmsg
        If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.eOK)
        If Len(errmsg.WarningMessage) > 0 Then Return errmsg
        errmsg.Result = IMethodResult.MethodResultStatus.eOK
        Return errmsg
    End Select
  End Function

  Public Overrides Function DeleteRecordsByIds(ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
    ' The base overload works through a fresh instance that has the system arguments but no
    ' transaction.
    Return DeleteRecordsByIds(New ModuleLicense(Me.mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
  End Function

  Public Overrides Function DeleteAllRecords() As IMethodResult
    Dim args As New FilterArguments
    ' An empty FilterArguments adds no conditions, and both flags are passed as False.
    Return DeleteRecordsByFilterArguments(args, False, False)
  End Function

  ''' <summary>
  ''' No child tables are handled, so this returns OK.
  ''' </summary>
  Protected Overrides Function DeleteChildren(ByVal value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
    Try
      'Call delete for each child record if any children.
      Return New MethodResult(IMethodResult.MethodResultStatus.eOK)
    Catch ex As Exception
      Return New MethodResult("Error deleting child records for Module License", ex)
    End Try
  End Function

  ''' <summary>
  ''' An empty FilterArguments means every row is loaded.
  ''' </summary>
  Public Function ModuleLicenses() As IQueryable(Of Core.ModuleLicense)
    Return ModuleLicenses(New FilterArguments)
  End Function

  Private Function ModuleLicenses(ByVal filterArgs As IFilterArguments) As IQueryable(Of Core.ModuleLicense)
    Dim licenses As New List(Of Core.ModuleLicense)
    Dim license As Core.ModuleLicense
    Dim szSQL As String = "SELECT  LicenseId, ModuleKey, ModuleName, ValidationKey, LicenseInfo, DeletedDate, ConcurTimeStamp, CreatedDateTime FROM [Core].[ModuleLicense]"
    Dim szWhere As String = Data.CreateWhereFromArrayList(filterArgs)
    Dim szOrderBy As String = ""
    Dim datTable As DataTable
    Try
      ' Always queries through DalvaVanProvider, whatever the client type.
      datTable = mSysArgs.DalvaVanProvider.ExecuteDataTable(Me, szSQL, filterArgs, szOrderBy)
      ' Each row becomes its own instance that shares this object's system arguments and
      ' transaction.
      For Each row As DataRow In datTable.Rows
        license = New ModuleLicense(mSysArgs, mDbTransaction)
        license.OpenRecordByDataRow(row)
        licenses.Add(license)
      Next
      ' AsQueryable over an in-memory array, so further LINQ runs on the loaded objects, not in
      ' SQL.
      Return licenses.ToArray.AsQueryable
    Catch ex As Exception
      Throw ex
    End Try
  End Function

  ''' <summary>
  ''' Uses empty filter arguments, so all rows are listed.
  ''' </summary>
  Public Overrides Function ListAsDataTable() As DataTable
    Return ListAsDataTable(New ModuleLicense.FilterArguments)
  End Function

  Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
    'List (Arguments have been validated, simplyfing code)

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.rSystemDH, ISystemArguments.ClientTypeIndex.rSystem
        Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
      Case Else
        Dim szSQL, szOrderBy, szGroupBy, szWhere As String
        ' Only an empty OptionalStringArgument is supported; any other value throws before SQL is
        ' built.
        Select Case filterArgs.OptionalStringArgument
          Case ""
            szSQL = LIST_SQL
            szOrderBy = LIST_SQL_ORDER_BY
            szGroupBy = ""
          Case Else
            Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        szWhere = Data.CreateWhereFromArrayList(filterArgs)
        ' The command is disposed once the table has been filled and returned.
        Using MyDbCommand As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, szSQL, szWhere, szOrderBy, szGroupBy)
          Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, MyDbCommand)
        End Using
    End Select
  End Function

  ''' <summary>
  ''' Uses empty filter arguments, so the combo lists every row.
  ''' </summary>
  Public Overrides Function FetchListForComboControl() As DataTable
    Return FetchListForComboControl(New ModuleLicense.FilterArguments)
  End Function

  Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
    Dim szSQL As String = ""
    Dim szOrderBy As String
    Dim szGroupBy As String = ""
    Select Case filterArgs.OptionalStringArgument
      Case ""
        ' Return List of available records in 'Id, Code OR Description' format
        szGroupBy = ""
        szOrderBy = ""
        ' Returns just the id and ModuleKey, ordered by ModuleKey ascending.
        szSQL = "SELECT  [Core].[ModuleLicense].LicenseId AS [ID], [Core].[ModuleLicense].ModuleKey AS [Module Key] FROM [Core].[ModuleLicense]"
        szOrderBy = " ORDER BY [Core].[ModuleLicense].ModuleKey ASC"
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select
    Dim szWhere As String = Data.CreateWhereFromArrayList(filterArgs)
    Return FetchListForComboControl(filterArgs, szSQL, szWhere, szOrderBy, szGroupBy)
  End Function

  ''' <summary>
  ''' Treats a row as unique by the same three columns as the database duplicate rule.
  ''' </summary>
  Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
    Dim fieldNames() As String = {"ModuleKey", DISPLAY_FIELDNAME, "ValidationKey"}
    Return Data.IsRecordUniqueInDataTable(datTable, row, fieldNames)
  End Function

  Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
    Dim orderBySQL As String = ""
    Return FetchList(filterArgs, orderBySQL)
  End Function

  Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, orderBySQL As String) As Object
    ' A Nothing argument becomes an empty filter, so the call lists every row instead of failing.
    If filterArgs Is Nothing Then filterArgs = New ModuleLicense.FilterArguments
    Dim szSQL, szGroupBy, szWhere As String
    Select Case filterArgs.OptionalStringArgument
      Case ""
        ' Includes Concur Time Stamp but not CreatedDateTime; the order comes only from the
        ' caller's orderBySQL.
        szSQL = "SELECT [Core].[ModuleLicense].LicenseId AS [ID], [Core].[ModuleLicense].ModuleKey AS [Module Key], [Core].[ModuleLicense].ModuleName AS [Module Name], [Core].[ModuleLicense].ValidationKey AS [Validation Key], [Core].[ModuleLicense].LicenseInfo AS [License Info], [Core].[ModuleLicense].DeletedDate AS [Deleted Date], [Core].[ModuleLicense].ConcurTimeStamp AS [Concur Time Stamp] FROM [Core].[ModuleLicense] "
        szGroupBy = ""
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select
    szWhere = Data.CreateWhereFromArrayList(filterArgs)
    Return FetchList(filterArgs, szSQL, szWhere, orderBySQL, szGroupBy)
  End Function

  Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
    ' Only the provider path can serve named fetches; the direct path supports none and throws for
    ' every fetchName.
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.rSystemDH, ISystemArguments.ClientTypeIndex.rSystem
        Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
      Case Else
        Select Case fetchName
          Case Else
            Throw New SystemException(String.Concat("FetchName = ", fetchName, " is not supported for ", Me.GetType.Name))
        End Select
    End Select

  End Function

  ''' <summary>
  ''' The direct path knows no method names, so it always sets errmsg and returns False.
  ''' </summary>
  Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.rSystemDH, ISystemArguments.ClientTypeIndex.rSystem
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
      Case Else
        Select Case methodName
          Case Else
            errmsg = String.Concat("MethodName = ", methodName, " is not supported for ", Me.GetType.Name)
            Return False
        End Select
    End Select
  End Function

  ''' <summary>
  ''' As with the string overload, the direct path always sets errmsg and returns False.
  ''' </summary>
  Public Overrides Function PerformGenericOperation(fetchName As String, dsData As System.Data.DataSet, ByRef errmsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.rSystemDH, ISystemArguments.ClientTypeIndex.rSystem
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errmsg)
      Case Else
        Select Case fetchName
          Case Else
            errmsg = String.Concat("FetchName = ", fetchName, " is not supported for ", Me.GetType.Name)
            Return False
        End Select
    End Select
  End Function

  ''' <summary>
  ''' Passes Nothing, not an empty FilterArguments, through to Data.CreateWhereFromArrayList and the
  ''' provider.
  ''' </summary>
  Public Function ListAsModuleLicenses() As List(Of Core.ModuleLicense)
    Return ListAsModuleLicenses(Nothing)
  End Function

  Private Function ListAsModuleLicenses(ByVal filterArgs As IFilterArguments) As List(Of Core.ModuleLicense)
    Dim licenses As New List(Of Core.ModuleLicense)
    Dim license As Core.ModuleLicense
    Dim szSQL As String = "SELECT  LicenseId, ModuleKey, ModuleName, ValidationKey, LicenseInfo, DeletedDate, ConcurTimeStamp, CreatedDateTime FROM [Core].[ModuleLicense]"
    Dim szWhere As String = Data.CreateWhereFromArrayList(filterArgs)
    Dim szOrderBy As String = ""
    Dim datTable As DataTable
    Try
      ' Like ModuleLicenses, this always queries through DalvaVanProvider, whatever the client
      ' type.
      datTable = mSysArgs.DalvaVanProvider.ExecuteDataTable(Me, szSQL, filterArgs, szOrderBy)
      For Each row As DataRow In datTable.Rows
        license = New ModuleLicense(mSysArgs, mDbTransaction)
        license.OpenRecordByDataRow(row)
        licenses.Add(license)
      Next
      Return licenses
    Catch ex As Exception
      Throw ex
    End Try
  End Function

  Public Function ModuleLicensesByDeletedDate(ByVal Value As Date) As IQueryable(Of Core.ModuleLicense)
    Dim args As New ModuleLicense.FilterArguments
    ' Each ByDeletedDate helper keeps rows whose DeletedDate is on or after the given date, then
    ' defers to the matching list, fetch or count method.
    args.DeletedDate(">=") = Value
    Return ModuleLicenses(filterArgs:=args)
  End Function

  Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
    Dim args As New ModuleLicense.FilterArguments
    args.DeletedDate(">=") = value
    Return ListAsDataTable(filterArgs:=args)
  End Function

  Public Function ListAsModuleLicensesByDeletedDate(ByVal value As Date) As List(Of Core.ModuleLicense)
    Dim args As New ModuleLicense.FilterArguments
    args.DeletedDate(">=") = value
    Return ListAsModuleLicenses(filterArgs:=args)
  End Function

  Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
    Dim args As New ModuleLicense.FilterArguments
    args.DeletedDate(">=") = value
    Return FetchListForComboControl(filterArgs:=args)
  End Function

  Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
    Dim args As New ModuleLicense.FilterArguments
    args.DeletedDate(">=") = value
    Return RecordCount(args)
  End Function

#End Region

#Region "Object Creation & Destruction etc"

  ' Following is for direct calls only which allows 'databinding in view-mode (during construction)... only!
  Public Sub New()
  End Sub


  ''' <summary>
  ''' NewCommon sets the class name text and turns on UsesDeletedDate.
  ''' </summary>
  Public Sub New(sysArgs As ISystemArguments)
    NewCommon(sysArgs, Nothing)
  End Sub


  ''' <summary>
  ''' Only the base constructor runs here, so NewCommon in this class does not run and its two
  ''' settings are not made.
  ''' </summary>
  Public Sub New(ByVal transaction As Common.DbTransaction)
    MyBase.New(transaction)
  End Sub

  Public Sub New(sysArgs As ISystemArguments, ByVal transaction As Common.DbTransaction)
    NewCommon(sysArgs, transaction)
  End Sub

  ''' <summary>
  ''' UsesDeletedDate enables the soft-delete handling that DeletedDate and RecordIsDeleted support.
  ''' </summary>
  Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, ByVal transaction As Common.DbTransaction)
    MyBase.NewCommon(sysArgs, transaction)
    ClassNameAsWords = ClassNameToText
    UsesDeletedDate = True
  End Sub

#End Region

#Region "Record Properties"

  Public Overrides Function GetOpenRecordSelect() As String
    ' Selects all eight columns in FieldNames order.
    Return "SELECT  LicenseId, ModuleKey, ModuleName, ValidationKey, LicenseInfo, DeletedDate, ConcurTimeStamp, CreatedDateTime FROM [Core].[ModuleLicense]"
  End Function

  Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
    Get
      ' Copies the current row into a dictionary via Data.DataRowToRecordData.
      Return Data.DataRowToRecordData(mDataRow)
    End Get
    Set(value As System.Collections.Generic.Dictionary(Of Object, Object))
      ' A row is created first if none exists, so the copy has a target.
      If mDataRow Is Nothing Then NewData()
      Data.RecordDataToDataRow(value, mDataRow)
      ' After loading, OldId, mbIsNew and RecordIsDeleted are derived from the loaded values; a
      ' LicenseId of 0 makes the next save an insert.
      OldId = ID
      mbIsNew = (CInt(mDataRow("LicenseId")) = 0)
      RecordIsDeleted = DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue
    End Set
  End Property

#End Region

#Region "Protected Methods (Overrides)"

  Protected Overrides Sub mDataTableInit()

    ' Builds a fresh table each call. The defaults make a new row an unsaved record with empty
    ' strings, a ValidationKey of 0, the empty-date value and a DBNull timestamp, while
    ' CreatedDateTime has no default.
    mDataTable = New DataTable
    With mDataTable
      .Columns.Add(New DataColumn("LicenseId", GetType(Integer)) With {.DefaultValue = 0})
      .Columns.Add(New DataColumn("ModuleKey", GetType(String)) With {.DefaultValue = ""})
      .Columns.Add(New DataColumn(DISPLAY_FIELDNAME, GetType(String)) With {.DefaultValue = ""})
      .Columns.Add(New DataColumn("ValidationKey", GetType(Integer)) With {.DefaultValue = 0})
      .Columns.Add(New DataColumn("LicenseInfo", GetType(String)) With {.DefaultValue = ""})
      .Columns.Add(New DataColumn("DeletedDate", GetType(Date)) With {.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue})
      .Columns.Add(New DataColumn("ConcurTimeStamp", GetType(Byte())) With {.DefaultValue = DBNull.Value})
      .Columns.Add(New DataColumn("CreatedDateTime", GetType(Date)))
    End With

  End Sub

#End Region

End Class
