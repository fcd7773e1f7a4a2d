' Maps one row of the Trader table to a business object: an in-memory DataRow holds the fields,
' typed properties read and write it, and SQL built here loads, saves, lists and deletes rows.
' Most public operations first check mSysArgs.ClientType; for the Online and WebServicesApi client
' types the call is passed to mSysArgs.DalvaVanProvider and the local SQL path is skipped. On the
' local path a save runs field validation, a duplicate-code check and a timestamp check, then an
' INSERT or UPDATE whose output parameters write the new id and ConcurTimeStamp back into the row.
' Deletes open the record, check whether it may be deleted, remove children and issue a delete
' command built from the nested FilterArguments. OldId, mbIsNew and RecordIsDeleted form shared
' state that AddNew, Clone, SaveRecord and the RecordData setter must keep in step with the row.
Imports System.Text
Imports System.Data.Common
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.SqlClient
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations
Imports System.Reflection
Imports System.ComponentModel

''' <summary>
''' Data-contract business object for one Trader row; the nested FilterArguments and FieldNames
''' types supply the column names and WHERE filters used by every query in the class.
''' </summary>
<DataContract()>
Public Class Trader
  Inherits BaseBusinessClass

#Region " Constants "
  ''' <summary>
  ''' Column used as the display text in lists and combos; it has the same value as
  ''' FieldNames.TraderDescription, so either constant names the same column.
  ''' </summary>
  Public Const DISPLAY_FIELDNAME As String = "TraderDescription"
  Public Const ClassNameToText As String = "Trader"

  ''' <summary>
  ''' Bracketed, schema-qualified table name passed to every filter and used as the key for filter
  ''' parameters.
  ''' </summary>
  Public Const TABLE_NAME As String = "[dbo].[Trader]"
#End Region

#Region "Public vars"
  Public SkipDbUniquesness As Boolean
#End Region

#Region " Private constants "
  ''' <summary>
  ''' Added by ValidateRecordUsingDatabase when IsTimeStampCurrent reports that the stored timestamp
  ''' no longer matches the one held in this object.
  ''' </summary>
  Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

  ''' <summary>
  ''' Base query for ListAsDataTable; the column aliases with spaces become the DataTable column
  ''' headers, and the WHERE clause is inserted between this and LIST_SQL_ORDER_BY.
  ''' </summary>
  Private Const LIST_SQL As String = "SELECT TraderId, TraderCode As [Trader Code], TraderDescription As [Trader Description] FROM [dbo].[Trader]"
  Private Const LIST_SQL_ORDER_BY As String = " ORDER BY TraderDescription"
#End Region

#Region "Custom FilterArguments"

  ''' <summary>
  ''' Builds WHERE conditions for Trader queries; each property setter adds one condition keyed by
  ''' table and column, and each getter reads the current value back with a type default when none
  ''' is set.
  ''' </summary>
  Public Class FilterArguments
    Inherits BaseFilterArguments


    ''' <summary>
    ''' The constructor adds the base default deleted-date parameter, so a fresh instance already
    ''' carries a DeletedDate condition; callers that want to ignore it call ClearFilterParameters
    ''' first, as this class does before setting Id or TraderCode.
    ''' </summary>
    Public Sub New()

      MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, Trader.FieldNames.DeletedDate)

    End Sub

#Region " Where clause filters"


    ''' <summary>
    ''' The optional argument chooses the comparison operator, so .Id("&lt;&gt;") = 5 adds a
    ''' "TraderId &lt;&gt; 5" condition, while the plain form uses "=". The getter returns 0 when no
    ''' Id filter is set.
    ''' </summary>
    Public Property Id(Optional arithOperator As String = "=") As Integer
      Get
        Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.TraderId, 0)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, FieldNames.TraderId, DbType.Int32, value, arithOperator)
      End Set
    End Property


    ''' <summary>
    ''' The setter filters on TraderCode as an AnsiString parameter; the getter returns an empty
    ''' string when no code filter is set.
    ''' </summary>
    Public Property TraderCode(Optional arithOperator As String = "=") As String
      Get
        Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.TraderCode, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.TraderCode, DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Filters on the display column, which is the TraderDescription column; the setter and getter
    ''' behave the same way as TraderCode.
    ''' </summary>
    Public Property TraderDescription(Optional arithOperator As String = "=") As String
      Get
        Return MyBase.GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' TradersByDeletedDate and the other ByDeletedDate helpers set this with "&gt;=" to select
    ''' rows whose deleted date is on or after a given date.
    ''' </summary>
    Public Property DeletedDate(Optional arithOperator As String = "=") As DateTime
      Get
        Return MyBase.GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
      End Get
      Set(value As DateTime)
        SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Sets a from/to condition on DeletedDate in one call, instead of two separate operator
    ''' filters.
    ''' </summary>
    Public Sub DeletedDateRangeSet(fromDate As DateTime, toDate As DateTime)
      SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
    End Sub

    Public Property CreatedDateTime(Optional arithOperator As String = "=") As DateTime
      Get
        Return MyBase.GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
      End Get
      Set(value As DateTime)
        SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
      End Set
    End Property

    Public Sub CreatedDateTimeRangeSet(fromDate As DateTime, toDate As DateTime)
      SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
    End Sub

    ''' <summary>
    ''' Compares the binary concurrency timestamp; IsTimeStampCurrent sets this together with Id to
    ''' test whether the stored row still carries the timestamp this object holds.
    ''' </summary>
    Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
      Get
        Return MyBase.GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
      End Get
      Set(value As Byte())
        SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
      End Set
    End Property

#End Region

  End Class

  ''' <summary>
  ''' Column name constants used in SQL text, DataRow access and parameter names; Id and TraderId
  ''' both resolve to the same column.
  ''' </summary>
  Public Class FieldNames
    Public Const Id As String = "TraderId"
    Public Const TraderId As String = "TraderId"
    Public Const TraderCode As String = "TraderCode"
    Public Const TraderDescription As String = "TraderDescription"
    Public Const DeletedDate As String = "DeletedDate"
    Public Const CreatedDateTime As String = "CreatedDateTime"
    Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

    ''' <summary>
    ''' Plain select of all six columns with no WHERE clause; GetOpenRecordSelect and the list
    ''' methods use the same column list.
    ''' </summary>
    Public Const OpenRecordSelect As String = "SELECT  TraderId, TraderCode, TraderDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp" &
                                " FROM [dbo].[Trader]"

    ''' <summary>
    ''' Returns the six columns in the same order as the columns created in mDataTableInit;
    ''' InitDataRow and GetFieldNames pass this order to the base class.
    ''' </summary>
    Public Shared Function ToArray() As String()
      Dim arList As New List(Of String)
      arList.Add(FieldNames.TraderId)
      arList.Add(FieldNames.TraderCode)
      arList.Add(FieldNames.TraderDescription)
      arList.Add(FieldNames.DeletedDate)
      arList.Add(FieldNames.CreatedDateTime)
      arList.Add(FieldNames.ConcurTimeStamp)
      Return arList.ToArray
    End Function
  End Class
#End Region

#Region " Public Functions & Properties overriden from BaseDataObject"

  ''' <summary>
  ''' Lets base-class code create the Trader-specific filter type, so the filters it builds use the
  ''' Trader table and the default deleted-date condition.
  ''' </summary>
  Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
    Return New Trader.FilterArguments
  End Function

  ''' <summary>
  ''' Converts a member used in a filter expression to its column; the match is on the exact member
  ''' name, so "ID" must be upper case, and any other member, such as ToString, throws
  ''' NotSupportedException.
  ''' </summary>
  Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String

    Select Case m.Name
      Case "ID" : Return FieldNames.TraderId
      Case "TraderCode" : Return FieldNames.TraderCode
      Case "TraderDescription" : Return FieldNames.TraderDescription
      Case "DeletedDate" : Return FieldNames.DeletedDate
      Case "CreatedDateTime" : Return FieldNames.CreatedDateTime
      Case "ConcurTimeStamp" : Return FieldNames.ConcurTimeStamp
      Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Select

  End Function

  Public Overrides ReadOnly Property GenericUIEnabled As Boolean
    Get
      Return False
    End Get
  End Property


  ''' <summary>
  ''' Returns UniqueDescription, which holds only the trader code, so a trader with code "T01"
  ''' prints as "T01".
  ''' </summary>
  Public Overrides Function ToString() As String
    Return UniqueDescription()
  End Function

#Region " UniqueDescription "
  ''' <summary>
  ''' The builder starts empty, so the separator test never adds ", " and the result is just
  ''' TraderCode.
  ''' </summary>
  Public Overrides ReadOnly Property UniqueDescription As String
    Get
      Dim sb As New System.Text.StringBuilder

      If sb.Length > 0 Then sb.Append(", ")
      sb.Append(TraderCode)


      Return sb.ToString
    End Get
  End Property
#End Region

#Region "FindMember / PrimaryKey Property"
  ''' <summary>
  ''' Column the base class searches when finding a record by user-entered text; GetIdByCode and the
  ''' duplicate check also work on TraderCode.
  ''' </summary>
  Public Overrides ReadOnly Property FindMember As String
    Get
      Return FieldNames.TraderCode
    End Get
  End Property
#Region " PrimaryKey "
  Public Overrides ReadOnly Property PrimaryKeyFieldName As String
    Get
      Return FieldNames.TraderId
    End Get
  End Property
#End Region
#End Region

  ''' <summary>
  ''' Combo and list binding take their value from TraderId and their shown text from the
  ''' description column.
  ''' </summary>
  Public Overrides ReadOnly Property ValueMember As String
    Get
      Return FieldNames.TraderId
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

#Region " ObjectHasBeenUpdated"
  Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
    Get
      Return MyBase.ObjectHasBeenUpdated
    End Get
  End Property
#End Region


#Region " ID "
  ''' <summary>
  ''' A DBNull id reads as 0, so OpenRecord, Clone and the RecordData setter can all treat 0 as "no
  ''' stored record yet"; setting Nothing or DBNull stores DBNull.
  ''' </summary>
  Public Overrides Property ID As Object
    Get
      If IsDBNull(mDataRow.Item(FieldNames.TraderId)) Then
        Return 0
      Else
        Return mDataRow.Item(FieldNames.TraderId)
      End If
    End Get
    Set(ByVal value As Object)
      If value Is Nothing OrElse IsDBNull(value) Then
        mDataRow.Item(FieldNames.TraderId) = DBNull.Value
      Else
        mDataRow.Item(FieldNames.TraderId) = value
      End If
    End Set
  End Property
#End Region

#Region " TraderCode "
  ''' <summary>
  ''' The attributes limit the code to 10 characters and mark it required for UI validation;
  ''' ValidateRecord makes the same required check again in code.
  ''' </summary>
  <DisplayName("Code")>
  <RadPropertyKey(TABLE_NAME, FieldNames.TraderCode)>
  <StringLength(10)>
  <Required(ErrorMessage:="Code is required")>
  Public Property TraderCode() As String
    Get
      Return CStr(mDataRow.Item(FieldNames.TraderCode))
    End Get
    Set(ByVal Value As String)
      ' Surrounding spaces are trimmed on every set, so " T01 " is stored and compared as "T01" in
      ' the duplicate-code check.
      mDataRow.Item(FieldNames.TraderCode) = Trim(Value)
    End Set
  End Property
#End Region

#Region " TraderDescription "
  ''' <summary>
  ''' Limited to 50 characters and required; the value is trimmed on set in the same way as
  ''' TraderCode.
  ''' </summary>
  <DisplayName("Description")>
  <RadPropertyKey(TABLE_NAME, FieldNames.TraderDescription)>
  <StringLength(50)>
  <Required(ErrorMessage:="Description is required")>
  Public Property TraderDescription() As String
    Get
      Return CStr(mDataRow.Item(FieldNames.TraderDescription))
    End Get
    Set(ByVal Value As String)
      mDataRow.Item(FieldNames.TraderDescription) = Trim(Value)
    End Set
  End Property
#End Region

#Region " DeletedDate "
  ''' <summary>
  ''' Soft-delete marker: EmptyDateValue means active, any other date means the record is treated as
  ''' deleted.
  ''' </summary>
  <DisplayName("Deleted Date")>
  <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)>
  <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public Property DeletedDate() As Date
    Get
      Return CDate(mDataRow.Item(FieldNames.DeletedDate))
    End Get
    Set(ByVal Value As Date)
      ' A Date set to Nothing is DateTime.MinValue, so clearing the date stores EmptyDateValue,
      ' and RecordIsDeleted is derived from the same comparison so the flag and the column stay in
      ' agreement.
      If Value = Nothing Then Value = Constants.EmptyDateValue
      RecordIsDeleted = (Value <> Constants.EmptyDateValue)
      mDataRow.Item(FieldNames.DeletedDate) = Value
    End Set
  End Property
#End Region

#Region " CreatedDateTime "
  ''' <summary>
  ''' The column has no default in mDataTableInit, so a row not filled from the database can hold
  ''' DBNull; that case returns Nothing, which is Date.MinValue.
  ''' </summary>
  <DisplayName("Created Date Time")>
  <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)>
  <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public ReadOnly Property CreatedDateTime() As Date
    Get
      If IsDBNull(mDataRow.Item(FieldNames.CreatedDateTime)) Then
        Return Nothing
      Else
        Return CDate(mDataRow.Item(FieldNames.CreatedDateTime))
      End If
    End Get
  End Property
#End Region

#Region " ConcurTimeStamp "
  ''' <summary>
  ''' Row version used for optimistic concurrency: the UPDATE matches on it, and both INSERT and
  ''' UPDATE read the new value back into the row.
  ''' </summary>
  <DisplayName("Concur Time Stamp")>
  <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)>
  <UIHint("HiddenInput")>
  Public Overrides Property ConcurTimeStamp() As Byte()
    Get
      If IsDBNull(mDataRow.Item(FieldNames.ConcurTimeStamp)) Then
        Return Nothing
      Else
        Return CType(mDataRow.Item(FieldNames.ConcurTimeStamp), Byte())
      End If
    End Get
    Set(value As Byte())
      mDataRow.Item(FieldNames.ConcurTimeStamp) = value
    End Set
  End Property
#End Region


#End Region

#Region "  AddNew / Clone "
  ''' <summary>
  ''' Order matters: the flags are reset first, then a fresh row is created from the table defaults,
  ''' and only then are the created time and the empty deleted date written into it.
  ''' </summary>
  Public Overrides Sub AddNew()
    MyBase.mbIsNew = True
    MyBase.OldId = 0
    MyBase.RecordIsDeleted = False

    mDataRow = MyBase.CreateDataRow

    ' Uses the local clock; the value is not among the INSERT columns, so the table's own value is
    ' the one stored.
    mDataRow.Item(FieldNames.CreatedDateTime) = DateTime.Now

    'Use Zero Date rather than db NULL so that historical report compares work correctly.
    mDataRow.Item(FieldNames.DeletedDate) = Constants.EmptyDateValue
  End Sub

  ''' <summary>
  ''' Keeps every field of the current row but sets the id and OldId to 0 and marks the object new,
  ''' so the next SaveRecord takes the INSERT path and writes a copy.
  ''' </summary>
  Public Overrides Sub Clone()
    MyBase.mbIsNew = True
    MyBase.OldId = 0

    mDataRow.Item(FieldNames.TraderId) = 0

  End Sub
#End Region

#Region " RecordExists Overloads "

#Region " RecordExists "
  ''' <summary>
  ''' Passes straight through to the base class, which tests the given filters against the table.
  ''' </summary>
  Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
    Return MyBase.RecordExists(filterArgs)
  End Function

#End Region

#Region " RecordExists "
  ''' <summary>
  ''' A DBNull value returns False without querying; any other value goes through CInt, so a
  ''' non-numeric value throws before the lookup runs.
  ''' </summary>
  Public Overrides Function RecordExists(ByVal value As Object) As Boolean
    If IsDBNull(value) Then Return False

    Dim filterArgs As New Trader.FilterArguments()
    With filterArgs
      .ClearFilterParameters()
      .Id() = CInt(value)
    End With

    Return RecordExists(filterArgs)
  End Function

#End Region

#End Region

#Region " InitDataRow "
  ''' <summary>
  ''' Builds a template row from a new Trader's table so the base class can shape the given row
  ''' against the full column set in FieldNames order.
  ''' </summary>
  Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
    Dim dataRowMasterDefinition As DataRow = New Trader(mSysArgs, mDbTransaction).mDataTable.NewRow
    MyBase.InitDataRow(dataRow, dataRowMasterDefinition, FieldNames.ToArray)
  End Sub

#End Region

#Region " GetIdByCode "
  ''' <summary>
  ''' Looks up the id for a trader code through the base class; the code column comes from
  ''' FindMember.
  ''' </summary>
  Public Function GetIdByCode(ByVal value As String) As Integer
    Return MyBase.GetIdByCode(Of Integer)(value)
  End Function

#End Region

  Public Overrides Function GetFieldNames() As String()
    Return FieldNames.ToArray
  End Function


#Region " OpenRecord Overloads "
  ''' <summary>
  ''' A zero id fails at once with a message; any other value is turned into a single "TraderId ="
  ''' filter and opened through OpenRecordByFilterArguments.
  ''' </summary>
  Public Overrides Function OpenRecord(value As Object) As IMethodResult
    If CInt(value) = 0 Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to open record where Id has not been specified.")
    End If

    Dim filterArgs As New Trader.FilterArguments()
    With filterArgs
      .ClearFilterParameters()
      .Id() = CInt(value)
    End With
    Return OpenRecordByFilterArguments(filterArgs)

  End Function
  Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
    Return MyBase.OpenRecordByFilterArguments(filterArgs)
  End Function
  ''' <summary>
  ''' Opens by exact code match with no other filters, because ClearFilterParameters also drops the
  ''' default deleted-date condition.
  ''' </summary>
  Public Function OpenRecordByTraderCode(ByVal traderCode As String) As IMethodResult
    Dim filterArgs As New Trader.FilterArguments()
    With filterArgs
      .ClearFilterParameters()
      .TraderCode() = traderCode
    End With
    Return OpenRecordByFilterArguments(filterArgs)
  End Function


#End Region

#Region "  RecordExistsForTraderCode "
  ''' <summary>
  ''' Tests for an exact code match, the same filter OpenRecordByTraderCode uses.
  ''' </summary>
  Public Function RecordExistsForTraderCode(ByVal traderCode As String) As Boolean
    Dim filterArgs As New Trader.FilterArguments()
    With filterArgs
      .ClearFilterParameters()
      .TraderCode() = traderCode
    End With
    Return RecordExists(filterArgs)
  End Function
#End Region

#Region " SaveRecord Overloads "

#Region " SaveRecord "
  Public Overrides Function SaveRecord() As IMethodResult
    Return MyBase.SaveRecord()
  End Function
#End Region

#Region " SaveRecord Overloads (BaseBusinessClass Specific) "
  ''' <summary>
  ''' Returns Locked when the UPDATE affects no row, a validation result when checks fail, and
  ''' Success without touching the database when nothing changed; any exception becomes a failure
  ''' result rather than being thrown.
  ''' </summary>
  Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult

    Dim returnConcurrencyResult As IMethodResult
    Dim actionIndex As IObjectEvents.zalbeRexAction

    returnConcurrencyResult = New MethodResult()

    ' The action is chosen before saving because mbIsNew is cleared later in this method, and the
    ' broadcast and audit need to know whether this was an insert or an edit.
    If mbIsNew Then
      actionIndex = IObjectEvents.zalbeRexAction.N_New
    Else
      actionIndex = IObjectEvents.zalbeRexAction.E_Edit
    End If

    '** If specified use WebservicesAPI SaveRecordData method.
    Select Case mSysArgs.ClientType
      ' Remote client types let the provider save and fill the error message; on this path no
      ' local validation runs and mbIsNew and OldId are not changed here.
      Case ISystemArguments.ClientTypeIndex.Online, ISystemArguments.ClientTypeIndex.WebServicesApi
        Dim saveRecordResult As New MethodResult
        If mSysArgs.DalvaVanProvider.SaveRecordData(Me, saveRecordResult.ErrorMessage) Then
          If broadCastEvents Then Broadcast(actionIndex, ID)
          saveRecordResult.Result = IMethodResult.MethodResultStatus.Success
        Else
          saveRecordResult.Result = IMethodResult.MethodResultStatus.Failure
        End If
        Return saveRecordResult
    End Select

    ' Cleared at the start so it is True only when this save hits a concurrency or missing-row
    ' conflict.
    ReOpenRequired = False
    ' Field checks run first, and the database checks add to the same list, so the caller receives
    ' every error at once.
    Dim validationErrors = ValidateRecord()

    'Validate using finder
    Me.ValidateRecordUsingDatabase(validationErrors)

    ' Both kinds of check run before HasChanges, so an unchanged record that now clashes on code
    ' or timestamp still fails validation.
    If validationErrors.Count > 0 Then
      Return New MethodResult(validationErrors)
    End If

    If Not HasChanges Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End If

    Try
      ' Builds an INSERT or UPDATE with its input and output parameters; see CreateUpdateDbCommand
      ' for how the timestamp takes part in the WHERE clause.
      Dim dbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
      ' A result of zero is read as a row that changed or vanished since it was loaded;
      ' ReOpenRequired tells the caller to reload before trying again.
      If ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand) = 0 Then
        ReOpenRequired = True
        Return New MethodResult(IMethodResult.MethodResultStatus.Locked)
      End If

      ' Only an insert takes the new identity from the ReturnId output parameter; an update keeps
      ' its current id.
      If mbIsNew Then mDataRow.Item(FieldNames.TraderId) = CInt(mDb.GetParameterValue(dbCommand, "ReturnId"))
      ' Stores the new timestamp so the next update's WHERE clause matches the row just written.
      If FieldNames.ConcurTimeStamp.Length > 0 Then mDataRow.Item(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(dbCommand, FieldNames.ConcurTimeStamp)

      '** If specified save any audit records.
      SaveRecordAudit(actionIndex)

      ' Accepting changes after the id and timestamp are written back resets HasChanges, so an
      ' immediate second save returns Success without running SQL.
      mDataRow.AcceptChanges()

      'Note: Must be called before changing mbIsNew property.
      If broadCastEvents Then Broadcast(actionIndex, ID)

      ' OldId becomes the saved id; CreateUpdateDbCommand and IsTimeStampCurrent use it to find
      ' the row on the next save.
      OldId = ID

      mbIsNew = False

      returnConcurrencyResult.Result = IMethodResult.MethodResultStatus.Success
    Catch ex As Exception
      ' Any exception, including one from audit or broadcast, is returned as a failure; steps
      ' already done, such as AcceptChanges, are not undone here.
      returnConcurrencyResult = New MethodResult("Error Saving Trader", ex)
    End Try

    Return returnConcurrencyResult
  End Function
#End Region

#Region " SaveCheckedListData "
  ''' <summary>
  ''' Brings the table in line with checked and unchecked id lists: missing checked ids lead to a
  ''' new record being saved, existing unchecked ids are deleted, and the first failure is returned
  ''' at once, leaving earlier changes in place.
  ''' </summary>
  Public Overrides Function SaveCheckedListData( _
          ByVal datObject As IDataObject, _
          ByVal parentObjectTypeName As String, _
          ByVal parentId As Object, _
          ByVal checkedValues() As Object, _
          ByVal unCheckedValues() As Object, _
          optionalArgument As Object) As IMethodResult

    '** If specified use WebservicesAPI SaveCheckedListData method.
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Online, ISystemArguments.ClientTypeIndex.WebServicesApi
        Dim saveCheckedListDataResult As New MethodResult()
        If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, saveCheckedListDataResult.ErrorMessage) Then
          saveCheckedListDataResult.Result = IMethodResult.MethodResultStatus.Success
        Else
          saveCheckedListDataResult.Result = IMethodResult.MethodResultStatus.Failure
        End If
        Return saveCheckedListDataResult
    End Select

    ' CInt on the parent id throws for a non-numeric value, before any record is touched.
    Dim parentIdValue As Integer = CInt(parentId)

    Dim filterArgs As New Trader.FilterArguments
    With filterArgs

      ' Each id clears the shared filter before it is set, so only one "TraderId =" condition is
      ' active per lookup.
      For i As Integer = 0 To checkedValues.Length - 1
        Dim checkedId As Integer = CInt(checkedValues(i))

        .ClearFilterParameters()
        .Id() = checkedId

        'Add new record
        If (Not RecordExists(filterArgs)) Then

          ' AddNew starts a default row, so the saved record comes from the defaults and its id is
          ' assigned by the INSERT, not taken from checkedId.
          AddNew()
          Dim saveResult = SaveRecord(False) 'Don't broadcast events we'll do it later.

          If (saveResult.Result <> IMethodResult.MethodResultStatus.Success) Then
            Return saveResult
          End If

        End If
      Next

      ' Empty arrays skip their loop, so calling with no values returns Success without any
      ' database work.
      For i As Integer = 0 To unCheckedValues.Length - 1
        Dim unCheckedId As Integer = CInt(unCheckedValues(i))

        .ClearFilterParameters()
        .Id("=") = unCheckedId

        'Remove records
        If (RecordExists(filterArgs)) Then
          ' Set before the delete so the filter delete runs in enforced mode; the flag stays True
          ' on this object after the loop ends.
          Me.EnforceDelete = True
          Dim deleteResult = DeleteRecordsByFilterArguments(filterArgs, False, True)

          If (deleteResult.Result <> IMethodResult.MethodResultStatus.Success) Then
            Return deleteResult
          End If

        End If
      Next

    End With

    Return New MethodResult(IMethodResult.MethodResultStatus.Success)

  End Function

  Public Overrides ReadOnly Property HasChanges As Boolean
    Get
      Return MyBase.HasChanges
    End Get
  End Property

#End Region

#End Region

#Region " SaveRecord "

#Region " Migrated Code "

#Region " SaveRecordDbCommandCreate "

  ''' <summary>
  ''' The insert or update text is chosen from mbIsNew, while bIsInsert decides only the timestamp
  ''' parameter's direction in the parameter step.
  ''' </summary>
  Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
    Dim dbCommand As DbCommand

    If mbIsNew Then
      dbCommand = CreateInsertDbCommand(myDb)
    Else
      dbCommand = CreateUpdateDbCommand(myDb)
    End If

    SaveRecordDbCommandCreateAddParameters(myDb, dbCommand, bIsInsert)

    Return dbCommand
  End Function
#End Region

#Region " CreateInsertDbCommand "
  Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
    Dim sb As New StringBuilder
    sb.Append("INSERT INTO [dbo].[Trader](")
    sb.Append(FieldNames.TraderCode)
    sb.Append(", " & FieldNames.TraderDescription)
    sb.Append(", " & FieldNames.DeletedDate)
    sb.Append(") VALUES(")
    sb.Append(" @" & FieldNames.TraderCode)
    sb.Append(", @" & FieldNames.TraderDescription)
    sb.Append(", @" & FieldNames.DeletedDate)
    ' SCOPE_IDENTITY gives the identity made by this INSERT in this batch, so the follow-up SELECT
    ' reads the timestamp of the row just inserted.
    sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @" & FieldNames.ConcurTimeStamp & " = ConcurTimeStamp FROM [dbo].[Trader] WHERE " & FieldNames.TraderId & "= SCOPE_IDENTITY()")
    Return myDb.GetSqlStringCommand(sb.ToString)
  End Function
#End Region

#Region " CreateUpdateDbCommand "
  Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
    Dim sb As New StringBuilder
    sb.Append("UPDATE [dbo].[Trader] SET ")
    sb.Append(SaveRecordUpdateSQLGet())
    ' Matching on both id and old timestamp is the optimistic concurrency check: if another save
    ' has changed the row, the UPDATE matches nothing and SaveRecord returns Locked.
    sb.Append(" WHERE " & FieldNames.TraderId & " = @WhereId AND " & FieldNames.ConcurTimeStamp & " = @" & FieldNames.ConcurTimeStamp)
    ' Reads back the timestamp after the update so the row holds the value the next save must
    ' match.
    sb.Append("; SELECT @ReturnId=@WhereId, @" & FieldNames.ConcurTimeStamp & " = ConcurTimeStamp FROM [dbo].[Trader] WHERE " & FieldNames.TraderId & "=@WhereId")

    Dim dbCommand As DbCommand = myDb.GetSqlStringCommand(sb.ToString)
    myDb.AddInParameter(dbCommand, "WhereId", DbType.Int32, OldId)

    Return dbCommand
  End Function
#End Region

#Region " SaveRecordDbCommandCreateAddParameters "

  ''' <summary>
  ''' Adds the three data parameters, then a timestamp parameter typed directly on SqlCommand, so
  ''' the command must be a SqlCommand or the cast throws.
  ''' </summary>
  Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)

    myDb.AddInParameter(myDbCommand, FieldNames.TraderCode, DbType.String, TraderCode)
    myDb.AddInParameter(myDbCommand, FieldNames.TraderDescription, DbType.String, TraderDescription)
    myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)

    Dim sqlParameter As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@" & FieldNames.ConcurTimeStamp, SqlDbType.Binary, 14)
    ' An insert has no timestamp to send and only receives one; an update sends the held timestamp
    ' for the WHERE match and receives the new one back.
    If bIsInsert Then
      sqlParameter.Direction = ParameterDirection.Output
    Else
      sqlParameter.Direction = ParameterDirection.InputOutput
      sqlParameter.Value = ConcurTimeStamp
    End If

    ' Filled by both commands: the new identity on insert, @WhereId on update.
    myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

  End Sub


#End Region

#End Region

#End Region

#Region " ValidateRecord "

  'Test whether record contains valid data.
  Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
    ' Checks only for empty code and description; String.IsNullOrEmpty treats Nothing and ""
    ' alike.
    Dim errors As New List(Of IValidateRecordResult)

    If String.IsNullOrEmpty(TraderCode) Then
      errors.Add(New ValidateRecordResult("TraderCode", "Code must be specified."))
    End If
    If String.IsNullOrEmpty(TraderDescription) Then
      errors.Add(New ValidateRecordResult("TraderDescription", "Description must be specified."))
    End If

    Return errors
  End Function

#Region " ValidateRecordUsingDatabase "
  ''' <summary>
  ''' Adds a duplicate-code error and a stale-timestamp error to the list passed in by SaveRecord.
  ''' </summary>
  Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
    Dim filterArgs As New Trader.FilterArguments()
    With filterArgs
      .ClearFilterParameters()
      .TraderCode() = TraderCode
      ' Excludes this record's own id, so re-saving an existing trader does not clash with itself;
      ' a new record has id 0, so any stored row with the same code counts.
      .Id("<>") = CInt(ID)
    End With
    If RecordCount(filterArgs) > 0 Then
      errors.Add(New ValidateRecordResult("TraderCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
    End If

    If IsTimeStampCurrent() = False Then errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))

  End Sub
#End Region

#End Region

#Region "IsTimeStampCurrent "
  ''' <summary>
  ''' The field name constant is non-empty, so the check always runs: it builds an Id plus
  ''' ConcurTimeStamp filter and the base class tests it against the table.
  ''' </summary>
  Public Overrides Function IsTimeStampCurrent() As Boolean

    If FieldNames.ConcurTimeStamp.Length = 0 Then Return True

    Dim filterArgs As New Trader.FilterArguments()

    With filterArgs
      .ClearFilterParameters()
      ' Uses OldId, the id last loaded or saved, so the test looks at the stored row this object
      ' came from.
      .Id() = CInt(OldId)
      .ConcurTimeStamp() = ConcurTimeStamp
    End With
    Return MyBase.IsTimeStampCurrent(filterArgs)

  End Function

#End Region

#Region " DeleteRecord "

#Region " Overloads "
  ''' <summary>
  ''' Runs OpenRecord, DeleteRecordOK, DeleteChildren, the delete command, audit and broadcast in
  ''' that order, and stops at the first step that does not succeed.
  ''' </summary>
  Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
    ' Equals on an Object compares type as well as value, so only a boxed Integer 0 takes this
    ' early failure.
    If value.Equals(0) Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to delete " & Me.ClassNameAsWords & " & record where " & FieldNames.TraderId & " has not been specified.")
    End If

    Dim deleteResult As IMethodResult

    '** If specified use WebservicesAPI DeleteRecord method.
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Online, ISystemArguments.ClientTypeIndex.WebServicesApi
        deleteResult = New MethodResult()
        If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, deleteResult.ErrorMessage) Then
          If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.D_Delete, value)
          deleteResult.Result = IMethodResult.MethodResultStatus.Success
        Else
          deleteResult.Result = IMethodResult.MethodResultStatus.Failure
        End If

        Return deleteResult
    End Select

    Try

      'Open record.
      deleteResult = OpenRecord(value)

      ' A record that opens and whose DeletedDate is before the server date is reported as deleted
      ' with no further work, unless EnforceDelete asks for the delete to go ahead anyway.
      If deleteResult.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)

      If deleteResult.Result <> IMethodResult.MethodResultStatus.Success Then Return deleteResult

      'Test if record can be deleted.
      deleteResult = DeleteRecordOK(value, True)

      If deleteResult.Result <> IMethodResult.MethodResultStatus.Success Then Return deleteResult

      'Delete all child objects

      deleteResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
      If deleteResult.Result <> IMethodResult.MethodResultStatus.Success Then Return deleteResult

      ' The delete command is built from a filter that has been cleared and then limited to this
      ' single id.
      Dim filterArgs As New Trader.FilterArguments
      With filterArgs
        .ClearFilterParameters()
        .Id() = CInt(value)
        Using dbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
          ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
        End Using
      End With
      ' Flags this object as deleted after the command runs; audit and broadcast follow.
      RecordIsDeleted = True 'System use only.

      'Add Audit events which occured as a result of deleting this record.
      DeleteRecordAudit()

      'Note: Must be called before changing mbIsNew property.
      If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.D_Delete, value)

      Return New MethodResult(IMethodResult.MethodResultStatus.Success)

    Catch ex As Exception
      ' A SqlException with this Number is reported through the foreign-key constraint
      ' message. Any other failure falls through to the generic message.
      If TypeOf ex Is System.Data.SqlClient.SqlException Then
        If CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
          Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
        End If
      End If

      Return New MethodResult("Error Deleting 'Trader' Record: " & ex.Message, ex)

    End Try

  End Function

  ''' <summary>
  ''' Starts as Fail and checks the message fields in order: an error returns the failed result,
  ''' ignoreWarnings returns Success, a warning returns the failed result, and otherwise the result
  ''' becomes Success.
  ''' </summary>
  Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

    Dim result As New MethodResult(IMethodResult.MethodResultStatus.Fail)

    '** If specified use WebservicesAPI DeleteRecordOK method.
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Online, ISystemArguments.ClientTypeIndex.WebServicesApi
        If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
          result.Result = IMethodResult.MethodResultStatus.Success
        Else
          result.Result = IMethodResult.MethodResultStatus.Fail
        End If
        Return result
    End Select

    Dim recordDesc As String = Me.ClassNameAsWords

    If Len(result.ErrorMessage) > 0 Then Return result

    If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)

    If Len(result.WarningMessage) > 0 Then Return result
    result.Result = IMethodResult.MethodResultStatus.Success

    Return result
  End Function
#End Region

#Region " DeleteRecords "
  ''' <summary>
  ''' Hands the base routine a new Trader built from mSysArgs alone, so that instance is created
  ''' without this object's transaction.
  ''' </summary>
  Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean,
                                             ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
    Return DeleteRecordsByIds(New Trader(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
  End Function

#End Region

#Region " DeleteAllRecords "
  ''' <summary>
  ''' Deletes through the filter overload with broadcasting off; the fresh filter still holds the
  ''' default deleted-date condition from its constructor.
  ''' </summary>
  Public Overrides Function DeleteAllRecords() As IMethodResult
    Dim filterArgs As New Trader.FilterArguments

    Return DeleteRecordsByFilterArguments(filterArgs, broadCastEvents:=False, ignoreWarnings:=False) '<- Run faster overload.
  End Function

#End Region

#End Region

#Region " DeleteChildren "
  ''' <summary>
  ''' Trader has no child records to remove here, so this always returns Success.
  ''' </summary>
  Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
    Try
      Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    Catch ex As Exception
      Return New MethodResult("Error deleting child records for Trader", ex)
    End Try
  End Function

  ''' <summary>
  ''' Returns a new filter; with EnforceDelete on, its parameters, including the default
  ''' deleted-date condition, are cleared first.
  ''' </summary>
  Private Function GetDeleteFilterArguments() As FilterArguments
    Dim filterArgs As New FilterArguments
    If EnforceDelete Then
      filterArgs.ClearFilterParameters()
    End If
    Return filterArgs
  End Function

#End Region

#Region " ReActivateRecord "
  ''' <summary>
  ''' Uses a separate Trader instance on the same transaction, so this object's row and flags are
  ''' not changed; a failed open or save throws ApplicationException with the result's message.
  ''' </summary>
  Public Overrides Sub ReActivateRecord(value As Object)
    'Get the original date
    If FieldNames.DeletedDate.Length = 0 Then Exit Sub

    Dim myTrader = New Trader(mSysArgs, mDbTransaction)
    Dim mrOut = myTrader.OpenRecord(value)
    If mrOut.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(mrOut.ErrorMessage)
    ' Captured before the date is cleared: a record deleted at 10:30 gives 10:29, which is passed
    ' to ReActivateChildRecords.
    Dim origDate = myTrader.DeletedDate.AddMinutes(-1)

    ' Storing the empty date marks the record active again through the DeletedDate setter, which
    ' also clears RecordIsDeleted.
    myTrader.DeletedDate = Constants.EmptyDateValue
    mrOut = myTrader.SaveRecord()
    If mrOut.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(mrOut.ErrorMessage)

    'Reactivate any child records.
    ReActivateChildRecords(value, origDate)
  End Sub
#End Region

#Region " ReActivateRecord "

  ''' <summary>
  ''' Empty body: reactivating a trader has no child records to restore.
  ''' </summary>
  Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
  End Sub

#End Region

#Region " ListAs.. "
#Region " Traders "
  ''' <summary>
  ''' Lists through a new filter, so the default deleted-date condition from the FilterArguments
  ''' constructor applies.
  ''' </summary>
  Public Function Traders() As IQueryable(Of Trader)
    Return Traders(New FilterArguments())
  End Function
  ''' <summary>
  ''' List of all Trader objects.  Call OpenRecord to Populate an instance of this class.
  ''' </summary>
  Private Function Traders(filterArgs As IFilterArguments) As IQueryable(Of Trader)
    Dim returnArray As New List(Of Trader)
    Dim returnObject As Trader

    Dim dbSelect As String = "SELECT  TraderId, TraderCode, TraderDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp" &
                                " FROM [dbo].[Trader]"
    Dim dbWhere As String = String.Empty
    Dim datTable As DataTable


    ' The WHERE text here is empty, so any conditions must come from filterArgs inside
    ' Data.CreateCommand.
    Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, dbSelect, dbWhere)
      datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
    End Using

    ' Each row becomes its own Trader on the same transaction, filled by OpenRecordByDataRow
    ' rather than a separate query.
    For Each row As DataRow In datTable.Rows
      returnObject = New Trader(mSysArgs, mDbTransaction)
      returnObject.OpenRecordByDataRow(row)
      returnArray.Add(returnObject)
    Next

    ' The query has already run, so the IQueryable wraps an in-memory array and later LINQ
    ' operators run in memory, not in SQL.
    Return returnArray.ToArray.AsQueryable

  End Function
#End Region

#Region " ListAsTraders "
  ''' <summary>
  ''' Passes Nothing as the filter on to Data.CreateCommand, unlike Traders(), which passes a new
  ''' FilterArguments.
  ''' </summary>
  Public Function ListAsTraders() As List(Of Trader)
    Return ListAsTraders(Nothing)
  End Function

  Private Function ListAsTraders(filterArgs As IFilterArguments) As List(Of Trader)
    Dim returnList As New List(Of Trader)
    Dim returnObject As Trader

    Dim dbSelect As String = "SELECT  TraderId, TraderCode, TraderDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp" &
                                " FROM [dbo].[Trader]"
    Dim dbWhere As String = String.Empty
    Dim datTable As DataTable

    Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, dbSelect, dbWhere)
      datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
    End Using

    For Each row As DataRow In datTable.Rows
      returnObject = New Trader(mSysArgs, mDbTransaction)
      returnObject.OpenRecordByDataRow(row)
      returnList.Add(returnObject)
    Next

    Return returnList

  End Function
#End Region

#Region " ByDeletedDate "
  ''' <summary>
  ''' The ByDeletedDate helpers select rows whose DeletedDate is on or after the value, and each
  ''' returns the shape of the method it calls.
  ''' </summary>
  Public Function TradersByDeletedDate(ByVal value As DateTime) As IQueryable(Of Trader)
    Dim filterArgs As New Trader.FilterArguments()
    filterArgs.DeletedDate(">=") = value
    Return Traders(filterArgs)
  End Function

  Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
    Dim filterArgs As New Trader.FilterArguments()
    filterArgs.DeletedDate(">=") = value
    Return ListAsDataTable(filterArgs)
  End Function

  Public Function ListAsTradersByDeletedDate(ByVal value As DateTime) As List(Of Trader)
    Dim filterArgs As New Trader.FilterArguments()
    filterArgs.DeletedDate(">=") = value
    Return ListAsTraders(filterArgs)
  End Function

  Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
    Dim filterArgs As New Trader.FilterArguments()
    filterArgs.DeletedDate(">=") = value
    Return FetchListForComboControl(filterArgs)
  End Function

  Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
    Dim filterArgs As New Trader.FilterArguments()
    filterArgs.DeletedDate(">=") = value
    Return RecordCount(filterArgs)
  End Function
#End Region

#End Region

#Region " ListAsDataTable "

  ''' <summary>
  ''' Uses a new filter, so the default deleted-date condition applies.
  ''' </summary>
  Public Overrides Function ListAsDataTable() As DataTable
    Return ListAsDataTable(New FilterArguments())
  End Function

  Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
    Dim dbSelect As String
    Dim dbOrderBy As String
    Dim dbGroupBy As String

    ' Remote client types get the table from the provider; only local clients build SQL here.
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Online, ISystemArguments.ClientTypeIndex.WebServicesApi
        Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
    End Select


    Dim filter As String = filterArgs.OptionalStringArgument
    ' Only an empty optional argument is supported; any other string throws SystemException before
    ' a query is built.
    Select Case filter
      Case ""
        dbSelect = LIST_SQL
        dbOrderBy = LIST_SQL_ORDER_BY
        dbGroupBy = ""
      Case Else : Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select

    ' The WHERE text built from the filters sits between LIST_SQL and the ORDER BY on the
    ' description.
    Dim dbWhere As String = CreateWhereFromArrayList(filterArgs)
    Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, dbSelect, dbWhere, dbOrderBy, dbGroupBy)
      Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
    End Using
  End Function
#End Region

#Region " FetchListForComboControl "
  Public Overrides Function FetchListForComboControl() As DataTable
    Return FetchListForComboControl(New FilterArguments())
  End Function

  ''' <summary>
  ''' Builds an ID, Code and Description query ordered by code then description and passes it to the
  ''' base overload, which adds no client-type check here.
  ''' </summary>
  Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
    Dim dbSelect As String
    Dim dbGroupBy As String
    Dim dbOrderBy As String

    Dim filter As String = filterArgs.OptionalStringArgument
    Select Case filter
      Case ""
        dbGroupBy = ""
        dbOrderBy = ""
        dbSelect = "SELECT  [dbo].[Trader].TraderId As [ID], [dbo].[Trader].TraderCode AS [Code], [dbo].[Trader].TraderDescription AS [Description]" &
                    " FROM [dbo].[Trader]"
        ' Overwrites the empty ORDER BY set two lines above, so combo rows come back sorted by
        ' code, then description.
        dbOrderBy = " ORDER BY [dbo].[Trader].TraderCode ASC, [dbo].[Trader].TraderDescription ASC"
      Case Else : Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select

    Dim dbWhere As String = CreateWhereFromArrayList(filterArgs)

    Return FetchListForComboControl(filterArgs, dbSelect, dbWhere, dbOrderBy, dbGroupBy)
  End Function

  ''' <summary>
  ''' This overload enforces this class's Validation FetchListTestUnique Function, which is used by both FetchListForComboControl & FetchList Overloads below to ensure only unique records are displayed.
  ''' </summary>
  Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
    ' Treats two rows as duplicates when their TraderCode matches, after the base class maps the
    ' column name for the table being tested.
    Dim columnNames() As String = New String() {FieldNames.TraderCode}
    columnNames = GetMappedFieldNames(columnNames)
    Return Data.IsRecordUniqueInDataTable(datTable, row, columnNames)
  End Function

  ''' <summary>
  ''' Experimental - reworked version of FetchListForComboControl above.
  ''' </summary>
  Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
    Return FetchList(filterArgs, String.Empty)
  End Function

  Public Overrides Function FetchList(filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
    ' A Nothing filter is replaced by a new FilterArguments, which brings in the default
    ' deleted-date condition.
    If filterArgs Is Nothing Then filterArgs = New FilterArguments

    Dim dbSelect, dbGroupBy, dbWhere As String

    Dim filter As String = filterArgs.OptionalStringArgument
    Select Case filter
      Case ""
        dbSelect = "SELECT" _
            & String.Format(" [dbo].[Trader].{0} AS [ID],", FieldNames.TraderId) _
            & String.Format(" [dbo].[Trader].{0} AS [Code],", FieldNames.TraderCode) _
            & String.Format(" [dbo].[Trader].{0} AS [Description],", FieldNames.TraderDescription) _
            & String.Format(" [dbo].[Trader].{0} AS [Deleted Date],", FieldNames.DeletedDate) _
            & String.Format(" [dbo].[Trader].{0} AS [Concur Time Stamp]", FieldNames.ConcurTimeStamp) _
                    & " FROM [dbo].[Trader] "
        dbGroupBy = ""

      Case Else : Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select

    dbWhere = CreateWhereFromArrayList(filterArgs)

    ' The caller's ORDER BY text goes through unchanged; FetchList(filterArgs) passes an empty
    ' string, so no order is applied.
    Return FetchList(filterArgs, dbSelect, dbWhere, orderBySql, dbGroupBy)
  End Function

#End Region

#Region " FetchDataSet "
  ''' <summary>
  ''' Remote client types are served by the provider; locally no fetch names are defined, so every
  ''' name throws SystemException.
  ''' </summary>
  Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Online, ISystemArguments.ClientTypeIndex.WebServicesApi
        Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
    End Select

    Select Case fetchName

      Case Else
        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
    End Select

  End Function

#End Region

#Region " PerformGenericOperation "
  ''' <summary>
  ''' No local operations exist, so on a local client any method name sets errmsg and returns False.
  ''' </summary>
  Public Overrides Function PerformGenericOperation(ByVal methodName As String, _
                                                    ByVal szData As String, _
                                                    ByRef errmsg As String) As Boolean

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Online, ISystemArguments.ClientTypeIndex.WebServicesApi
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
    End Select

    Select Case methodName

      Case Else
        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
        Return False
    End Select

  End Function

  ''' <summary>
  ''' The DataSet overload works the same way: the remote provider handles it, and locally every
  ''' fetch name fails with a message.
  ''' </summary>
  Public Overrides Function PerformGenericOperation(ByVal fetchName As String, _
                                                    ByVal dsData As DataSet, _
                                                    ByRef errMsg As String) As Boolean

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Online, ISystemArguments.ClientTypeIndex.WebServicesApi
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
    End Select

    Select Case fetchName

      Case Else
        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
        Return False
    End Select

  End Function

#End Region

#Region " Constructors "

  Public Sub New()
    MyBase.New()
  End Sub

  Public Sub New(ByVal sysArgs As ISystemArguments)
    MyBase.New(sysArgs)
  End Sub

  Public Sub New(ByVal transaction As DbTransaction)
    MyBase.New(transaction)
  End Sub

  Public Sub New(ByVal sysArgs As ISystemArguments,
                 ByVal transaction As DbTransaction)
    MyBase.New(sysArgs, transaction)
  End Sub

  ''' <summary>
  ''' Runs once per construction through the base constructors; it sets the class name used in
  ''' messages and turns on the deleted-date handling.
  ''' </summary>
  Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
    MyBase.NewCommon(sysArgs, transaction)

    ClassNameAsWords = ClassNameToText

    UsesDeletedDate = True
  End Sub

#End Region

#Region " GetOpenRecordSelect "
  ''' <summary>
  ''' Column list used by the base open methods; it matches FieldNames.OpenRecordSelect.
  ''' </summary>
  Public Overrides Function GetOpenRecordSelect() As String
    Return "SELECT  TraderId, TraderCode, TraderDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp" &
                                " FROM [dbo].[Trader]"
  End Function

#End Region

#Region " RecordData & RecordDataToDataRow "
  ''' <summary>
  ''' Exposes the row as a dictionary for transport, and rebuilds the row and flags from one.
  ''' </summary>
  Public Overrides Property RecordData As Generic.Dictionary(Of Object, Object)

    Get
      Return Data.DataRowToRecordData(mDataRow)
    End Get
    Set(value As Generic.Dictionary(Of Object, Object))

      'Convert class value to data row.
      If mDataRow Is Nothing Then NewData()
      ' The row is created when missing, then the dictionary values are copied into it.
      Data.RecordDataToDataRow(value, mDataRow)

      OldId = ID
      ' The flags are derived from the new values: id 0 marks the object new so the next save
      ' inserts, and a non-empty DeletedDate sets RecordIsDeleted.
      mbIsNew = (CInt(mDataRow.Item(FieldNames.TraderId)) = 0)
      RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)

    End Set
  End Property
#End Region

#Region " mDataTableInit "
  ''' <summary>
  ''' Defines the in-memory schema in the same order as FieldNames.ToArray; the defaults are the
  ''' values a new row from AddNew starts with.
  ''' </summary>
  Protected Overrides Sub mDataTableInit()
    mDataTable = New DataTable

    With mDataTable

      Dim dataColumn As DataColumn = New DataColumn(Trader.FieldNames.TraderId, GetType(Integer))
      ' A default id of 0 keeps a new row on the insert path and lets OpenRecord reject it.
      dataColumn.DefaultValue = 0
      .Columns.Add(dataColumn)

      dataColumn = New DataColumn(Trader.FieldNames.TraderCode, GetType(String))
      dataColumn.DefaultValue = ""
      .Columns.Add(dataColumn)

      dataColumn = New DataColumn(Trader.DISPLAY_FIELDNAME, GetType(String))
      dataColumn.DefaultValue = ""
      .Columns.Add(dataColumn)

      dataColumn = New DataColumn(Trader.FieldNames.DeletedDate, GetType(DateTime))
      ' New rows start active because the deleted date defaults to the empty-date constant rather
      ' than DBNull.
      dataColumn.DefaultValue = Constants.EmptyDateValue
      .Columns.Add(dataColumn)

      ' No default is set, so the column is DBNull until AddNew or a load fills it; the
      ' CreatedDateTime getter checks for this.
      dataColumn = New DataColumn(Trader.FieldNames.CreatedDateTime, GetType(DateTime))
      .Columns.Add(dataColumn)

      dataColumn = New DataColumn(Trader.FieldNames.ConcurTimeStamp, GetType(Byte()))
      dataColumn.DefaultValue = Nothing
      .Columns.Add(dataColumn)

    End With

  End Sub

#End Region

End Class
