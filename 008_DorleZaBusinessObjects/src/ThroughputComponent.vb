' Maps one row of the dbo ThroughputComponent table onto a DataRow held in mDataRow, and provides
' open, save, validate, delete, reactivate and list operations for it. Many public operations
' first check mSysArgs.ClientType. For Device and Server they hand the whole call to
' mSysArgs.DalvaVanProvider and wrap its Boolean result. For other client types they build SQL and
' run it through the Data helpers and mDb, passing mDbTransaction along. Queries are described by
' the nested FilterArguments class, which turns a column, an operator and a value into filter
' parameters. Saving validates, writes, then reads back the new identity and ConcurTimeStamp;
' deleting removes ThroughputTypeComponentRate children before the row itself.
Imports System.Data.SqlClient
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Text
Imports DorleZa.Interfaces
Imports Torvovia.Interfaces
Imports Torvovia.Core

''' <summary>
''' Business object for one row of the ThroughputComponent table. On Device and Server client
''' types most calls go to mSysArgs.DalvaVanProvider; on any other client type they run SQL
''' directly against the database.
''' </summary>
<DataContract()>
Public Class ThroughputComponent
  Inherits BaseBusinessClass

  Public Const DISPLAY_FIELDNAME = "ThroughputComponentDescription"
  Public Const ClassNameToText As String = "Throughput Component"
  ''' <summary>
  ''' Bracketed, schema-qualified table name. FilterArguments use it as the table key for every
  ''' filter parameter, and the RadPropertyKey attributes pair it with column names.
  ''' </summary>
  Public Const TABLE_NAME As String = "[dbo].[" & "ThroughputComponent" & "]"

  Public SkipDbUniquesness As Boolean
  ''' <summary>
  ''' Added by ValidateRecordUsingDatabase when IsTimeStampCurrent reports that the held
  ''' ConcurTimeStamp no longer matches the stored row.
  ''' </summary>
  Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

  ''' <summary>
  ''' Column list for ListAsDataTable. The aliases containing spaces become the column names of the
  ''' returned DataTable, and the list is combined with the filter's WHERE text and
  ''' LIST_SQL_ORDER_BY when the command is built.
  ''' </summary>
  Private Const LIST_SQL As String = "SELECT ThroughputComponentId, ThroughputComponentCode As [Throughput Component Code], ThroughputComponentDescription As [Throughput Component Description] FROM [dbo].[" & "ThroughputComponent" & "]"
  Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ThroughputComponentDescription"

  Sub New()
    MyBase.New()
  End Sub
  ''' <summary>
  ''' These overloads forward system arguments and/or an open transaction to the base class; the
  ''' transaction is what this class later hands on to child objects and to the Data helpers as
  ''' mDbTransaction.
  ''' </summary>
  Sub New(ByVal sysArgs As ISystemArguments)
    MyBase.New(sysArgs)
    'standard constructor for passing arguments
  End Sub

  Sub New(ByVal transaction As System.Data.Common.DbTransaction)
    MyBase.New(transaction)
    'standard constructor for passing arguments
  End Sub

  Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
    MyBase.New(sysArgs, transaction)
    'standard constructor for passing arguments
  End Sub

  ''' <summary>
  ''' Runs the base initialisation first, then sets ClassNameAsWords, which DeleteRecord and
  ''' DeleteRecordOK put into their messages, and sets UsesDeletedDate.
  ''' </summary>
  Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
    MyBase.NewCommon(sysArgs, transaction)

    ClassNameAsWords = ClassNameToText
    UsesDeletedDate = True 'Only classes with DeletedDate column should use this

  End Sub
  ''' <summary>
  ''' Column list for opening a single record. It matches FieldNames.OpenRecordSelect and the
  ''' columns created in mDataTableInit, so all three must change together.
  ''' </summary>
  Public Overrides Function GetOpenRecordSelect() As String
    Return "SELECT  ThroughputComponentId, ThroughputComponentCode, ThroughputComponentDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ThroughputComponent]"
  End Function


  Public Overrides Property RecordData As Generic.Dictionary(Of Object, Object)
    Get
      Return Data.DataRowToRecordData(mDataRow)
    End Get
    Set(value As Generic.Dictionary(Of Object, Object))
      ' A setter call on an object that has no row yet first creates one with NewData, so the copy
      ' below has a target.
      If mDataRow Is Nothing Then
        NewData()
      End If
      Data.RecordDataToDataRow(value, mDataRow)
      Me.OldId = Me.ID 'Set to support saving when ID is changed..
      ' A zero ThroughputComponentId marks the copied data as unsaved, so the next SaveRecord
      ' inserts rather than updates.
      mbIsNew = CInt(mDataRow("ThroughputComponentId")) = 0
      ' Deleted state is derived from the copied DeletedDate: any value other than
      ' Constants.EmptyDateValue counts as deleted.
      RecordIsDeleted = Not Me.DeletedDate = Constants.EmptyDateValue
    End Set
  End Property

  ''' <summary>
  ''' Builds the table shape that each mDataRow of this class comes from. The defaults give a fresh
  ''' row Id 0 (treated as new), an empty code and description, and EmptyDateValue for DeletedDate.
  ''' CreatedDateTime has no default, so it stays DBNull until AddNew or a load sets it.
  ''' </summary>
  Protected Overrides Sub mDataTableInit()
    'Called whenever a new data table is created to set columns and datatypes
    mDataTable = New DataTable
    With mDataTable
      Dim col As DataColumn
      col = New DataColumn("ThroughputComponentId", GetType(Integer)) : col.DefaultValue = 0 : .Columns.Add(col)
      col = New DataColumn("ThroughputComponentCode", GetType(String)) : col.DefaultValue = "" : .Columns.Add(col)
      col = New DataColumn(DISPLAY_FIELDNAME, GetType(String)) : col.DefaultValue = "" : .Columns.Add(col)
      col = New DataColumn("DeletedDate", GetType(DateTime)) : col.DefaultValue = Constants.EmptyDateValue : .Columns.Add(col)
      col = New DataColumn("CreatedDateTime", GetType(DateTime)) : .Columns.Add(col)
      col = New DataColumn("ConcurTimeStamp", GetType(Byte())) : col.DefaultValue = Nothing : .Columns.Add(col)
    End With
  End Sub
  ''' <summary>
  ''' Translates a property used in a filter expression into its column. ID maps to
  ''' ThroughputComponentId, and the other listed properties map to columns of the same name. Any
  ''' other member, such as ThroughputTypeComponentRates, raises NotSupportedException.
  ''' </summary>
  Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
    Dim strPropertyName = m.Name
    Dim FieldName As String
    Select Case strPropertyName
      Case "ID" : FieldName = "ThroughputComponentId"
      Case "ThroughputComponentCode" : FieldName = "ThroughputComponentCode"
      Case DISPLAY_FIELDNAME : FieldName = DISPLAY_FIELDNAME
      Case "DeletedDate" : FieldName = "DeletedDate"
      Case "CreatedDateTime" : FieldName = "CreatedDateTime"
      Case "ConcurTimeStamp" : FieldName = "ConcurTimeStamp"
      Case Else : Throw New NotSupportedException("Using the property '" & strPropertyName & "' in filter expressions is not supported.")
    End Select
    Return FieldName
  End Function
  Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
    Return New FilterArguments
  End Function
  ''' <summary>
  ''' Column-name constants for callers; Id and ThroughputComponentId hold the same name. ToArray
  ''' returns the six columns in the same order as OpenRecordSelect.
  ''' </summary>
  Public Class FieldNames

    Public Const Id As String = "ThroughputComponentId"
    Public Const ThroughputComponentId As String = "ThroughputComponentId"
    Public Const ThroughputComponentCode As String = "ThroughputComponentCode"
    Public Const ThroughputComponentDescription As String = "ThroughputComponentDescription"
    Public Const DeletedDate As String = "DeletedDate"
    Public Const CreatedDateTime As String = "CreatedDateTime"
    Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

    Public Const OpenRecordSelect As String = "SELECT  ThroughputComponentId, ThroughputComponentCode, ThroughputComponentDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ThroughputComponent]" 'Includes all field names

    Public Shared Function ToArray() As String()
      Return {
        FieldNames.ThroughputComponentId, _
        FieldNames.ThroughputComponentCode, _
        FieldNames.ThroughputComponentDescription, _
        FieldNames.DeletedDate, _
        FieldNames.CreatedDateTime, _
        FieldNames.ConcurTimeStamp
        }
    End Function
  End Class

  ''' <summary>
  ''' Filter builder for this table. Each property takes an optional operator that defaults to "=",
  ''' so .Id("&lt;&gt;") = 5 adds a ThroughputComponentId &lt;&gt; 5 parameter. The getters call
  ''' GetFilterValue with 0, "", DateTime.MinValue or Nothing as the fallback argument.
  ''' </summary>
  Public Class FilterArguments
    Inherits BaseFilterArguments

    Public Property Id(Optional arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, "ThroughputComponentId", 0)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, "ThroughputComponentId", DbType.Int32, value, arithOperator)
      End Set
    End Property
    Public Property ThroughputComponentCode(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "ThroughputComponentCode", "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, "ThroughputComponentCode", DbType.String, value, arithOperator)
      End Set
    End Property
    Public Property ThroughputComponentDescription(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "ThroughputComponentDescription", "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, "ThroughputComponentDescription", DbType.String, value, arithOperator)
      End Set
    End Property
    Public Property DeletedDate(Optional arithOperator As String = "=") As DateTime
      Get
        Return GetFilterValue(Of DateTime)(TABLE_NAME, "DeletedDate", DateTime.MinValue)
      End Get
      Set(value As DateTime)
        SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' The range variants pass both ends to SetDateRange for the same column, instead of making a
    ''' single operator comparison.
    ''' </summary>
    Public Sub DeletedDateRangeSet(fromDate As DateTime, toDate As DateTime)
      SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
    End Sub
    Public Property CreatedDateTime(Optional arithOperator As String = "=") As DateTime
      Get
        Return GetFilterValue(Of DateTime)(TABLE_NAME, "CreatedDateTime", DateTime.MinValue)
      End Get
      Set(value As DateTime)
        SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
      End Set
    End Property
    Public Sub CreatedDateTimeRangeSet(fromDate As DateTime, toDate As DateTime)
      SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
    End Sub
    Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
      Get
        Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
      End Get
      Set(value As Byte())
        SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
      End Set
    End Property


    ''' <summary>
    ''' Every new FilterArguments starts with the default DeletedDate parameter added here. Methods
    ''' in ThroughputComponent that build an exact filter call ClearFilterParameters before setting
    ''' their own values. DeleteAllRecords, the ...ByDeletedDate helpers and the parameterless list
    ''' methods do not call it.
    ''' </summary>
    Sub New()
      MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
    End Sub
  End Class

  Public Overrides ReadOnly Property GenericUIEnabled As Boolean
    Get
      Return False
    End Get
  End Property
  Public Overrides Function ToString() As String
    Return Me.UniqueDescription
  End Function
  ''' <summary>
  ''' Builds the text used by ToString from the code alone; for example, a code of "ABC" gives
  ''' "ABC".
  ''' </summary>
  Public Overrides ReadOnly Property UniqueDescription As String
    Get
      Dim sb As New System.Text.StringBuilder
      If sb.Length > 0 Then sb.Append(", ")
      sb.Append(Me.ThroughputComponentCode)

      Return sb.ToString
    End Get
  End Property

  ''' <summary>
  ''' FindMember names the code column. ValueMember and PrimaryKeyFieldName both name the identity
  ''' column, and DisplayMember names the description column.
  ''' </summary>
  Public Overrides ReadOnly Property FindMember As String
    Get
      Return "ThroughputComponentCode"
    End Get
  End Property
  Public Overrides ReadOnly Property PrimaryKeyFieldName As String
    Get
      Return "ThroughputComponentId"
    End Get
  End Property
  Public Overrides ReadOnly Property ValueMember As String
    Get
      Return "ThroughputComponentId"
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
  ''' <summary>
  ''' Typed as Object so callers can pass boxed values. A DBNull id reads as 0, and setting Nothing
  ''' or DBNull stores DBNull in the row. The UPDATE locates the stored row by OldId, not by this
  ''' value.
  ''' </summary>
  Public Overrides Property ID() As Object
    Get
      If IsDBNull(mDataRow("ThroughputComponentId")) Then Return 0
      Return mDataRow("ThroughputComponentId")
    End Get
    Set(ByVal value As Object)
      If value Is Nothing OrElse IsDBNull(value) Then
        mDataRow("ThroughputComponentId") = DBNull.Value
      Else
        mDataRow("ThroughputComponentId") = value
      End If
    End Set
  End Property
  ''' <summary>
  ''' Values are trimmed on the way in, so "  AB " is stored as "AB". The attributes limit the code
  ''' to 10 characters and make it required, and ValidateRecord repeats the required check for the
  ''' save path.
  ''' </summary>
  <DisplayName("Code")> <DataAnnotations.StringLength(10) > <RadPropertyKey(TABLE_NAME, "ThroughputComponentCode")> <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Code is required")> Public Property ThroughputComponentCode() As String
    Get
      Return mDataRow("ThroughputComponentCode")
    End Get
    Set(ByVal Value As String)
      mDataRow("ThroughputComponentCode") = Trim(Value)
    End Set
  End Property
  ''' <summary>
  ''' Trimmed like the code, and limited to 50 characters by its attribute.
  ''' </summary>
  <DisplayName("Description")> <DataAnnotations.StringLength(50) > <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)> <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Description is required")> Public Property ThroughputComponentDescription() As String
    Get
      Return mDataRow(DISPLAY_FIELDNAME)
    End Get
    Set(ByVal Value As String)
      mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
    End Set
  End Property
  ''' <summary>
  ''' Date.MinValue is normalised to Constants.EmptyDateValue, so both mean not deleted.
  ''' RecordIsDeleted is kept in step with the stored value on every assignment.
  ''' </summary>
  <DisplayName("Deleted Date")> <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> <RadPropertyKey(TABLE_NAME, "DeletedDate")> Public Property DeletedDate() As Date
    Get
      Return mDataRow("DeletedDate")
    End Get
    Set(ByVal Value As Date)
      'Special handling rules for deleted date field
      If Value = Date.MinValue Then Value = Constants.EmptyDateValue
      RecordIsDeleted = Value <> Constants.EmptyDateValue
      mDataRow("DeletedDate") = Value
    End Set
  End Property
  ''' <summary>
  ''' Read-only here. AddNew fills it with DateTime.Now and GetOpenRecordSelect loads it, while a
  ''' DBNull value reads as Date.MinValue.
  ''' </summary>
  <DisplayName("Created Date Time")> <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> <RadPropertyKey(TABLE_NAME, "CreatedDateTime")> Public ReadOnly Property CreatedDateTime() As Date
    Get
      If IsDBNull(mDataRow("CreatedDateTime")) Then Return Date.MinValue
      Return mDataRow("CreatedDateTime")
    End Get
  End Property
  <DisplayName("Concur Time Stamp")> <UIHint("HiddenInput")> <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")> Public Overrides Property ConcurTimeStamp() As Byte()
    Get
      If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing
      Return mDataRow("ConcurTimeStamp")
    End Get
    Set(ByVal Value As Byte())
      mDataRow("ConcurTimeStamp") = Value
    End Set
  End Property
  ''' <summary>
  ''' Runs a new query on every read. It passes this record's ID and CreatedDateTime, and builds the
  ''' rate object with the same system arguments and transaction.
  ''' </summary>
  Public ReadOnly Property ThroughputTypeComponentRates As List(Of ThroughputTypeComponentRate)
    Get
      With New ThroughputTypeComponentRate(mSysArgs, mDbTransaction)
        Return .ListAsThroughputTypeComponentRatesByThroughputComponentId(ID, CreatedDateTime)
      End With
    End Get
  End Property

  ''' <summary>
  ''' Starts a fresh unsaved record: a new row with the column defaults and OldId 0, so no earlier
  ''' key reaches the UPDATE. CreatedDateTime is stamped from the local clock and DeletedDate is set
  ''' to the empty value.
  ''' </summary>
  Public Overrides Sub AddNew()
    mbIsNew = True
    OldId = 0
    Me.RecordIsDeleted = False
    mDataRow = CreateDataRow()

    mDataRow("CreatedDateTime") = DateTime.Now
    mDataRow("DeletedDate") = Constants.EmptyDateValue

  End Sub
  ''' <summary>
  ''' Keeps every field value in the current row but zeroes the id and OldId and marks the record
  ''' new, so the next SaveRecord inserts a copy. The insert sends ConcurTimeStamp only as an
  ''' output, so the copied timestamp is not used.
  ''' </summary>
  Public Overrides Sub Clone()
    mbIsNew = True
    OldId = 0
    mDataRow("ThroughputComponentId") = 0

  End Sub
  Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
    Return MyBase.RecordExists(filterArgs)
  End Function

  ''' <summary>
  ''' DBNull means no record; any other value becomes an Id filter. A value that cannot convert to
  ''' Integer raises an exception when assigned to .Id.
  ''' </summary>
  Public Overrides Function RecordExists(value As Object) As Boolean
    If IsDBNull(value) Then Return False
    Dim filtArgs As New FilterArguments
    With filtArgs
      .ClearFilterParameters()
      .Id = value
      Return RecordExists(DirectCast(filtArgs, IFilterArguments))
    End With
  End Function
  ''' <summary>
  ''' Builds a template row from a fresh instance's table, carrying this class's defaults. That row
  ''' goes to the base InitDataRow together with the six column names, the same list as
  ''' FieldNames.ToArray.
  ''' </summary>
  Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
    Dim row As DataRow = New ThroughputComponent(mSysArgs, mDbTransaction).mDataTable.NewRow
    InitDataRow(dataRow, row, {
      FieldNames.ThroughputComponentId, _
      FieldNames.ThroughputComponentCode, _
      FieldNames.ThroughputComponentDescription, _
      FieldNames.DeletedDate, _
      FieldNames.CreatedDateTime, _
      FieldNames.ConcurTimeStamp _
      })
  End Sub

  Public Function GetIdByCode(ByVal value As String) As Integer
    Return MyBase.GetIdByCode(Of Integer)(value)
  End Function
  Public Overrides Function GetFieldNames() As String()
    Return FieldNames.ToArray()
  End Function
  ''' <summary>
  ''' CInt of Nothing is 0 in Visual Basic, so both a missing id and a zero id fail here without
  ''' touching the database. Other values become an Id filter for OpenRecordByFilterArguments.
  ''' </summary>
  Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
    If CInt(value) = 0 Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
    End If
    Dim filtArgs As New FilterArguments
    With filtArgs
      .ClearFilterParameters()
      .Id = value
      Return Me.OpenRecordByFilterArguments(DirectCast(filtArgs, IFilterArguments))
    End With
  End Function

  Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
    Return MyBase.OpenRecordByFilterArguments(filterArgs)
  End Function

  ''' <summary>
  ''' Looks the record up by exact code, using the default "=" operator on a cleared filter.
  ''' </summary>
  Public Function OpenRecordByThroughputComponentCode(ByVal throughputComponentCode As String) As IMethodResult
    Dim filtArgs As New FilterArguments
    With filtArgs
      .ClearFilterParameters()
      .ThroughputComponentCode = throughputComponentCode
      Return OpenRecordByFilterArguments(DirectCast(filtArgs, IFilterArguments))
    End With
  End Function
  Public Function RecordExistsForThroughputComponentCode(ByVal throughputComponentCode As String) As Boolean
    Dim filtArgs As New FilterArguments
    With filtArgs
      .ClearFilterParameters()
      .ThroughputComponentCode = throughputComponentCode
      Return Me.RecordExists(DirectCast(filtArgs, IFilterArguments))
    End With
  End Function
  Public Overrides Function SaveRecord() As IMethodResult
    Return MyBase.SaveRecord()
  End Function

  ''' <summary>
  ''' The event type is chosen before anything else runs: Insert when mbIsNew is set, otherwise
  ''' Update. The same value goes to the broadcast and to SaveRecordAudit.
  ''' </summary>
  Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult

    Dim pMethodResult As IMethodResult = New MethodResult
    Dim objectEvent As IObjectEvents.zalbeRexAction

    If mbIsNew Then
      objectEvent = IObjectEvents.zalbeRexAction.Insert
    Else
      objectEvent = IObjectEvents.zalbeRexAction.Update
    End If

    ' Device and Server clients neither validate nor touch the database here. The provider saves
    ' the object and fills ErrorMessage, and a False return becomes FailedOnServer. Other client
    ' types fall through to the direct SQL path below.
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Device, ISystemArguments.ClientTypeIndex.Server
        Dim clientResult As New MethodResult
        With clientResult
          'On a client device just call the Interface.
          If mSysArgs.DalvaVanProvider.SaveRecordData(Me, .ErrorMessage) Then
            If broadCastEvents Then
              Broadcast(objectEvent, Me.ID)
            End If
            .Result = IMethodResult.MethodResultStatus.Successful
          Else
            .Result = IMethodResult.MethodResultStatus.FailedOnServer
          End If
          Return clientResult
        End With

    End Select


    Dim errors As List(Of IValidateRecordResult)

    ' ReOpenRequired is cleared first and set again only when the write finds no row. Validation
    ' runs in two stages, field checks and then database checks for a duplicate code and a stale
    ' timestamp. Any error stops the save before a command is built.
    Me.ReOpenRequired = False
    errors = ValidateRecord()
    ValidateRecordUsingDatabase(errors)
    If errors.Count > 0 Then
      Return New MethodResult(errors)
    End If

    ' A record without changes is reported as saved with no database call, so no audit and no
    ' broadcast happen either.
    If Not HasChanges Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End If

    Try
      Dim dbCmd As Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
      Dim rowsAffected As Integer = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCmd)
      ' Zero rows means the UPDATE's WHERE found no row holding both OldId and the held timestamp.
      ' That happens, for example, when another save changed the timestamp after this object
      ' loaded the row, or when the row no longer exists. ReOpenRequired tells the caller to
      ' reload.
      If rowsAffected = 0 Then
        Me.ReOpenRequired = True
        Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyEror)
      End If

      If mbIsNew = True Then
        ' For an insert, the new identity comes back through the ReturnId output parameter, which
        ' the batch fills from SCOPE_IDENTITY().
        mDataRow("ThroughputComponentId") = CType(mDb.GetParameterValue(dbCmd, "ReturnId"), Integer)
      End If

      If "ConcurTimeStamp".Length > 0 Then
        ' The returned timestamp replaces the held one, so a following save from this same object
        ' passes the concurrency check.
        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(dbCmd, "ConcurTimeStamp")
      End If
      ' The audit is written before AcceptChanges, which makes the row's current values its
      ' original values. Then the broadcast goes out, and OldId and mbIsNew are updated so the
      ' next save is an UPDATE keyed on the id just written.
      SaveRecordAudit(objectEvent)

      mDataRow.AcceptChanges()

      If broadCastEvents Then Broadcast(objectEvent, Me.ID)

      OldId = Me.ID 'Set to support saving when ID is changed..
      mbIsNew = False

      pMethodResult.Result = IMethodResult.MethodResultStatus.Successful


    Catch e As Exception
      ' Any exception, including a failed command, becomes a failed MethodResult carrying the
      ' exception rather than a throw. In that case the row keeps its pending changes and mbIsNew
      ' keeps its earlier value.
      pMethodResult = New MethodResult("Error Saving Throughput Component", e)
    End Try

    Return pMethodResult
  End Function
  Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues As Object(), unCheckedValues As Object(), optionalArgument As Object) As IMethodResult
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Device, ISystemArguments.ClientTypeIndex.Server
        Dim clientResult As New MethodResult
        With clientResult
          'On a client device just call the Interface.
          If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, .ErrorMessage) Then
            .Result = IMethodResult.MethodResultStatus.Successful
          Else
            .Result = IMethodResult.MethodResultStatus.FailedOnServer
          End If
          Return clientResult
        End With

    End Select

    ' CInt throws for a parentId that cannot convert to Integer, before any record is processed.
    Dim currentParentId As Integer = CInt(parentId)

    Dim filtArgs As New FilterArguments
    With filtArgs
      Dim itemId As Integer

      'For each checked value - ensure record exists
      For i = 0 To checkedValues.Length - 1
        ' A checked id with no existing row gets AddNew and a save without broadcasting. The first
        ' failed save ends the method, and ids handled before it stay saved.
        itemId = CType(checkedValues(i), Integer)
        .ClearFilterParameters()
        .Id = itemId
        If Not RecordExists(filtArgs) Then
          AddNew()
          Dim saveResult As IMethodResult = SaveRecord(False)
          If saveResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return saveResult
        End If
      Next

      'For each unchecked value - ensure record is deleted
      For i = 0 To unCheckedValues.Length - 1
        ' Each unchecked id that exists is deleted with EnforceDelete set, which DeleteChildren
        ' passes on to the child rates. EnforceDelete stays True on this object afterwards.
        itemId = CType(unCheckedValues(i), Integer)
        .ClearFilterParameters()
        .Id = itemId
        If RecordExists(filtArgs) Then
          EnforceDelete = True
          Dim deleteResult As IMethodResult = DeleteRecordsByFilterArguments(filtArgs, False, True)
          If deleteResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return deleteResult
        End If
      Next
    End With

    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
  End Function
  Public Overrides ReadOnly Property HasChanges As Boolean
    Get
      Return MyBase.HasChanges
    End Get
  End Property
  ''' <summary>
  ''' Picks the INSERT or UPDATE text from mbIsNew, then adds the shared parameters. bIsInsert only
  ''' decides the direction of the timestamp parameter in SaveRecordDbCommandCreateAddParameters.
  ''' </summary>
  Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As Common.DbCommand
    Dim myDbCommand As DbCommand

    If mbIsNew Then
      myDbCommand = CreateInsertDbCommand(myDb)
    Else
      myDbCommand = CreateUpdateDbCommand(myDb)
    End If

    SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

    Return myDbCommand
  End Function


  ''' <summary>
  ''' Inserts only the code, description and DeletedDate; the identity and ConcurTimeStamp are
  ''' produced by the database. The same batch reads both back, selecting the row by
  ''' SCOPE_IDENTITY() so an identity created by another session is not picked up.
  ''' </summary>
  Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
    Dim myDbCommand As DbCommand
    Dim sb As New StringBuilder("INSERT INTO [dbo].[" & "ThroughputComponent" & "](")
    sb.Append("ThroughputComponentCode")

    sb.Append(", ThroughputComponentDescription")

    sb.Append(", DeletedDate")

    sb.Append(") VALUES(")
    sb.Append(" @ThroughputComponentCode")

    sb.Append(", @ThroughputComponentDescription")

    sb.Append(", @DeletedDate")

    sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[" & "ThroughputComponent" & "] WHERE ThroughputComponentId= SCOPE_IDENTITY()")
    myDbCommand = myDb.GetSqlStringCommand(sb.ToString())
    Return myDbCommand

  End Function

  ''' <summary>
  ''' The WHERE requires both the old id and the held timestamp, which is how concurrent changes are
  ''' detected. The trailing SELECT returns the id and the new timestamp through the output
  ''' parameters. The SET list comes from SaveRecordUpdateSQLGet.
  ''' </summary>
  Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
    Dim myDbCommand As DbCommand
    Dim sb As New StringBuilder

    sb.Append("UPDATE [dbo].[" & "ThroughputComponent" & "] SET ")
    sb.Append(SaveRecordUpdateSQLGet())
    sb.Append(" WHERE ThroughputComponentId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
    sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[" & "ThroughputComponent" & "] WHERE ThroughputComponentId=@WhereId")

    myDbCommand = myDb.GetSqlStringCommand(sb.ToString)

    ' @WhereId carries OldId, so a record whose ID was changed after loading still finds its
    ' stored row.
    myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)

    Return myDbCommand

  End Function
  Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, myDbCommand As Common.DbCommand, bIsInsert As Boolean)
    myDb.AddInParameter(myDbCommand, "ThroughputComponentCode", DbType.String, Me.ThroughputComponentCode)

    myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, Me.ThroughputComponentDescription)

    myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)

    Dim pa As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
    If bIsInsert Then
      pa.Direction = ParameterDirection.Output
    Else
      pa.Direction = ParameterDirection.InputOutput
      pa.Value = Me.ConcurTimeStamp
    End If
    ' ReturnId is added for both commands, because both batches assign it.
    myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
  End Sub

  ''' <summary>
  ''' Field checks only. String.IsNullOrEmpty catches both missing and empty values, and because the
  ''' setters trim, a value of only spaces set through a property is stored as empty and fails here.
  ''' </summary>
  Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

    Dim errors As New List(Of IValidateRecordResult)

    If String.IsNullOrEmpty(ThroughputComponentCode) Then errors.Add(New ValidateRecordResult("ThroughputComponentCode", "Code must be specified."))
    If String.IsNullOrEmpty(ThroughputComponentDescription) Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))

    Return errors
  End Function

  ''' <summary>
  ''' Counts other rows with the same code, excluding this record by comparing against ID with
  ''' "&lt;&gt;". For a new record the ID is 0, so every row with that code counts. For example,
  ''' saving code "X" while id 7 already uses "X" adds the duplicate-code error.
  ''' </summary>
  Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
    Dim filtArgs As New FilterArguments
    With filtArgs
      .ClearFilterParameters()
      .ThroughputComponentCode = ThroughputComponentCode
      .Id("<>") = ID
      If RecordCount(filtArgs) > 0 Then errors.Add(New ValidateRecordResult("ThroughputComponentCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
    End With
    If Not Me.IsTimeStampCurrent() Then errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))

  End Sub
  ''' <summary>
  ''' Builds a filter of Id = OldId plus the held ConcurTimeStamp, so it tests the row as last
  ''' loaded or saved, and lets the base overload judge that filter.
  ''' </summary>
  Public Overrides Function IsTimeStampCurrent() As Boolean
    If "ConcurTimeStamp".Length = 0 Then Return True
    Dim filtArgs As New FilterArguments
    With filtArgs
      .ClearFilterParameters()
      .Id = OldId
      .ConcurTimeStamp = ConcurTimeStamp
      Return IsTimeStampCurrent(DirectCast(filtArgs, IFilterArguments))
    End With

  End Function
  Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

    ' Equals(0) compares against a boxed Integer zero, so an Integer 0 id is rejected before any
    ' other work.
    If value.Equals(0) Then

      Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & Me.ClassNameAsWords & " & record where " & "ThroughputComponentId" & " has not been specified.")
    End If

    Dim methResult As IMethodResult
    Select Case mSysArgs.ClientType
      ' Provider clients delete through the provider, which receives EnforceDelete and
      ' ignoreWarnings and fills ErrorMessage. The broadcast only follows a True return.
      Case ISystemArguments.ClientTypeIndex.Device, ISystemArguments.ClientTypeIndex.Server
        methResult = New MethodResult
        With methResult
          If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings,
                                                   Me.EnforceDelete, .ErrorMessage) Then

            If broadCastEvents Then
              Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
            End If
            .Result = IMethodResult.MethodResultStatus.Successful

          Else
            .Result = IMethodResult.MethodResultStatus.FailedOnServer

          End If

          Return methResult
        End With

      Case Else
        Try


          ' Opening first loads the row into this object, replacing whatever it held. A failed
          ' open is returned as is.
          methResult = Me.OpenRecord(value)
          ' A record whose DeletedDate is already earlier than the server date is reported as
          ' deleted without further work, unless EnforceDelete is set.
          If methResult.Result = IMethodResult.MethodResultStatus.Successful AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Me.EnforceDelete = False Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
          End If
          If methResult.Result <> IMethodResult.MethodResultStatus.Successful Then
            Return methResult
          Else
            ' The checks run with ignoreWarnings True, so child-rate warnings do not block the
            ' delete; only a failed result stops it.
            methResult = DeleteRecordOK(value, True)
            If methResult.Result <> IMethodResult.MethodResultStatus.Successful Then
              Return methResult
            End If


          End If

          ' Children are removed first, and a failure there returns before the parent's command
          ' runs.
          methResult = DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
          If methResult.Result <> IMethodResult.MethodResultStatus.Successful Then
            Return methResult
          End If


          Dim filtArgs As New FilterArguments
          With filtArgs
            .ClearFilterParameters()
            .Id = value
            ' The delete command for the Id filter comes from the base CreateDeleteDbCommand and
            ' runs in the same transaction as the child deletes.
            Using dbCmd As System.Data.Common.DbCommand = Me.CreateDeleteDbCommand(DirectCast(filtArgs, IFilterArguments))
              Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCmd)
            End Using
          End With

          Me.RecordIsDeleted = True
          DeleteRecordAudit()
          If broadCastEvents Then
            Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
          End If

          Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Catch ex As Exception
          ' SqlExceptions with this Number are shown with the foreign-key wording. Every
          ' other failure gets a generic message that includes ex.Message.
          If TypeOf ex Is SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
          Else
            Return New MethodResult("Error Deleting '" & ClassNameToText & "' Record: " & ex.Message, ex)
          End If
        End Try

    End Select


  End Function
  Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
    Dim methResult As New MethodResult(IMethodResult.MethodResultStatus.Failed)
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Device, ISystemArguments.ClientTypeIndex.Server
        'On a client device just call the Interface.
        If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, methResult.ErrorMessage, methResult.WarningMessage, ignoreWarnings) Then
          methResult.Result = IMethodResult.MethodResultStatus.Successful
        Else
          methResult.Result = IMethodResult.MethodResultStatus.Failed
        End If
        Return methResult
      Case Else
        ' Counts the rates that use this component as of Date.Now and turns a non-zero count into
        ' a warning line. For example, 3 rates give "Throughput Component is currently assigned to
        ' 3 " followed by the rate class caption and " record(s).".
        Dim thisTable As String = Me.ClassNameAsWords
        Dim relatedTable As ThroughputTypeComponentRate
        Dim count As Integer
        relatedTable = New ThroughputTypeComponentRate(mSysArgs, mDbTransaction)
        count = relatedTable.RecordCountByThroughputComponentId(CType(value, Integer), Date.Now)
        If count > 0 Then methResult.WarningMessage &= thisTable & " is currently assigned to " & count & " " & relatedTable.ClassNameAsWords & " record(s)." & vbNewLine

        ' Outcomes are checked in order. An error message returns Failed. Otherwise,
        ' ignoreWarnings returns Successful. Otherwise, a warning returns Failed carrying the
        ' warning text. With neither an error nor a warning, the result is Successful.
        If Len(methResult.ErrorMessage) > 0 Then
          Return methResult
        ElseIf ignoreWarnings Then
          Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        ElseIf Len(methResult.WarningMessage) > 0 Then
          Return methResult
        End If
        methResult.Result = IMethodResult.MethodResultStatus.Successful
        Return methResult
    End Select
  End Function

  Public Overrides Function DeleteRecordsByIds(ByVal ids As Object(), ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
    ' Delegates to the base overload with a fresh instance built from mSysArgs alone, so that
    ' instance is not given this object's transaction.
    Return DeleteRecordsByIds(New ThroughputComponent(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
  End Function
  Public Overrides Function DeleteAllRecords() As IMethodResult
    ' Uses a new FilterArguments without ClearFilterParameters, so the default DeletedDate
    ' parameter from its constructor stays in the filter. Events are not broadcast and warnings
    ' are not ignored.
    Dim filtArgs As New FilterArguments
    Return DeleteRecordsByFilterArguments(DirectCast(filtArgs, IFilterArguments), False, False)
  End Function
  ''' <summary>
  ''' Passes this object's EnforceDelete to the child rate object and deletes all rates for the id.
  ''' Both a failed result and an exception come back as a failed MethodResult rather than a throw.
  ''' </summary>
  Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
    Dim dbResult As IMethodResult
    Try
      Dim childObj As New ThroughputTypeComponentRate(mSysArgs, mDbTransaction)
      childObj.EnforceDelete = EnforceDelete
      dbResult = childObj.DeleteRecordsByThroughputComponentId(CType(value, Integer), broadCastEvents, ignoreWarnings)

      If dbResult.Result <> IMethodResult.MethodResultStatus.Successful Then
        Return dbResult
      End If

      Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    Catch ex As Exception
      Return New MethodResult("Error deleting child records for Throughput Component", ex)
    End Try

  End Function


  Private Function GetDeleteFilterArguments() As FilterArguments
    Dim filArgs As New FilterArguments
    If EnforceDelete = True Then
      filArgs.ClearFilterParameters()
    End If

    Return filArgs
  End Function

  Public Overrides Sub ReActivateRecord(ByVal value As Object)

    If Not "DeletedDate".Length = 0 Then

      ' A separate instance does the reopen and save, so this object's own row and state are left
      ' as they were.
      Dim thisObj As New ThroughputComponent(mSysArgs, mDbTransaction)

      'Ensure any previously broadcast audit values are first updated -
      'needs to be done before obtaining original concurrency timestamp below.
      Dim methResult As IMethodResult = thisObj.OpenRecord(value)
      If methResult.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New ApplicationException(methResult.ErrorMessage)
      ' The child lookup date is one minute before the parent's DeletedDate; for example, 10:30
      ' gives 10:29.
      Dim originalDeletedDate = thisObj.DeletedDate.AddMinutes(-1)
      thisObj.DeletedDate = Constants.EmptyDateValue
      ' Saving goes through the full SaveRecord path, so validation and the concurrency check
      ' apply. Any failure is thrown as ApplicationException before the children are touched.
      methResult = thisObj.SaveRecord()

      If methResult.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New ApplicationException(methResult.ErrorMessage)

      'NOTE: Child records have to match parent record, therefore extra condition will be checked to also match on DeletedDate of the parent.
      Me.ReActivateChildRecords(value, originalDeletedDate)

    End If


  End Sub

  ''' <summary>
  ''' Lists the rates for the component using the shifted date, then reactivates each one by its own
  ''' id through its own ReActivateRecord.
  ''' </summary>
  Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)

    Dim childObj As New ThroughputTypeComponentRate(mSysArgs, mDbTransaction)
    Dim childRecords As List(Of ThroughputTypeComponentRate) = childObj.ListAsThroughputTypeComponentRatesByThroughputComponentId(value, originalDeletedDate)

    For Each childRecord In childRecords
      childRecord.ReActivateRecord(childRecord.ID)
    Next

  End Sub

  ''' <summary>
  ''' Passes a fresh FilterArguments, which carries its default DeletedDate parameter. The result is
  ''' an in-memory queryable, so further LINQ operators run over the loaded objects, not in SQL.
  ''' </summary>
  Public Function ThroughputComponents() As IQueryable(Of ThroughputComponent)
    Return ThroughputComponents(New FilterArguments)
  End Function

  ''' <summary>
  ''' Reads all matching rows into one DataTable first. Then one ThroughputComponent is created per
  ''' row, sharing mSysArgs and the transaction and filled through OpenRecordByDataRow.
  ''' </summary>
  Private Function ThroughputComponents(ByVal filterArgs As IFilterArguments) As IQueryable(Of ThroughputComponent)
    Dim thisList As New List(Of ThroughputComponent)
    Dim newSQL As String = "SELECT  ThroughputComponentId, ThroughputComponentCode, ThroughputComponentDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[" & "ThroughputComponent" & "]"
    Dim newOrderBySQL As String = String.Empty

    Dim dtTable As DataTable
    Dim dbCommandWrapped As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, newSQL, newOrderBySQL)
    Using dbCommandWrapped
      dtTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommandWrapped)
    End Using

    Dim bizObj As ThroughputComponent
    Dim row As DataRow

    For Each row In dtTable.Rows
      bizObj = New ThroughputComponent(mSysArgs, mDbTransaction)
      bizObj.OpenRecordByDataRow(row)
      thisList.Add(bizObj)
    Next

    Return thisList.ToArray().AsQueryable()
  End Function
  Public Overrides Function ListAsDataTable() As DataTable
    Return ListAsDataTable(New FilterArguments)
  End Function

  ''' <summary>
  ''' Provider clients get the provider's table. Otherwise OptionalStringArgument selects the query
  ''' variant. Only "" is listed, and Nothing also matches it because Visual Basic treats Nothing as
  ''' equal to "" here. Any other value throws SystemException.
  ''' </summary>
  Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Device, ISystemArguments.ClientTypeIndex.Server
        Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
    End Select

    Dim sql As String, sqlOrderBy As String, sqlGroupBy As String
    Select Case filterArgs.OptionalStringArgument
      Case ""
        sql = LIST_SQL
        sqlOrderBy = LIST_SQL_ORDER_BY
        sqlGroupBy = ""
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select

    Dim sqlWhere As String = Data.CreateWhereFromArrayList(filterArgs)

    Dim dbCommandWrapped As System.Data.Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, sqlWhere, sqlOrderBy,
                                                                                sqlGroupBy)
    Using dbCommandWrapped
      Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommandWrapped)
    End Using
  End Function
  Public Overrides Function FetchListForComboControl() As DataTable
    Return FetchListForComboControl(New FilterArguments)
  End Function

  ''' <summary>
  ''' Not routed to the provider here. The result columns are ID, Code and Description, sorted by
  ''' code and then description; the empty sqlOrderBy set first is replaced before use.
  ''' </summary>
  Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
    Dim sql As String, sqlWhere As String, sqlOrderBy As String, sqlGroupBy As String
    Select Case filterArgs.OptionalStringArgument
      Case ""
        sqlGroupBy = ""
        sqlOrderBy = ""
        sql = "SELECT  [dbo].[" & "ThroughputComponent" & "].ThroughputComponentId As [ID], [dbo].[" & "ThroughputComponent" & "].ThroughputComponentCode AS [Code], [dbo].[" & "ThroughputComponent" & "].ThroughputComponentDescription AS [Description] FROM [dbo].[" & "ThroughputComponent" & "]"
        sqlOrderBy = " ORDER BY [dbo].[" & "ThroughputComponent" & "].ThroughputComponentCode ASC, [dbo].[" & "ThroughputComponent" & "].ThroughputComponentDescription ASC"
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select

    sqlWhere = Data.CreateWhereFromArrayList(filterArgs)

    Return FetchListForComboControl(filterArgs, sql, sqlWhere, sqlOrderBy, sqlGroupBy)
  End Function
  ''' <summary>
  ''' Checks whether the row's code is unique within an in-memory DataTable. The column name is
  ''' first passed through GetMappedFieldNames, and the mapped names are what the table is searched
  ''' by.
  ''' </summary>
  Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
    Dim fldNames As String() = {"ThroughputComponentCode"}

    fldNames = GetMappedFieldNames(fldNames)

    Return Data.IsRecordUniqueInDataTable(datTable, row, fldNames)
  End Function
  Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
    ' An empty ORDER BY is passed on, so no sort is added by this class.
    Dim orderBySql As String = String.Empty
    Return FetchList(filterArgs, orderBySql)
  End Function

  Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
    ' A Nothing filter becomes a new FilterArguments with its default DeletedDate parameter. The
    ' aliases give the result columns ID, Code, Description, Deleted Date and Concur Time Stamp.
    If filterArgs Is Nothing Then
      filterArgs = New FilterArguments
    End If

    Dim sql As String, sqlWhere As String, sqlGroupBy As String
    Select Case filterArgs.OptionalStringArgument
      Case ""
        sql = "SELECT [dbo].[" & "ThroughputComponent" & "].ThroughputComponentId AS [ID], [dbo].[" & "ThroughputComponent" & "].ThroughputComponentCode AS [Code], [dbo].[" & "ThroughputComponent" & "].ThroughputComponentDescription AS [Description], [dbo].[" & "ThroughputComponent" & "].DeletedDate AS [Deleted Date], [dbo].[" & "ThroughputComponent" & "].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[" & "ThroughputComponent" & "] "
        sqlGroupBy = ""
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select

    sqlWhere = Data.CreateWhereFromArrayList(filterArgs)

    Return FetchList(filterArgs, sql, sqlWhere, orderBySql, sqlGroupBy)
  End Function

  Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet
    ' Only provider clients can fetch data sets. Locally no fetch names are listed, so every name
    ' throws.
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Device, ISystemArguments.ClientTypeIndex.Server
        Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
    End Select

    Select Case fetchName
      Case Else
        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
    End Select
  End Function

  Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
    ' Uses the same routing as FetchDataSet, but an unsupported name is reported through errmsg
    ' with a False return instead of an exception.
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Device, ISystemArguments.ClientTypeIndex.Server
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
    End Select

    Select Case methodName
      Case Else
        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
        Return False
    End Select
  End Function
  Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Device, ISystemArguments.ClientTypeIndex.Server
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
    End Select

    Select Case fetchName
      Case Else
        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
        Return False
    End Select
  End Function
  Public Function ListAsThroughputComponents() As List(Of ThroughputComponent)
    ' Passes Nothing as the filter, unlike ThroughputComponents(), which passes a new
    ' FilterArguments with its default DeletedDate parameter.
    Return ListAsThroughputComponents(Nothing)
  End Function

  Private Function ListAsThroughputComponents(ByVal filterArgs As IFilterArguments) As List(Of ThroughputComponent)
    Dim thisList As New List(Of ThroughputComponent)
    Dim newSQL As String = "SELECT  ThroughputComponentId, ThroughputComponentCode, ThroughputComponentDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[" & "ThroughputComponent" & "]"
    Dim newOrderBySQL As String = String.Empty

    Dim dtTable As DataTable
    Dim dbCommandWrapped As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, newSQL, newOrderBySQL)
    Using dbCommandWrapped
      dtTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommandWrapped)
    End Using

    Dim bizObj As ThroughputComponent
    Dim row As DataRow

    For Each row In dtTable.Rows
      bizObj = New ThroughputComponent(mSysArgs, mDbTransaction)
      bizObj.OpenRecordByDataRow(row)
      thisList.Add(bizObj)
    Next

    Return thisList

  End Function
  ''' <summary>
  ''' Each ByDeletedDate helper sets DeletedDate with "&gt;=" and then calls the matching list,
  ''' combo or count method. For example, a value D selects rows whose DeletedDate is D or later.
  ''' </summary>
  Public Function ThroughputComponentsByDeletedDate(ByVal value As DateTime) As IQueryable(Of ThroughputComponent)
    Dim filtArgs As New FilterArguments
    filtArgs.DeletedDate(">=") = value
    Return ThroughputComponents(DirectCast(filtArgs, IFilterArguments))
  End Function
  Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
    Dim filtArgs As New FilterArguments
    filtArgs.DeletedDate(">=") = value
    Return ListAsDataTable(DirectCast(filtArgs, IFilterArguments))
  End Function
  Public Function ListAsThroughputComponentsByDeletedDate(ByVal value As DateTime) As List(Of ThroughputComponent)
    Dim filtArgs As New FilterArguments
    filtArgs.DeletedDate(">=") = value
    Return ListAsThroughputComponents(DirectCast(filtArgs, IFilterArguments))
  End Function
  Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
    Dim filtArgs As New FilterArguments
    filtArgs.DeletedDate(">=") = value
    Return FetchListForComboControl(DirectCast(filtArgs, IFilterArguments))
  End Function
  Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
    Dim filtArgs As New FilterArguments
    filtArgs.DeletedDate(">=") = value
    Return Me.RecordCount(DirectCast(filtArgs, IFilterArguments))
  End Function

End Class
