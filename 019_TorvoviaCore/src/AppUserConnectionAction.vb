' Maps one row of the [Core].[AppUserConnectionAction] table (key, name and concurrency timestamp)
' onto a business object whose values live in the private mDataRow, and provides reading, listing,
' saving and deleting for it. The properties read and write mDataRow, whose columns mDataTableInit
' defines, so a row must exist (through AddNew, an open call or RecordData) before they are used.
' Most public operations first check mSysArgs.ClientType: Web and Service clients hand the whole
' call to mSysArgs.DalvaVanProvider, while other clients build SQL here and run it through Data
' and mDb inside mDbTransaction. A local save validates the name, checks for duplicates and for a
' stale ConcurTimeStamp, writes the row, then reads the new key and timestamp back.
' FilterArguments carries where-clause values, and FieldNames holds the column list the row layout
' depends on.
#If NETFRAMEWORK Then
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Linq
Imports System.Runtime.Serialization
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Management
Imports System.Security.AccessControl
Imports System.ServiceModel.Channels
Imports System.Text
Imports Dapper.Contrib
Imports System.Data.Linq.SqlClient
Imports System.Data.SqlClient
Imports Dapper.Contrib.Extensions
Imports Torvovia.Interfaces

<DataContract()> _
Partial Public Class AppUserConnectionAction
  Inherits BaseBusinessClass
#Region "Enums"
  ''' <summary>
  ''' The [Core].[AppUserConnectionAction] ids.
  ''' </summary>
  Public Enum AppUserConnectionActionIndex
    ''' <summary>
    ''' Code that compares an ID against these members depends on the numbers matching the keys
    ''' stored in the table.
    ''' </summary>
    Login = 1
    Logout = 2
  End Enum
#End Region
#Region "Class Constants"
  Public Const TABLE_NAME As String = "[Core].[AppUserConnectionAction]"
  Public Shared ReadOnly Property ClassNameToText As String = "App User Connection Action"
  Public Const DISPLAY_FIELDNAME As String = "AppUserConnectionActionName"
  ''' <summary>
  ''' Only ListAsDataTable uses this, and only when no OptionalStringArgument is given; the alias
  ''' turns the grid header into words, and LIST_SQL_ORDER_BY is appended after any where clause.
  ''' </summary>
  Private Const LIST_SQL As String = "SELECT AppUserConnectionActionID, AppUserConnectionActionName AS [App User Connection Action Name] FROM [Core].[AppUserConnectionAction]"
  Private Const LIST_SQL_ORDER_BY As String = " ORDER BY AppUserConnectionActionName"
#End Region

#Region " Methods - Override from BaseClass "
  ''' <summary>
  ''' Translates a property named in a filter expression into its column. ID maps to the key column,
  ''' while the name and timestamp map to themselves. Any other property throws
  ''' NotSupportedException, so a filter on a new column needs a case added here.
  ''' </summary>
  Public Overloads Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
    Select Case m.Name
      Case "ID"
        Return "AppUserConnectionActionID"
      Case AppUserConnectionAction.DISPLAY_FIELDNAME
        Return AppUserConnectionAction.DISPLAY_FIELDNAME
      Case "ConcurTimeStamp"
        Return "ConcurTimeStamp"
      Case Else
        Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Select
  End Function

  Overrides Function ToString() As String
    Return UniqueDescription
  End Function

  ''' <summary>
  ''' The builder starts empty, so the separator check never adds a comma and the result is just the
  ''' name, for example "Login".
  ''' </summary>
  Public Overrides ReadOnly Property UniqueDescription() As String
    Get
      Dim sVal As New System.Text.StringBuilder
      If sVal.Length > 0 Then sVal.Append(", ")
      sVal.Append(AppUserConnectionActionName)
      Return sVal.ToString
    End Get
  End Property

  Public Overrides ReadOnly Property FindMember() As String
    Get
      Return DISPLAY_FIELDNAME
    End Get
  End Property

  ''' <summary>
  ''' The key column serves as both PrimaryKeyFieldName and ValueMember, while the display column
  ''' serves as FindMember and DisplayMember. Bound lists therefore show the name and post back the
  ''' id.
  ''' </summary>
  Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
    Get
      Return "AppUserConnectionActionID"
    End Get
  End Property

  Public Overrides ReadOnly Property ValueMember() As String
    Get
      Return "AppUserConnectionActionID"
    End Get
  End Property

  Public Overrides ReadOnly Property DisplayMember() As String
    Get
      Return DISPLAY_FIELDNAME
    End Get
  End Property

  Public Overrides ReadOnly Property TableName() As String
    Get
      Return Torvovia.Core.AppUserConnectionAction.TABLE_NAME
    End Get
  End Property

  Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
    Get
      Return MyBase.ObjectHasBeenUpdated()
    End Get
  End Property


  ''' <summary>
  ''' A DBNull key reads as 0, which OpenRecord, DeleteRecord and RecordData treat as "no saved
  ''' record". Setting Nothing or DBNull stores DBNull rather than 0.
  ''' </summary>
  Public Overrides Property ID() As Object
    Get
      If IsDBNull(mDataRow("AppUserConnectionActionID")) Then
        Return 0
      Else
        Return mDataRow("AppUserConnectionActionID")
      End If
    End Get
    Set(ByVal Value As Object)
      If Value Is Nothing OrElse IsDBNull(Value) Then
        mDataRow("AppUserConnectionActionID") = DBNull.Value
      Else

        mDataRow("AppUserConnectionActionID") = Value
      End If
    End Set
  End Property


  <DisplayName("Name")>
  <StringLength(50)>
  <Required(ErrorMessage:="Name is required")>
  Public Property AppUserConnectionActionName() As String
    Get
      ' Returns the column value as stored. Rows built from the table defined in mDataTableInit
      ' default it to an empty string rather than Nothing.
      Return mDataRow(AppUserConnectionAction.DISPLAY_FIELDNAME)
    End Get
    Set(ByVal value As String)
      ' Trimming on set means " Login " is stored, validated and saved as "Login", and a name made
      ' only of spaces becomes empty.
      mDataRow(AppUserConnectionAction.DISPLAY_FIELDNAME) = Trim(value)
    End Set
  End Property

  <DisplayName("Concur Time Stamp")>
  <UIHint("HiddenInput")>
  Public Overrides Property ConcurTimeStamp() As Byte()
    Get
      ' DBNull maps to Nothing, which is what a fresh row holds until a save reads the timestamp
      ' back from the database.
      If IsDBNull(mDataRow("ConcurTimeStamp")) Then
        Return Nothing
      Else
        Return (mDataRow("ConcurTimeStamp"))
      End If
    End Get
    Set(ByVal value As Byte())
      mDataRow("ConcurTimeStamp") = value
    End Set
  End Property

#End Region
#Region " Methods - CRUD "

  ''' <summary>
  ''' Prepares an unsaved record. mbIsNew makes SaveRecordDbCommandCreate choose the INSERT command,
  ''' and OldId 0 records that there is no earlier key.
  ''' </summary>
  Public Overloads Overrides Sub AddNew()
    mbIsNew = True
    OldId = 0
    RecordIsDeleted = False
    mDataRow = CreateDataRow()
  End Sub

  ''' <summary>
  ''' Turns the loaded record into an unsaved copy. The name stays in mDataRow, but the key becomes
  ''' 0 and mbIsNew becomes true, so the next SaveRecord inserts a new row. The copied
  ''' ConcurTimeStamp is overwritten, because the insert reads the timestamp back as an output
  ''' parameter.
  ''' </summary>
  Public Overrides Sub Clone()
    mbIsNew = True
    OldId = 0

    mDataRow("AppUserConnectionActionID") = 0
  End Sub

  Public Overloads Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
    Return MyBase.RecordExists(filterArgs)
  End Function

  ''' <summary>
  ''' A DBNull value returns False without querying. Any other value goes through CInt, so a
  ''' non-numeric value throws. For example, 2 becomes an equality filter on
  ''' AppUserConnectionActionID = 2, passed to the filter overload.
  ''' </summary>
  Public Overloads Overrides Function RecordExists(Value As Object) As Boolean
    If IsDBNull(Value) Then
      Return False
    Else
      Dim filterArgs As New FilterArguments()
      With filterArgs
        .ClearFilterParameters()
        .Id("=") = CInt(Value)
      End With
      Return RecordExists(filterArgs)
    End If
  End Function

  ''' <summary>
  ''' A throwaway instance is built only to borrow a new row from its table, so the incoming row is
  ''' initialised against the same columns that FieldNames lists.
  ''' </summary>
  Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
    Dim mdatRow As New AppUserConnectionAction(mSysArgs, mDbTransaction)
    MyBase.InitDataRow(dataRow, mdatRow.mDataTable.NewRow(), FieldNames.ToArray())
  End Sub

  Public Overloads Function GetIdByCode(ByVal value As String) As Integer
    Return MyBase.GetIdByCode(Of Integer)(value)
  End Function

  Public Overrides Function GetFieldNames() As String()
    Return FieldNames.ToArray
  End Function


  ''' <summary>
  ''' An id of 0 fails at once with a message instead of querying. Because CInt turns Nothing into
  ''' 0, Nothing fails the same way, while a non-numeric value throws. Any other id becomes an
  ''' equality filter for OpenRecordByFilterArguments.
  ''' </summary>
  Public Overrides Function OpenRecord(value As Object) As IMethodResult
    If (CInt(value) = 0) Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to open record where Id has not been specified.")
    Else
      Dim filterArgs As New FilterArguments
      With filterArgs
        .ClearFilterParameters()
        .Id("=") = CInt(value)
      End With
      Return OpenRecordByFilterArguments(filterArgs)
    End If
  End Function

  Public Overloads Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
    Return MyBase.OpenRecordByFilterArguments(filterArgs)
  End Function
  
  ''' <summary>
  ''' Looks a record up by exact name, for example "Logout". Saves reject duplicate names through
  ''' ValidateRecordUsingDatabase.
  ''' </summary>
  Public Function OpenRecordByAppUserConnectionActionName(ByVal appUserConnectionActionName As String) As IMethodResult
    Dim filterArgs As New FilterArguments()
    With filterArgs
      .ClearFilterParameters()
      .AppUserConnectionActionName("=") = appUserConnectionActionName
    End With
    Return OpenRecordByFilterArguments(filterArgs)
  End Function
  Public Function RecordExistsForAppUserConnectionActionName(ByVal appUserConnectionActionName As String) As Boolean
    Dim filterArgs As New FilterArguments()
    With filterArgs
      .ClearFilterParameters()
      .AppUserConnectionActionName("=") = appUserConnectionActionName
    End With
    Return RecordExists(filterArgs)
  End Function

  Public Overrides Function SaveRecord() As IMethodResult
    Return MyBase.SaveRecord()

  End Function

  ''' <summary>
  ''' Returns a status result rather than throwing. Callers must check for Error, Stale or
  ''' validation errors.
  ''' </summary>
  Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
    Dim result As New MethodResult

    ' The action is fixed before saving, because mbIsNew is cleared at the end. The same value
    ' feeds the audit entry and the broadcast.
    Dim action As IObjectEvents.zalbeRexAction = If(mbIsNew, IObjectEvents.zalbeRexAction.Add, IObjectEvents.zalbeRexAction.Change)

    ' Web and Service clients skip local validation and SQL. The provider saves the object and
    ' fills the error message, and a broadcast goes out only when it reports success.
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Service
        Dim mResult As New MethodResult
        If mSysArgs.DalvaVanProvider.SaveRecordData(Me, mResult.ErrorMessage) Then
          If broadCastEvents Then Broadcast(action, ID)
          mResult.Result = IMethodResult.MethodResultStatus.Success
        Else
          mResult.Result = IMethodResult.MethodResultStatus.[Error]
        End If
        Return mResult
    End Select
    ' Cleared here and set again only when the update matches no row, so a caller can tell a stale
    ' record from other outcomes.
    ReOpenRequired = False

    ' Field checks run first, then the database checks for a duplicate name and an out-of-date
    ' timestamp. Any error returns before a command is built. An unchanged record returns Success
    ' without touching the database.
    Dim validationErrors As List(Of IValidateRecordResult) = ValidateRecord()
    ValidateRecordUsingDatabase(validationErrors)
    If validationErrors.Count > 0 Then
      Return New MethodResult(validationErrors)
    ElseIf Not Me.HasChanges Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End If

    Try
      Dim MyDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

      ' The UPDATE matches on both the old key and the last-read timestamp. Zero rows means the
      ' stored row no longer carries that timestamp, so Stale is returned and the local row keeps
      ' its pending values.
      Dim intNumberOfRecordsAffected As Integer = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, MyDbCommand)
      If intNumberOfRecordsAffected = 0 Then
        ReOpenRequired = True
        Return New MethodResult(IMethodResult.MethodResultStatus.Stale)
      End If

      ' The output parameters return the identity of an inserted row and the row's new timestamp.
      ' The timestamp must be stored here so that the next update's where clause and
      ' IsTimeStampCurrent match.
      If mbIsNew Then mDataRow("AppUserConnectionActionID") = CInt(mDb.GetParameterValue(MyDbCommand, "ReturnId"))
      mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(MyDbCommand, "ConcurTimeStamp")

      SaveRecordAudit(action)

      ' AcceptChanges makes the current values the row's original values. OldId then takes the
      ' saved key, so a later update's @WhereId points at this row.
      mDataRow.AcceptChanges()
      If broadCastEvents Then Broadcast(action, ID)
      OldId = ID
      mbIsNew = False
      result.Result = IMethodResult.MethodResultStatus.Success

    Catch ex As Exception
      ' Any exception during command creation, execution or audit becomes an error result that
      ' carries the exception, instead of propagating.
      result = New MethodResult("Error Saving App User Connection Action", ex)
    End Try
    Return result
  End Function

  Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, optionalArgument As Object) As Torvovia.Interfaces.IMethodResult
    ' Checked-list saving is not offered for this type; every call throws with the type name.
    Throw New SystemException("SaveCheckedListData not supported for " & GetTypeName())
  End Function

  Public Overrides ReadOnly Property HasChanges As Boolean
    Get
      Return MyBase.HasChanges
    End Get
  End Property

  ''' <summary>
  ''' The INSERT-or-UPDATE choice follows mbIsNew, while the timestamp parameter direction follows
  ''' bIsInsert. SaveRecord passes mbIsNew for both, so they agree.
  ''' </summary>
  Protected Overrides Function SaveRecordDbCommandCreate(ByRef MyDb As Database, bIsInsert As Boolean) As DbCommand

    Dim sSQL As New StringBuilder
    Dim MyDbCommand As DbCommand = Nothing

    If mbIsNew Then
      MyDbCommand = CreateInsertDbCommand(MyDb)
    Else
      MyDbCommand = CreateUpdateDbCommand(MyDb)
    End If

    SaveRecordDbCommandCreateAddParameters(MyDb, MyDbCommand, bIsInsert)

    SaveRecordDbCommandCreate = MyDbCommand
  End Function

  Protected Overrides Function CreateInsertDbCommand(ByVal MyDb As Database) As DbCommand
    Dim sSQL As New StringBuilder
    With sSQL
      .Append("INSERT INTO [Core].[AppUserConnectionAction](")
      .Append(DISPLAY_FIELDNAME)
      .Append(") VALUES(")
      .Append(" @AppUserConnectionActionName")
      .Append("); SELECT @ReturnId=SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[AppUserConnectionAction]" &
              "WHERE AppUserConnectionActionID=SCOPE_IDENTITY()")
    End With
    CreateInsertDbCommand = MyDb.GetSqlStringCommand(sSQL.ToString)
    sSQL = Nothing
  End Function

  Protected Overrides Function CreateUpdateDbCommand(ByVal MyDb As Database) As DbCommand
    Dim sSQL As New StringBuilder
    With sSQL
      .Append("UPDATE [Core].[AppUserConnectionAction] SET ")
      .Append(SaveRecordUpdateSQLGet())
      .Append(" WHERE AppUserConnectionActionID = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
      .Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[AppUserConnectionAction]" &
              " WHERE AppUserConnectionActionID=@WhereId")
    End With
    Dim MyDbCommand As DbCommand = MyDb.GetSqlStringCommand(sSQL.ToString)
    MyDb.AddInParameter(MyDbCommand, "WhereId", DbType.Int32, Me.OldId)
    sSQL = Nothing
    Return MyDbCommand
  End Function

  Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef MyDb As Database, ByVal MyDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
    ' The parameter is named after DISPLAY_FIELDNAME to match @AppUserConnectionActionName in the
    ' insert text.
    MyDb.AddInParameter(MyDbCommand, AppUserConnectionAction.DISPLAY_FIELDNAME, DbType.AnsiString, Me.AppUserConnectionActionName)
    ' The command must be a SqlCommand, or the cast throws. The timestamp is output-only for an
    ' insert. For an update it is input-output: it carries the old value into the where clause and
    ' returns the new one.
    Dim concurParam As SqlParameter = CType(MyDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
    If bIsInsert Then
      concurParam.Direction = ParameterDirection.Output
    Else
      concurParam.Direction = ParameterDirection.InputOutput
      concurParam.Value = Me.ConcurTimeStamp
    End If
    MyDb.AddOutParameter(MyDbCommand, "ReturnId", DbType.Int32, 4)
  End Sub

  ''' <summary>
  ''' Only an empty or Nothing name is rejected here. A name of only spaces fails too, because the
  ''' setter has already trimmed it to empty.
  ''' </summary>
  Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
    Dim errors As New List(Of IValidateRecordResult)()
    If String.IsNullOrEmpty(AppUserConnectionActionName) Then
      errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Name must be specified."))
    End If
    Return errors
  End Function

  ''' <summary>
  ''' Both checks query the database and add to the same list as ValidateRecord. SaveRecord calls
  ''' them after the field checks and rejects the save if any error was added.
  ''' </summary>
  Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
    If ValueAlreadyExists(AppUserConnectionAction.DISPLAY_FIELDNAME, DbType.String, Me.AppUserConnectionActionName, ID) Then
      errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Name already exists. "))
    End If

    If Not Me.IsTimeStampCurrent Then
      errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
    End If
  End Sub

  ''' <summary>
  ''' Builds one filter that requires the current ID and the held ConcurTimeStamp together, and
  ''' hands it to the base check.
  ''' </summary>
  Public Overrides Function IsTimeStampCurrent() As Boolean
    Dim filterArgs As New FilterArguments()
    With filterArgs
      .ClearFilterParameters()
      .Id("=") = CInt(ID)
      .ConcurTimeStamp("=") = ConcurTimeStamp
    End With
    Return MyBase.IsTimeStampCurrent(filterArgs)
  End Function

  Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
    Dim result As IMethodResult

    Dim action As IObjectEvents.zalbeRexAction = IObjectEvents.zalbeRexAction.Delete

    ' value.Equals(0) is true only for a boxed Integer 0, so a Long 0 or the string "0" passes
    ' this guard and is converted later by CInt.
    If value.Equals(0) Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to delete " & Me.ClassNameAsWords & " & record where AppUserConnectionActionID has not been specified.")
    Else
      ' Web and Service clients hand the delete, including ignoreWarnings and EnforceDelete, to
      ' the provider, and broadcast only on success.
      Select Case mSysArgs.ClientType
        Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Service
          result = New MethodResult
          If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
            If broadCastEvents Then Broadcast(action, value)
            result.Result = IMethodResult.MethodResultStatus.Success
          Else
            result.Result = IMethodResult.MethodResultStatus.[Error]
          End If
          Return result
      End Select

      ' A local delete runs in a fixed order: open the record, run DeleteRecordOK, delete
      ' children, then delete the row. A failure at any step is returned unchanged and the later
      ' steps are skipped. DeleteRecordOK receives True, so warnings never stop this path.
      Try
        result = OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then

          Return result
        End If

        result = DeleteRecordOK(value, True)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
          Return result
        End If

        result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
          Return result
        End If

        Dim filterArgs As New FilterArguments
        With filterArgs
          .ClearFilterParameters()
          .Id("=") = CInt(value)
        End With

        Using MyDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
          Data.ExecuteNonQuery(mSysArgs, mDbTransaction, MyDbCommand)
        End Using


        RecordIsDeleted = True
        DeleteRecordAudit()

        If broadCastEvents Then Broadcast(action, value)
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)

      Catch ex As Exception
        ' SQL Server error 547 goes to CoreApplication.CreateForeignKeyConstraintErrorMessage for
        ' its message. Any other exception gets a generic message with the exception text.
        If TypeOf ex Is SqlException AndAlso CType(ex, SqlException).Number = 547 Then
          Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
        Else
          Return New MethodResult("Error Deleting 'App User Connection Action' Record: " & ex.Message, ex)
        End If
      End Try
    End If
  End Function

  ''' <summary>
  ''' For Web and Service clients, the provider fills the error and warning messages and decides the
  ''' status. Otherwise the result starts as Fail with no message set here. An error message returns
  ''' it as it is, ignoreWarnings gives Success, a warning returns it, and anything else becomes
  ''' Success.
  ''' </summary>
  Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
    Dim result As New MethodResult(IMethodResult.MethodResultStatus.Fail)
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Service
        If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage,
                                   ignoreWarnings) Then
          result.Result = IMethodResult.MethodResultStatus.Success
        Else
          result.Result = IMethodResult.MethodResultStatus.Fail
        End If
        Return result
    End Select

    If Len(result.ErrorMessage) > 0 Then
      Return result
    ElseIf ignoreWarnings Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    ElseIf Len(result.WarningMessage) > 0 Then
      Return result
    Else
      result.Result = IMethodResult.MethodResultStatus.Success
      Return result
    End If
  End Function

  Public Overrides Function DeleteRecordsByIds(ByVal ids As Object(), broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
    ' The instance handed to the base overload is built from mSysArgs alone, so its NewCommon
    ' receives no transaction.
    Return DeleteRecordsByIds(New AppUserConnectionAction(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
  End Function
  Public Overrides Function DeleteAllRecords() As IMethodResult
    ' Deletes through an empty FilterArguments, which holds no filter values.
    Dim fa As New FilterArguments
    Return DeleteRecordsByFilterArguments(fa, False, False)
  End Function

  ''' <summary>
  ''' No child rows are deleted here and it always returns Success. This keeps DeleteRecord's
  ''' sequence the same.
  ''' </summary>
  Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
    Try
      Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    Catch ex As Exception
      Return New MethodResult("Error deleting child records for App User Connection Action", ex)
    End Try
  End Function

#End Region
#Region " Methods - Reader "
  ''' <summary>
  ''' Returns every row as objects. The list is built before AsQueryable, so any further LINQ runs
  ''' in memory, not as SQL.
  ''' </summary>
  Public Function AppUserConnectionActions() As System.Linq.IQueryable(Of AppUserConnectionAction)
    Return AppUserConnectionActions(New FilterArguments())
  End Function

  ''' <summary>
  ''' Reads through DalvaVanProvider whatever the client type. The provider receives filterArgs
  ''' itself, not sWhere. Each row is loaded into its own instance that shares this object's
  ''' mSysArgs and transaction.
  ''' </summary>
  Private Function AppUserConnectionActions(ByVal filterArgs As IFilterArguments) As System.Linq.IQueryable(Of AppUserConnectionAction)
    Dim tmplst As New List(Of AppUserConnectionAction)

    Dim sSQL As String = "SELECT  AppUserConnectionActionID, AppUserConnectionActionName, ConcurTimeStamp" & " FROM [Core].[AppUserConnectionAction]"
    Dim sWhere As String = Data.CreateWhereFromArrayList(filterArgs)
    Dim sOrderBy As String = ""

    Try

      Dim dt As DataTable = mSysArgs.DalvaVanProvider.ExecuteDataTable(Me, sSQL, filterArgs, sOrderBy)
      For Each dr As DataRow In dt.Rows
        Dim o As New AppUserConnectionAction(mSysArgs, mDbTransaction)
        o.OpenRecordByDataRow(dr)
        tmplst.Add(o)
      Next

      AppUserConnectionActions = (tmplst.ToArray).AsQueryable
    Catch ex As Exception
      Throw ex
    End Try
  End Function

  Public Overrides Function ListAsDataTable() As DataTable
    Return ListAsDataTable(New FilterArguments)
  End Function

  ''' <summary>
  ''' Only an empty OptionalStringArgument is accepted, and any other value throws, so a new list
  ''' variant needs its own case.
  ''' </summary>
  Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Service
        Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
    End Select

    Dim sSelect As String
    Dim sListSQLOrderBy As String
    Dim sList As String
    Select Case filterArgs.OptionalStringArgument
      Case ""
        sSelect = LIST_SQL
        sListSQLOrderBy = LIST_SQL_ORDER_BY
        sList = ""
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select


    Dim sWhere As String = Data.CreateWhereFromArrayList(filterArgs)
    ' Data.CreateCommand combines the select, where and order-by text. The command is disposed
    ' once the table has been read.
    Using MyDbCommand As DbCommand = Data.CreateCommand(Me.mDb, mDbTransaction, filterArgs, sSelect, sWhere,
                                                        sListSQLOrderBy, sList)
      Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, MyDbCommand)
    End Using

  End Function

  Public Overrides Function FetchListForComboControl() As DataTable
    Return FetchListForComboControl(New FilterArguments)
  End Function

  ''' <summary>
  ''' Returns ID and Name columns for combo boxes, sorted by name. sListSQLOrderBy is assigned
  ''' twice, and only the ORDER BY value reaches the query.
  ''' </summary>
  Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
    Dim sSelect As String = ""
    Dim sList As String
    Dim sListSQLOrderBy As String

    Select Case filterArgs.OptionalStringArgument
      Case ""

        sList = ""
        sListSQLOrderBy = ""
        sSelect = "SELECT  [Core].[AppUserConnectionAction].AppUserConnectionActionID AS [ID], " &
                  "[Core].[AppUserConnectionAction].AppUserConnectionActionName AS [Name] " &
                  "FROM [Core].[AppUserConnectionAction]"

        sListSQLOrderBy = " ORDER BY [Core].[AppUserConnectionAction].AppUserConnectionActionName ASC"

      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select

    Dim sWhere As String = Data.CreateWhereFromArrayList(filterArgs)
    Return FetchListForComboControl(filterArgs, sSelect, sWhere, sListSQLOrderBy, sList)

  End Function

  ''' <summary>
  ''' Uniqueness within an in-memory table is judged on the name column alone.
  ''' </summary>
  Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
    Dim cols As String() = New String() {DISPLAY_FIELDNAME}
    Return Data.IsRecordUniqueInDataTable(datTable, row, cols)
  End Function

  ''' <summary>
  ''' The default order is by name, ascending. Callers that need another order use the two-argument
  ''' overload.
  ''' </summary>
  Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
    Dim sOrderBy As String = ""
    sOrderBy = " ORDER BY  [Core].[AppUserConnectionAction].[AppUserConnectionActionName] ASC"
    Return FetchList(filterArgs, sOrderBy)
  End Function

  ''' <summary>
  ''' A Nothing filter is replaced by an empty one so that OptionalStringArgument can be read.
  ''' Unlike the combo list, this select includes the timestamp.
  ''' </summary>
  Public Overrides Function FetchList(filterArgs As IFilterArguments, ByVal orderBySQL As String) As Object
    If filterArgs Is Nothing Then filterArgs = New FilterArguments()

    Dim sSelect, sList, sWhere As String
    Select Case filterArgs.OptionalStringArgument
      Case ""
        sSelect = "SELECT [Core].[AppUserConnectionAction].AppUserConnectionActionID AS [ID], " &
                  "[Core].[AppUserConnectionAction].AppUserConnectionActionName AS [Name], " &
                  "[Core].[AppUserConnectionAction].ConcurTimeStamp AS [Concur Time Stamp] " &
                  "FROM [Core].[AppUserConnectionAction] "
        sList = ""
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select

    sWhere = Data.CreateWhereFromArrayList(filterArgs)
    Return FetchList(filterArgs, sSelect, sWhere, orderBySQL, sList)
  End Function

  ''' <summary>
  ''' No local fetch names are defined, so for any client other than Web or Service every call
  ''' throws with the fetch name and type name.
  ''' </summary>
  Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Service
        Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
    End Select

    Select Case fetchName
      Case Else
        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
    End Select
  End Function

  ''' <summary>
  ''' Local clients have no generic operations. errmsg is set and False is returned, rather than
  ''' throwing as FetchDataSet does.
  ''' </summary>
  Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Service
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
    End Select

    Select Case methodName
      Case Else
        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
        Return False
    End Select
  End Function
  Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errmsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Service
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errmsg)
    End Select

    Select Case fetchName
      Case Else
        errmsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
        Return False
    End Select
  End Function

  Public Function ListAsAppUserConnectionActions() As System.Collections.Generic.List(Of AppUserConnectionAction)
    ' Unlike AppUserConnectionActions, this passes Nothing rather than an empty FilterArguments.
    Return ListAsAppUserConnectionActions(Nothing)
  End Function
  Private Function ListAsAppUserConnectionActions(ByVal filterArgs As IFilterArguments) As System.Collections.Generic.List(Of AppUserConnectionAction)
    Dim tmplst As New List(Of AppUserConnectionAction)

    Dim sSQL As String = "SELECT  AppUserConnectionActionID, AppUserConnectionActionName, ConcurTimeStamp" & " FROM [Core].[AppUserConnectionAction]"
    Dim sWhere As String = Data.CreateWhereFromArrayList(filterArgs)
    Dim sOrderBy As String = ""

    Try

      Dim dt As DataTable = mSysArgs.DalvaVanProvider.ExecuteDataTable(Me, sSQL, filterArgs, sOrderBy)
      For Each dr As DataRow In dt.Rows
        Dim o As New AppUserConnectionAction(mSysArgs, mDbTransaction)
        o.OpenRecordByDataRow(dr)
        tmplst.Add(o)
      Next
      Return tmplst
    Catch ex As Exception
      Throw ex
    End Try
  End Function

  ''' <summary>
  ''' The parameterless and transaction-only constructors call the base directly and skip NewCommon,
  ''' so they set neither ClassNameAsWords nor UsesDeletedDate.
  ''' </summary>
  Public Sub New()
    MyBase.New()
  End Sub
  Public Sub New(ByVal sysArgs As ISystemArguments)
    NewCommon(sysArgs, Nothing)
  End Sub
  Public Sub New(ByVal transaction As DbTransaction)
    MyBase.New(transaction)
  End Sub
  Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
    NewCommon(sysArgs, transaction)
  End Sub

  ''' <summary>
  ''' Sets the readable class name that DeleteRecord's messages use, and turns UsesDeletedDate off
  ''' for this type.
  ''' </summary>
  Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
    MyBase.NewCommon(sysArgs, transaction)
    ClassNameAsWords = ClassNameToText()
    UsesDeletedDate = False
  End Sub

  Public Overrides Function GetOpenRecordSelect() As String
    ' Selects the same three columns that FieldNames and mDataTableInit list.
    Return ("SELECT  AppUserConnectionActionID, AppUserConnectionActionName, ConcurTimeStamp FROM [Core].[AppUserConnectionAction]")
  End Function
  ''' <summary>
  ''' Setting RecordData creates a row if none exists, copies the values in, then derives the state.
  ''' OldId takes the loaded key, and mbIsNew is true only when that key is 0. For example, a
  ''' dictionary holding AppUserConnectionActionID 2 becomes an existing record that SaveRecord will
  ''' update.
  ''' </summary>
  Public Overrides Property RecordData() As Dictionary(Of Object, Object)
    Get
      Return Data.DataRowToRecordData(mDataRow)
    End Get
    Set(ByVal values As Dictionary(Of Object, Object))

      If mDataRow Is Nothing Then NewData()
      Data.RecordDataToDataRow(values, mDataRow)
      OldId = ID
      mbIsNew = (CInt(mDataRow("AppUserConnectionActionID")) = 0)
    End Set
  End Property
  ''' <summary>
  ''' Defines the three columns with defaults: 0 for the key, so new rows count as unsaved; an empty
  ''' string for the name; and DBNull for the timestamp, so ConcurTimeStamp returns Nothing until a
  ''' save.
  ''' </summary>
  Protected Overrides Sub mDataTableInit()
    mDataTable = New DataTable
    With mDataTable
      Dim DefForNullValue As Object

      Dim aDataCol As DataColumn = New DataColumn("AppUserConnectionActionID", GetType(Integer))
      DefForNullValue = 0
      aDataCol.DefaultValue = DefForNullValue
      .Columns.Add(aDataCol)

      aDataCol = New DataColumn(Torvovia.Core.AppUserConnectionAction.DISPLAY_FIELDNAME, GetType(String))
      DefForNullValue = ""
      aDataCol.DefaultValue = DefForNullValue
      .Columns.Add(aDataCol)

      aDataCol = New DataColumn("ConcurTimeStamp", GetType(Byte()))
      DefForNullValue = System.DBNull.Value
      aDataCol.DefaultValue = DefForNullValue
      .Columns.Add(aDataCol)

    End With
  End Sub

  ' The FilterArguments Class is used to contain the values
  ' to be inserted in the where clause.
  Public Class FilterArguments
    Inherits BaseFilterArguments
    ''' <summary>
    ''' Each property stores a condition keyed by table and column. The getter ignores arithOperator
    ''' and returns the stored value or a default, which is 0 for the id.
    ''' </summary>
    Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Int32)(Torvovia.Core.AppUserConnectionAction.TABLE_NAME, "AppUserConnectionActionID", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(Torvovia.Core.AppUserConnectionAction.TABLE_NAME, "AppUserConnectionActionID", DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property AppUserConnectionActionName(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(Torvovia.Core.AppUserConnectionAction.TABLE_NAME, Torvovia.Core.AppUserConnectionAction.DISPLAY_FIELDNAME, "")
      End Get
      Set(ByVal value As String)
        SetFilter(Torvovia.Core.AppUserConnectionAction.TABLE_NAME, Torvovia.Core.AppUserConnectionAction.DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' IsTimeStampCurrent uses this to match the exact binary timestamp. The getter returns Nothing
    ''' when no timestamp filter is set.
    ''' </summary>
    Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
      Get
        Return GetFilterValue(Of Byte())(Torvovia.Core.AppUserConnectionAction.TABLE_NAME, "ConcurTimeStamp", Nothing)
      End Get
      Set(ByVal value As Byte())
        SetFilter(Torvovia.Core.AppUserConnectionAction.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
      End Set
    End Property

  End Class
  ' The FieldNames Class is used to contain a string array containing all
  ' of the table column names.  It enables the field names to be used in
  ' filtering attributes and greatly reduces the liklihood of inserting
  ' a typo in the field name.
  Public Class FieldNames
    ''' <summary>
    ''' The order and spelling must match the DataTable columns, because InitDataRow and
    ''' GetFieldNames both pass this list on.
    ''' </summary>
    Public Shared Function ToArray() As String()
      Return New String() {"AppUserConnectionActionID", "AppUserConnectionActionName", "ConcurTimeStamp"}
    End Function
  End Class
#End Region

End Class
#End If
