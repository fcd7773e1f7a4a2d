' Maps rows of the [Core].[AppLog] table to an in-memory DataRow and loads, saves, deletes and
' lists them. It also offers shared helpers that write a log entry in a single call. Each instance
' holds one record in mDataRow, whose columns come from mDataTableInit; the property getters and
' setters read and write that row. SaveRecord turns the row into an INSERT, or into an UPDATE
' guarded by ConcurTimeStamp. Many public operations first check mSysArgs.ClientType, and for
' Application and ApplicationWebservice clients they pass the call to DalvaVanProvider instead of
' using the database. Queries are narrowed through the nested FilterArguments class, and
' WriteAppLogAsync runs WriteAppLog on a new thread.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Imports System.Data.Common
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.SqlClient
Imports Torvovia.Interfaces
Imports System.Threading


<DataContract>
Partial Public Class AppLog
  Inherits BaseBusinessClass
    ''' <summary>
    ''' Cached instance behind the AppUser property; it is reused across reads and only re-pointed
    ''' when AppUserID no longer matches its ID.
    ''' </summary>
    Private mAppUser As AppUser
#Region "Class Constants"
  ''' <summary>
  ''' Maximum characters kept for the log type by WriteAppLog and WriteAppLogAsync; longer values
  ''' are cut to this length before saving.
  ''' </summary>
  Public Const LOGTYPE_MAX_LENGTH As Integer = 50
  ''' <summary>
  ''' Maximum characters kept for the log key by WriteAppLog and WriteAppLogAsync; longer keys are
  ''' cut to this length before saving.
  ''' </summary>
  Public Const LOGKEY_MAX_LENGTH As Integer = 255
  ''' <summary>
  ''' Used by DeleteLog; the comparison is strictly less than, so a row created exactly at the
  ''' cutoff stays.
  ''' </summary>
  Private Const SQL_DeleteLog As String = "DELETE FROM [Core].[AppLog] WHERE CreatedDateTime < @OlderThanDate"
  ''' <summary>
  ''' Read by GetAppLogAnalyseDataTable. The LEFT OUTER JOIN keeps log rows whose AppUserID has no
  ''' matching user and gives them a null AppUserName, unlike the INNER JOIN in FetchList.
  ''' </summary>
  Private Const SQL_GetAppLogAnalyseDataTable As String = "SELECT [Core].[AppLog].AppLogType, [Core].[AppLog].AppLogKey, [Core].[AppUser].AppUserName, [Core].[AppLog].CreatedDateTime, [Core].[AppLog].ExecutionTimeSeconds, [Core].[AppLog].IsFlagged FROM [Core].[AppLog] LEFT OUTER JOIN [Core].[AppUser] ON [Core].[AppLog].AppUserID = [Core].[AppUser].AppUserId"
  ''' <summary>
  ''' Message id sent through ObjectEvents after the next successful save; 0 sends nothing.
  ''' </summary>
  Public Property SendMessageId As Long
  ''' <summary>
  ''' Copied into ClassNameAsWords by NewCommon, so it appears in messages such as the delete
  ''' validation error.
  ''' </summary>
  Public Shared ReadOnly Property ClassNameToText As String = "App Log"
  Public Const TABLE_NAME As String = "[Core].[AppLog]"
  ''' <summary>
  ''' Column used as the record's readable description: it is FindMember, DisplayMember, the
  ''' AppLogKey column name, the AppLogKey parameter name and the UniqueDescription text.
  ''' </summary>
  Public Const DISPLAY_FIELDNAME As String = "AppLogKey"
  ''' <summary>
  ''' Base query for ListAsDataTable; Data.CreateCommand adds the WHERE text from the filter and
  ''' LIST_SQL_ORDER_BY. The bracketed aliases become the column names of the returned DataTable.
  ''' </summary>
  Private Const LIST_SQL As String = "SELECT AppLogID, AppLogType AS [App Log Type], AppLogKey AS [App Log Key], AppLogMessage AS [App Log Message], ExecutionTimeSeconds AS [Execution Time Seconds], IsFlagged AS [Is Flagged], AppUserID AS [App User ID] FROM [Core].[AppLog]"
  Private Const LIST_SQL_ORDER_BY As String = " ORDER BY AppLogKey"
#End Region

  ''' <summary>
  ''' Lets base-class code that only knows IFilterArguments obtain a filter object bound to this
  ''' table's columns.
  ''' </summary>
  Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
    Return New AppLog.FilterArguments
  End Function

#Region " FilterArguments Class "
  ''' <summary>
  ''' Typed filter builder. Each property setter stores a condition on one [Core].[AppLog] column
  ''' through SetFilter, using the optional arithOperator, which defaults to "=". Each getter reads
  ''' the stored value back, or the given default when none is set. For example, setting
  ''' AppUserID("&gt;") = 5 records the operator "&gt;" with the value 5 for the AppUserID column.
  ''' </summary>
  Public Class FilterArguments
    Inherits BaseFilterArguments

    ''' <summary>
    ''' Filters on the primary key column AppLogID; with no stored filter the getter returns 0.
    ''' </summary>
    Public Property Id(Optional arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(TABLE_NAME, "AppLogID", 0)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, "AppLogID", DbType.Int32, value, arithOperator)
      End Set
    End Property

    '-------------------------------------------------
    '  AppLogType Property
    '-------------------------------------------------
    Public Property AppLogType(Optional arithOperator As String = "=") As [String]
      Get
        Return GetFilterValue(TABLE_NAME, "AppLogType", "")
      End Get
      Set(value As [String])
        SetFilter(TABLE_NAME, "AppLogType", DbType.String, value, arithOperator)
      End Set
    End Property

    '-------------------------------------------------
    '  CreatedDateTime Property
    '-------------------------------------------------
    Public Property CreatedDateTime(Optional arithOperator As String = "=") As [DateTime]
      Get
        ' Passing Nothing as the default gives DateTime.MinValue, because DateTime is a value
        ' type.
        Return GetFilterValue(Of DateTime)(TABLE_NAME, "CreatedDateTime", Nothing)
      End Get
      Set(value As [DateTime])
        SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Stores a from/to condition on CreatedDateTime through SetDateRange, in place of two separate
    ''' operator filters.
    ''' </summary>
    Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
      SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
    End Sub

    '-------------------------------------------------
    '  ConcurTimeStamp Property
    '-------------------------------------------------
    Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
      Get
        ' Used by IsTimeStampCurrent together with Id, to test whether the stored row still
        ' carries the timestamp this instance was loaded with.
        Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
      End Get
      Set(value As Byte())
        SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
      End Set
    End Property


    '-------------------------------------------------
    '  AppLogKey Property
    '-------------------------------------------------
    Public Property AppLogKey(Optional arithOperator As String = "=") As [String]
      Get
        ' The column name comes from DISPLAY_FIELDNAME, which is AppLogKey;
        ' RecordExistsForAppLogKey filters through this property.
        Return GetFilterValue(TABLE_NAME, AppLog.DISPLAY_FIELDNAME, "")
      End Get
      Set(value As [String])
        SetFilter(TABLE_NAME, AppLog.DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
      End Set
    End Property


    '-------------------------------------------------
    '  AppLogMessage Property
    '-------------------------------------------------
    Public Property AppLogMessage(Optional arithOperator As String = "=") As [String]
      Get
        Return GetFilterValue(TABLE_NAME, "AppLogMessage", "")
      End Get
      Set(value As [String])
        SetFilter(TABLE_NAME, "AppLogMessage", DbType.String, value, arithOperator)
      End Set
    End Property


    '-------------------------------------------------
    '  ExecutionTimeSeconds Property
    '-------------------------------------------------
    Public Property ExecutionTimeSeconds(Optional arithOperator As String = "=") As [Decimal]
      Get
        Return GetFilterValue(TABLE_NAME, "ExecutionTimeSeconds", 0D)
      End Get
      Set(value As [Decimal])
        SetFilter(TABLE_NAME, "ExecutionTimeSeconds", DbType.Decimal, value, arithOperator)
      End Set
    End Property


    '-------------------------------------------------
    '  IsFlagged Property
    '-------------------------------------------------
    <RadListFilter(True, False)>
    Public Property IsFlagged(Optional arithOperator As String = "=") As [Boolean]
      Get
        Return GetFilterValue(TABLE_NAME, "IsFlagged", False)
      End Get
      Set(value As [Boolean])
        SetFilter(TABLE_NAME, "IsFlagged", DbType.Boolean, value, arithOperator)
      End Set
    End Property


    '-------------------------------------------------
    '  AppUserID Property
    '-------------------------------------------------
    <RadListFilter(True, 0)>
    Public Property AppUserID(Optional arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(TABLE_NAME, "AppUserID", 0)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, "AppUserID", DbType.Int32, value, arithOperator)
      End Set
    End Property

    '-------------------------------------------------
    '  DeletedDate Property
    '-------------------------------------------------
    Public Property DeletedDate(Optional arithOperator As String = "=") As [DateTime]
      Get
        ' Setting this adds no filter condition. Reading it returns DateTime.MinValue, which is
        ' Nothing for a DateTime.
        Return Nothing
      End Get
      Set(value As [DateTime])
      End Set
    End Property
  End Class
#End Region

#Region "FieldNames Class"
  ''' <summary>
  ''' Column-name constants for this table. ToArray returns the columns in the same order as the
  ''' DataTable built by mDataTableInit and the SELECT lists; it is passed to InitDataRow and
  ''' returned by GetFieldNames. AppLogID and AppLogKey appear there as literals, because no
  ''' constant here holds them.
  ''' </summary>
  Public Class FieldNames
      Public Const AppLogMessage As String = "AppLogMessage"
      Public Const AppLogType As String = "AppLogType"
      Public Const AppUserID As String = "AppUserID"
      Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
      Public Const CreatedDateTime As String = "CreatedDateTime"
      Public Const ExecutionTimeSeconds As String = "ExecutionTimeSeconds"
      Public Const IsFlagged As String = "IsFlagged"
    Public Shared Function ToArray() As String()
      Return {"AppLogID", AppLogType, CreatedDateTime, ConcurTimeStamp, "AppLogKey", AppLogMessage, ExecutionTimeSeconds, IsFlagged,
              AppUserID}
    End Function
  End Class
#End Region

#Region " Properties of Supporting Objects "
  '-------------------------------------------------
  '  GetPropertyFieldName Function
  '-------------------------------------------------
  Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
    ' Translates a property name used in a filter expression into its database column; the ID
    ' property maps to AppLogID. Names not listed here, such as DeletedDate, reach the
    ' NotSupportedException below.
    Dim s As String = m.Name
    Select Case s
      Case "ID"
        Return "AppLogID"
      Case "AppLogType"
        Return "AppLogType"
      Case "CreatedDateTime"
        Return "CreatedDateTime"
      Case "ConcurTimeStamp"
        Return "ConcurTimeStamp"
      Case DISPLAY_FIELDNAME
        Return DISPLAY_FIELDNAME
      Case "AppLogMessage"
        Return "AppLogMessage"
      Case "ExecutionTimeSeconds"
        Return "ExecutionTimeSeconds"
      Case "IsFlagged"
        Return "IsFlagged"
      Case "AppUserID"
        Return "AppUserID"
    End Select

    Throw New NotSupportedException("Using the property '" & s & "' in filter expressions is not supported.")
  End Function


#End Region

#Region " Object Properties "
  Public Overrides ReadOnly Property GenericUIEnabled As Boolean
    Get
      Return True
    End Get
  End Property


  Public Overrides Function ToString() As String
    Return UniqueDescription
  End Function

  '-------------------------------------------------
  '  UniqueDescription Readonly Property
  '-------------------------------------------------
  Public Overrides ReadOnly Property UniqueDescription() As String
    Get
      ' The description is the AppLogKey alone; for a key of "Import", both UniqueDescription and
      ' ToString return "Import".
      Dim sb As New StringBuilder
      If sb.Length > 0 Then sb.Append(", ")
      sb.Append(AppLogKey)
      Return sb.ToString
    End Get
  End Property

  '-------------------------------------------------
  '  FindMember ReadOnly Property
  '-------------------------------------------------
  Public Overrides ReadOnly Property FindMember() As String
    Get
      Return DISPLAY_FIELDNAME
    End Get
  End Property

  ''' <summary>
  ''' AppLogID is both the primary key and the combo value member, while AppLogKey supplies the
  ''' display text.
  ''' </summary>
  Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
    Get
      Return "AppLogID"
    End Get
  End Property


  Public Overrides ReadOnly Property ValueMember() As String
    Get
      Return "AppLogID"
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
  ''' Returns 0 instead of DBNull for a row with no id yet, so callers that compare with 0 work on
  ''' an unsaved row. Setting Nothing or DBNull stores DBNull.
  ''' </summary>
  Public Overrides Property ID() As Object
    Get
      If IsDBNull(mDataRow("AppLogID")) Then Return 0
      Return mDataRow("AppLogID")
    End Get
    Set(value As Object)
      If value Is Nothing OrElse IsDBNull(value) Then
        mDataRow("AppLogID") = DBNull.Value
      Else
        mDataRow("AppLogID") = value
      End If
    End Set
  End Property

  '-------------------------------------------------
  '  AppLogType Property
  '-------------------------------------------------
  <DisplayName("Type")>
  <StringLength(50)>
  <Required(ErrorMessage:="Type is required")>
  Public Property AppLogType() As [String]
    Get
      ' CStr throws on DBNull, so this getter depends on the column default "" set in
      ' mDataTableInit, or on a loaded non-null value.
      Return CStr(mDataRow("AppLogType"))
    End Get
    Set(value As [String])
      ' Values are trimmed on the way in, so "  Import " is stored as "Import". A value of only
      ' spaces becomes "", which ValidateRecord then rejects.
      mDataRow("AppLogType") = Trim(value)
    End Set
  End Property

  '-------------------------------------------------
  '  CreatedDateTime Property
  '-------------------------------------------------
  <DisplayName("Created Date Time")>
  <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public ReadOnly Property CreatedDateTime() As [DateTime]
    Get
      ' The column has no default in mDataTableInit, but AddNew fills it; a DBNull here yields
      ' DateTime.MinValue. There is no setter, so only AddNew and loaded data set this value.
      If IsDBNull(mDataRow("CreatedDateTime")) Then Return Nothing
      Return CDate(mDataRow("CreatedDateTime"))
    End Get
  End Property


  <DisplayName("Concur Time Stamp")>
  <UIHint("HiddenInput")>
  Public Overrides Property ConcurTimeStamp() As Byte()
    Get
      If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing
      Return DirectCast(mDataRow("ConcurTimeStamp"), Byte())
    End Get
    Set(value As Byte())
      mDataRow("ConcurTimeStamp") = value
    End Set
  End Property

  '-------------------------------------------------
  '  AppLogKey Property
  '-------------------------------------------------
  <DisplayName("Key")>
  <StringLength(100)>
  <Required(ErrorMessage:="Key is required")>
  Public Property AppLogKey() As [String]
    Get
      ' Uses the same DISPLAY_FIELDNAME column as FilterArguments.AppLogKey and the save
      ' parameters, so changing the constant moves all of them together.
      Return CStr(mDataRow(AppLog.DISPLAY_FIELDNAME))
    End Get
    Set(value As [String])
      mDataRow(AppLog.DISPLAY_FIELDNAME) = Trim(value)
    End Set
  End Property

  '-------------------------------------------------
  '  AppLogMessage Property
  '-------------------------------------------------
  <DisplayName("Message")>
  <DataType(DataType.MultilineText)>
  <Required(ErrorMessage:="Message is required")>
  Public Property AppLogMessage() As [String]
    Get
      ' A new row reads "" from the column default. The setter trims, so a message of only spaces
      ' becomes "" and fails the required-message check in ValidateRecord.
      Return CStr(mDataRow("AppLogMessage"))
    End Get
    Set(value As [String])
      mDataRow("AppLogMessage") = Trim(value)
    End Set
  End Property

  '-------------------------------------------------
  '  ExecutionTimeSeconds Property
  '-------------------------------------------------
  <DisplayName("Execution Time Seconds")>
  <StringLength(12)>
  <Required(ErrorMessage:="Execution Time Seconds is required")>
  Public Property ExecutionTimeSeconds() As [Decimal]
    Get
      ' A new row reads 0D from the column default. WriteAppLog passes a Double, which is
      ' converted implicitly when assigned; for example, 1.25 becomes 1.25D.
      Return CDec(mDataRow("ExecutionTimeSeconds"))
    End Get
    Set(value As [Decimal])
      mDataRow("ExecutionTimeSeconds") = value
    End Set
  End Property

  '-------------------------------------------------
  '  IsFlagged Property
  '-------------------------------------------------
  <DisplayName("Is Flagged")>
  <UIHint("CheckBox")>
  <RadPropertyKey("[Core].[AppLog]", "IsFlagged")>
  <RadListFilter(True, 0)>
  Public Property IsFlagged() As [Boolean]
    Get
      Return CBool(mDataRow("IsFlagged"))
    End Get
    Set(value As [Boolean])
      mDataRow("IsFlagged") = value
    End Set
  End Property

  '-------------------------------------------------
  '  AppUserID Property
  '-------------------------------------------------
  <DisplayName("App User")>
  <DataAnnotations.UIHint("DDLAppUsers")>
  <Required(ErrorMessage:="App User is required")>
  <RadListFilter(True, 0)>
  Public Property AppUserID() As Integer
    Get
      ' AddNew sets this from mSysArgs.AppUserId, and ValidateRecord treats 0 as missing.
      Return CInt(mDataRow("AppUserID"))
    End Get
    Set(value As Integer)
      mDataRow("AppUserID") = value
    End Set
  End Property

  ''' <summary>
  ''' On the first read, creates one AppUser that shares this object's system arguments and
  ''' transaction, then keeps it in step with AppUserID. If the cached ID already matches, nothing
  ''' happens. If AppUserID is -1, a new AppUser is started. Otherwise the matching user record is
  ''' opened. If the open fails, the cache is cleared before the exception is thrown, so the next
  ''' read starts afresh.
  ''' </summary>
  Public ReadOnly Property AppUser() As AppUser
    Get
      If mAppUser Is Nothing Then
        mAppUser = New AppUser(mSysArgs, mDbTransaction)
        mAppUser.AddNew()
      End If

      With mAppUser
        If CInt(.ID) = AppUserID Then
          'Do nothing (object already point at correct record)
        ElseIf AppUserID = -1 Then
          'Create new object
          .AddNew()
        Else
          Dim result As IMethodResult = .OpenRecord(AppUserID) 'Open object with correct record 
          If result.Result <> IMethodResult.MethodResultStatus.Success Then
            mAppUser = Nothing
            Throw New ApplicationException(String.Concat("Unable to open ", "Torvovia.Core.AppUser", " record. ", result.ErrorMessage))
          End If
        End If
      End With

      Return mAppUser
    End Get
  End Property


  '-------------------------------------------------
  '  DeleteDate ReadWrite Property
  '  This property is not used as the
  '  UsesDeletedDate is set to false
  '  if it does not exist
  '-------------------------------------------------
  Public Property DeletedDate() As [DateTime]
    Get
      Return Nothing
    End Get
    Set(value As DateTime)
    End Set
  End Property

#End Region

#Region " Methods (Public) "

#Region " Create New "

  '-------------------------------------------------
  '  AddNew Function
  '-------------------------------------------------

  ''' <summary>
  ''' Creates a new empty AppLog that is ready to save.
  ''' </summary>
  ''' <remarks></remarks>

  Public Overrides Sub AddNew()

    ' Resets the state that decides between INSERT and UPDATE. mbIsNew True sends SaveRecord to
    ' CreateInsertDbCommand, and OldId 0 clears the id an UPDATE would target. The fresh row from
    ' CreateDataRow takes the column defaults from mDataTableInit.
    mbIsNew = True
    OldId = 0
    RecordIsDeleted = False
    mDataRow = CreateDataRow()

    ' CreatedDateTime is not in the INSERT column list, and only the id and the timestamp are read
    ' back after saving. This local time therefore stays in memory until the record is reopened.
    mDataRow("CreatedDateTime") = DateTime.Now
    IsFlagged = False
    ' Defaults the owner to the current user from the system arguments. This also satisfies the
    ' AppUserID check in ValidateRecord whenever that id is not 0.
    AppUserID = CInt(mSysArgs.AppUserId)

  End Sub
#End Region

#Region " Clone Function "
  ''' <summary>
  ''' Turns the loaded record into an unsaved copy. The field values stay, but AppLogID 0, OldId 0
  ''' and mbIsNew True make the next SaveRecord insert a new row instead of updating the source row.
  ''' </summary>
  Public Overrides Sub Clone()

    mbIsNew = True
    OldId = 0

    mDataRow("AppLogID") = 0

  End Sub
#End Region

  Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
    Return MyBase.RecordExists(filterArgs)
  End Function

  ''' <summary>
  ''' DBNull means no id, so the method returns False without querying. Any other value is converted
  ''' with CInt and checked through an AppLogID filter, so a non-numeric value throws.
  ''' </summary>
  Public Overrides Function RecordExists(Value As Object) As Boolean
    If IsDBNull(Value) Then Return False
    Dim f As New FilterArguments
    With f
      .ClearFilterParameters()
      .Id() = CInt(Value)
    End With

    Return (RecordExists(f))
  End Function

#Region " Init New Row "

  '-------------------------------------------------
  '  InitDataRow Function
  '-------------------------------------------------

  ''' <summary>
  ''' Populates the supplied data row with the field values from the current record.
  ''' </summary>
  ''' <param name="dataRow"></param>
  ''' <remarks></remarks>

  Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)

    ' A separate AppLog supplies a blank row from its own mDataTable, so the row carries this
    ' table's columns and defaults. That row and FieldNames.ToArray are then handed to the base
    ' overload.
    Dim oHelper As New AppLog(mSysArgs, mDbTransaction)
    Dim dr = oHelper.mDataTable.NewRow

    InitDataRow(dataRow, dr, AppLog.FieldNames.ToArray)

  End Sub

#End Region

  ''' <summary>
  ''' Uses the base generic lookup typed as Integer, which matches the AppLogID column type.
  ''' </summary>
  Public Function GetIdByCode(value As String) As Integer
    Return MyBase.GetIdByCode(Of Integer)(value)
  End Function

#Region " Get FieldNames Function "
  '-------------------------------------------------
  '  GetFieldNames Function
  '-------------------------------------------------

  ''' <summary>
  ''' Returns a string array containing all the fieldnames used 
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Overrides Function GetFieldNames() As String()

    Return AppLog.FieldNames.ToArray

  End Function


#End Region

#Region " Open Record Function "

  '-------------------------------------------------
  '  OpenRecord Function
  '-------------------------------------------------

  ''' <summary>
  ''' Populates the current record with the field values of the record with the specified Id.
  ''' </summary>
  ''' <param name="value"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>

  Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

    ' An id of 0, which ID returns for unsaved rows, is rejected with a ValidationError before any
    ' query. CInt turns Nothing into 0, so Nothing is rejected as well.
    If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.ValidationError,
                                              "Unable to open record where Id has not been specified.")

    ' The record is loaded through an Id filter, built the same way as in RecordExists and
    ' DeleteRecord.
    Dim f As New FilterArguments
    With f
      .ClearFilterParameters()
      .Id() = CInt(value)
    End With

    Return OpenRecordByFilterArguments(f)

  End Function

#End Region

  Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult

    Return MyBase.OpenRecordByFilterArguments(filterArgs)

  End Function

  ''' <summary>
  ''' Looks for a row whose key matches the given text with the "=" operator. The argument is not
  ''' trimmed here, even though the AppLogKey setter trims stored keys.
  ''' </summary>
  Public Function RecordExistsForAppLogKey(appLogKey As String) As Boolean
    Dim FilterArgs As New FilterArguments

    With FilterArgs
      .ClearFilterParameters()
      .AppLogKey("=") = appLogKey
    End With

    Return RecordExists(FilterArgs)

  End Function

#Region " Save Record to Database "

  '-------------------------------------------------
  '  SaveRecord Function
  '-------------------------------------------------
  Public Overrides Function SaveRecord() As IMethodResult
    Return MyBase.SaveRecord()
  End Function

  ''' <summary>
  ''' Create or UpdateRecord is chosen from mbIsNew before anything else, so the audit and the
  ''' broadcast on either path use the same action.
  ''' </summary>
  Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

    Dim result As IMethodResult = New MethodResult

    Dim action As IObjectEvents.zalbeRexAction

    If mbIsNew Then
      action = IObjectEvents.zalbeRexAction.Create
    Else
      action = IObjectEvents.zalbeRexAction.UpdateRecord
    End If

    ' Application and ApplicationWebservice clients hand the save to DalvaVanProvider and return at
    ' once. Validation, the concurrency check, auditing and SendMessageId are only handled on the
    ' direct database path below.
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Application, ISystemArguments.ClientTypeIndex.ApplicationWebservice
        result = New MethodResult
        If mSysArgs.DalvaVanProvider.SaveRecordData(DirectCast(Me, IDataObject), result.ErrorMessage) Then
          If broadCastEvents Then Broadcast(action, Me.ID)
          result.Result = IMethodResult.MethodResultStatus.Success
        Else
          result.Result = IMethodResult.MethodResultStatus.UnexpectedError
        End If
        Return result
    End Select


    ' Cleared at the start of each direct save, so an earlier concurrency miss does not linger; it
    ' is set again only when the command changes no rows.
    ReOpenRequired = False


    ' The field checks and the database timestamp check add to one list, and any entry stops the
    ' save before a command is built. All errors are returned together.
    Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
    ValidateRecordUsingDatabase(errors)
    If errors.Count > 0 Then
      Return New MethodResult(errors)
    End If

    ' With no pending changes, the save reports Success without running SQL, auditing,
    ' broadcasting or sending SendMessageId.
    If HasChanges = False Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End If

    Try
      With mDataRow
        ' mbIsNew chooses between the INSERT and UPDATE command; both end with a SELECT that fills
        ' the ReturnId and ConcurTimeStamp output parameters.
        Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

        Dim rowsAffected As Integer = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
        ' For an update, zero rows means no row had both this id and this timestamp, for example
        ' after another save changed the row once ValidateRecordUsingDatabase had passed. The
        ' caller must then reopen the record.
        If rowsAffected = 0 Then
          ReOpenRequired = True
          Return New MethodResult(IMethodResult.MethodResultStatus.ReOpenRequired)
        End If
        ' New rows take their id from SCOPE_IDENTITY, read through the ReturnId output parameter.
        If mbIsNew Then .Item("AppLogID") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))

        Const concurrencyFieldName As String = "ConcurTimeStamp"

        ' Storing the new timestamp lets the next UPDATE's WHERE clause match the row this save
        ' just wrote.
        If concurrencyFieldName.Length > 0 Then .Item(concurrencyFieldName) = mDb.GetParameterValue(myDbCommand, concurrencyFieldName)

        'Audit the New/Update Action on the object
        SaveRecordAudit(action)

        ' Changes are accepted only after the audit, so the DataRow still holds both its original
        ' and current versions while SaveRecordAudit runs.
        .AcceptChanges()

        If broadCastEvents Then Broadcast(action, Me.ID)

        If SendMessageId() <> 0 Then
          mSysArgs.ObjectEvents.SendMessage(SendMessageId, Me.ID)
          ' Resetting to 0 makes the message go out once, on the first successful save after it
          ' was set.
          SendMessageId() = 0
        End If

        ' OldId now names the saved row, so the next update targets it through @WhereId and
        ' IsTimeStampCurrent checks against it.
        OldId = ID
        mbIsNew = False
        result.Result = IMethodResult.MethodResultStatus.Success

      End With
    Catch ex As Exception
      ' Any exception, including one from the audit or the message send after the row was written,
      ' comes back as a failed result instead of being thrown. In that case mbIsNew and OldId keep
      ' their earlier values.
      result = New MethodResult("Error Saving App Log", ex)
    End Try

    Return result

  End Function

#End Region

  Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object,
                                                checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
    ' Checked-list saving is not available for this type; callers get an exception instead of a
    ' result.
    Throw New SystemException("SaveCheckedListData not supported for " & Me.GetTypeName)
  End Function

  Public Overrides ReadOnly Property HasChanges As Boolean
    Get
      Return MyBase.HasChanges()
    End Get
  End Property

#End Region

#Region " Methods (Protected) "

  'Note: if the primary key is not auto increment then modify the code below to set the value
  '      of the primary key before the insert takes place

#Region " Save Record to Database Procs "

  '-------------------------------------------------
  '  DbCommandCreate Function
  '-------------------------------------------------
  Protected Overrides Function SaveRecordDbCommandCreate(ByRef MyDb As Database, bIsInsert As Boolean) As DbCommand

    ' The command text follows mbIsNew, while the timestamp parameter direction follows bIsInsert.
    ' SaveRecord passes mbIsNew for both, so the two agree on that path.
    Dim result As DbCommand = Nothing

    Dim sql As New StringBuilder

    If mbIsNew = True Then

      result = CreateInsertDbCommand(MyDb)
    Else

      'Generate the Update SQL
      result = CreateUpdateDbCommand(MyDb)

    End If

    SaveRecordDbCommandCreateAddParameters(MyDb, result, bIsInsert)

    Return result

  End Function

  Protected Overrides Function CreateInsertDbCommand(ByVal MyDb As Database) As DbCommand

    Dim sql As StringBuilder = New StringBuilder

    sql.Append("INSERT INTO [Core].[AppLog](")
    sql.Append("AppLogType")
    sql.Append(", AppLogKey")
    sql.Append(", AppLogMessage")
    sql.Append(", ExecutionTimeSeconds")
    sql.Append(", IsFlagged")
    sql.Append(", AppUserID")
    sql.Append(") VALUES(")
    sql.Append(" @AppLogType")
    sql.Append(", @AppLogKey")
    sql.Append(", @AppLogMessage")
    sql.Append(", @ExecutionTimeSeconds")
    sql.Append(", @IsFlagged")
    sql.Append(", @AppUserID")
    ' The trailing SELECT runs in the same batch and reads the new identity, and the timestamp the
    ' database assigned, into the output parameters.
    sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[AppLog] WHERE AppLogID= SCOPE_IDENTITY()")

    Dim dbCommand As DbCommand = MyDb.GetSqlStringCommand(sql.ToString)

    sql = Nothing

    Return dbCommand

  End Function

  Protected Overrides Function CreateUpdateDbCommand(ByVal MyDb As Database) As DbCommand

    Dim sql As StringBuilder = New StringBuilder

    sql.Append("UPDATE [Core].[AppLog] SET ")
    sql.Append(SaveRecordUpdateSQLGet)

    ' Optimistic concurrency: a row is updated only when its id equals OldId and its timestamp
    ' still equals the loaded one. Otherwise zero rows are affected and SaveRecord returns
    ' ReOpenRequired.
    sql.Append(" WHERE AppLogID = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
    ' This SELECT filters only on the id, so it reads the row's current timestamp into the output
    ' parameter even when the UPDATE matched nothing.
    sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[AppLog] WHERE AppLogID=@WhereId")

    Dim dbCommand As DbCommand = MyDb.GetSqlStringCommand(sql.ToString)
    ' WhereId uses OldId, the id the record was opened or last saved with, not the current
    ' AppLogID value.
    MyDb.AddInParameter(dbCommand, "WhereId", DbType.Int32, OldId)

    sql = Nothing

    Return dbCommand

  End Function

  ''' <summary>
  ''' Adds the six value parameters shared by INSERT and UPDATE; their names match the @
  ''' placeholders in CreateInsertDbCommand.
  ''' </summary>
  Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef MyDb As Database, MyDbCommand As DbCommand, bIsInsert As Boolean)

    MyDb.AddInParameter(MyDbCommand, "AppLogType", DbType.String, AppLogType)
    MyDb.AddInParameter(MyDbCommand, AppLog.DISPLAY_FIELDNAME, DbType.String, AppLogKey)
    MyDb.AddInParameter(MyDbCommand, "AppLogMessage", DbType.String, AppLogMessage)
    MyDb.AddInParameter(MyDbCommand, "ExecutionTimeSeconds", DbType.Decimal, ExecutionTimeSeconds)
    MyDb.AddInParameter(MyDbCommand, "IsFlagged", DbType.Boolean, IsFlagged)
    MyDb.AddInParameter(MyDbCommand, "AppUserID", DbType.Int32, AppUserID)

    ' The timestamp parameter is added through SqlCommand, so this method needs a SqlCommand. An
    ' insert only receives the value, while an update sends the loaded bytes for the WHERE check
    ' and receives the new ones.
    Dim p As SqlParameter = CType(MyDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
    If bIsInsert Then
      p.Direction = ParameterDirection.Output
    Else
      p.Direction = ParameterDirection.InputOutput
      p.Value = ConcurTimeStamp
    End If

    ' Filled by SELECT @ReturnId in both commands; SaveRecord reads it for new rows.
    MyDb.AddOutParameter(MyDbCommand, "ReturnId", DbType.Int32, 4)

  End Sub

#End Region

#Region " Validate Record "

  '-------------------------------------------------
  '  ValidateRecord Function
  '-------------------------------------------------
  ''' <summary>
  ''' Checks to see if all updated field values are valid.
  ''' </summary>
  ''' <returns>A List of ValidateRecordResult Items that failed validation
  ''' </returns>
  ''' <seealso cref="IValidateRecordResult"/>
  Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

    ' Only the three required text fields and the user id are checked; an ExecutionTimeSeconds of
    ' 0 and a False IsFlagged are accepted. Because the setters trim, a value of only spaces fails
    ' as empty.
    Dim errors As New List(Of IValidateRecordResult)

    'Validate individual columns
    If String.IsNullOrEmpty(AppLogType) Then errors.Add(New ValidateRecordResult("AppLogType", "Type must be specified."))

    If String.IsNullOrEmpty(AppLogKey) Then errors.Add(New ValidateRecordResult(AppLog.DISPLAY_FIELDNAME, "Key must be specified."))

    If String.IsNullOrEmpty(AppLogMessage) Then errors.Add(New ValidateRecordResult("AppLogMessage", "Message must be specified."))

    If AppUserID = 0 Then errors.Add(New ValidateRecordResult("AppUserID", "App User must be specified."))

    Return errors

  End Function
  Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
    ' Adds a ConcurTimeStamp error when the stored row no longer matches the loaded timestamp, so
    ' a stale edit is reported as a validation error before the UPDATE runs.
    If IsTimeStampCurrent() = False Then errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
  End Sub

#End Region

#Region " Check time Stamp "

  '-------------------------------------------------
  '  IsTimeStampCurrent Function
  '-------------------------------------------------
  Public Overrides Function IsTimeStampCurrent() As Boolean
    If "ConcurTimeStamp".Length = 0 Then Return True
    ' Builds a filter on OldId and the current ConcurTimeStamp and lets the base overload test it
    ' against the table.
    Dim FilterArgs As New FilterArguments
    With FilterArgs
      .ClearFilterParameters()
      .Id() = CInt(OldId)
      .ConcurTimeStamp() = ConcurTimeStamp
    End With
    Return IsTimeStampCurrent(FilterArgs)
  End Function

#End Region

#Region " Delete Record "
  '-------------------------------------------------
  '  DeleteRecord Function
  '-------------------------------------------------
  ''' <summary>
  ''' Deletes the record with the specified Id.
  ''' </summary>
  ''' <param name="value"></param>
  ''' <param name="broadCastEvents">Publishes events to clients if true.</param>
  ''' <param name="ignoreWarnings">Ignore warn/prompt before deleting.</param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

    Dim action As IObjectEvents.zalbeRexAction = IObjectEvents.zalbeRexAction.DeleteRecord

    ' The argument is compared with an Integer 0, so an id passed as Integer 0 is rejected here,
    ' before any client-type routing.
    If value.Equals(0) Then

      Return New MethodResult(IMethodResult.MethodResultStatus.ValidationError,
                              "Unable to delete " & ClassNameAsWords & " & record where AppLogID has not been specified.")

    End If

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Application, ISystemArguments.ClientTypeIndex.ApplicationWebservice
        Dim result As IMethodResult = New MethodResult
        If mSysArgs.DalvaVanProvider.DeleteRecord(DirectCast(Me, IDataObject), value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
          If broadCastEvents Then Broadcast(action, value)
          result.Result = IMethodResult.MethodResultStatus.Success
        Else
          result.Result = IMethodResult.MethodResultStatus.UnexpectedError
        End If
        Return result
    End Select

    Try

      ' The record is opened first, so an id that cannot be opened stops the delete with the open
      ' result. DeleteRecordOK is then called with True, so warnings never block this path.
      Dim result As IMethodResult = OpenRecord(value)
      If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
      result = DeleteRecordOK(value, True)
      If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result

      'Delete Children First
      result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
      If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result

      Dim f As New FilterArguments
      With f
        .ClearFilterParameters()
        .Id() = CInt(value)
      End With
      ' The delete uses an Id filter built the same way as in OpenRecord, passed to the base
      ' CreateDeleteDbCommand and disposed after it runs.
      Using dbCommand As DbCommand = CreateDeleteDbCommand(f)

        Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)

      End Using
      ' RecordIsDeleted is set before auditing and broadcasting, so both run with the instance
      ' already marked as deleted.
      RecordIsDeleted = True

      DeleteRecordAudit()

      If broadCastEvents Then Broadcast(action, value)

      Return New MethodResult(IMethodResult.MethodResultStatus.Success)

    Catch ex As Exception
      ' A SqlException with this Number is turned into the foreign-key constraint message; any
      ' other failure gets the generic message.
      If TypeOf ex Is SqlException AndAlso
       DirectCast(ex, SqlException).Number = 547 Then

        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
      End If

      Return New MethodResult("Error Deleting 'App Log' Record: " & ex.Message, ex)
    End Try

  End Function

  ''' <summary>
  ''' Starts from a ValidationError result. Remote clients get the provider's verdict along with its
  ''' error and warning messages. On the direct path the checks run in order: an error message
  ''' returns that result, then ignoreWarnings returns Success, then a warning message returns the
  ''' ValidationError result so the caller can prompt. With no messages it returns Success.
  ''' </summary>
  Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult

    Dim result As New MethodResult(IMethodResult.MethodResultStatus.ValidationError)

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Application, ISystemArguments.ClientTypeIndex.ApplicationWebservice
        If mSysArgs.DalvaVanProvider.DeleteRecordOK(DirectCast(Me, IDataObject), value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
          result.Result = IMethodResult.MethodResultStatus.Success
        Else
          result.Result = IMethodResult.MethodResultStatus.ValidationError
        End If
        Return result
    End Select

    If Len(result.ErrorMessage) > 0 Then
      Return result

    ElseIf ignoreWarnings Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Success)

    ElseIf Len(result.WarningMessage) > 0 Then
      Return result
    End If

    result.Result = IMethodResult.MethodResultStatus.Success
    Return result

  End Function

  ''' <summary>
  ''' Deletes the records with the specified Ids.
  ''' </summary>
  ''' <param name="ids"></param>
  ''' <param name="broadCastEvents">Publishes events to clients if true.</param>
  ''' <param name="ignoreWarnings">Ignore warn/prompt before deleting.</param>
  ''' <returns></returns>
  Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult

    ' Hands the base overload a fresh AppLog built from mSysArgs alone, without the current
    ' transaction.
    Return DeleteRecordsByIds(New AppLog(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

  End Function
#End Region

#Region " Delete Helper Procs "
  ''' <summary>
  ''' Deletes all records from the table.
  ''' </summary>
  ''' <returns></returns>
  Public Overrides Function DeleteAllRecords() As IMethodResult

    ' An empty filter carries no conditions; events are not broadcast and warnings are not
    ' ignored.
    Dim f As New FilterArguments
    Return DeleteRecordsByFilterArguments(f, False, False)

  End Function

  Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
    'Delete Children Here
    Try

      ' No child tables are handled here, so this reports Success.
      Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    Catch ex As Exception
      Return New MethodResult("Error deleting child records for App Log", ex)
    End Try

  End Function

  ''' <summary>
  ''' Deletes by the IsFlagged filter; for example, value True targets the flagged entries only.
  ''' </summary>
  Public Function DeleteRecordsByIsFlagged(value As [Boolean], bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

    Dim f As New FilterArguments

    With f
      .IsFlagged() = value
    End With

    Return DeleteRecordsByFilterArguments(f, bBroadCastEvents, bIgnoreWarnings)

  End Function

  ''' <summary>
  ''' Deletes every entry whose AppUserID equals the given value, through the same filtered delete
  ''' as DeleteRecordsByIsFlagged.
  ''' </summary>
  Public Function DeleteRecordsByAppUserID(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

    Dim f As New FilterArguments

    With f
      .AppUserID() = value
    End With

    Return DeleteRecordsByFilterArguments(f, bBroadCastEvents, bIgnoreWarnings)

  End Function

#End Region

#Region " ReActivateRecord "
  Public Overrides Sub ReActivateRecord(value As Object)
    If "".Length = 0 Then Return

    Dim c As New AppLog(mSysArgs, mDbTransaction)
    Dim result As IMethodResult = c.OpenRecord(value)
    If result.Result <> IMethodResult.MethodResultStatus.Success Then
      Throw New ApplicationException(result.ErrorMessage)
    End If

    c.DeletedDate() = Torvovia.Interfaces.Constants.EmptyDateValue 'Mark the record as undeleted
    result = c.SaveRecord
    If result.Result <> IMethodResult.MethodResultStatus.Success Then
      Throw New ApplicationException(result.ErrorMessage)
    Else
      ReActivateChildRecords(value)
    End If
  End Sub
#End Region

#End Region

#Region " Methods (Private) "

#Region " Filter - fetch of list of Business Objects "

#Region " New "

  '-------------------------------------------------
  '  AppLogs Function
  '-------------------------------------------------
  Public Function AppLogs() As IQueryable(Of AppLog)

    ' Passes an empty filter, so every AppLog row is loaded; the returned IQueryable then works
    ' over the loaded objects in memory, not as SQL.
    Return [AppLogs](New AppLog.FilterArguments)

  End Function

#End Region

#Region " Fetch "

  Private Function AppLogs(filterArgs As IFilterArguments) As IQueryable(Of AppLog)

    Dim results As New List(Of AppLog)

    ' Selects the same columns, in the same order, as mDataTableInit and GetOpenRecordSelect, so
    ' each row can be copied into a fresh instance.
    Dim sql As String = "SELECT  " &
      "AppLogID, AppLogType, CreatedDateTime, ConcurTimeStamp, AppLogKey, AppLogMessage" & _
            ", ExecutionTimeSeconds, IsFlagged, AppUserID" & _
       " FROM [Core].[AppLog]"

    Dim orderBy As String = ""

    Try

      Dim datTable As DataTable
      Dim obj As AppLog
      Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBy)
        datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
      End Using

      For Each datRow As DataRow In datTable.Rows
        ' Each row gets its own instance, sharing this object's system arguments and transaction.
        obj = New AppLog(mSysArgs, mDbTransaction)
        obj.OpenRecordByDataRow(datRow)
        results.Add(obj)
      Next
      ' AsQueryable over an array means that later Where or OrderBy calls run in memory on the
      ' loaded objects.
      Return results.ToArray.AsQueryable

    Catch ex As Exception
      Throw ex
    End Try

  End Function

#End Region

#End Region

#Region " List Procs"

  Public Overrides Function ListAsDataTable() As DataTable
    Return Me.ListAsDataTable(New AppLog.FilterArguments)
  End Function

  Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable

    ' Remote clients get the provider's table; the SQL below is built only on the direct database
    ' path.
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Application, ISystemArguments.ClientTypeIndex.ApplicationWebservice
        Return mSysArgs.DalvaVanProvider.ListAsDataTable(DirectCast(Me, IDataObject), filterArgs)
    End Select

    Dim sql As String
    Dim orderBySql As String
    Dim topSQL As String
    ' Only an empty OptionalStringArgument is accepted; any other value throws instead of falling
    ' back to the default query.
    Select Case filterArgs.OptionalStringArgument
      Case ""
        sql = LIST_SQL
        orderBySql = LIST_SQL_ORDER_BY
        topSQL = ""
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select
    ' The WHERE text comes from the filter's stored conditions. The command runs inside a Using
    ' block, so it is disposed once the DataTable is filled.
    Dim where As String = Data.CreateWhereFromArrayList(filterArgs)

    Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, where, orderBySql, topSQL)
      Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
    End Using

  End Function

#End Region

#Region " Fetch list for ComboControl/RadComboBox"
  Public Overrides Function FetchListForComboControl() As DataTable
    Return FetchListForComboControl(New AppLog.FilterArguments)
  End Function
  Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
    Dim topSql As String
    Dim orderBy As String
    Dim sql As String = ""
    Dim where As String

    Select Case filterArgs.OptionalStringArgument
      Case ""
        topSql = ""
        orderBy = ""
        sql = "SELECT  " &
        "[Core].[AppLog].AppLogID As [ID], [Core].[AppLog].AppLogType AS [Type] FROM [Core].[AppLog]"
        ' Rows are sorted by type ascending and narrowed by the filter's WHERE text, as
        ' FetchListForComboControlByAppUserID does with AppUserID.
        orderBy = " ORDER BY " & "[Core].[AppLog].AppLogType ASC"
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select

    where = Data.CreateWhereFromArrayList(filterArgs)

    Return FetchListForComboControl(filterArgs, sql, where, orderBy, topSql)
  End Function
#End Region

#Region " Fetch list into a List "

  ''' <summary>
  ''' Starts from an empty array and asks the base GetMappedFieldNames for the fields to compare. It
  ''' then returns whether the row is unique in the table on those fields.
  ''' </summary>
  Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
    Dim mappedFieldNames(-1) As String 'empty array
    mappedFieldNames = GetMappedFieldNames(mappedFieldNames)

    Return Data.IsRecordUniqueInDataTable(datTable, row, mappedFieldNames)
  End Function

#End Region

#Region "FetchGrid"
  Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
    Dim OrderBy = ""
    ' Default grid order is newest first.
    OrderBy = " ORDER BY " & "[Core].[AppLog].CreatedDateTime DESC"
    Return FetchList(filterArgs, OrderBy)
  End Function

  Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySQL As String) As Object
    ' A Nothing filter is replaced with an empty one, so the grid query then runs without
    ' conditions.
    If filterArgs Is Nothing Then filterArgs = New AppLog.FilterArguments
    Dim sql As String
    Dim topSql As String
    Select Case filterArgs.OptionalStringArgument
      Case ""
        topSql = ""

        ' TOP (3000) caps the grid at 3000 rows, taken after the sort in orderBySQL: with 5000
        ' matching rows and the default order, the 3000 newest are returned. The INNER JOIN drops
        ' log rows whose AppUserID has no AppUser.
        sql = "SELECT TOP (3000) " &
        "Core.AppLog.AppLogID AS ID" &
        ", Core.AppLog.CreatedDateTime AS [Created Date Time]" &
              ", Core.AppLog.AppLogType AS Type" &
              ", Core.AppLog.AppLogKey AS [Key]" &
              ", Core.AppUser.AppUserId AS [AppUserID]" &
              ", Core.AppUser.AppUserName AS [User]" &
              ", Core.AppLog.ExecutionTimeSeconds AS [Execution Time Seconds]" &
              ", Core.AppLog.IsFlagged AS [Is Flagged]" &
              ", Core.AppLog.ConcurTimeStamp AS [Concur Time Stamp]" &
              " FROM Core.AppLog" &
              " INNER JOIN Core.AppUser ON " &
                "Core.AppLog.AppUserID = Core.AppUser.AppUserId"

      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select

    Dim where As String = Data.CreateWhereFromArrayList(filterArgs)
    Return FetchList(filterArgs, sql, where, orderBySQL, topSql)
  End Function

#End Region

#Region " Fetch Data Sets "

  Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As System.Data.DataSet

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Application, ISystemArguments.ClientTypeIndex.ApplicationWebservice
        Return mSysArgs.DalvaVanProvider.FetchDataSet(DirectCast(Me, IDataObject), fetchName, filterArgs)
    End Select


    ' The direct path has no named fetches, so every fetchName throws, with the type name in the
    ' message.
    Select Case fetchName
      Case Else
        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & [GetType]().Name)
    End Select

  End Function

#End Region

#Region " Perform Generic Operation "

  Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Application, ISystemArguments.ClientTypeIndex.ApplicationWebservice
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(DirectCast(Me, IDataObject), methodName, szData, errmsg)
    End Select

    ' Every method name is unsupported on the direct path. The result is False, with errmsg naming
    ' the method and the type, rather than an exception.
    Select Case methodName
      Case Else
        errmsg = "MethodName = " & methodName & " is not supported for " & [GetType]().Name
        Return False
    End Select

  End Function

  Public Overrides Function PerformGenericOperation(ByVal fetchName As String, dsData As DataSet, ByRef errmsg As String) As Boolean

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Application, ISystemArguments.ClientTypeIndex.ApplicationWebservice
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(DirectCast(Me, IDataObject), fetchName, dsData, errmsg)
    End Select

    ' Same pattern for the DataSet overload: remote clients go to the provider, and every name
    ' returns False here.
    Select Case fetchName
      Case Else
        errmsg = "FetchName = " & fetchName & " is not supported for " & [GetType]().Name
        Return False
    End Select

  End Function

#End Region

#Region " List Of Business Objects "

  Public Function ListAsAppLogs() As List(Of AppLog)

    ' Passes Nothing as the filter to the private overload, which hands it to Data.CreateCommand
    ' unchanged.
    Return ListAsAppLogs(Nothing)

  End Function

  ''' <summary>
  ''' Same query and row-to-object loop as the private AppLogs, but it returns a List instead of an
  ''' IQueryable.
  ''' </summary>
  Private Function ListAsAppLogs(filterArgs As IFilterArguments) As List(Of AppLog)

    Dim results As New List(Of AppLog)

    Dim sql As String = "SELECT  " &
      "AppLogID, AppLogType, CreatedDateTime, ConcurTimeStamp, AppLogKey, AppLogMessage" & _
            ", ExecutionTimeSeconds, IsFlagged, AppUserID" & _
       " FROM [Core].[AppLog]"

    Dim orderBy As String = ""

    Try

      Dim datTable As DataTable
      Dim obj As AppLog
      Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBy)
        datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
      End Using

      For Each datRow As DataRow In datTable.Rows
        obj = New AppLog(mSysArgs, mDbTransaction)
        obj.OpenRecordByDataRow(datRow)
        results.Add(obj)
      Next

    Catch ex As Exception
      Throw ex
    End Try

    Return results

  End Function

#End Region


  ''' <summary>
  ''' Lists through ListAsDataTable with an IsFlagged condition, so the same client-type routing and
  ''' LIST_SQL apply.
  ''' </summary>
  Public Function ListAsDataTableByIsFlagged(value As [Boolean]) As DataTable

    Dim f As New FilterArguments
    With f
      .IsFlagged() = value
    End With

    Return ListAsDataTable(f)

  End Function


  Public Function ListAsAppLogsByIsFlagged(value As [Boolean]) As List(Of AppLog)

    Dim f As New FilterArguments
    With f
      .IsFlagged() = value
    End With

    Return ListAsAppLogs(f)

  End Function


  ''' <summary>
  ''' Loads full objects for one user into memory, through the private AppLogs with an AppUserID
  ''' condition.
  ''' </summary>
  Public Function AppLogsByAppUserID(Value As Integer) As IQueryable(Of AppLog)

    Dim f As New FilterArguments

    With f
      .AppUserID() = Value
    End With

    Return [AppLogs](f)

  End Function

  Public Function ListAsDataTableByAppUserID(value As Integer) As DataTable

    Dim f As New FilterArguments

    With f
      .AppUserID() = value
    End With

    Return ListAsDataTable(f)

  End Function

  Public Function ListAsAppLogsByAppUserID(value As Integer) As List(Of AppLog)

    Dim f As New FilterArguments

    With f
      .AppUserID() = value
    End With

    Return ListAsAppLogs(f)

  End Function


  Public Function FetchListForComboControlByAppUserID(value As Integer) As DataTable

    Dim f As New FilterArguments

    With f
      .AppUserID() = value
    End With

    Return FetchListForComboControl(f)

  End Function

  ''' <summary>
  ''' Counts rows through the base RecordCount with an IsFlagged condition; for example, value True
  ''' counts the flagged rows.
  ''' </summary>
  Public Function RecordCountByIsFlagged(value As [Boolean]) As Integer

    Dim f As New FilterArguments

    With f
      .IsFlagged() = value
    End With

    Return MyBase.RecordCount(f)

  End Function

  Public Function RecordCountByAppUserID(value As Integer) As Integer

    Dim f As New FilterArguments

    With f
      .AppUserID() = value
    End With

    Return MyBase.RecordCount(f)

  End Function
#End Region

#Region " Constructors and context setup "
  ''' <summary>
  ''' New() and New(transaction) call the base constructors directly and skip NewCommon, so this
  ''' class does not set ClassNameAsWords or UsesDeletedDate on those paths.
  ''' </summary>
  Public Sub New()
    MyBase.New()
  End Sub

  Public Sub New(sysArgs As ISystemArguments)
    NewCommon(sysArgs, Nothing)
  End Sub

  Public Sub New(transaction As DbTransaction)
    MyBase.New(transaction)
  End Sub

  Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
    NewCommon(sysArgs, transaction)
  End Sub

  Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)

    ' Base setup runs first, so the system arguments and transaction are in place before the
    ' class-specific values are set.
    MyBase.NewCommon(sysArgs, transaction)


    'Called immediately when the object is new created - do not call from Addnew
    ClassNameAsWords = ClassNameToText()
    'Default for table that do not use an AutoData["DeletedDate"].  This is so that
    'mbUsesDeletedDate is set to correct value without a reference to DeletedDate fields
    UsesDeletedDate = False

  End Sub

  Public Overrides Function GetOpenRecordSelect() As String

    ' The column list matches the AppLogs and ListAsAppLogs queries and the order of
    ' FieldNames.ToArray.
    Return "SELECT  " &
    "AppLogID, AppLogType, CreatedDateTime, ConcurTimeStamp, AppLogKey, AppLogMessage" & _
          ", ExecutionTimeSeconds, IsFlagged, AppUserID" & _
     " FROM [Core].[AppLog]"

  End Function
#End Region

#Region " Shared HelperProcedures"

  '-------------------------------------------------
  '  RecordData Function
  '-------------------------------------------------
  Public Overrides Property RecordData() As Dictionary(Of Object, Object)
    Get
      ' Converts the current row into a dictionary through Data.DataRowToRecordData.
      Return Data.DataRowToRecordData(mDataRow)
    End Get

    Set(value As Dictionary(Of Object, Object))
      ' A missing row is created first with NewData. After copying, OldId follows the loaded id,
      ' and mbIsNew is True only when AppLogID is 0. A dictionary with AppLogID 42 gives OldId 42
      ' and an UPDATE on the next save.
      If mDataRow Is Nothing Then NewData()
      Data.RecordDataToDataRow(value, mDataRow)
      OldId = ID
      mbIsNew = (CInt(mDataRow("AppLogID")) = 0)
    End Set
  End Property

#End Region

#Region " Table Definition - Private mDataTable "

  Protected Overrides Sub mDataTableInit()
    ' The defaults let a fresh row be read through the typed getters without DBNull: empty
    ' strings, 0 for the numbers and False for IsFlagged. CreatedDateTime has no default, so
    ' AddNew sets it.
    mDataTable = New DataTable

    With mDataTable
      Dim column As DataColumn

      column = New DataColumn("AppLogID", GetType(Integer))
      column.DefaultValue = 0
      .Columns.Add(column)

      column = New DataColumn("AppLogType", GetType(String))
      column.DefaultValue = ""
      .Columns.Add(column)

      column = New DataColumn("CreatedDateTime", GetType(DateTime))
      .Columns.Add(column)

      column = New DataColumn("ConcurTimeStamp", GetType(Byte()))
      column.DefaultValue = Nothing
      .Columns.Add(column)

      column = New DataColumn(AppLog.DISPLAY_FIELDNAME, GetType(String))
      column.DefaultValue = ""
      .Columns.Add(column)

      column = New DataColumn("AppLogMessage", GetType(String))
      column.DefaultValue = ""
      .Columns.Add(column)

      column = New DataColumn("ExecutionTimeSeconds", GetType([Decimal]))
      column.DefaultValue = 0
      .Columns.Add(column)

      column = New DataColumn("IsFlagged", GetType([Boolean]))
      column.DefaultValue = False
      .Columns.Add(column)

      column = New DataColumn("AppUserID", GetType(Integer))
      column.DefaultValue = 0
      .Columns.Add(column)

    End With
  End Sub

#End Region

#Region " Truncate Procedure "

  Public Sub TruncateTable()

    ' TRUNCATE removes every row, without DeleteLog's date condition and without the audit and
    ' events that DeleteRecord performs.
    Dim sql As [String] = "TRUNCATE TABLE [Core].[AppLog]"

    Data.ExecuteNonQuery(mDb, mDbTransaction, sql)

  End Sub

#End Region


  Public Sub DeleteLog(olderThanDays As Integer)
    ' Converts days into a cutoff relative to the current local time: 30 removes entries created
    ' more than 30 days before now. A negative value moves the cutoff into the future.
    DeleteLog(Now.AddDays(-olderThanDays))
  End Sub

  Public Sub DeleteLog(olderThanDate As Date)

    Using dbCommand As DbCommand = mDb.GetSqlStringCommand(SQL_DeleteLog)
      ' The cutoff is passed as a DateTime parameter whose name matches the @OlderThanDate
      ' placeholder in SQL_DeleteLog.
      mDb.AddInParameter(dbCommand, "@OlderThanDate", DbType.DateTime, olderThanDate)
      Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
    End Using

  End Sub

#Region " Write App Log "
  Public Shared Function WriteAppLog(logType As String, key As String, message As String, executionTime As Double, flagged As Boolean) As IMethodResult
    ' Overloads without sysArgs use SysArgsCommon, and overloads without sendMessageId pass 0,
    ' which sends no message.
    Return WriteAppLog(SysArgsCommon, logType, key, message, executionTime, flagged)
  End Function

  Public Shared Function WriteAppLog(sysArgs As ISystemArguments, logType As String, key As String, message As String, executionTime As Double, flagged As Boolean) As IMethodResult
    Return WriteAppLog(sysArgs, logType, key, message, executionTime, flagged, 0)
  End Function
  Public Shared Function WriteAppLog(logType As String, key As String, message As String, executionTime As Double, flagged As Boolean, sendMessageId As Integer) As IMethodResult
    Return WriteAppLog(SysArgsCommon, logType, key, message, executionTime, flagged, sendMessageId)
  End Function

  Public Shared Function WriteAppLog(sysArgs As ISystemArguments, logType As String, key As String, message As String, executionTime As Double, flagged As Boolean, sendMessageId As Integer) As IMethodResult
    ' Len returns 0 for Nothing, so a Nothing type or key passes through uncut. A 60-character
    ' type keeps its first 50 characters, and a 300-character key keeps its first 255.
    If Len(logType) > LOGTYPE_MAX_LENGTH Then logType = logType.Substring(0, LOGTYPE_MAX_LENGTH)
    If Len(key) > LOGKEY_MAX_LENGTH Then key = key.Substring(0, LOGKEY_MAX_LENGTH)

    ' SendMessageId is set before AddNew, which leaves it untouched, so SaveRecord sends that
    ' message once the row is written.
    Dim obj As New AppLog(sysArgs) With {
      .SendMessageId = sendMessageId
    }
    obj.AddNew()
    obj.AppLogType = logType
    obj.AppLogKey = key
    ' An empty or Nothing message becomes "-", so the required-message check passes. A message of
    ' only spaces is not replaced here; the setter trims it to "" and it fails validation.
    obj.AppLogMessage = If(String.IsNullOrEmpty(message), "-", message)
    obj.ExecutionTimeSeconds = executionTime
    obj.IsFlagged = flagged
    ' Saves without broadcasting object events; validation failures come back in the returned
    ' result.
    Return obj.SaveRecord(False)

  End Function

  Public Shared Sub WriteAppLogAsync(logType As String, key As String, message As String, executionTime As Double, flagged As Boolean)
    WriteAppLogAsync(logType, key, message, executionTime, flagged, 0)
  End Sub
  Public Shared Sub WriteAppLogAsync(logType As String, key As String, message As String, executionTime As Double, flagged As Boolean, sendMessageId As Integer)

    ' The log is written on a new thread, so the caller does not wait and never sees the save
    ' result. The thread uses the WriteAppLog overload that takes SysArgsCommon.
    Dim t As New Thread(AddressOf WriteAppLogAsync_Internal)
    Dim args As New WriteAppLogArgs

    With args
      .AppLogType = logType
      .AppLogKey = key
      .AppLogMessage = message
      .ExecutionTime = executionTime
      .IsFlagged = flagged
      Dim s As String = ""
      ' Truncation happens here, before the thread starts, so the note can record the original
      ' lengths: a 60-character type adds "LogType(60)" to the note and the stored type keeps 50
      ' characters. The synchronous WriteAppLog cuts values without adding a note.
      If Len(logType) > AppLog.LOGTYPE_MAX_LENGTH Then
        Util.AppendStringValue(s, "LogType(" & logType.Length.ToString & ")")
        .AppLogType = Left(logType, AppLog.LOGTYPE_MAX_LENGTH)
      End If
      If Len(key) > AppLog.LOGKEY_MAX_LENGTH Then
        Util.AppendStringValue(s, "AppLogKey(" & key.Length.ToString & ")")
        .AppLogKey = Left(key, AppLog.LOGKEY_MAX_LENGTH)
      End If
      If Len(s) > 0 Then .AppLogMessage = .AppLogMessage & vbCrLf & vbCrLf & "Note to developer, the following fields were truncated in Torvovia.Core.AppLog.WriteAppLogAsync() : " & s
      .SendMessageId = sendMessageId
    End With

    t.Start(args)

  End Sub
  Private Shared Sub WriteAppLogAsync_Internal(param As Object)
    ' Thread.Start only passes an Object, so the arguments are cast back to WriteAppLogArgs here.
    Dim args As WriteAppLogArgs = DirectCast(param, WriteAppLogArgs)

    WriteAppLog(args.AppLogType, args.AppLogKey, args.AppLogMessage, args.ExecutionTime, args.IsFlagged, args.SendMessageId)
  End Sub

  ''' <summary>
  ''' Carries the already-truncated values from WriteAppLogAsync to the worker thread in one object.
  ''' </summary>
  Private Class WriteAppLogArgs
    Public Property AppLogType As String
    Public Property AppLogKey As String
    Public Property AppLogMessage As String
    Public Property ExecutionTime As Double
    Public Property IsFlagged As Boolean = False
    Public Property SendMessageId As Integer = 0
  End Class
#End Region

#Region " Get Required Data "
  Public Function GetAppLogAnalyseDataTable() As DataTable
    ' Runs SQL_GetAppLogAnalyseDataTable with no filter and returns every log row, with its user
    ' name where one matches.
    Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, SQL_GetAppLogAnalyseDataTable)
  End Function
#End Region
End Class
