' Business object for the FTP access log type lookup table. It keeps one record in a single-row
' DataTable whose columns are defined in DataTableInit and read and written through typed
' properties. The nested FilterArguments class records column, operator and value filters, which
' the inherited open, count, delete and list methods turn into WHERE clauses. Saving runs field
' validation and then database checks for duplicate codes and a stale timestamp; only if both pass
' does it write the data and optionally broadcast an insert or update event. Deletion is refused
' while FtpAccessLog rows still reference the id.
Imports System.ComponentModel.DataAnnotations
Imports System.ServiceModel
Imports System.Text
Imports Torvovia.Core.WelteLix
Imports Torvovia.Interfaces
Imports MethodResultStatus = Torvovia.Interfaces.IMethodResult.MethodResultStatus
Imports Torvovia.Interfaces.WelteLix.ControlProperties

Partial Public Class FtpAccessLogType
  Inherits WelteLix.BaseBusinessClass
#Region "Enums"
  ''' <summary>
  ''' The [Core].[FTPAccessLogType] ids that FtpFactory writes.
  ''' </summary>
  Public Enum FtpAccessLogTypeIndex
    ''' <summary>
    ''' The numeric values are the FTPAccessLogTypeId keys of the table rows, so renumbering a
    ''' member changes which row a log entry points to.
    ''' </summary>
    Info = 1
    [Error] = 2
  End Enum
#End Region
#Region "Class Constants"
  ''' <summary>
  ''' TABLE_NAME serves both as the table in SELECT text and as the table qualifier for every filter
  ''' set in FilterArguments, so the filter keys and the generated SQL name the same table.
  ''' </summary>
  Public Const TABLE_NAME As String = "[Core].[FTPAccessLogType]"
  Public Const PRIMARY_KEY_FIELDNAME As String = "FTPAccessLogTypeId"
  Public Const DISPLAY_FIELDNAME As String = "FTPAccessLogTypeDescription"
  ''' <summary>
  ''' Used only by ListAsDataTable. The aliased column names become the captions of the returned
  ''' DataTable, and the ORDER BY is kept separate so a WHERE clause can be passed in alongside it.
  ''' </summary>
  Private Const LIST_SQL As String = "SELECT FTPAccessLogTypeId, FTPAccessLogTypeCode AS [FTP Access Log Type Code], FTPAccessLogTypeDescription AS [FTP Access Log Type Description] FROM [Core].[FTPAccessLogType]"
  Private Const LIST_SQL_ORDER_BY As String = " ORDER BY FTPAccessLogTypeDescription"
#End Region

#Region "Base Business Methods"

  Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
    Return New FilterArguments
  End Function
  ''' <summary>
  ''' Maps a property's member name to its database column for filter expressions. Both "ID" and
  ''' "Id" resolve to the key, and FtpAccessLogTypeDescription resolves to
  ''' "FTPAccessLogTypeDescription". Any other name throws NotSupportedException, so a new property
  ''' must be added here before it can be used in a filter.
  ''' </summary>
  Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
    Select Case m.Name
      Case "ID", "Id"
        Return PRIMARY_KEY_FIELDNAME
      Case "FtpAccessLogTypeCode"
        Return "FTPAccessLogTypeCode"
      Case "FtpAccessLogTypeDescription"
        Return DISPLAY_FIELDNAME
      Case "DeletedDate"
        Return "DeletedDate"
      Case "CreatedDateTime"
        Return "CreatedDateTime"
      Case "ConcurTimeStamp"
        Return "ConcurTimeStamp"
      Case Else
        Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Select
  End Function
  ''' <summary>
  ''' Unique numeric ID is zero if not used.
  ''' If this class does not have a primary key of this name and datatype then remove this property.
  ''' </summary>
  Public Shadows Property Id As Integer
    Get
      ' Shadows the base Id so callers get an Integer, converting whatever the base stores.
      Return Data.ObjToInt32(MyBase.Id)
    End Get
    Set(value As Integer)
      MyBase.Id = value
    End Set
  End Property
  Public Shared Function ClassAsWords() As String
    Return "Ftp Access Log Type"
  End Function
  Public Overrides ReadOnly Property UniqueDescription As String
    Get
      Return Me.FtpAccessLogTypeDescription
    End Get
  End Property
  Public Property FtpAccessLogTypeCode As String
    Get
      ' The column defaults to "" in DataTableInit, so a new record returns an empty string here
      ' rather than DBNull.
      Return CType(Me.mDataRow("FTPAccessLogTypeCode"), String)
    End Get
    Set(value As String)
      ' Trimming on set means "  INFO " is stored as "INFO", and whitespace-only input becomes
      ' empty, which ValidateRecord then rejects.
      Me.mDataRow("FTPAccessLogTypeCode") = Trim(value)
    End Set
  End Property
  Public Property FtpAccessLogTypeDescription As String
    Get
      Return CType(Me.mDataRow(DISPLAY_FIELDNAME), String)
    End Get
    Set(value As String)
      Me.mDataRow(DISPLAY_FIELDNAME) = Trim(value)
    End Set
  End Property
  Public Shadows Property DeletedDate As Date
    Get
      ' The column defaults to EmptyDateValue, so a record that is not deleted returns that value
      ' rather than DBNull.
      Return CType(Me.mDataRow("DeletedDate"), Date)
    End Get
    Set(value As Date)
      ' Date.MinValue is normalised to EmptyDateValue so both "no date" forms mean not deleted.
      ' RecordIsDeleted is derived from the same comparison, which keeps the flag and the stored
      ' column in step; any other date marks the record deleted.
      If value = Date.MinValue Then value = EmptyDateValue
      RecordIsDeleted = (value <> EmptyDateValue)
      Me.mDataRow("DeletedDate") = value
    End Set
  End Property
  Public Shadows ReadOnly Property CreatedDateTime As Date
    Get
      ' This column has no default, so it stays DBNull until SaveRecord stamps it on insert; until
      ' then the getter reports Date.MinValue.
      If IsDBNull(Me.mDataRow("CreatedDateTime")) Then Return Date.MinValue
      Return CType(Me.mDataRow("CreatedDateTime"), Date)
    End Get
  End Property
  Public Shadows Property ConcurTimeStamp As Byte()
    Get
      ' Null for a record not yet loaded from the database. IsTimeStampCurrent compares this value
      ' with the stored row to detect a concurrent edit.
      If IsDBNull((Me.mDataRow("ConcurTimeStamp"))) Then Return Nothing
      Return CType(Me.mDataRow("ConcurTimeStamp"), Byte())
    End Get
    Set(value As Byte())
      Me.mDataRow("ConcurTimeStamp") = value
    End Set
  End Property
  ''' <summary>
  ''' The caption comes from ClassNameAsWords, so the menu shows "Ftp Access Log Type" under the
  ''' Core group and schema.
  ''' </summary>
  Public Overrides ReadOnly Property MenuAttribs As MenuAttributes
    Get
      Return New MenuAttributes() With {
        .MenuGroupName = "Core",
        .SchemaName = "Core",
        .Caption = Me.ClassNameAsWords
      }
    End Get
  End Property
  Public Overrides Function GetUIGroupControlProperties() As List(Of Interfaces.WelteLix.ControlGroupProperties)
    Dim properties As New List(Of Interfaces.WelteLix.ControlGroupProperties)
    Return properties
  End Function
  ''' <summary>
  ''' Builds the edit form schema in display order. Both text fields sit in control group 0: the
  ''' code is limited to 10 characters and upper-cased, and the description is limited to 50.
  ''' InitialValue is taken from the current record.
  ''' </summary>
  Public Overrides Function GetEditUISchema() As List(Of Interfaces.WelteLix.ControlProperties)
    Dim properties As New List(Of Interfaces.WelteLix.ControlProperties)
    Dim ctl As Interfaces.WelteLix.ControlProperties
    ctl = New Interfaces.WelteLix.ControlProperties() With {
      .ControlGroupIndex = 0,
      .PropertyName = "FtpAccessLogTypeCode",
      .Caption = "FTPAccess Log Type Code",
      .ControlTypeName = "TextEdit",
      .IgnoreValue = String.Empty,
      .InitialValue = Me.FtpAccessLogTypeCode,
      .MaxLength = 10,
      .UpperCase = True,
      .ValidationMethod = Torvovia.Interfaces.WelteLix.ControlProperties.ValidationMethodIndex.String
    }
    properties.Add(ctl)
    ctl = New Interfaces.WelteLix.ControlProperties() With {
      .ControlGroupIndex = 0,
      .PropertyName = "FtpAccessLogTypeDescription",
      .Caption = "FTPAccess Log Type Description",
      .ControlTypeName = "TextEdit",
      .IgnoreValue = String.Empty,
      .InitialValue = Me.FtpAccessLogTypeDescription,
      .MaxLength = 50,
      .ValidationMethod = Torvovia.Interfaces.WelteLix.ControlProperties.ValidationMethodIndex.String
    }
    properties.Add(ctl)
    ' The loaded ConcurTimeStamp is included in the schema the UI receives alongside the editable
    ' fields.
    properties.Add(New Interfaces.WelteLix.ControlProperties("ConcurTimeStamp", "ConcurTimeStamp", "TextEdit", Nothing, Me.ConcurTimeStamp, True))
    Return properties
  End Function
  Public Overrides Sub AfterDefaultPropertyValuesSet(ByVal genUI As Interfaces.IGenericUI)
    ''Disable as appropriate.
  End Sub
  Public Overrides Function GetUIDependants() As List(Of Interfaces.WelteLix.BusinessObjectDependant)
    Dim properties As New List(Of Interfaces.WelteLix.BusinessObjectDependant)
    Return properties
  End Function
  Public Overrides Function GetFetchListUISchema() As List(Of Interfaces.WelteLix.ControlProperties)
    Dim properties As New List(Of Interfaces.WelteLix.ControlProperties)
    Return properties
  End Function
  Public Overrides Function GetReportCriteriaUISchema() As List(Of Interfaces.WelteLix.ControlProperties)
    Dim properties As New List(Of Interfaces.WelteLix.ControlProperties)
    Return properties
  End Function
  Public Overrides Function ClassNameAsWords() As String
    Return "Ftp Access Log Type"
  End Function
  ''' <summary>
  ''' Pairs the key column as the lookup value with the description column as its display text.
  ''' </summary>
  Public Overrides Function GetModuleTableData() As ModuleTableDataValues
    Return New ModuleTableDataValues() With {
      .Description = Me.ClassAsWords,
      .TableName = Me.TableName,
      .ValueFieldName = Me.PRIMARY_KEY_FIELDNAME,
      .DisplayFieldName = Me.DISPLAY_FIELDNAME
    }
  End Function
  ''' <summary>
  ''' The base initialisation runs first, and then the columns are added. Their defaults give a new
  ''' record an id of 0, an empty code and description, a DeletedDate of EmptyDateValue and a null
  ''' timestamp. The row is created only after every column exists, so it carries all six.
  ''' </summary>
  Public Overrides Sub DataTableInit()
    MyBase.DataTableInit()
    With Me.mDataTable
      Dim c As DataColumn ' declare a variable to hold the column objects
      'Add Columns to the datatable, this defines it's schema.
      c = New DataColumn(PRIMARY_KEY_FIELDNAME, GetType(Integer)) : c.DefaultValue = 0 : .Columns.Add(c)
      c = New DataColumn("FTPAccessLogTypeCode", GetType(String)) : c.DefaultValue = "" : .Columns.Add(c)
      c = New DataColumn(DISPLAY_FIELDNAME, GetType(String)) : c.DefaultValue = "" : .Columns.Add(c)
      c = New DataColumn("DeletedDate", GetType(Date)) : c.DefaultValue = EmptyDateValue : .Columns.Add(c)
      c = New DataColumn("CreatedDateTime", GetType(Date)) : .Columns.Add(c)
      c = New DataColumn("ConcurTimeStamp", GetType(Byte())) : c.DefaultValue = Nothing : .Columns.Add(c)
    End With
    'CreateInstance a row for this class.
    Me.mDataRow = CreateDataRow()
  End Sub
  Public Overrides Sub AddNew()
    MyBase.AddNew()
  End Sub
  ''' <summary>
  ''' Opens the record whose code matches exactly, using the "=" operator, and returns the base
  ''' method's result unchanged.
  ''' </summary>
  Public Function OpenRecordByFtpAccessLogTypeCode(ByVal ftpAccessLogTypeCode As String) As IMethodResult
    Dim fArgs As New FilterArguments
    fArgs.FtpAccessLogTypeCode("=") = ftpAccessLogTypeCode
    Return Me.OpenRecordByFilterArguments(fArgs)
  End Function
  Public Overrides Sub OpenRecordByDataReaderRow(ByVal drReader As System.Data.Common.DbDataReader)
    MyBase.OpenRecordByDataReaderRow(drReader)
  End Sub
  ''' <summary>
  ''' Checks only that the code and description are non-empty; lengths are not checked here. An
  ''' empty list means valid, and SaveRecord treats any entry as a failure.
  ''' </summary>
  Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
    Dim errors As New List(Of IValidateRecordResult)
    If Me.FtpAccessLogTypeCode.Length = 0 Then errors.Add(New ValidateRecordResult("FTPAccessLogTypeCode", "FTPAccess Log Type Code must be specified."))
    If Me.FtpAccessLogTypeDescription.Length = 0 Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "FTPAccess Log Type Description must be specified."))
    Return errors
  End Function
  ''' <summary>
  ''' Counts other records with the same code, excluding this one through Id "&lt;&gt;". A new
  ''' record has Id 0, so any existing row with that code counts. No DeletedDate filter is set, so
  ''' deleted rows also block the code, as the message warns.
  ''' </summary>
  Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
    Dim fArgs As New FilterArguments
    With fArgs
      .ClearFilterParameters()
      .FtpAccessLogTypeCode("=") = Me.FtpAccessLogTypeCode
      .Id("<>") = Me.Id
    End With
    If Me.RecordCountByFilterArguments(fArgs) > 0 Then errors.Add(New ValidateRecordResult("FTPAccessLogTypeCode", "A record with this FTPAccess Log Type Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
    ' The concurrency result goes into the same list, so a stale timestamp is reported like a
    ' field error and stops the save.
    If Not Me.IsTimeStampCurrent Then errors.Add(New ValidateRecordResult("ConcurTimeStamp", Me.ConcurrencyErrorMessage))
  End Sub
  Public Overrides Function IsTimeStampCurrent() As Boolean
    If "ConcurTimeStamp".Length = 0 Then Return True
    Dim fArgs As New FilterArguments
    ' Uses OldId, the id the record was opened with, together with the timestamp held in memory,
    ' and lets the base overload compare them with the database.
    fArgs.Id("=") = CInt(Me.OldId)
    fArgs.ConcurTimeStamp("=") = Me.ConcurTimeStamp
    Return Me.IsTimeStampCurrent(fArgs)
  End Function
  ''' <summary>
  ''' The steps run in this order: choose the insert or update action, validate the fields, run the
  ''' database checks, save, then broadcast. A validation failure returns the error list, a false
  ''' SaveData returns UnspecifiedError with its message, and an exception returns a result built
  ''' from that exception. Otherwise the result is Success.
  ''' </summary>
  Public Overrides Function SaveRecord(ByVal bBroadCastEvents As Boolean) As IMethodResult
    Dim result As IMethodResult = New MethodResult
    Dim dataAction As IObjectEvents.zalbeRexAction
    If Me.IsNew Then
      dataAction = IObjectEvents.zalbeRexAction.Insert
      ' CreatedDateTime is stamped with local time before validation, so it is set in memory even
      ' when validation later fails.
      Me.mDataRow("CreatedDateTime") = Now
    Else
      dataAction = IObjectEvents.zalbeRexAction.Update
    End If
    Dim errs As List(Of IValidateRecordResult) = Me.ValidateRecord()
    ' The database checks append to the list ValidateRecord returned, so one result reports every
    ' problem at once.
    Me.ValidateRecordUsingDatabase(errs)
    If errs.Count > 0 Then
      Return New MethodResult(errs)
    Else
      Dim errMsg As String = String.Empty
      Try
        If Not Me.SaveData(errMsg) Then Return New MethodResult(MethodResultStatus.UnspecifiedError, errMsg)
        ' The event is broadcast only after SaveData succeeds, using Me.Id as read after the save.
        If bBroadCastEvents Then Me.BroadCastEvents(dataAction, Me.Id)
        result.Result = MethodResultStatus.Success
      Catch ex As System.Exception
        result = New MethodResult("Error Saving " & Me.ClassNameAsWords, ex)
      End Try
      Return result
    End If
  End Function
  ''' <summary>
  ''' Refuses deletion while FtpAccessLog rows reference the key. For example, with 3 log rows
  ''' pointing to id 2, it returns ErrorMessage text saying this type is assigned to 3 records and
  ''' cannot be deleted. An error always takes precedence over bIgnoreWarnings.
  ''' </summary>
  Public Overrides Function DeleteRecordOK(ByVal value As Object, Optional ByVal bIgnoreWarnings As Boolean = False) As IMethodResult
    Dim recordCount As Integer = 0
    Dim keyId As Integer = CType(value, Integer)
    Dim warningMsg As New StringBuilder
    Dim errorMsg As New StringBuilder
    ' The log object shares this object's transaction, so its count runs inside the same
    ' transaction.
    With New FtpAccessLog(Me.SysArgs, Me.mDbTransaction)
      Dim logArgs As New FtpAccessLog.FilterArguments
      logArgs.FtpAccessLogTypeId("=") = keyId
      recordCount = .RecordCountByFilterArguments(logArgs)
      'This record is currently assigned to [n] [ClassAsWords] record(s), cannot delete.
      If recordCount > 0 Then errorMsg.Append(String.Format("{0} currently assigned to {1} {2} record(s), cannot delete{3}", Me.ClassNameAsWords, recordCount, .ClassNameAsWords, vbNewLine))
    End With
    If errorMsg.Length > 0 Then
      Return New MethodResult(MethodResultStatus.ErrorMessage, errorMsg.ToString)
    ElseIf bIgnoreWarnings Then
      Return New MethodResult(MethodResultStatus.Success)
    ElseIf warningMsg.Length > 0 Then
      Return New MethodResult(MethodResultStatus.Success) With {.WarningMessage = warningMsg.ToString}
    Else
      Return New MethodResult(MethodResultStatus.Success)
    End If
  End Function
  ''' <summary>
  ''' Removes no child rows and returns True, so any deletion that DeleteRecordOK allowed goes
  ''' ahead.
  ''' </summary>
  Public Overrides Function DeleteChildren(ByVal value As Object, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean, ByRef errMsg As String) As Boolean
    Try
      Return True
    Catch ex As System.Exception
      Throw ex
    End Try
  End Function
  ''' <summary>
  ''' Deletes every record whose code matches exactly, passing the event and warning flags through
  ''' to the base method.
  ''' </summary>
  Public Function DeleteRecordsByFtpAccessLogTypeCode(ByVal ftpAccessLogTypeCode As String, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
    Dim fArgs As New FilterArguments
    fArgs.FtpAccessLogTypeCode("=") = ftpAccessLogTypeCode
    Return Me.DeleteRecordsByFilterArguments(fArgs, broadCastEvents, ignoreWarnings)
  End Function
  ''' <summary>
  ''' A null filter is replaced with an empty one. Only an empty OptionalStringArgument is
  ''' supported, and anything else throws SystemException. When hideDeletedRecords is set,
  ''' filterArgs must be this class's FilterArguments, because a DeletedDate = EmptyDateValue filter
  ''' is added to the caller's object.
  ''' </summary>
  Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySQL As String, ByVal hideDeletedRecords As Boolean) As Object
    If filterArgs Is Nothing Then filterArgs = Me.CreateInstanceOfFilterArguments
    Dim fieldList As String = String.Empty
    Dim joinList As String = String.Empty
    Select Case filterArgs.OptionalStringArgument
      Case ""
        'Standard (Useful) List Dataset for this class.
        fieldList = "SELECT [Core].[FTPAccessLogType].FTPAccessLogTypeId AS [ID], [Core].[FTPAccessLogType].FTPAccessLogTypeCode AS [FTPAccess Log Type Code], [Core].[FTPAccessLogType].FTPAccessLogTypeDescription AS [FTPAccess Log Type Description], [Core].[FTPAccessLogType].DeletedDate AS [Deleted Date], [Core].[FTPAccessLogType].ConcurTimeStamp FROM [Core].[FTPAccessLogType] "
        joinList = ""
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select
    If hideDeletedRecords Then CType(filterArgs, FilterArguments).DeletedDate("=") = Torvovia.Interfaces.Constants.EmptyDateValue

    Dim fetchDataTable As DataTable = Me.GetDataTable(filterArgs, fieldList, orderBySQL, joinList)
    ' Column 0 is the ID. It is hidden from bound grids but kept, because SaveDataTableChanges
    ' reads row(0) to reopen each record.
    fetchDataTable.Columns(0).ColumnMapping = System.Data.MappingType.Hidden

    If TypeOf filterArgs Is FilterArguments Then
      Dim fa As FilterArguments = CType(filterArgs, FilterArguments)
      ' These column names must match the aliases in fieldList above.
      If hideDeletedRecords Then fetchDataTable.Columns("Deleted Date").ColumnMapping = System.Data.MappingType.Hidden
      fetchDataTable.Columns("ConcurTimeStamp").ColumnMapping = System.Data.MappingType.Hidden
      ' Marks every row Unchanged so later edits to the table register as changes.
      fetchDataTable.AcceptChanges()
    End If

    Return fetchDataTable
  End Function
  ''' <summary>
  ''' Update the database using the passed-in datatable of changes.
  ''' </summary>
  ''' <param name="datTable">The datatable containing changes to be saved to the database.</param>
  ''' <param name="broadCastEvents">Flag to determine if broadcast events should occur.</param>
  ''' <param name="errMsg">Any error message returned by reference.</param>
  ''' <returns>TRUE if successful else FALSE (see errMsg for details).</returns>
  Public Overrides Function SaveDataTableChanges(ByVal datTable As DataTable, ByVal broadCastEvents As Boolean, ByRef errMsg As String) As Boolean
    ' Row errors are collected here, and a failing row does not stop the rows after it; the
    ' messages are returned together in errMsg.
    Dim sb As New System.Text.StringBuilder
    ' A separate instance does the work, so this object's own loaded record is left untouched. For
    ' each row it opens the record by ID, falls back to AddNew if that fails, copies the aliased
    ' columns, and saves.
    With New FtpAccessLogType(Me.SysArgs, Me.mDbTransaction)
      ' Only a table named "datFtpAccessLogType" is accepted; any other name fails at once without
      ' touching any rows.
      If datTable.TableName = "dat" & Me.GetType.Name Then
        For Each row As DataRow In datTable.Rows
          Dim rowId As Integer = CType(row(0), Integer)
          Dim result As IMethodResult = .OpenRecord(rowId)
          If result.Result <> MethodResultStatus.Success Then .AddNew()
          .FtpAccessLogTypeCode = row("FTPAccess Log Type Code").ToString()
          .FtpAccessLogTypeDescription = row("FTPAccess Log Type Description").ToString()
          ' A DBNull Deleted Date leaves the opened record's date, or the new record's default, as
          ' it was.
          If Not IsDBNull(row("Deleted Date")) Then .DeletedDate = row("Deleted Date")
          result = .SaveRecord(broadCastEvents)
          If result.Result <> MethodResultStatus.Success Then
            sb.AppendLine(result.ErrorMessage)
          End If
        Next
      Else
        errMsg = String.Format("DataTable Name [{0}] is not supported", datTable.TableName)
        Return False
      End If
    End With
    If sb.Length > 0 Then
      errMsg = sb.ToString
      Return False
    End If
    Return True
  End Function
  ''' <summary>
  ''' With an empty filter, returns the whole table ordered by description.
  ''' </summary>
  Public Function ListAsDataTable() As DataTable
    Return ListAsDataTable(New FtpAccessLogType.FilterArguments)
  End Function
  Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
    Dim fieldList As String
    Dim orderBy As String
    Dim joinList As String
    Select Case filterArgs.OptionalStringArgument
      Case ""
        fieldList = Me.LIST_SQL
        orderBy = Me.LIST_SQL_ORDER_BY
        joinList = ""
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select
    Dim where As String = Me.CreateWhereFromArrayList(filterArgs)
    ' The Using block disposes the command once the DataTable has been filled.
    Using dbComm As System.Data.Common.DbCommand = Me.CreateCommand(Me.SysArgs, Me.mDbTransaction, filterArgs, fieldList, where, orderBy, joinList)
      Return Data.ExecuteDataTable(Me.SysArgs, Me.mDbTransaction, dbComm)
    End Using
  End Function
  Public Overrides Function FetchListForComboControl() As DataTable
    Return Me.FetchListForComboControl(Me.CreateInstanceOfFilterArguments)
  End Function
  ''' <summary>
  ''' Returns an ID and code pair for combo boxes, ordered by code; the filter supplies the WHERE
  ''' clause and there is no grouping.
  ''' </summary>
  Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
    Dim fieldList As String = String.Empty
    Dim orderBy As String
    Dim groupBy As String
    Select Case filterArgs.OptionalStringArgument
      Case ""
        groupBy = String.Empty
        orderBy = String.Empty
        fieldList = "SELECT  [Core].[FTPAccessLogType].FTPAccessLogTypeId As [ID], [Core].[FTPAccessLogType].FTPAccessLogTypeCode AS [FTPAccess Log Type Code] FROM [Core].[FTPAccessLogType]"
        ' This replaces the empty orderBy set a few lines above, so the combo list is always
        ' sorted by code.
        orderBy = " ORDER BY [Core].[FTPAccessLogType].FTPAccessLogTypeCode ASC"
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select
    Dim where As String = Me.CreateWhereFromArrayList(filterArgs)
    Return FetchListForComboControl(filterArgs, fieldList, where, orderBy, groupBy)
  End Function
  Public Function ListAsFtpAccessLogTypes() As List(Of FtpAccessLogType)
    Return Me.ListAsFtpAccessLogTypes(New FtpAccessLogType.FilterArguments)
  End Function
  ''' <summary>
  ''' Selects every column, with the filter's WHERE text appended, and turns each reader row into a
  ''' new object on the same transaction. The reader is closed before the list is returned.
  ''' </summary>
  Private Function ListAsFtpAccessLogTypes(ByVal filterArgs As IFilterArguments) As List(Of FtpAccessLogType)
    Dim list As New List(Of FtpAccessLogType)
    Dim where As New StringBuilder
    Dim fieldList As String
    Dim whereSQL As String = Me.CreateWhereFromArrayList(filterArgs)
    fieldList = String.Format("SELECT * FROM {0}{1}", Me.TABLE_NAME, whereSQL)
    Using dbComm As System.Data.Common.DbCommand = Me.FilterArgsToDbCommand(Me.SysArgs, fieldList, filterArgs)
    Try
      Using dr As System.Data.Common.DbDataReader = Data.ExecuteReader(Me.SysArgs, Me.mDbTransaction, dbComm)
        Dim obj As FtpAccessLogType
        While dr.Read()  ' Read() returns true if there are more rows 
          obj = New FtpAccessLogType(Me.SysArgs, Me.mDbTransaction)
          obj.OpenRecordByDataReaderRow(dr)
          list.Add(obj)
        End While
      End Using
      Return list
    Catch ex As System.Exception
      Throw ex
    End Try
    End Using
  End Function
  Public Overrides ReadOnly Property TableName As String
    Get
      Return TABLE_NAME
    End Get
  End Property
  Public Overrides ReadOnly Property PrimaryKeyFieldName As String
    Get
      Return PRIMARY_KEY_FIELDNAME
    End Get
  End Property
  Public Overrides ReadOnly Property DeletedDateFieldName As String
    Get
      Return "DeletedDate"
    End Get
  End Property
  Public Overrides ReadOnly Property TimeStampFieldName As String
    Get
      Return "ConcurTimeStamp"
    End Get
  End Property
  Public Overrides ReadOnly Property DisplayFieldNames As String
    Get
      Return Me.DISPLAY_FIELDNAME
    End Get
  End Property
  Public Overrides Function ObjectType() As String
    Return Me.GetType.Name
  End Function

  ''' <summary>
  ''' dbTrans is optional; without it the object works outside any transaction supplied by the
  ''' caller.
  ''' </summary>
  Public Sub New(ByVal sysArgs As ISystemArguments, Optional ByRef dbTrans As System.Data.Common.DbTransaction = Nothing)
    MyBase.New(sysArgs, dbTrans)
  End Sub
  Public Overrides Sub NewCommon(ByVal dbTrans As System.Data.Common.DbTransaction)
    MyBase.NewCommon(dbTrans)
  End Sub

#End Region

#Region "Nested Classes"

  ''' <summary>
  ''' Declares Id as the class's default member for reflection-based invocation.
  ''' </summary>
  <System.Reflection.DefaultMember("Id")>
  Public Class FilterArguments
    Inherits BaseFilterArguments

    Public Sub New()
    End Sub
    ''' <summary>
    ''' Each filter property stores a value with its operator, keyed by table and column. For
    ''' example, Id("&lt;&gt;") = 5 excludes id 5, as ValidateRecordUsingDatabase does. The getter
    ''' ignores the operator and returns the stored value, or 0 when no filter is set.
    ''' </summary>
    Public Overloads Property Id(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return Me.GetFilterValue(Of Integer)(TABLE_NAME, PRIMARY_KEY_FIELDNAME, 0)
      End Get
      Set(ByVal value As Integer)
        Me.SetFilter(TABLE_NAME, PRIMARY_KEY_FIELDNAME, DbType.Int32, value, arithOperator)
      End Set
    End Property
    Public Property FtpAccessLogTypeCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(TABLE_NAME, "FTPAccessLogTypeCode", "")
      End Get
      Set(ByVal value As String)
        Me.SetFilter(TABLE_NAME, "FTPAccessLogTypeCode", DbType.String, value, arithOperator)
      End Set
    End Property
    Public Property FtpAccessLogTypeDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
      End Get
      Set(ByVal value As String)
        Me.SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
      End Set
    End Property
    Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
      Get
        ' Returns Date.MinValue when no DeletedDate filter has been set.
        Return Me.GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Date.MinValue)
      End Get
      Set(ByVal value As Date)
        Me.SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Sets a from and to filter on DeletedDate in one call, through the base SetDateRange.
    ''' </summary>
    Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      Me.SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
    End Sub
    Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return Me.GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Date.MinValue)
      End Get
      Set(ByVal value As Date)
        Me.SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
      End Set
    End Property
    Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      Me.SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
    End Sub
    ''' <summary>
    ''' Timestamps are filtered as binary, which IsTimeStampCurrent relies on to compare the stored
    ''' row version.
    ''' </summary>
    Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
      Get
        Return Me.GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
      End Get
      Set(ByVal value As Byte())
        Me.SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
      End Set
    End Property

  End Class

  Partial Public Class FieldNames
      Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
      Public Const CreatedDateTime As String = "CreatedDateTime"
      Public Const DeletedDate As String = "DeletedDate"
      ''' <summary>
      ''' This constant holds the property spelling, while the column and the filter key are spelled
      ''' "FTPAccessLogTypeCode".
      ''' </summary>
      Public Const FtpAccessLogTypeCode As String = "FtpAccessLogTypeCode"
    ''' <summary>
    ''' Lists all six field names in the order DataTableInit creates the columns; the key and
    ''' description are given as literal column names.
    ''' </summary>
    Public Shared Function ToArray() As String()
      Return New String() {
        "FTPAccessLogTypeId",
        FtpAccessLogTypeCode,
        "FTPAccessLogTypeDescription",
        DeletedDate,
        CreatedDateTime,
        ConcurTimeStamp
      }
    End Function
  End Class
#End Region

End Class
