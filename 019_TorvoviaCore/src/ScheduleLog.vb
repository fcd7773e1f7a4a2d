' Maps one row of the [Core].[ScheduleLog] table to a business object whose properties read and
' write a single DataRow, mDataRow, which mDataTableInit shapes and AddNew, OpenRecord or the
' RecordData setter fill. Most operations first check mSysArgs.ClientType. Enterprise and Web
' clients hand the work to mSysArgs.DalvaVanProvider, while the standalone path builds
' parameterised SQL through the nested FilterArguments and the Data helpers. Saving validates the
' fields, checks the five-column uniqueness rule and the ConcurTimeStamp, then runs an insert or
' an optimistic update whose output parameters write the new id and stamp back into mDataRow.
' OldId and mbIsNew carry state from opening to saving, so a record must be opened, added or
' cloned before SaveRecord. A DeletedDate other than EmptyDateValue marks a record deleted, and
' ReActivateRecord clears it again.
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports System.Text
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Dapper
Imports Dapper.Contrib.Extensions
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Interfaces
Imports System.Linq


<DataContract>
Partial Public Class ScheduleLog
  Inherits BaseBusinessClass
#Region "Class Constants"
  ''' <summary>
  ''' Non-empty, so a successful standalone save copies the returned stamp into mDataRow and
  ''' IsTimeStampCurrent never short-circuits; an empty value would switch both off.
  ''' </summary>
  Private Const ConcurTimeStampFieldName As String = "ConcurTimeStamp"
  ''' <summary>
  ''' Assigned to ClassNameAsWords in NewCommon, which DeleteRecord and other messages then use to
  ''' name the record type.
  ''' </summary>
  Public Const ClassNameToText As String = "Schedule Log"
  ''' <summary>
  ''' Every FilterArguments entry is keyed by this name, and the hand-written SQL below repeats the
  ''' same table name literally, so a rename must change both.
  ''' </summary>
  Public Const TABLE_NAME As String = "[Core].[ScheduleLog]"
  ''' <summary>
  ''' Column shown as the display text in lists and searched by FindMember; GetPropertysFieldName
  ''' also accepts it as a property name.
  ''' </summary>
  Public Const DISPLAY_FIELDNAME As String = "ApplicationName"
  ''' <summary>
  ''' Standalone grid query for ListAsDataTable; aliases containing spaces become column captions.
  ''' DeletedDate is not selected but can still be filtered on, because the WHERE clause is built
  ''' separately from filterArgs.
  ''' </summary>
  Private Const LIST_SQL As String = "SELECT ScheduleLogId, Dated AS [Dated], SubscriptionName AS [Subscription Name], ScheduleProcessId AS [Schedule Process Id], ScheduleLogImportanceId AS [Schedule Log Importance Id], WorkStationName AS [Work Station Name], ApplicationName AS [Application Name], Information AS [Information] FROM [Core].[ScheduleLog]"
  ''' <summary>
  ''' Has a leading space because it is joined onto the end of the query text after the WHERE
  ''' clause.
  ''' </summary>
  Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ApplicationName"
#End Region

#Region "Constants & Your Enums"

#Region "Filter Field Names Class "

  ''' <summary>
  ''' Typed front end to BaseFilterArguments. Each property stores or reads one condition on a
  ''' ScheduleLog column, and its optional argument chooses the comparison. For example,
  ''' f.ScheduleProcessId("=") = 5 adds an Int32 condition on ScheduleProcessId with value 5.
  ''' Instances go to OpenRecordByFilterArguments, RecordExists, ListAsDataTable, FetchList and the
  ''' delete helpers, which turn them into a WHERE clause.
  ''' </summary>
  Public Class FilterArguments
    Inherits BaseFilterArguments

    ''' <summary>
    ''' Every new instance starts with the default DeletedDate condition. Callers that do not call
    ''' ClearFilterParameters keep it, as ValidateRecordUsingDatabase, DeleteAllRecords and the list
    ''' helpers do.
    ''' </summary>
    Public Sub New()
      ' The value if "DeletedDate" field will be set to EmptyDateValue constant value if this is not set.
      AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
    End Sub

    ''' <summary>
    ''' The getter returns 0 when no Id condition exists. ValidateRecordUsingDatabase sets it with
    ''' "&lt;&gt;" to leave the record being edited out of its duplicate count.
    ''' </summary>
    Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ScheduleLogId, 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME, FieldNames.ScheduleLogId, DbType.Int32, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' The getter falls back to Nothing, i.e. DateTime's default value, when no Dated condition has
    ''' been set.
    ''' </summary>
    Public Property Dated(Optional ByVal arithOperator As String = "=") As DateTime
      Get
        Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.Dated, Nothing)
      End Get
      Set(ByVal value As DateTime)
        SetFilter(TABLE_NAME, FieldNames.Dated, DbType.DateTime, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Sets a from/to pair on Dated in one call, instead of two operator-indexed assignments.
    ''' </summary>
    Public Sub DatedRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
      SetDateRange(TABLE_NAME, FieldNames.Dated, fromDate, toDate)
    End Sub

    ''' <summary>
    ''' String conditions read back as an empty string when unset. Values are passed as
    ''' DbType.String without trimming, unlike the record's own setters, so a padded value may not
    ''' match stored text.
    ''' </summary>
    Public Property SubscriptionName(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SubscriptionName, "")
      End Get
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, FieldNames.SubscriptionName, DbType.String, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Set with a parent id by DeleteRecordsByScheduleProcessId and by the ByScheduleProcessId
    ''' list, combo and count helpers.
    ''' </summary>
    Public Property ScheduleProcessId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ScheduleProcessId, 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME, FieldNames.ScheduleProcessId, DbType.Int32, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Set with a parent id by DeleteRecordsByScheduleLogImportanceId and by the
    ''' ByScheduleLogImportanceId helpers.
    ''' </summary>
    Public Property ScheduleLogImportanceId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ScheduleLogImportanceId, 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME, FieldNames.ScheduleLogImportanceId, DbType.Int32, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' One of the five key columns that the uniqueness check and the five-field opener compare with
    ''' "=".
    ''' </summary>
    Public Property WorkStationName(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.WorkStationName, "")
      End Get
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, FieldNames.WorkStationName, DbType.String, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Also part of the five-column key; ApplicationName is the display column as well.
    ''' </summary>
    Public Property ApplicationName(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ApplicationName, "")
      End Get
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, FieldNames.ApplicationName, DbType.String, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Not part of the uniqueness key, so two logs differing only in Information still count as
    ''' duplicates.
    ''' </summary>
    Public Property Information(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Information, "")
      End Get
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, FieldNames.Information, DbType.String, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' The ByDeletedDate and by-parent helpers set this with "&gt;=", so rows whose DeletedDate is
    ''' earlier than the given value are left out.
    ''' </summary>
    Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
      Get
        Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
      End Get
      Set(ByVal value As DateTime)
        SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Range form of the DeletedDate condition, set in one call.
    ''' </summary>
    Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
      SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
    End Sub

    Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
      Get
        Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
      End Get
      Set(ByVal value As DateTime)
        SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Range form of the CreatedDateTime condition, set in one call.
    ''' </summary>
    Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
      SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
    End Sub

    ''' <summary>
    ''' Binary condition that IsTimeStampCurrent pairs with Id to test whether the stored stamp
    ''' still equals the one held in memory.
    ''' </summary>
    Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
      Get
        Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
      End Get
      Set(ByVal value As Byte())
        SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
      End Set
    End Property

  End Class

#End Region

#Region "Field Names"

  Partial Public Class FieldNames
      ''' <summary>
      ''' These names serve as DataTable column names, SQL parameter names and filter keys, so the
      ''' insert SQL and the parameter list must spell them the same way.
      ''' </summary>
      Public Const ScheduleLogId As String = "ScheduleLogId"
      Public Const ApplicationName As String = "ApplicationName"
      Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
      Public Const CreatedDateTime As String = "CreatedDateTime"
      Public Const Dated As String = "Dated"
      Public Const DeletedDate As String = "DeletedDate"
      Public Const Information As String = "Information"
      Public Const ScheduleLogImportanceId As String = "ScheduleLogImportanceId"
      Public Const ScheduleProcessId As String = "ScheduleProcessId"
      Public Const SubscriptionName As String = "SubscriptionName"
      Public Const WorkStationName As String = "WorkStationName"

    ''' <summary>
    ''' Returns all eleven columns in the order mDataTableInit adds them and GetOpenRecordSelect
    ''' selects them. GetFieldNames and InitDataRow use this list, so a new column belongs in all
    ''' three places.
    ''' </summary>
    Public Shared Function ToArray() As String()
      Dim arr As String() = New String() {
        "ScheduleLogId",
        Dated,
        SubscriptionName,
        ScheduleProcessId,
        ScheduleLogImportanceId,
        WorkStationName,
        ApplicationName,
        Information,
        DeletedDate,
        CreatedDateTime,
        ConcurTimeStamp
        }
      Return arr
    End Function

  End Class

#End Region

  ''' <summary>
  ''' Lets base-class code create the typed filter class, whose constructor adds the default
  ''' DeletedDate condition.
  ''' </summary>
  Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
    Return New FilterArguments
  End Function

  ''' <summary>
  ''' Maps a member name from a filter expression to its column: the ID property becomes
  ''' ScheduleLogId and each other listed property maps to itself. Any other member, such as
  ''' ScheduleProcess, throws NotSupportedException rather than falling back. Shadows hides the base
  ''' version for calls made through this type.
  ''' </summary>
  Public Shared Shadows Function GetPropertysFieldName(ByVal m As Reflection.MemberInfo) As String
    Dim name As String
    Select Case m.Name
      Case "ID" : name = "ScheduleLogId"
      Case "Dated" : name = "Dated"
      Case "SubscriptionName" : name = "SubscriptionName"
      Case "ScheduleProcessId" : name = "ScheduleProcessId"
      Case "ScheduleLogImportanceId" : name = "ScheduleLogImportanceId"
      Case "WorkStationName" : name = "WorkStationName"
      ' Matches the ApplicationName property through DISPLAY_FIELDNAME, so changing that constant
      ' changes which property this case accepts.
      Case ("" & DISPLAY_FIELDNAME) : name = DISPLAY_FIELDNAME
      Case "Information" : name = "Information"
      Case "DeletedDate" : name = "DeletedDate"
      Case "CreatedDateTime" : name = "CreatedDateTime"
      Case "ConcurTimeStamp" : name = "ConcurTimeStamp"
      Case Else
        Throw New NotSupportedException(String.Concat("Using the property '", m.Name, "' in filter expressions is not supported."))
    End Select
    Return name

  End Function

  Public Overrides ReadOnly Property GenericUIEnabled As Boolean
    Get
      Return False
    End Get
  End Property

  ''' <summary>
  ''' Returns UniqueDescription, so it can load ScheduleProcess and throws if that parent record
  ''' cannot be opened.
  ''' </summary>
  Public Overrides Function ToString() As String

    Return Me.UniqueDescription

  End Function

  Public Overrides ReadOnly Property UniqueDescription() As String
    ' Set this to a value or values that make the record recognisable to the user in & views references.

    Get

      ' Joins Dated, SubscriptionName, the parent process description, WorkStationName and
      ' ApplicationName with ", ". The check before the date sees an empty builder and adds
      ' nothing, so the text starts with the date, e.g. "<short date>, Nightly, <process>, WS01,
      ' Importer".
      Dim uniqueDesc As New StringBuilder
      If uniqueDesc.Length > 0 Then uniqueDesc.Append(", ")
      uniqueDesc.Append(Me.Dated.ToShortDateString)
      If uniqueDesc.Length > 0 Then uniqueDesc.Append(", ")
      uniqueDesc.Append(Me.SubscriptionName)
      If uniqueDesc.Length > 0 Then uniqueDesc.Append(", ")
      ' Reading ScheduleProcess may open the parent record from the database, and it throws
      ' ApplicationException if that fails.
      uniqueDesc.Append(Me.ScheduleProcess.UniqueDescription)
      If uniqueDesc.Length > 0 Then uniqueDesc.Append(", ")
      uniqueDesc.Append(Me.WorkStationName)
      If uniqueDesc.Length > 0 Then uniqueDesc.Append(", ")
      uniqueDesc.Append(Me.ApplicationName)
      Return uniqueDesc.ToString

    End Get

  End Property

  Public Overrides ReadOnly Property FindMember() As String
    ' All Property that supports use of Text property for the FindContinuouse feature.
    Get
      Return DISPLAY_FIELDNAME
    End Get
  End Property

  ''' <summary>
  ''' ScheduleLogId is both the primary key and the value member that list controls bind to.
  ''' </summary>
  Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
    Get
      Return FieldNames.ScheduleLogId
    End Get
  End Property

  Public Overrides ReadOnly Property ValueMember() As String
    Get
      Return FieldNames.ScheduleLogId
    End Get
  End Property

  ''' <summary>
  ''' Lists show ApplicationName as the text of each entry.
  ''' </summary>
  Public Overrides ReadOnly Property DisplayMember() As String
    Get
      Return DISPLAY_FIELDNAME
    End Get
  End Property

  ''' <summary>
  ''' The base class gets the table name from this property.
  ''' </summary>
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

#End Region

#Region "Properties"

  ''' <summary>
  ''' DBNull reads as 0, which OpenRecord, RecordData and Clone treat as a record without an id.
  ''' Setting Nothing or DBNull stores DBNull, which reads back as 0.
  ''' </summary>
  Public Overrides Property ID() As Object
    Get
      If IsDBNull(mDataRow.Item(FieldNames.ScheduleLogId)) Then
        Return 0
      Else
        Return mDataRow.Item(FieldNames.ScheduleLogId)
      End If
    End Get
    Set(ByVal value As Object)
      If value Is Nothing OrElse IsDBNull(value) Then
        mDataRow.Item(FieldNames.ScheduleLogId) = DBNull.Value
      Else
        mDataRow.Item(FieldNames.ScheduleLogId) = value
      End If
    End Set
  End Property

  ''' <summary>
  ''' The getter returns the stored value through implicit conversion, so a DBNull in this column
  ''' would raise InvalidCastException. The column default EmptyDateValue prevents that for new
  ''' rows, and ValidateRecord treats that default as missing.
  ''' </summary>
  <System.ComponentModel.DisplayName("Dated")>
  <RadPropertyKey(TABLE_NAME, FieldNames.Dated)>
  <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  <Required(ErrorMessage:="Dated is required")>
  Public Property Dated() As DateTime
    Get
      Return mDataRow.Item(FieldNames.Dated)
    End Get
    Set(ByVal value As DateTime)
      mDataRow.Item(FieldNames.Dated) = value
    End Set
  End Property

  ''' <summary>
  ''' The text setters trim the value. VB's Trim turns Nothing into an empty string, which
  ''' ValidateRecord then reports as not specified. ValidateRecord does not check the StringLength
  ''' limit.
  ''' </summary>
  <System.ComponentModel.DisplayName("Subscription Name")>
  <RadPropertyKey(TABLE_NAME, FieldNames.SubscriptionName)>
  <StringLength(100)>
  <Required(ErrorMessage:="Subscription Name is required")>
  Public Property SubscriptionName() As String
    Get
      Return mDataRow.Item(FieldNames.SubscriptionName)
    End Get
    Set(ByVal value As String)
      mDataRow.Item(FieldNames.SubscriptionName) = Trim(value)
    End Set
  End Property

  ''' <summary>
  ''' Foreign key to ScheduleProcess. 0 is the unset default and fails validation. -1 makes the
  ''' ScheduleProcess property switch to a blank new record instead of opening one.
  ''' </summary>
  <System.ComponentModel.DisplayName("Schedule Process")>
  <RadPropertyKey(TABLE_NAME, FieldNames.ScheduleProcessId)>
  <UIHint("DDLScheduleProcesss")>
  <Required(ErrorMessage:="Schedule Process is required")>
  <RadListFilterAttribute(True)>
  Public Property ScheduleProcessId() As Integer
    Get
      Return mDataRow.Item(FieldNames.ScheduleProcessId)
    End Get
    Set(ByVal value As Integer)
      mDataRow.Item(FieldNames.ScheduleProcessId) = value
    End Set
  End Property

  ''' <summary>
  ''' Cached parent object. It is set back to Nothing after a failed open, so the next read starts
  ''' fresh.
  ''' </summary>
  Private mScheduleProcess As ScheduleProcess
  ''' <summary>
  ''' Loads the parent lazily and keeps it in step with ScheduleProcessId. A blank record is made on
  ''' first use. Whenever the cached ID differs from the key, the parent is reopened, or reset by
  ''' AddNew for -1. Example: with key 7 and a cached ID of 0, OpenRecord(7) runs; a second read
  ''' with the key still 7 returns the cached object without a query. The parent shares this
  ''' record's transaction.
  ''' </summary>
  Public ReadOnly Property ScheduleProcess() As ScheduleProcess
    Get

      If mScheduleProcess Is Nothing Then
        mScheduleProcess = New ScheduleProcess(mSysArgs, mDbTransaction)
        mScheduleProcess.AddNew()
      End If
      With mScheduleProcess
        If CInt(.ID) <> ScheduleProcessId Then
          If ScheduleProcessId = -1 Then
            .AddNew()
          Else
            ' A failed open clears the cache before throwing, so a later read retries instead of
            ' returning the object left behind by the failed open.
            Dim res As IMethodResult = .OpenRecord(ScheduleProcessId)
            If res.Result <> IMethodResult.MethodResultStatus.Success Then
              mScheduleProcess = Nothing
              Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & res.ErrorMessage)
            End If
          End If
        End If
      End With
      Return mScheduleProcess

    End Get
  End Property

  ''' <summary>
  ''' Uses the same 0 and -1 conventions as ScheduleProcessId, but this column is not part of the
  ''' uniqueness key.
  ''' </summary>
  <System.ComponentModel.DisplayName("Importance")>
  <RadPropertyKey(TABLE_NAME, FieldNames.ScheduleLogImportanceId)>
  <UIHint("DDLScheduleLogImportances")>
  <Required(ErrorMessage:="Importance is required")>
  <RadListFilterAttribute(True)>
  Public Property ScheduleLogImportanceId() As Integer
    Get
      Return mDataRow.Item(FieldNames.ScheduleLogImportanceId)
    End Get
    Set(ByVal value As Integer)
      mDataRow.Item(FieldNames.ScheduleLogImportanceId) = value
    End Set
  End Property

  Private mScheduleLogImportance As ScheduleLogImportance
  ''' <summary>
  ''' Works exactly like ScheduleProcess, for the importance parent, with its own cache in
  ''' mScheduleLogImportance.
  ''' </summary>
  Public ReadOnly Property ScheduleLogImportance() As ScheduleLogImportance
    Get

      If mScheduleLogImportance Is Nothing Then
        mScheduleLogImportance = New ScheduleLogImportance(mSysArgs, mDbTransaction)
        mScheduleLogImportance.AddNew()
      End If
      With mScheduleLogImportance
        If CInt(.ID) <> ScheduleLogImportanceId Then
          If ScheduleLogImportanceId = -1 Then
            .AddNew()
          Else
            Dim res As IMethodResult = .OpenRecord(ScheduleLogImportanceId)
            If res.Result <> IMethodResult.MethodResultStatus.Success Then
              mScheduleLogImportance = Nothing
              Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & res.ErrorMessage)
            End If
          End If
        End If
      End With
      Return mScheduleLogImportance

    End Get
  End Property

  <System.ComponentModel.DisplayName("Work Station Name")>
  <RadPropertyKey(TABLE_NAME, FieldNames.WorkStationName)>
  <StringLength(50)>
  <Required(ErrorMessage:="Work Station Name is required")>
  Public Property WorkStationName() As String
    Get
      Return mDataRow.Item(FieldNames.WorkStationName)
    End Get
    Set(ByVal value As String)
      mDataRow.Item(FieldNames.WorkStationName) = Trim(value)
    End Set
  End Property

  ''' <summary>
  ''' Also the display and find column, through DISPLAY_FIELDNAME.
  ''' </summary>
  <System.ComponentModel.DisplayName("Application Name")>
  <RadPropertyKey(TABLE_NAME, FieldNames.ApplicationName)>
  <StringLength(50)>
  <Required(ErrorMessage:="Application Name is required")>
  Public Property ApplicationName() As String
    Get
      Return mDataRow.Item(FieldNames.ApplicationName)
    End Get
    Set(ByVal value As String)
      mDataRow.Item(FieldNames.ApplicationName) = Trim(value)
    End Set
  End Property

  <System.ComponentModel.DisplayName("Information")>
  <RadPropertyKey(TABLE_NAME, FieldNames.Information)>
  <DataType(DataType.MultilineText)>
  <Required(ErrorMessage:="Information is required")>
  Public Property Information() As String
    Get
      Return mDataRow.Item(FieldNames.Information)
    End Get
    Set(ByVal value As String)
      mDataRow.Item(FieldNames.Information) = Trim(value)
    End Set
  End Property

  ''' <summary>
  ''' Setting Nothing (DateTime's default) stores EmptyDateValue. RecordIsDeleted follows the value:
  ''' any other date marks the record deleted, and EmptyDateValue marks it active. ReActivateRecord
  ''' relies on this when it assigns EmptyDateValue.
  ''' </summary>
  <System.ComponentModel.DisplayName("Deleted Date")>
  <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)>
  <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public Property DeletedDate() As DateTime
    Get
      Return mDataRow.Item(FieldNames.DeletedDate)
    End Get
    Set(ByVal value As DateTime)

      If value = Nothing Then value = EmptyDateValue
      Me.RecordIsDeleted = (value <> EmptyDateValue)

      mDataRow.Item(FieldNames.DeletedDate) = value

    End Set
  End Property

  ''' <summary>
  ''' Read-only here. AddNew stamps it with the local DateTime.Now, and a DBNull value reads back as
  ''' Nothing.
  ''' </summary>
  <System.ComponentModel.DisplayName("Created Date Time")>
  <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)>
  <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public ReadOnly Property CreatedDateTime() As DateTime
    Get
      If IsDBNull(mDataRow.Item(FieldNames.CreatedDateTime)) Then
        Return Nothing
      Else
        Return mDataRow.Item(FieldNames.CreatedDateTime)
      End If
    End Get
  End Property

  ''' <summary>
  ''' Row-version bytes used for optimistic concurrency. The value is sent as the expected stamp on
  ''' update and replaced from the command's output parameter after every successful standalone
  ''' save. A row that has never been saved holds DBNull, which reads back as Nothing.
  ''' </summary>
  <System.ComponentModel.DisplayName("Concur Time Stamp")>
  <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)>
  <UIHint("HiddenInput")>
  Public Overrides Property ConcurTimeStamp As Byte()
    Get
      If IsDBNull(mDataRow.Item(FieldNames.ConcurTimeStamp)) Then
        Return Nothing
      Else
        Return mDataRow.Item(FieldNames.ConcurTimeStamp)
      End If
    End Get
    Set(value As Byte())
      mDataRow.Item(FieldNames.ConcurTimeStamp) = value
    End Set
  End Property

#End Region

#Region "New & Cloning"

  ''' <summary>
  ''' Starts a blank record: a fresh row with the mDataTableInit defaults and OldId 0, so no update
  ''' can target an existing row. CreatedDateTime gets local time, and DeletedDate gets
  ''' EmptyDateValue so the record counts as active. Cached parent objects are kept; their getters
  ''' reopen them when the keys differ.
  ''' </summary>
  Public Overrides Sub AddNew()

    mbIsNew = True
    OldId = 0
    Me.RecordIsDeleted = False
    mDataRow = CreateDataRow()
    mDataRow.Item(FieldNames.CreatedDateTime) = DateTime.Now
    mDataRow.Item(FieldNames.DeletedDate) = EmptyDateValue

  End Sub

  ''' <summary>
  ''' Turns the loaded record into an unsaved copy. All field values stay, but the id and OldId
  ''' become 0 and mbIsNew is set, so the next SaveRecord runs the insert and receives a new
  ''' ScheduleLogId and stamp.
  ''' </summary>
  Public Overrides Sub Clone()

    mbIsNew = True
    OldId = 0
    mDataRow.Item(FieldNames.ScheduleLogId) = 0

  End Sub

#End Region

#Region "RecordExists"

  Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
    Return MyBase.RecordExists(filterArgs)
  End Function
  ''' <summary>
  ''' DBNull gives False without a query. Any other value goes through CInt, so Nothing becomes 0
  ''' and a non-numeric string throws.
  ''' </summary>
  Public Overrides Function RecordExists(ByVal Value As Object) As Boolean
    If IsDBNull(Value) Then Return False
    Dim filterArgs As FilterArguments = New FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .Id("=") = CInt(Value)
    End With
    Return RecordExists(filterArgs)
  End Function

#End Region

#Region "InitDataRow"

  ''' <summary>
  ''' Builds a blank row from a fresh instance's table, so the base class gets this table's column
  ''' defaults along with the target row and the column list from FieldNames.ToArray.
  ''' </summary>
  Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)

    Dim drTemp As DataRow = New ScheduleLog(mSysArgs, mDbTransaction).mDataTable.NewRow()
    MyBase.InitDataRow(dataRow, drTemp, FieldNames.ToArray)

  End Sub

#End Region

#Region "GetIdByCode"

  ''' <summary>
  ''' Delegates to the generic base lookup and fixes the returned id type to Integer.
  ''' </summary>
  Public Overloads Function GetIdByCode(ByVal value As String) As Integer

    Return MyBase.GetIdByCode(Of Integer)(value)

  End Function

#End Region

#Region "GetFieldNames"

  ''' <summary>
  ''' Same array as FieldNames.ToArray, so the base class sees the columns in table order.
  ''' </summary>
  Public Overrides Function GetFieldNames() As String()
    Return FieldNames.ToArray()
  End Function

#End Region

#Region "OpenRecord"

  ''' <summary>
  ''' An id of 0 returns an error result without touching the database; Nothing also counts, because
  ''' CInt turns it into 0. Any other id opens through a filter that calls ClearFilterParameters and
  ''' then matches ScheduleLogId exactly.
  ''' </summary>
  Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

    Dim returnValue As IMethodResult

    If CInt(value) = 0 Then
      returnValue = New MethodResult(IMethodResult.MethodResultStatus.Error, "Unable to open record where Id has not been specified.")
    Else

      Dim filterArgs As FilterArguments = New FilterArguments
      With filterArgs
        .ClearFilterParameters()
        .Id("=") = CInt(value)
      End With
      returnValue = OpenRecordByFilterArguments(filterArgs)

    End If

    Return returnValue

  End Function

  ''' <summary>
  ''' Every id and key-based opener in this class funnels into this base call.
  ''' </summary>
  Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
    Return MyBase.OpenRecordByFilterArguments(filterArgs)
  End Function

  ''' <summary>
  ''' Opens by the same five columns that ValidateRecordUsingDatabase treats as unique. Dated is
  ''' compared with "=" as a DateTime, so the time of day must match too.
  ''' </summary>
  Public Function OpenRecordByDatedSubscriptionNameScheduleProcessIdWorkStationNameApplicationName(ByVal dated As Date, ByVal subscriptionName As String, ByVal scheduleProcessId As Integer, ByVal workStationName As String, ByVal applicationName As String) As IMethodResult
    Dim filterArgs As FilterArguments = New FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .Dated("=") = dated
      .SubscriptionName("=") = subscriptionName
      .ScheduleProcessId("=") = scheduleProcessId
      .WorkStationName("=") = workStationName
      .ApplicationName("=") = applicationName
    End With
    Return OpenRecordByFilterArguments(filterArgs)
  End Function

  ''' <summary>
  ''' Same five-column test as the opener above, but returns only whether a match exists.
  ''' </summary>
  Public Function RecordExistsForDatedSubscriptionNameScheduleProcessIdWorkStationNameApplicationName(ByVal dated As Date, ByVal subscriptionName As String, ByVal scheduleProcessId As Integer, ByVal workStationName As String, ByVal applicationName As String) As Boolean
    Dim filterArgs As FilterArguments = New FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .Dated("=") = dated
      .SubscriptionName("=") = subscriptionName
      .ScheduleProcessId("=") = scheduleProcessId
      .WorkStationName("=") = workStationName
      .ApplicationName("=") = applicationName
    End With
    Return RecordExists(filterArgs)
  End Function

#End Region

#Region "SaveRecord"

  Public Overrides Function SaveRecord() As IMethodResult
    Return MyBase.SaveRecord()
  End Function
  ''' <summary>
  ''' Enterprise and Web clients save through DalvaVanProvider, which fills the error message, and
  ''' broadcast only on success. The standalone path validates, returns the errors or an early
  ''' success when nothing changed, and runs the insert or update command. It then copies the new id
  ''' and stamp into the row before AcceptChanges. OldId is updated only at the end, because
  ''' CreateUpdateDbCommand uses OldId as the WHERE key for the next save.
  ''' </summary>
  Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

    Dim returnValue As IMethodResult = New MethodResult
    Dim sa As IObjectEvents.zalbeRexAction
    ' mbIsNew decides whether the audit and the broadcast report an insert or an update.
    If mbIsNew Then
      sa = IObjectEvents.zalbeRexAction.Insert
    Else
      sa = IObjectEvents.zalbeRexAction.Update
    End If

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Enterprise, ISystemArguments.ClientTypeIndex.Web

        Dim xres As Boolean
        Dim mr As MethodResult = New MethodResult
        xres = mSysArgs.DalvaVanProvider.SaveRecordData(Me, mr.ErrorMessage)
        If xres Then
          If broadCastEvents Then
            Broadcast(sa, Me.ID)
          End If
          mr.Result = IMethodResult.MethodResultStatus.Success
        Else
          mr.Result = IMethodResult.MethodResultStatus.SaveRecordError
        End If
        Return mr

    End Select

    'ProviderType = Standalone

    ReOpenRequired = False
    ' ValidateRecord collects the field errors first. ValidateRecordUsingDatabase appends the
    ' duplicate and concurrency checks to the same list, so all problems come back in one result.
    Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
    ValidateRecordUsingDatabase(errors)
    If errors.Count > 0 Then
      Return New MethodResult(errors)
    ElseIf Me.HasChanges = False Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End If

    Try

      Dim dbCmd As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
      Dim recAffected As Integer
      recAffected = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCmd)

      ' Zero rows affected means the insert or the stamped update did not take effect, for example
      ' because the stamp changed or the row was removed after it was read. ReOpenRequired is set
      ' so the caller can reload.
      If recAffected = 0 Then
        ' No record was updated when should have been - perhaps record has recently been deleted.
        ReOpenRequired = True
        Return New MethodResult(IMethodResult.MethodResultStatus.RecordAlreadyDeleted)
      End If
      ' Only inserts read ReturnId; on update the id stays as it is. Example: an insert that
      ' receives identity 1201 stores 1201 in the row, and OldId later takes it from ID.
      If mbIsNew Then mDataRow.Item(FieldNames.ScheduleLogId) = CInt(mDb.GetParameterValue(dbCmd, "ReturnId"))
      ' The stamp comes back for both inserts and updates, so the in-memory value matches the
      ' stored row for the next concurrency check.
      If ConcurTimeStampFieldName.Length > 0 Then mDataRow.Item(ConcurTimeStampFieldName) = mDb.GetParameterValue(dbCmd, "ConcurTimeStamp")
      SaveRecordAudit(sa)
      ' Clears the DataRow's pending-change state once the command and the audit have run.
      mDataRow.AcceptChanges()

      If broadCastEvents Then Broadcast(sa, Me.ID)
      OldId = Me.ID
      mbIsNew = False
      returnValue.Result = IMethodResult.MethodResultStatus.Success

    Catch ex As Exception
      ' Any exception, including SQL errors, becomes a failed result instead of propagating.
      ' mbIsNew and OldId keep their pre-save values, because they are changed only after success.
      returnValue = New MethodResult("Error Saving Schedule Log", ex)
    End Try

    Return returnValue

  End Function

#End Region

#Region "SaveCheckedListData"

  ''' <summary>
  ''' Always throws SystemException for this type.
  ''' </summary>
  Public Overrides Function SaveCheckedListData(datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult

    Throw New SystemException("SaveCheckedListData not supported for " & Me.GetTypeName)

  End Function

#End Region

#Region "HasChanges"

  Public Overrides ReadOnly Property HasChanges() As Boolean
    Get
      Return MyBase.HasChanges
    End Get
  End Property

#End Region

#Region "DbCommands"

#Region "Save"

  ''' <summary>
  ''' Picks the insert or update text from mbIsNew, then adds the field parameters. bIsInsert only
  ''' sets the stamp parameter's direction; SaveRecord passes mbIsNew for it, so the two agree.
  ''' </summary>
  Protected Overrides Function SaveRecordDbCommandCreate(ByRef MyDb As Database, ByVal bIsInsert As Boolean) As DbCommand

    Dim MyDbCommand As DbCommand = Nothing
    Dim BaseSql As StringBuilder = New StringBuilder

    If mbIsNew Then
      MyDbCommand = CreateInsertDbCommand(MyDb)
    Else
      MyDbCommand = CreateUpdateDbCommand(MyDb)
    End If

    SaveRecordDbCommandCreateAddParameters(MyDb, MyDbCommand, bIsInsert)

    Return MyDbCommand

  End Function

#Region "Insert"

  Protected Overrides Function CreateInsertDbCommand(MyDb As Database) As DbCommand

    Dim BaseSql As StringBuilder = New StringBuilder
    Dim MyDbCommand As DbCommand

    BaseSql.Append("INSERT INTO [Core].[ScheduleLog](")
    BaseSql.Append(FieldNames.Dated)
    BaseSql.Append(", SubscriptionName")
    BaseSql.Append(", ScheduleProcessId")
    BaseSql.Append(", ScheduleLogImportanceId")
    BaseSql.Append(", WorkStationName")
    BaseSql.Append(", ApplicationName")
    BaseSql.Append(", Information")
    BaseSql.Append(", DeletedDate")
    BaseSql.Append(") VALUES(")
    BaseSql.Append(" @Dated")
    BaseSql.Append(", @SubscriptionName")
    BaseSql.Append(", @ScheduleProcessId")
    BaseSql.Append(", @ScheduleLogImportanceId")
    BaseSql.Append(", @WorkStationName")
    BaseSql.Append(", @ApplicationName")
    BaseSql.Append(", @Information")
    BaseSql.Append(", @DeletedDate")
    BaseSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[ScheduleLog] WHERE ScheduleLogId= SCOPE_IDENTITY()")
    MyDbCommand = MyDb.GetSqlStringCommand(BaseSql.ToString())
    BaseSql = Nothing

    Return MyDbCommand

  End Function

#End Region

#Region "Update"

  Protected Overrides Function CreateUpdateDbCommand(MyDb As Database) As DbCommand

    Dim BaseSql As StringBuilder = New StringBuilder
    Dim MyDbCommand As DbCommand

    BaseSql.Append("UPDATE [Core].[ScheduleLog] SET ")
    BaseSql.Append(SaveRecordUpdateSQLGet)
    BaseSql.Append(" WHERE ScheduleLogId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
    BaseSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[ScheduleLog] WHERE ScheduleLogId=@WhereId")
    MyDbCommand = MyDb.GetSqlStringCommand(BaseSql.ToString)
    ' The key is OldId rather than ID, so the row updated is the one originally loaded even if ID
    ' has changed in memory.
    MyDb.AddInParameter(MyDbCommand, "WhereId", DbType.Int32, OldId)
    BaseSql = Nothing

    Return MyDbCommand

  End Function

#End Region

#Region "Add Parameters"

  ''' <summary>
  ''' Adds one input parameter per written column from the current property values, then the stamp
  ''' and ReturnId parameters. The stamp is added directly to a SqlCommand, so the cast throws
  ''' InvalidCastException unless the Database creates SqlClient commands.
  ''' </summary>
  Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef MyDb As Database, ByVal MyDbCommand As DbCommand, ByVal bIsInsert As Boolean)

    MyDb.AddInParameter(MyDbCommand, FieldNames.Dated, DbType.DateTime, Dated)
    MyDb.AddInParameter(MyDbCommand, FieldNames.SubscriptionName, DbType.String, SubscriptionName)
    MyDb.AddInParameter(MyDbCommand, FieldNames.ScheduleProcessId, DbType.Int32, ScheduleProcessId)
    MyDb.AddInParameter(MyDbCommand, FieldNames.ScheduleLogImportanceId, DbType.Int32, ScheduleLogImportanceId)
    MyDb.AddInParameter(MyDbCommand, FieldNames.WorkStationName, DbType.String, WorkStationName)
    MyDb.AddInParameter(MyDbCommand, FieldNames.ApplicationName, DbType.String, ApplicationName)
    MyDb.AddInParameter(MyDbCommand, FieldNames.Information, DbType.String, Information)
    MyDb.AddInParameter(MyDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
    ' Binary parameter of size 14. On insert it only receives the new stamp; on update it carries
    ' the expected stamp in and the new one out.
    Dim dbParam As System.Data.SqlClient.SqlParameter = CType(MyDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
    If bIsInsert Then
      dbParam.Direction = ParameterDirection.Output
    Else
      dbParam.Direction = ParameterDirection.InputOutput
      dbParam.Value = ConcurTimeStamp
    End If
    MyDb.AddOutParameter(MyDbCommand, "ReturnId", DbType.Int32, 4)

  End Sub

#End Region

#End Region

#End Region

#Region "Validation"

#Region "Validate Record"

  ''' <summary>
  ''' Checks that each required field differs from its column default: EmptyDateValue for Dated, 0
  ''' for the two ids and empty text for the four strings. Every failure is collected, so a blank
  ''' record from AddNew yields seven results.
  ''' </summary>
  Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

    Dim results As List(Of IValidateRecordResult) = New List(Of IValidateRecordResult)

    ' Check that must be entered fields contains data
    If Dated = Constants.EmptyDateValue Then
      results.Add(New ValidateRecordResult(FieldNames.Dated, "Dated must be specified."))
    End If
    If String.IsNullOrEmpty(SubscriptionName) Then
      results.Add(New ValidateRecordResult(FieldNames.SubscriptionName, "Subscription Name must be specified."))
    End If
    If ScheduleProcessId = 0 Then
      results.Add(New ValidateRecordResult(FieldNames.ScheduleProcessId, "Schedule Process must be specified."))
    End If
    If ScheduleLogImportanceId = 0 Then
      results.Add(New ValidateRecordResult(FieldNames.ScheduleLogImportanceId, "Importance must be specified."))
    End If
    If String.IsNullOrEmpty(WorkStationName) Then
      results.Add(New ValidateRecordResult(FieldNames.WorkStationName, "Work Station Name must be specified."))
    End If
    If String.IsNullOrEmpty(ApplicationName) Then
      results.Add(New ValidateRecordResult(FieldNames.ApplicationName, "Application Name must be specified."))
    End If
    If String.IsNullOrEmpty(Information) Then
      results.Add(New ValidateRecordResult(FieldNames.Information, "Information must be specified."))
    End If

    Return results

  End Function

#End Region

#Region "Validate Record Using Database"

  ' Validate should check that the value is valid if it is desired to constrain a property to a single 
  ' instance of a related object, test to make sure that the foreign related key is unique.
  ' So if the property is supposed to be the only Person who is the mother of someone 
  ' the code would test that no Personen other than this one has this person as Mother.

  Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

    ' The duplicate check is skipped only when SkipDbUniquesness is set and the record is new. It
    ' counts rows that match the five key columns but not this record's id. The filter keeps the
    ' constructor's DeletedDate default, because ClearFilterParameters is not called. Example:
    ' while editing record 12, a count of 1 means another row has the same key and adds the
    ' "Record already exists" error.
    If Not (MyBase.SkipDbUniquesness And Me.IsNew) Then
      Dim filterArgs As FilterArguments = New FilterArguments
      With filterArgs
        .Dated("=") = Me.Dated
        .SubscriptionName("=") = Me.SubscriptionName
        .ScheduleProcessId("=") = Me.ScheduleProcessId
        .WorkStationName("=") = Me.WorkStationName
        .ApplicationName("=") = Me.ApplicationName
        ' Exclude current record if already saved i.e. Editing so that we dont raise false error
        .Id("<>") = Me.ID
      End With
      ' Only the SELECT is written here; Data.CreateCommand adds the WHERE from filterArgs, and
      ' ExecuteScalar is given 0 as its fallback.
      Dim sSQL As String = "SELECT COUNT(ScheduleLogId) AS Tally FROM [Core].[ScheduleLog] "
      Dim iCnt As Integer
      Using dbCmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL)
        iCnt = Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, dbCmd, 0)
      End Using
      If iCnt > 0 Then errors.Add(New ValidateRecordResult(FieldNames.ScheduleLogId, "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
    End If

    ' The concurrency check runs on every standalone save, new records included.
    If IsTimeStampCurrent() = False Then
      errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
    End If

  End Sub

#End Region

  ''' <summary>
  ''' Looks for a row with id OldId and the in-memory stamp, through the base overload that takes a
  ''' filter. For a new record OldId is 0 and the stamp is Nothing.
  ''' </summary>
  Public Overrides Function IsTimeStampCurrent() As Boolean

    If ConcurTimeStampFieldName.Length = 0 Then Return True
    Dim filterArgs As FilterArguments = New FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .Id("=") = OldId
      .ConcurTimeStamp("=") = ConcurTimeStamp
    End With
    Return IsTimeStampCurrent(filterArgs)

  End Function

#End Region

#Region "Delete"

  ''' <summary>
  ''' Equals rejects only a boxed Integer 0; a zero of another numeric type passes on. Enterprise
  ''' and Web clients delete through DalvaVanProvider. The standalone path opens the record, returns
  ''' early if it is already deleted, and asks DeleteRecordOK. It then deletes children and runs the
  ''' delete command, and finally marks the object deleted, audits and broadcasts.
  ''' </summary>
  Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

    Dim se As IObjectEvents.zalbeRexAction = IObjectEvents.zalbeRexAction.Delete

    If value.Equals(0) Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Error, "Unable to delete " & Me.ClassNameAsWords & " & record where ScheduleLogId has not been specified.")
    End If

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Enterprise, ISystemArguments.ClientTypeIndex.Web

        Dim result As IMethodResult = New MethodResult
        If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, result.ErrorMessage) Then
          If broadCastEvents Then
            Broadcast(se, value)
          End If
          result.Result = IMethodResult.MethodResultStatus.Success
        Else
          result.Result = IMethodResult.MethodResultStatus.DeleteRecordError
        End If
        Return result

    End Select

    'ProviderType = Standalone

    Dim res As IMethodResult
    Try

      ' Read the record
      res = OpenRecord(value)
      ' A record whose DeletedDate is earlier than the server date counts as already deleted, and
      ' the call reports Success without deleting again unless EnforceDelete is set. A failed open
      ' fails this test and is returned by the next line.
      If res.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Me.EnforceDelete = False Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
      If res.Result <> IMethodResult.MethodResultStatus.Success Then Return res

      'Check if is OK to delete
      res = DeleteRecordOK(value, True)
      If res.Result <> IMethodResult.MethodResultStatus.Success Then Return res

      ' Delete any child record that must be
      res = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
      If res.Result <> IMethodResult.MethodResultStatus.Success Then Return res

      ' Delete the record
      Dim filterArgs As FilterArguments = New FilterArguments
      With filterArgs
        .ClearFilterParameters()
        .Id("=") = value
      End With
      ' The delete command is built from an Id-only filter that calls ClearFilterParameters first.
      Using dbCmd As DbCommand = CreateDeleteDbCommand(filterArgs)
        Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCmd)
      End Using
      Me.RecordIsDeleted = True
      DeleteRecordAudit()
      If broadCastEvents Then Broadcast(se, value)

      Return New MethodResult(IMethodResult.MethodResultStatus.Success)

    Catch ex As Exception
      ' SQL Server error 547 is a constraint conflict, such as a foreign-key reference. It gets a
      ' readable message from CoreApplication; every other exception gets a generic message.
      If TypeOf (ex) Is SqlClient.SqlException AndAlso DirectCast(ex, SqlClient.SqlException).Number = 547 Then
        ' Foreign key error
        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
      Else
        Return New MethodResult("Error Deleting 'Schedule Log' Record: " & ex.Message, ex)
      End If
    End Try

  End Function

#Region "DeleteRecordOK"

  ''' <summary>
  ''' Enterprise and Web clients get the verdict and messages from DalvaVanProvider. The standalone
  ''' path has no checks of its own. results starts with status Error and is returned only when it
  ''' holds an error message or, without ignoreWarnings, a warning; otherwise the result is Success.
  ''' DeleteRecord calls this with ignoreWarnings True.
  ''' </summary>
  Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

    Dim results As New MethodResult(IMethodResult.MethodResultStatus.Error)

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Enterprise, ISystemArguments.ClientTypeIndex.Web

        If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, results.ErrorMessage, results.WarningMessage, ignoreWarnings) Then
          results.Result = IMethodResult.MethodResultStatus.Success
        Else
          results.Result = IMethodResult.MethodResultStatus.Error
        End If
        Return results

    End Select

    'ProviderType = Standalone
    Dim recordName As String = Me.ClassNameAsWords
    If Len(results.ErrorMessage) > 0 Then
      Return results
    ElseIf ignoreWarnings Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    ElseIf Len(results.WarningMessage) > 0 Then
      Return results
    Else
      results.Result = IMethodResult.MethodResultStatus.Success
      Return results
    End If

  End Function


#End Region

  ''' <summary>
  ''' Hands the base routine a new instance built from mSysArgs alone, along with the ids and flags.
  ''' </summary>
  Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
    Return DeleteRecordsByIds(New ScheduleLog(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
  End Function

  ''' <summary>
  ''' Uses a fresh filter that still carries the default DeletedDate condition, and neither
  ''' broadcasts nor ignores warnings.
  ''' </summary>
  Public Overrides Function DeleteAllRecords() As IMethodResult

    Dim filterArgs As New FilterArguments
    Return DeleteRecordsByFilterArguments(filterArgs, False, False)

  End Function

  ''' <summary>
  ''' Deletes nothing and always reports Success.
  ''' </summary>
  Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

    Try
      Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    Catch ex As Exception
      Return New MethodResult("Error deleting child records for Schedule Log", ex)
    End Try

  End Function

  ''' <summary>
  ''' Keeps the default DeletedDate condition unless EnforceDelete is set, in which case the filter
  ''' starts empty. The two DeleteRecordsBy methods below then add their parent key.
  ''' </summary>
  Private Function GetDeleteFilterArguments() As FilterArguments
    Dim filterArgs As New FilterArguments
    If Me.EnforceDelete Then filterArgs.ClearFilterParameters()
    Return filterArgs
  End Function

  Public Function DeleteRecordsByScheduleProcessId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
    Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
    filterArgs.ScheduleProcessId("=") = value
    Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
  End Function
  Public Function DeleteRecordsByScheduleLogImportanceId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
    Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
    filterArgs.ScheduleLogImportanceId("=") = value
    Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
  End Function

#End Region

#Region "ReActivate"

  ''' <summary>
  ''' Works on a separate instance, so this object's row is untouched. It opens the record, keeps
  ''' its deleted date less one minute, sets DeletedDate to EmptyDateValue (which also clears
  ''' RecordIsDeleted) and saves. Example: a record deleted at 10:15:30 passes 10:14:30 to
  ''' ReActivateChildRecords. Open or save failures throw ApplicationException with the result's
  ''' message.
  ''' </summary>
  Public Overrides Sub ReActivateRecord(ByVal value As Object)

    ' FieldNames.DeletedDate is a non-empty constant, so the method always continues past this
    ' check.
    If FieldNames.DeletedDate.Length = 0 Then Exit Sub

    Dim x As ScheduleLog = New ScheduleLog(mSysArgs, mDbTransaction)
    Dim res As IMethodResult

    ' Read the record
    res = x.OpenRecord(value)
    If res.Result <> IMethodResult.MethodResultStatus.Success Then
      Throw New System.ApplicationException(res.ErrorMessage)
    End If

    ' Reduce original deleted date by a minute so that any child
    ' records being reactivated with the same method will not be
    ' reactivated if they were deleted close to this parent's record
    ' i.e. at the same time. This method assume that the original delete action
    ' deleted parent and all children within the same minute.
    Dim originalDeleteDate As Date = x.DeletedDate.AddMinutes(-1)
    ' Set deleted 
    x.DeletedDate = Constants.EmptyDateValue
    ' SaveRecord runs the normal validation, so a duplicate key or a stale stamp blocks the
    ' reactivation.
    res = x.SaveRecord()
    If res.Result <> IMethodResult.MethodResultStatus.Success Then
      Throw New System.ApplicationException(res.ErrorMessage)
    End If

    ReActivateChildRecords(value, originalDeleteDate)

  End Sub

  ''' <summary>
  ''' Does nothing: reactivating a schedule log touches no other records.
  ''' </summary>
  Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
  End Sub

#End Region

#Region "Queryable Lists As Queryable"

  ''' <summary>
  ''' Loads every row that passes the default FilterArguments condition.
  ''' </summary>
  Public Function ScheduleLogs() As IQueryable(Of ScheduleLog)
    Return ScheduleLogs(New FilterArguments)
  End Function

  ''' <summary>
  ''' Runs the query and wraps each row in its own ScheduleLog through OpenRecordByDataRow, then
  ''' returns the array as IQueryable. The data is already in memory, so further LINQ operators run
  ''' over objects, not SQL. No ORDER BY is given, so the row order is whatever the database
  ''' returns.
  ''' </summary>
  Private Function ScheduleLogs(ByVal filterArgs As IFilterArguments) As IQueryable(Of ScheduleLog)

    ' Returns queryable list of ScheduleLog objects.
    ' Developers can extend or modify result query. Not used for data binding.

    Dim sSQL As String = "SELECT  ScheduleLogId, Dated, SubscriptionName, ScheduleProcessId, ScheduleLogImportanceId, WorkStationName, ApplicationName, Information, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [Core].[ScheduleLog]"
    Dim sOrderBy As String = ""

    Try
      Dim t As DataTable
      Using dbCmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sOrderBy)
        t = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
      End Using
      Dim l As List(Of ScheduleLog) = New List(Of ScheduleLog)
      Dim dr As DataRow
      Dim x As ScheduleLog
      For Each dr In t.Rows
        x = New ScheduleLog(mSysArgs, mDbTransaction)
        x.OpenRecordByDataRow(dr)
        l.Add(x)
      Next
      Return l.ToArray().AsQueryable()
    Catch ex As Exception
      Throw ex
    End Try

  End Function

#End Region

#Region "Lists As DataTable"

  ''' <summary>
  ''' Uses a fresh filter, so only the constructor's default DeletedDate condition applies.
  ''' </summary>
  Public Overrides Function ListAsDataTable() As DataTable

    Return Me.ListAsDataTable(New FilterArguments)

  End Function

  ''' <summary>
  ''' Enterprise and Web clients get the table from DalvaVanProvider. Standalone accepts only an
  ''' empty OptionalStringArgument and throws otherwise. The WHERE comes from filterArgs, rows are
  ''' ordered by ApplicationName, and no row limit is applied.
  ''' </summary>
  Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Enterprise, ISystemArguments.ClientTypeIndex.Web

        Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

    End Select

    'ProviderType = Standalone
    Dim sSQL As String, sOrderBy As String, rowLimitSQL As String
    ' Any other OptionalStringArgument has no query variant here and throws.
    Select Case filterArgs.OptionalStringArgument
      Case "" ' Ignore the optional argument.
        sSQL = LIST_SQL
        sOrderBy = LIST_SQL_ORDER_BY
        rowLimitSQL = ""
      Case Else
        Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select

    Dim whereSQL As String
    whereSQL = Data.CreateWhereFromArrayList(filterArgs)
    Using dbCmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, whereSQL, sOrderBy, rowLimitSQL)
      Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
    End Using

  End Function

  Public Overrides Function FetchListForComboControl() As DataTable

    Return FetchListForComboControl(New FilterArguments)

  End Function

  ''' <summary>
  ''' Returns two columns, ID and Dated, for combo boxes, sorted by Dated ascending. The base
  ''' overload runs the query with the WHERE clause built from filterArgs.
  ''' </summary>
  Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable

    Dim sSQL As String = "", listSqlOrderBy As String, rowLimitSQL As String
    Select Case filterArgs.OptionalStringArgument
      Case ""
        rowLimitSQL = ""
        listSqlOrderBy = ""
        sSQL = "SELECT  [Core].[ScheduleLog].ScheduleLogId As [ID], [Core].[ScheduleLog].Dated AS [Dated] FROM [Core].[ScheduleLog]"
        listSqlOrderBy = " ORDER BY .[Core].[ScheduleLog].Dated ASC"
      Case Else
        Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select

    Dim whereSQL As String = Data.CreateWhereFromArrayList(filterArgs)

    Return FetchListForComboControl(filterArgs, sSQL, whereSQL, listSqlOrderBy, rowLimitSQL)

  End Function

  ''' <summary>
  ''' Tests whether a row is unique within an in-memory table, using the same five key columns as
  ''' the database duplicate check after passing them through GetMappedFieldNames.
  ''' </summary>
  Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
    Dim uniqueFields As String() = {FieldNames.Dated, FieldNames.SubscriptionName, FieldNames.ScheduleProcessId, FieldNames.WorkStationName, FieldNames.ApplicationName}
    uniqueFields = GetMappedFieldNames(uniqueFields)
    Return Data.IsRecordUniqueInDataTable(datTable, row, uniqueFields)
  End Function

#End Region

#Region "Lists As DataSet"

  ''' <summary>
  ''' Defaults the order to Dated descending, so the newest logs come first.
  ''' </summary>
  Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object

    ' Get the order by SQL string
    Dim orderBy As String = ""
    orderBy = " ORDER BY " & " [Core].[ScheduleLog].[Dated]" & " DESC"

    ' Return data
    Return Me.FetchList(filterArgs, orderBy)

  End Function

  ''' <summary>
  ''' A Nothing filter becomes a fresh one with the default DeletedDate condition. The field list
  ''' inner-joins ScheduleProcess and ScheduleLogImportance, so logs whose parent rows are missing
  ''' do not appear. The Schedule Process column shows the process's SubscriptionId, and Importance
  ''' shows the importance description. Only an empty OptionalStringArgument is accepted.
  ''' </summary>
  Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySQL As String) As Object

    If filterArgs Is Nothing Then
      filterArgs = New FilterArguments
    End If

    ' First get the fields
    Dim fieldsSql As String = ""
    Dim joinSql As String = ""
    Select Case filterArgs.OptionalStringArgument
      Case ""
        fieldsSql = "SELECT [Core].[ScheduleLog].ScheduleLogId AS [ID], [Core].[ScheduleLog].Dated AS [Dated], [Core].[ScheduleLog].SubscriptionName AS [Subscription Name], [Core].[ScheduleProcess].ScheduleProcessId, [Core].[ScheduleProcess].SubscriptionId AS [Schedule Process], [Core].[ScheduleLogImportance].ScheduleLogImportanceId, [Core].[ScheduleLogImportance].ScheduleLogImportanceDescription AS [Importance], [Core].[ScheduleLog].WorkStationName AS [Work Station Name], [Core].[ScheduleLog].ApplicationName AS [Application Name], [Core].[ScheduleLog].Information AS [Information], [Core].[ScheduleLog].DeletedDate AS [Deleted Date], [Core].[ScheduleLog].ConcurTimeStamp AS [Concur Time Stamp] FROM [Core].[ScheduleLog]  INNER JOIN Core.[ScheduleProcess] ON [Core].[ScheduleLog].[ScheduleProcessId] = Core.[ScheduleProcess].[ScheduleProcessId] INNER JOIN Core.[ScheduleLogImportance] ON [Core].[ScheduleLog].[ScheduleLogImportanceId] = Core.[ScheduleLogImportance].[ScheduleLogImportanceId]"
        joinSql = ""
      Case Else
        Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select

    ' Get the WHERE clause
    Dim whereSql As String = Data.CreateWhereFromArrayList(filterArgs)

    ' Return data
    Return Me.FetchList(filterArgs, fieldsSql, whereSql, orderBySQL, joinSql)

  End Function

  ''' <summary>
  ''' Only Enterprise and Web clients can fetch a named data set; in standalone mode every fetchName
  ''' throws.
  ''' </summary>
  Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Enterprise, ISystemArguments.ClientTypeIndex.Web

        ' Get the data from the web service
        Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

    End Select

    'ProviderType = Standalone
    Select Case fetchName
      Case Else

        Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)

    End Select

  End Function

#End Region

#Region "Generic Operation"

  ''' <summary>
  ''' Enterprise and Web clients forward to DalvaVanProvider. Standalone has no operations, so it
  ''' sets errmsg and returns False for any method name.
  ''' </summary>
  Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Enterprise, ISystemArguments.ClientTypeIndex.Web

        ' Get the data from the web service
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

    End Select

    'ProviderType = Standalone
    Dim success As Boolean
    Select Case methodName
      Case Else
        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
        success = False
    End Select

    Return success

  End Function

  ''' <summary>
  ''' Same as the string overload above, but for a DataSet payload.
  ''' </summary>
  Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errmsg As String) As Boolean

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Enterprise, ISystemArguments.ClientTypeIndex.Web

        ' Get the data from the web service
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errmsg)

    End Select

    'ProviderType = Standalone
    Dim success As Boolean
    Select Case fetchName
      Case Else
        errmsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
        success = False
    End Select

    Return success

  End Function

#End Region

#Region "Lists as Generic List"

  Public Function ListAsScheduleLogs() As List(Of ScheduleLog)

    Return ListAsScheduleLogs(New FilterArguments)

  End Function

  ''' <summary>
  ''' Same load as ScheduleLogs but returns a List; an empty result gives an empty list, not
  ''' Nothing.
  ''' </summary>
  Private Function ListAsScheduleLogs(ByVal filterArgs As IFilterArguments) As List(Of ScheduleLog)

    Dim l As List(Of ScheduleLog) = New List(Of ScheduleLog)

    Try

      Dim t As DataTable
      Using dbCmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, "SELECT  ScheduleLogId, Dated, SubscriptionName, ScheduleProcessId, ScheduleLogImportanceId, WorkStationName, ApplicationName, Information, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [Core].[ScheduleLog]", "")
        t = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
      End Using
      Dim dr As DataRow
      Dim s As ScheduleLog
      For Each dr In t.Rows
        s = New ScheduleLog(mSysArgs, mDbTransaction)
        s.OpenRecordByDataRow(dr)
        l.Add(s)
      Next

    Catch ex As Exception
      Throw ex
    End Try

    Return l

  End Function
#End Region

#Region "By Parent Lists - Queryable"

  ''' <summary>
  ''' Returns the logs of one process; rows with a DeletedDate earlier than the given date are
  ''' excluded.
  ''' </summary>
  Public Function ScheduleLogsByScheduleProcessId(ByVal Value As Integer, ByVal deletedDate As Date) As IQueryable(Of ScheduleLog)
    Dim filterArgs As FilterArguments = New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.ScheduleProcessId("=") = Value
    Return ScheduleLogs(filterArgs)
  End Function

  Public Function ScheduleLogsByScheduleLogImportanceId(ByVal Value As Integer, ByVal deletedDate As Date) As IQueryable(Of ScheduleLog)
    Dim filterArgs As FilterArguments = New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.ScheduleLogImportanceId("=") = Value
    Return ScheduleLogs(filterArgs)
  End Function

  ''' <summary>
  ''' Filters on DeletedDate alone, with "&gt;=".
  ''' </summary>
  Public Function ScheduleLogsByDeletedDate(ByVal Value As DateTime) As IQueryable(Of ScheduleLog)
    Dim filterArgs As FilterArguments = New FilterArguments
    filterArgs.DeletedDate(">=") = Value
    Return ScheduleLogs(filterArgs)
  End Function

#End Region

#Region "By Parent Lists - DataTable"

  ''' <summary>
  ''' DataTable counterpart of ScheduleLogsByScheduleProcessId. It goes through ListAsDataTable, so
  ''' Enterprise and Web clients are served by the provider.
  ''' </summary>
  Public Function ListAsDataTableByScheduleProcessId(ByVal value As Integer, ByVal DeletedDate As Date) As DataTable

    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = DeletedDate
    filterArgs.ScheduleProcessId("=") = value
    Return ListAsDataTable(filterArgs)

  End Function

  ''' <summary>
  ''' DataTable counterpart for one importance, with the same DeletedDate "&gt;=" condition.
  ''' </summary>
  Public Function ListAsDataTableByScheduleLogImportanceId(ByVal value As Integer, ByVal DeletedDate As Date) As DataTable

    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = DeletedDate
    filterArgs.ScheduleLogImportanceId("=") = value
    Return ListAsDataTable(filterArgs)

  End Function

  ''' <summary>
  ''' DataTable list filtered only by DeletedDate "&gt;=".
  ''' </summary>
  Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable

    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return ListAsDataTable(filterArgs)

  End Function

#End Region

#Region "By Parent Lists - Generic List"

  ''' <summary>
  ''' Generic List counterpart; it runs the standalone query directly, with no client-type branch.
  ''' </summary>
  Public Function ListAsScheduleLogsByScheduleProcessId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of ScheduleLog)

    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.ScheduleProcessId("=") = value
    Return ListAsScheduleLogs(filterArgs)

  End Function

  ''' <summary>
  ''' Generic List of the logs for one importance, with the DeletedDate "&gt;=" condition.
  ''' </summary>
  Public Function ListAsScheduleLogsByScheduleLogImportanceId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of ScheduleLog)

    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.ScheduleLogImportanceId("=") = value
    Return ListAsScheduleLogs(filterArgs)

  End Function

  ''' <summary>
  ''' Generic List filtered only by DeletedDate "&gt;=".
  ''' </summary>
  Public Function ListAsScheduleLogsByDeletedDate(ByVal value As Date) As List(Of ScheduleLog)

    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return ListAsScheduleLogs(filterArgs)

  End Function

#End Region

#Region "By Parent Lists - ComboControl DataTable"

  ''' <summary>
  ''' Combo-list counterpart that returns only ID and Dated for one process.
  ''' </summary>
  Public Function FetchListForComboControlByScheduleProcessId(ByVal value As Integer, ByVal DeletedDate As Date) As DataTable

    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = DeletedDate
    filterArgs.ScheduleProcessId("=") = value
    Return FetchListForComboControl(filterArgs)

  End Function

  ''' <summary>
  ''' Combo-list counterpart for one importance.
  ''' </summary>
  Public Function FetchListForComboControlByScheduleLogImportanceId(ByVal value As Integer, ByVal DeletedDate As Date) As DataTable

    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = DeletedDate
    filterArgs.ScheduleLogImportanceId("=") = value
    Return FetchListForComboControl(filterArgs)

  End Function

  ''' <summary>
  ''' Combo list filtered only by DeletedDate "&gt;=".
  ''' </summary>
  Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable

    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return FetchListForComboControl(filterArgs)

  End Function

#End Region

#Region "By Parent Lists - RecordCount"

  ''' <summary>
  ''' Counts the rows for one process, using the same two conditions as the list helpers, instead of
  ''' loading them.
  ''' </summary>
  Public Function RecordCountByScheduleProcessId(ByVal value As Integer, ByVal DeletedDate As Date) As Integer

    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = DeletedDate
    filterArgs.ScheduleProcessId("=") = value
    Return RecordCount(filterArgs)

  End Function

  ''' <summary>
  ''' Count counterpart for one importance.
  ''' </summary>
  Public Function RecordCountByScheduleLogImportanceId(ByVal value As Integer, ByVal DeletedDate As Date) As Integer

    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = DeletedDate
    filterArgs.ScheduleLogImportanceId("=") = value
    Return RecordCount(filterArgs)

  End Function

  ''' <summary>
  ''' Counts rows with DeletedDate on or after the given value.
  ''' </summary>
  Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer

    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return RecordCount(filterArgs)

  End Function

#End Region

#Region "Constructors"

  ''' <summary>
  ''' Does not run NewCommon, so ClassNameAsWords and UsesDeletedDate are not set here; only the
  ''' overloads taking sysArgs set them.
  ''' </summary>
  Public Sub New()
    MyBase.New()
  End Sub

  Public Sub New(ByVal sysArgs As ISystemArguments)
    MyBase.New()
    NewCommon(sysArgs, Nothing)
  End Sub

  ''' <summary>
  ''' Passes the transaction to the base class without running NewCommon.
  ''' </summary>
  Public Sub New(ByVal transaction As DbTransaction)
    MyBase.New(transaction)
  End Sub

  ''' <summary>
  ''' Parent and helper instances are created through this overload, so they share the caller's
  ''' transaction.
  ''' </summary>
  Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
    MyBase.New()
    NewCommon(sysArgs, transaction)
  End Sub

  ''' <summary>
  ''' Runs the base setup first, then names the class for messages and turns on DeletedDate
  ''' handling.
  ''' </summary>
  Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As DbTransaction)

    MyBase.NewCommon(sysArgs, transaction)

    Me.ClassNameAsWords = ClassNameToText
    Me.UsesDeletedDate = True

  End Sub

#End Region

#Region "GetOpenRecordSelect"

  ''' <summary>
  ''' Lists the columns in the same order as FieldNames.ToArray and mDataTableInit.
  ''' </summary>
  Public Overrides Function GetOpenRecordSelect() As String
    Return "SELECT  ScheduleLogId, Dated, SubscriptionName, ScheduleProcessId, ScheduleLogImportanceId, WorkStationName, ApplicationName, Information, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [Core].[ScheduleLog]"
  End Function

#End Region

#Region "RecordData gets or sets the record as record data"

  ''' <summary>
  ''' The getter converts mDataRow to a dictionary. The setter creates a row if none exists and
  ''' copies the values in, then derives state: OldId from ID, mbIsNew when ScheduleLogId is 0, and
  ''' RecordIsDeleted when DeletedDate is not EmptyDateValue. Example: a dictionary with
  ''' ScheduleLogId 42 leaves mbIsNew False, so the next SaveRecord updates WHERE ScheduleLogId =
  ''' 42.
  ''' </summary>
  Public Overrides Property RecordData() As Dictionary(Of Object, Object)

    Get
      Return Data.DataRowToRecordData(mDataRow)
    End Get
    Set(ByVal value As Dictionary(Of Object, Object))

      If mDataRow Is Nothing Then NewData()
      Data.RecordDataToDataRow(value, mDataRow)

      OldId = ID
      mbIsNew = (CInt(mDataRow.Item(FieldNames.ScheduleLogId)) = 0)
      Me.RecordIsDeleted = (DeletedDate <> EmptyDateValue)

    End Set

  End Property

#End Region

#Region "mDataTableInit"

  ''' <summary>
  ''' Defines the in-memory schema, and each column's default is the "unset" value that
  ''' ValidateRecord tests for. CreatedDateTime has no default and stays DBNull until AddNew fills
  ''' it. ConcurTimeStamp's Nothing default is stored as DBNull, which its getter reads as Nothing.
  ''' </summary>
  Protected Overrides Sub mDataTableInit()

    mDataTable = New DataTable

    With mDataTable.Columns

      Dim dc As DataColumn
      dc = New DataColumn(FieldNames.ScheduleLogId, GetType(Integer)) : dc.DefaultValue = 0 : .Add(dc)
      dc = New DataColumn(FieldNames.Dated, GetType(DateTime)) : dc.DefaultValue = EmptyDateValue : .Add(dc)
      dc = New DataColumn(FieldNames.SubscriptionName, GetType(String)) : dc.DefaultValue = "" : .Add(dc)
      dc = New DataColumn(FieldNames.ScheduleProcessId, GetType(Integer)) : dc.DefaultValue = 0 : .Add(dc)
      dc = New DataColumn(FieldNames.ScheduleLogImportanceId, GetType(Integer)) : dc.DefaultValue = 0 : .Add(dc)
      dc = New DataColumn(FieldNames.WorkStationName, GetType(String)) : dc.DefaultValue = "" : .Add(dc)
      dc = New DataColumn(FieldNames.ApplicationName, GetType(String)) : dc.DefaultValue = "" : .Add(dc)
      dc = New DataColumn(FieldNames.Information, GetType(String)) : dc.DefaultValue = "" : .Add(dc)
      dc = New DataColumn(FieldNames.DeletedDate, GetType(DateTime)) : dc.DefaultValue = EmptyDateValue : .Add(dc)
      dc = New DataColumn(FieldNames.CreatedDateTime, GetType(DateTime)) : .Add(dc)
      dc = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte())) : dc.DefaultValue = Nothing : .Add(dc)

    End With

  End Sub

#End Region

End Class
