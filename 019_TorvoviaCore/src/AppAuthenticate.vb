' Represents one row of [Core].[AppAuthenticate], which pairs an executable name with a
' command-line secret. The row is held in an in-memory DataTable that DataTableInit builds, and
' the properties read and write that single row. SaveRecord runs ValidateRecord and then
' ValidateRecordUsingDatabase, which checks for duplicate names and a changed timestamp. Only if
' no errors are collected does it call SaveData and, when asked, broadcast an Add or Edit event.
' The listing methods pick SQL by the filter's OptionalStringArgument, where only the empty value
' is supported, and apply conditions from the nested FilterArguments through base-class helpers.
Option Explicit On
Option Infer Off

Imports System.Text
Imports System.Linq
Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports Torvovia.Interfaces
Imports MethodResultStatus = Torvovia.Interfaces.IMethodResult.MethodResultStatus
Imports zalbeRexAction = Torvovia.Interfaces.IObjectEvents.zalbeRexAction
Imports Torvovia.Core.WelteLix


Partial Public Class AppAuthenticate
  Inherits Torvovia.Core.WelteLix.BaseBusinessClass
#Region "Class Constants"
  ''' <summary>
  ''' ListAsAppAuthenticates uses this both as the SQL table name and as the key under which every
  ''' FilterArguments condition is recorded, so both must change together.
  ''' </summary>
  Public Const TABLE_NAME As String = "[Core].[AppAuthenticate]"
  Public Const PRIMARY_KEY_FIELDNAME As String = "AppAuthenticateId"
  Public Const DISPLAY_FIELDNAME As String = "ExeName"
  ''' <summary>
  ''' ListAsDataTable inserts the filter's WHERE text between this and LIST_SQL_ORDER_BY. Unlike
  ''' FetchList, this query keeps AppAuthenticateId under its own name rather than aliasing it to
  ''' [ID].
  ''' </summary>
  Private Const LIST_SQL As String = "SELECT AppAuthenticateId, ExeName AS [Exe Name], CommandLineSecret AS [Command Line Secret] FROM [Core].[AppAuthenticate]"
  Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ExeName"
#End Region

  ''' <summary>
  ''' FetchList and the parameterless FetchListForComboControl call this to get a filter, so it must
  ''' return the nested FilterArguments type that FetchList later casts to.
  ''' </summary>
  Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
    Return New FilterArguments
  End Function

  ''' <summary>
  ''' Translates a member used in a filter expression into its column name. A member named "ID" maps
  ''' to the primary key, and the other five listed names map to columns of the same name. Any other
  ''' member throws NotSupportedException, so only these six can appear in such expressions.
  ''' </summary>
  Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
    'Inputs: m - Member info.
    'Returns member string value, given a BO property.  NotSupportedException is thrown for invalid member references.
    Select Case m.Name
      Case "ID"
        Return PRIMARY_KEY_FIELDNAME
      Case DISPLAY_FIELDNAME
        Return DISPLAY_FIELDNAME
      Case "CommandLineSecret"
        Return "CommandLineSecret"
      Case "DeletedDate"
        Return "DeletedDate"
      Case "CreatedDateTime"
        Return "CreatedDateTime"
      Case "ConcurTimeStamp"
        Return "ConcurTimeStamp"
      Case Else
        Throw New NotSupportedException($"Using the property '{m.Name}' in filter expressions is not supported.")
    End Select

  End Function

#Region " Properties "

  '*********************************************************************************************
  'Properties
  '*********************************************************************************************
  Public Overloads Property Id() As Integer
    Get
      Return Data.ObjToInt32(MyBase.Id)
    End Get
    Set(ByVal Value As Integer)
      MyBase.Id = Value
    End Set
  End Property

  ''' <summary>
  ''' Being Shared, this can be called without an instance; GetModuleTableData uses it for the
  ''' module description, and ClassNameAsWords returns the same text for instance callers.
  ''' </summary>
  Public Shared Function ClassAsWords() As String
    Return "App Authenticate"
  End Function

  Public Overrides ReadOnly Property UniqueDescription() As String
    Get
      ' The description shown for a record is its ExeName, which is also the field that
      ' ValidateRecordUsingDatabase keeps unique.
      Return ExeName
    End Get
  End Property

  Property ExeName() As String
    Get
      ' The column defaults to "" in DataTableInit, so a new row reads back an empty string here.
      Return CType(mDataRow.Item(DISPLAY_FIELDNAME), String)
    End Get
    Set(ByVal value As String)
      ' Trimming means outer spaces are never stored; " app.exe " is saved as "app.exe", so the
      ' duplicate check compares trimmed names.
      mDataRow(DISPLAY_FIELDNAME) = Trim(value)
    End Set
  End Property

  Property CommandLineSecret() As String
    Get
      Return CType(mDataRow.Item("CommandLineSecret"), String)
    End Get
    Set(ByVal value As String)
      ' As with ExeName, the secret is trimmed, so a value of only spaces becomes "" and fails
      ' ValidateRecord.
      mDataRow("CommandLineSecret") = Trim(value)
    End Set
  End Property

  Property DeletedDate() As Date
    Get
      Return CDate(mDataRow.Item("DeletedDate"))
    End Get
    Set(ByVal Value As Date)
      ' #12:00:00 AM# is the default Date, so an unset date is normalised to
      ' Constants.EmptyDateValue and both mean "not deleted".
      If Value = #12:00:00 AM# Then Value = Constants.EmptyDateValue
      ' RecordIsDeleted is kept in step with the column, so it is True for any value other than
      ' Constants.EmptyDateValue.
      RecordIsDeleted = (Value <> Constants.EmptyDateValue)
      mDataRow("DeletedDate") = Value
    End Set
  End Property

  Property CreatedDateTime() As Date
    Get
      Return CDate(mDataRow.Item("CreatedDateTime"))
    End Get
    Set(ByVal value As Date)
      mDataRow("CreatedDateTime") = value
    End Set
  End Property

  Property ConcurTimeStamp() As Byte()
    Get
      ' A null timestamp, such as on a new row, comes back as Nothing instead of failing the
      ' Byte() cast.
      If IsDBNull(mDataRow.Item("ConcurTimeStamp")) Then
        Return Nothing
      Else
        Return CType(mDataRow.Item("ConcurTimeStamp"), Byte())
      End If
    End Get
    Set(ByVal Value As Byte())
      mDataRow("ConcurTimeStamp") = Value
    End Set
  End Property

  Public Overrides ReadOnly Property MenuAttribs() As MenuAttributes
    Get
      ' The caption comes from ClassNameAsWords, so overriding that method also changes the menu
      ' text.
      Return New MenuAttributes With {.MenuGroupName = "Core", .SchemaName = "Core", .Caption = ClassNameAsWords()}
    End Get
  End Property

  '*********************************************************************************************
  'Standard Overrides - User can customise.
  '*********************************************************************************************
  Public Overrides Function GetUIGroupControlProperties() As System.Collections.Generic.List(Of Torvovia.Interfaces.WelteLix.ControlGroupProperties)
    ' No control groups are defined, so every control in GetEditUISchema uses ControlGroupIndex 0.
    Dim list As New System.Collections.Generic.List(Of Torvovia.Interfaces.WelteLix.ControlGroupProperties)

    Return list
  End Function

  Public Overrides Function GetEditUISchema() As System.Collections.Generic.List(Of Torvovia.Interfaces.WelteLix.ControlProperties)
    Dim list As New System.Collections.Generic.List(Of Torvovia.Interfaces.WelteLix.ControlProperties)

    ' MaxLength caps input at 50 characters in the editor, and ValidateRecord separately rejects
    ' an empty value.
    list.Add(New Torvovia.Interfaces.WelteLix.ControlProperties() With {.ControlGroupIndex = 0,
                                                      .PropertyName = DISPLAY_FIELDNAME,
                                                      .Caption = "Exe Name",
                                                      .ControlTypeName = "TextEdit",
                                                      .IgnoreValue = String.Empty,
                                                      .InitialValue = ExeName,
                                                      .MaxLength = 50,
                                                      .ValidationMethod = Torvovia.Interfaces.WelteLix.ControlProperties.ValidationMethodIndex.Text})

    list.Add(New Torvovia.Interfaces.WelteLix.ControlProperties() With {.ControlGroupIndex = 0,
                                                      .PropertyName = "CommandLineSecret",
                                                      .Caption = "Command Line Secret",
                                                      .ControlTypeName = "TextEdit",
                                                      .IgnoreValue = String.Empty,
                                                      .InitialValue = CommandLineSecret,
                                                      .MaxLength = 50,
                                                      .ValidationMethod = Torvovia.Interfaces.WelteLix.ControlProperties.ValidationMethodIndex.Text})


    ' Adds a timestamp entry built from the current ConcurTimeStamp value to the edit schema, next
    ' to the two text fields.
    list.Add(New Torvovia.Interfaces.WelteLix.ControlProperties("ConcurTimeStamp", "ConcurTimeStamp", "TextEdit", Nothing, ConcurTimeStamp, True))

    Return list
  End Function

  Public Overrides Function GetUIDependants() As System.Collections.Generic.List(Of Torvovia.Interfaces.WelteLix.BusinessObjectDependant)
    ' Empty because there are no dependent objects, which matches DeleteChildren having nothing to
    ' remove.
    Dim list As New System.Collections.Generic.List(Of Torvovia.Interfaces.WelteLix.BusinessObjectDependant)

    Return list
  End Function

  Public Overrides Function GetFetchListUISchema() As System.Collections.Generic.List(Of Torvovia.Interfaces.WelteLix.ControlProperties)
    ' No fetch-list or report-criteria controls are defined, so this and GetReportCriteriaUISchema
    ' return empty lists.
    Dim list As New System.Collections.Generic.List(Of Torvovia.Interfaces.WelteLix.ControlProperties)
    Return list
  End Function

  Public Overrides Function GetReportCriteriaUISchema() As System.Collections.Generic.List(Of Torvovia.Interfaces.WelteLix.ControlProperties)
    Dim list As New System.Collections.Generic.List(Of Torvovia.Interfaces.WelteLix.ControlProperties)

    Return list
  End Function

  Public Overrides Function ClassNameAsWords() As String
    Return "App Authenticate"
  End Function

  Public Overrides Function GetModuleTableData() As ModuleTableDataValues
    Dim tableDataValues As ModuleTableDataValues

    tableDataValues = New ModuleTableDataValues
    With tableDataValues
      .Description = ClassAsWords()
      ' TableName returns TABLE_NAME, so the module data points at the same table as the queries.
      .TableName = TableName
      .ValueFieldName = PRIMARY_KEY_FIELDNAME
      .DisplayFieldName = DISPLAY_FIELDNAME
    End With

    Return tableDataValues
  End Function

  ''' <summary>
  ''' Order matters here: base initialisation runs first, then each column is added with its
  ''' default, and only then is mDataRow created so it has every column.
  ''' </summary>
  Public Overrides Sub DataTableInit()
    Dim dc As DataColumn

    Call MyBase.DataTableInit()
    With mDataTable

      dc = New DataColumn(PRIMARY_KEY_FIELDNAME, GetType(Integer))
      ' A new row starts with Id 0, which ValidateRecordUsingDatabase then uses in its Id "<>"
      ' condition.
      dc.DefaultValue = 0
      .Columns.Add(dc)

      dc = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
      dc.DefaultValue = ""
      .Columns.Add(dc)

      dc = New DataColumn("CommandLineSecret", GetType(String))
      dc.DefaultValue = ""
      .Columns.Add(dc)

      dc = New DataColumn("DeletedDate", GetType(Date))
      ' New rows start as not deleted, matching the value that the DeletedDate setter treats as
      ' empty.
      dc.DefaultValue = Constants.EmptyDateValue
      .Columns.Add(dc)

      dc = New DataColumn("CreatedDateTime", GetType(Date))
      ' DateTime.Now is read once, when the table is initialised, so any row later created from
      ' this table gets that same time.
      dc.DefaultValue = DateTime.Now
      .Columns.Add(dc)

      dc = New DataColumn("ConcurTimeStamp", GetType(Byte()))
      dc.DefaultValue = Nothing
      .Columns.Add(dc)

    End With
    ' This must come after all the columns are added, or the row would lack them and the property
    ' getters would fail.
    mDataRow = CreateDataRow()
  End Sub

  Public Overrides Sub AddNew()
    MyBase.AddNew()
  End Sub

  Public Function OpenRecordByExeName(ByVal exeName As String) As IMethodResult
    'Returns IMethodResult.Status = NotFound if record is not found, otherwise the record is opened and method result status is RecordOK.

    Dim filterArgs As New FilterArguments()
    ' The default "=" operator is used, so only an exact name match opens a record.
    filterArgs.ExeName = exeName
    Return OpenRecordByFilterArguments(filterArgs)
  End Function


  Public Overrides Sub OpenRecordByDataReaderRow(ByVal drReader As System.Data.Common.DbDataReader)

    MyBase.OpenRecordByDataReaderRow(drReader)

  End Sub

  Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)
    Dim errors As New List(Of IValidateRecordResult)

    ' Because the setters trim, a name of only spaces such as "   " is stored as "" and fails
    ' here.
    If ExeName.Length = 0 Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Exe Name must be specified."))
    If CommandLineSecret.Length = 0 Then errors.Add(New ValidateRecordResult("CommandLineSecret", "Command Line Secret must be specified."))
    Return errors

  End Function

  ''' <summary>
  ''' Adds its errors to the list it is given, so SaveRecord reports these database checks together
  ''' with those from ValidateRecord.
  ''' </summary>
  Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult))
    Dim filterArgs As New FilterArguments()

    With filterArgs
      .ClearFilterParameters()
      .ExeName = ExeName
      ' Excluding the current Id stops an edited record from matching itself. For example, when
      ' record 7 named "a.exe" is saved, the filter is ExeName = 'a.exe' AND Id <> 7, which gives
      ' a count of 0 and no error. A new record uses Id 0.
      .Id("<>") = Id
    End With
    ' No DeletedDate condition is set, so deleted rows with the same name also count, as the
    ' message warns.
    If (RecordCountByFilterArguments(filterArgs) > 0) Then
      errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Exe Name already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
    End If

    If IsTimeStampCurrent() = False Then
      errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
    End If

  End Sub

  ''' <summary>
  ''' Looks the row up by OldId together with the in-memory timestamp and leaves the comparison to
  ''' the base overload. A match means the database row has not changed since it was loaded.
  ''' </summary>
  Public Overrides Function IsTimeStampCurrent() As Boolean
    'Returns TRUE when dataset time stamp value is equal to database time stamp.
    'Returns FALSE when time stamp has changed. i.e. This row has changed in the database.
    If "ConcurTimeStamp".Length = 0 Then Return True
    Dim filterArgs As New FilterArguments()
    filterArgs.Id("=") = CInt(Me.OldId)
    filterArgs.ConcurTimeStamp = Me.ConcurTimeStamp
    Return Me.IsTimeStampCurrent(filterArgs)
  End Function


  Public Overloads Overrides Function SaveRecord(ByVal bBroadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult
    Dim qResult As IMethodResult
    Dim objectAction As IObjectEvents.zalbeRexAction
    Dim mResult As IMethodResult = New MethodResult

    ' The action is chosen before saving, so the broadcast reports Add or Edit according to the
    ' state before the save.
    If IsNew Then
      objectAction = zalbeRexAction.Add
    Else
      objectAction = zalbeRexAction.Edit
    End If

    ' Both validation stages always run, so the caller gets every message at once rather than only
    ' the first.
    Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
    ValidateRecordUsingDatabase(errors) 'Check for duplicates and concurrency.

    ' Any validation error skips SaveData entirely, and the result wraps the error list.
    If (errors.Count > 0) Then
      qResult = New MethodResult(errors)
    Else
      Dim errMsg As String = String.Empty

      Try

        ' On a SaveData failure the method returns its message right away, and no event is
        ' broadcast.
        If SaveData(errMsg) = False Then
          qResult = New MethodResult(MethodResultStatus.Failed, errMsg)
          Return qResult
        End If

        'Broadcast events to all subscribers.
        If bBroadCastEvents = True Then BroadCastEvents(objectAction, Id)

        ' The result is marked Successful only after the save and any broadcast finish. An
        ' exception from either is caught below, and its message names the class.
        mResult.Result = MethodResultStatus.Successful
      Catch ex As Exception
        mResult = New MethodResult("Error Saving " + ClassNameAsWords(), ex)
      End Try

      qResult = mResult

    End If
    Return qResult
  End Function

  Public Overrides Function DeleteRecordOK(ByVal value As Object, Optional ByVal bIgnoreWarnings As Boolean = False) As IMethodResult
    Dim intId As Integer = CType(value, Integer)
    Dim sbDeleteWarnings As New StringBuilder
    Dim sbDeleteErrors As New StringBuilder

    ' The checks run in a fixed order: errors block the delete, bIgnoreWarnings then returns
    ' success, and any warnings are attached to a successful result.
    If sbDeleteErrors.Length > 0 Then Return New MethodResult(MethodResultStatus.Errors, sbDeleteErrors.ToString())
    If bIgnoreWarnings Then Return New MethodResult(MethodResultStatus.Successful)
    If sbDeleteWarnings.Length > 0 Then
      Return New MethodResult(MethodResultStatus.Successful) With {.WarningMessage = sbDeleteWarnings.ToString}
    End If
    Return New MethodResult(MethodResultStatus.Successful)
  End Function

  Public Overrides Function DeleteChildren(ByVal value As Object, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean, ByRef errMsg As String) As Boolean
    Try


      ' There are no dependent tables to clear before the row itself is deleted, so this returns
      ' True.
      Return True
    Catch ex As Exception
      Throw ex
    End Try
  End Function

  Public Function DeleteRecordsByExeName(ByVal exeName As String, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
    'Deletes all the records which meet the filter criteria.
    Dim filterArgs As New FilterArguments()
    filterArgs.ExeName = exeName
    ' Every row whose ExeName exactly equals the argument is deleted, with the broadcast and
    ' warning flags passed on to the base class.
    Return Me.DeleteRecordsByFilterArguments(filterArgs, broadCastEvents, ignoreWarnings)
  End Function

  Public Overrides Function FetchList(ByVal filterArgs As Interfaces.IFilterArguments, ByVal orderBySQL As String, ByVal hideDeletedRecords As Boolean) As Object
    ' Fetches the SQL Database Table into the DataTable. Returns primary key=ID, description=DESCRIPTION. hideDeletedRecords are filtered out.
    ' Inputs: filterArgs - Only rows matching these filter arguments are retured.  Send Nothing to return all rows.
    '         hideDeletedRecords - When true then deleted rows are filtered out.  Bypass this filter when true else get all the rows.
    '         OrderBy - Specifies the order by list for the SQL select statement.
    ' Returns DataTable
    Dim dt As DataTable
    Dim sql As String = String.Empty
    Dim orderBy As String = String.Empty
    Dim optionalStringArgument As String
    Dim roqFilterArgs As FilterArguments

    ' With no filter supplied, all rows are returned, apart from deleted ones if
    ' hideDeletedRecords is set.
    If filterArgs Is Nothing Then filterArgs = Me.CreateInstanceOfFilterArguments()

    optionalStringArgument = filterArgs.OptionalStringArgument
    ' Only an empty OptionalStringArgument has SQL defined; any other value throws.
    Select Case optionalStringArgument
      Case "" 'The default implementation for primary keys which are integers.
        ' The aliases "Deleted Date" and "ConcurTimeStamp" are looked up by name further down, so
        ' renaming them here breaks the dt.Columns calls.
        sql = $"SELECT [Core].[AppAuthenticate].AppAuthenticateId AS [ID], [Core].[AppAuthenticate].ExeName AS [Exe Name], [Core].[AppAuthenticate].CommandLineSecret AS [Command Line Secret], [Core].[AppAuthenticate].DeletedDate AS [Deleted Date], [Core].[AppAuthenticate].ConcurTimeStamp FROM [Core].[AppAuthenticate] "
        ' With no default ordering, rows are sorted only by whatever orderBySQL the caller passes.
        orderBy = ""
      Case Else
        'Create your own SQL here.
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select
    If hideDeletedRecords Then
      ' Live rows hold Constants.EmptyDateValue in DeletedDate, so this condition keeps only
      ' undeleted rows. It is written into the caller's filter object and stays there after the
      ' call.
      DirectCast(filterArgs, FilterArguments).DeletedDate = Constants.EmptyDateValue
    End If
    dt = GetDataTable(filterArgs, sql, orderBySQL, orderBy)
    If TypeOf filterArgs Is FilterArguments Then
      roqFilterArgs = TryCast(filterArgs, FilterArguments)
      If hideDeletedRecords Then
        ' The columns stay in the table for code to read; only their ColumnMapping is changed to
        ' Hidden.
        dt.Columns("Deleted Date").ColumnMapping = System.Data.MappingType.Hidden
      End If
      dt.Columns("ConcurTimeStamp").ColumnMapping = System.Data.MappingType.Hidden
      ' Marks every row Unchanged, so the table reports no pending changes.
      dt.AcceptChanges()
    End If
    Return dt
  End Function

  ''' <summary>
  ''' Uses an empty filter, which places no DeletedDate condition, so deleted rows are included.
  ''' </summary>
  Public Function ListAsDataTable() As System.Data.DataTable
    ' Fetches the SQL Database Table into the DataTable. Returns primary key=ID, description=DESCRIPTION.

    Return ListAsDataTable(New FilterArguments())
  End Function

  Public Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
    ' Fetches the SQL Database Table into the DataTable. Returns primary key=ID, description=DESCRIPTION. Records are filtered right out.
    ' Returns DataTable

    Dim sql As String
    Dim orderBy As String
    Dim additionalJoin As String
    Dim optionalStringArgument As String

    optionalStringArgument = filterArgs.OptionalStringArgument
    Select Case optionalStringArgument
      Case "" 'Or other filterArgs.OptionalStringArgument values.
        sql = LIST_SQL
        orderBy = LIST_SQL_ORDER_BY
        additionalJoin = ""
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select

    ' The WHERE text comes from the filter's recorded conditions, and CreateCommand receives both
    ' that text and the filter.
    Dim whereSql As String = WelteLix.BaseBusinessClass.CreateWhereFromArrayList(filterArgs)
    Using command As DbCommand = WelteLix.BaseBusinessClass.CreateCommand(SysArgs, mDbTransaction, filterArgs, sql, whereSql, orderBy, additionalJoin)
      ' The Using block disposes the command once the table has been filled.
      Return Data.ExecuteDataTable(SysArgs, mDbTransaction, command)
    End Using
  End Function

  ''' <summary>
  ''' Uses a fresh filter, so all rows are listed, with deleted ones included.
  ''' </summary>
  Public Overrides Function FetchListForComboControl() As System.Data.DataTable
    ' Returns DataTable with the ValueField and DisplayFields columns added.
    Return FetchListForComboControl(CreateInstanceOfFilterArguments())
  End Function

  Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
    ' Returns DataTable with the ValueField and DisplayFields columns added.

    Dim sql As String = String.Empty
    Dim orderBy As String
    Dim additionalJoin As String
    Dim optionalStringArgument As String

    optionalStringArgument = filterArgs.OptionalStringArgument
    Select Case optionalStringArgument
      Case ""
        orderBy = String.Empty
        additionalJoin = String.Empty
        ' The combo gets only [ID] and [Exe Name], sorted by ExeName in ascending order by the
        ' orderBy set next.
        sql = $"SELECT  [Core].[AppAuthenticate].AppAuthenticateId As [ID], [Core].[AppAuthenticate].ExeName AS [Exe Name] FROM [Core].[AppAuthenticate]"
        orderBy = " ORDER BY [Core].[AppAuthenticate].ExeName ASC"
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select
    Dim whereSql As String = WelteLix.BaseBusinessClass.CreateWhereFromArrayList(filterArgs)
    Return FetchListForComboControl(filterArgs, sql, whereSql, orderBy, additionalJoin)
  End Function

  Public Function ListAsAppAuthenticates() As System.Collections.Generic.List(Of AppAuthenticate)
    ' The public overload passes an empty filter and so loads every row, deleted ones included.
    Return ListAsAppAuthenticates(New FilterArguments())
  End Function

  Private Function ListAsAppAuthenticates(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Collections.Generic.List(Of AppAuthenticate)
    ' Gets all the records from the SQL Database Table.
    ' Returns Generic list

    Dim boList As New List(Of AppAuthenticate)
    Dim boItem As AppAuthenticate
    Dim filter As String
    Dim sbErrMsg As New StringBuilder
    Dim sqlSelectStatement As String
    Dim selectCommand As DbCommand

    filter = WelteLix.BaseBusinessClass.CreateWhereFromArrayList(filterArgs)
    ' The filter text is appended directly after the table name, with no separator added here.
    sqlSelectStatement = String.Format("SELECT * FROM {0}{1}", TABLE_NAME, filter)
    selectCommand = FilterArgsToDbCommand(SysArgs, sqlSelectStatement, filterArgs)

    Try
      Using dr As DbDataReader = Data.ExecuteReader(SysArgs, mDbTransaction, selectCommand)

        Do While dr.Read()
          ' Each item is a new object that shares this one's SysArgs and transaction and is filled
          ' from the current reader row.
          boItem = New AppAuthenticate(SysArgs, mDbTransaction)
          boItem.OpenRecordByDataReaderRow(dr)
          boList.Add(boItem)
        Loop

      End Using

      Return boList

    Catch ex As Exception
      Throw ex
    Finally
      ' The command is disposed in Finally, so it is released whether reading succeeds or throws.
      selectCommand.Dispose()
    End Try
  End Function


#End Region
  '*********************************************************************************************
  'Overrides for Interfaces. DO NOT MODIFY
  '*********************************************************************************************

  Public Overrides ReadOnly Property TableName() As String
    Get
      Return TABLE_NAME
    End Get
  End Property

  Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
    Get
      Return PRIMARY_KEY_FIELDNAME
    End Get
  End Property

  Public Overrides ReadOnly Property DeletedDateFieldName() As String
    Get
      Return "DeletedDate"
    End Get
  End Property

  Public Overrides ReadOnly Property TimeStampFieldName() As String
    Get
      Return "ConcurTimeStamp"
    End Get
  End Property

  Public Overrides ReadOnly Property DisplayFieldNames() As String
    Get
      Return DISPLAY_FIELDNAME
    End Get
  End Property

  Public Overrides Function ObjectType() As String
    ' Uses the runtime type, so a derived class reports its own name.
    Return Me.GetType.Name
  End Function

  Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, Optional ByRef dbTrans As DbTransaction = Nothing)
    MyBase.New(sysArgs, dbTrans)

  End Sub

  Public Overrides Sub NewCommon(ByVal dbTrans As DbTransaction)
    Call MyBase.NewCommon(dbTrans)

  End Sub

End Class
