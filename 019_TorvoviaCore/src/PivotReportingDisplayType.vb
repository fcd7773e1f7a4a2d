' Loads, validates, saves, deletes and lists rows of the [Core].[PivotReportingDisplayType] table,
' keeping one record at a time in the inherited mDataRow whose columns DataTableInit defines. The
' typed properties read and write that row, and SaveRecord drives the write path: it stamps new
' records, runs ValidateRecord and then ValidateRecordUsingDatabase (unique name and timestamp
' concurrency), calls SaveData and optionally broadcasts an event. FetchList,
' FetchListForComboControl, ListAsDataTable and ListAsPivotReportingDisplayTypes each build their
' own SELECT and accept only an empty OptionalStringArgument. The nested FilterArguments class
' turns property assignments into column filters with an operator, which the where-clause builders
' consume. DeleteRecordOK refuses deletion while PivotReportingTemplate rows reference the Id.
Imports System.Data.Common
Imports System.Text
Imports Torvovia.Interfaces
Imports Torvovia.Core.WelteLix
Imports System.Reflection
Partial Public Class PivotReportingDisplayType
  Inherits WelteLix.BaseBusinessClass
#Region "Class Constants"
  ''' <summary>
  ''' Schema-qualified and bracketed so it can be placed directly into SQL text; FilterArguments and
  ''' ListAsPivotReportingDisplayTypes both key on it.
  ''' </summary>
  Public Const TABLE_NAME As String = "[Core].[PivotReportingDisplayType]"
  Public Const PRIMARY_KEY_FIELDNAME As String = "PivotReportingDisplayTypeId"
  ''' <summary>
  ''' The column name is identical to the property name, which is why GetPropertysFieldName can
  ''' match a property name against this constant directly.
  ''' </summary>
  Public Const DISPLAY_FIELDNAME As String = "PivotReportingDisplayTypeName"
  ''' <summary>
  ''' The name column is aliased with spaces for display; ListAsDataTable passes this to
  ''' CreateCommand together with the where clause and LIST_SQL_ORDER_BY.
  ''' </summary>
  Private Const LIST_SQL As String = "SELECT PivotReportingDisplayTypeId, PivotReportingDisplayTypeName AS [Pivot Reporting Display Type Name] FROM [Core].[PivotReportingDisplayType]"
  Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PivotReportingDisplayTypeName"
#End Region
  #Region "Class Methods - CreateInstanceOfFilterArguments"
  ''' <summary>
  ''' FetchList and the parameterless FetchListForComboControl fall back to this, so a missing
  ''' filter still gets the Id and name filter properties of this type.
  ''' </summary>
  Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
    Return New PivotReportingDisplayType.FilterArguments
  End Function
#End Region

#Region "Class Properties/Methods - Generic Fields"

  ''' <summary>
  ''' Maps a property to its database column for filter expressions: "ID" goes to the primary key
  ''' column and the other three names map to themselves. Any other name throws
  ''' NotSupportedException instead of returning a guess.
  ''' </summary>
  Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
    Select Case m.Name
      Case "ID" : Return PRIMARY_KEY_FIELDNAME
      Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
      Case "CreatedDateTime" : Return "CreatedDateTime"
      Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
      Case Else : Throw New NotSupportedException(String.Format("Using the property '{0}' in filter expressions is not supported.", m.Name))
    End Select
  End Function

#End Region

  Public Property Id As Int32
    Get
      Return Data.ObjToInt32(MyBase.Id)
    End Get
    Set(ByVal Value As Int32)
      ' Stored on the base class, so base members that read Id see the same value that this
      ' property exposes.
      MyBase.Id = Value
    End Set
  End Property

  Public Shared Function ClassAsWords() As String
    Return "Pivot Reporting Display Type"
  End Function

  ''' <summary>
  ''' Names are kept unique by ValidateRecordUsingDatabase, which lets the name serve as the
  ''' record's unique description.
  ''' </summary>
  Public Overrides ReadOnly Property UniqueDescription() As String
    Get
      Return PivotReportingDisplayTypeName
    End Get
  End Property


  Public Property PivotReportingDisplayTypeName As String
    Get
      ' A new row reads as an empty string rather than DBNull because DataTableInit gives this
      ' column a default of "".
      Return mDataRow(DISPLAY_FIELDNAME)
    End Get
    Set(ByVal Value As String)
      ' Trimming happens here, before validation, so "  Bar " is stored as "Bar" and "   " becomes
      ' "", which ValidateRecord then rejects.
      mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
    End Set
  End Property

  Public ReadOnly Property CreatedDateTime As Date
    Get
      ' This column has no default in DataTableInit, so an unsaved new row reads as Date.MinValue
      ' until SaveRecord sets the value.
      If IsDBNull(mDataRow("CreatedDateTime")) Then Return Date.MinValue
      Return mDataRow("CreatedDateTime")
    End Get
  End Property


  Public Property ConcurTimeStamp As Byte()
    Get
      ' DBNull becomes Nothing, which is what IsTimeStampCurrent puts into its filter for a record
      ' with no stored timestamp.
      If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing
      Return mDataRow("ConcurTimeStamp")
    End Get
    Set(ByVal Value As Byte())
      mDataRow("ConcurTimeStamp") = Value
    End Set
  End Property


  Public Overrides ReadOnly Property MenuAttribs() As MenuAttributes
    Get
      ' A new MenuAttributes object is built on every read; the caption comes from
      ' ClassNameAsWords.
      Dim ma As MenuAttributes = New MenuAttributes
      With ma
        .MenuGroupName = "Core"
        .SchemaName = "Core"
        .Caption = Me.ClassNameAsWords
      End With
      Return ma
    End Get
  End Property


  Public Overrides Function GetUIActions() As List(Of Torvovia.Interfaces.WelteLix.UIAction)
    Return MyBase.GetUIActions
  End Function


  ''' <summary>
  ''' Does nothing for any action.
  ''' </summary>
  Public Overrides Sub ProcessUIAction(ByVal action As Torvovia.Interfaces.WelteLix.UIAction)
  End Sub


  Public Overrides Function GetUIGroupControlProperties() As List(Of Torvovia.Interfaces.WelteLix.ControlGroupProperties)
    Return New List(Of Torvovia.Interfaces.WelteLix.ControlGroupProperties)
  End Function


  ''' <summary>
  ''' Describes the edit form as two controls: a required name text box limited to 50 characters,
  ''' followed by an entry for ConcurTimeStamp that is built from the record's current timestamp.
  ''' </summary>
  Public Overrides Function GetEditUISchema() As System.Collections.Generic.List(Of Torvovia.Interfaces.WelteLix.ControlProperties)
    Dim controlProps As System.Collections.Generic.List(Of Torvovia.Interfaces.WelteLix.ControlProperties) = New System.Collections.Generic.List(Of Torvovia.Interfaces.WelteLix.ControlProperties)
    Dim ctlProp As New Torvovia.Interfaces.WelteLix.ControlProperties
    '[PivotReportingDisplayTypeName]
    With ctlProp
      .ControlGroupIndex = 0
      .PropertyName = DISPLAY_FIELDNAME
      .Caption = "Name"
      .ControlTypeName = "TextEdit"
      .IgnoreValue = String.Empty
      ' The editor starts from the already trimmed value in mDataRow.
      .InitialValue = Me.PivotReportingDisplayTypeName
      .MaxLength = 50
      .ValidationMethod = Torvovia.Interfaces.WelteLix.ControlProperties.ValidationMethodIndex.RequiredField
    End With
    controlProps.Add(ctlProp)
    '[ConcurTimeStamp]
    ctlProp = New Torvovia.Interfaces.WelteLix.ControlProperties("ConcurTimeStamp", "ConcurTimeStamp", "TextEdit", Nothing, Me.ConcurTimeStamp, True)
    controlProps.Add(ctlProp)
    Return controlProps
  End Function


  Public Overrides Sub AfterDefaultPropertyValuesSet(ByVal genUI As IGenericUI)
  End Sub


  ''' <summary>
  ''' No dependant business objects are declared, so the list is always empty.
  ''' </summary>
  Public Overrides Function GetUIDependants() As List(Of Torvovia.Interfaces.WelteLix.BusinessObjectDependant)
    Dim boItems As New List(Of Torvovia.Interfaces.WelteLix.BusinessObjectDependant)
    Return boItems
  End Function


  ''' <summary>
  ''' Both the fetch-list schema and the report-criteria schema are empty lists.
  ''' </summary>
  Public Overrides Function GetFetchListUISchema() As System.Collections.Generic.List(Of Torvovia.Interfaces.WelteLix.ControlProperties)
    Dim controlProps As New List(Of Torvovia.Interfaces.WelteLix.ControlProperties)
    Return controlProps
  End Function

  Public Overrides Function GetReportCriteriaUISchema() As System.Collections.Generic.List(Of Torvovia.Interfaces.WelteLix.ControlProperties)
    Dim controlProps As New List(Of Torvovia.Interfaces.WelteLix.ControlProperties)
    Return controlProps
  End Function


  Public Overrides Function ClassNameAsWords() As String
    Return "Pivot Reporting Display Type"
  End Function

  Public Overrides Function GetModuleTableData() As ModuleTableDataValues
    ' TableName resolves to TABLE_NAME, with the key column as the value field and the name column
    ' as the display field.
    Return New ModuleTableDataValues With {.Description = ClassAsWords(),
                                           .TableName = TableName,
                                           .ValueFieldName = PRIMARY_KEY_FIELDNAME,
                                           .DisplayFieldName = DISPLAY_FIELDNAME}
  End Function

  Public Overrides Sub DataTableInit()
    ' The base initialisation runs first, then the four columns are added, and only then is
    ' mDataRow created. A row made before the columns existed would lack them, and the property
    ' getters, which index the row by column name, would then throw.
    MyBase.DataTableInit()
    With mDataTable
      Dim col As DataColumn
      ' A default of 0 means a new record's key reads as 0 until it is saved.
      col = New DataColumn(PRIMARY_KEY_FIELDNAME, GetType(System.Int32)) : col.DefaultValue = 0 : .Columns.Add(col)
      col = New DataColumn(DISPLAY_FIELDNAME, GetType(System.String)) : col.DefaultValue = "" : .Columns.Add(col)
      col = New DataColumn("CreatedDateTime", GetType(System.DateTime)) : .Columns.Add(col)
      col = New DataColumn("ConcurTimeStamp", GetType(System.Byte())) : col.DefaultValue = Nothing : .Columns.Add(col)
    End With
    mDataRow = Me.CreateDataRow()
  End Sub

  Public Overrides Sub AddNew()
    MyBase.AddNew()

  End Sub

  ''' <summary>
  ''' Uses an exact "=" match on the name and returns whatever OpenRecordByFilterArguments reports.
  ''' </summary>
  Function OpenRecordByPivotReportingDisplayTypeName(ByVal displayTypeName As String) As IMethodResult
    Dim fa As New PivotReportingDisplayType.FilterArguments
    fa.PivotReportingDisplayTypeName("=") = displayTypeName
    Return OpenRecordByFilterArguments(fa)
  End Function

  Public Overrides Sub OpenRecordByDataReaderRow(ByVal drReader As System.Data.Common.DbDataReader)
    MyBase.OpenRecordByDataReaderRow(drReader)
  End Sub

  Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
    Dim errors As New List(Of IValidateRecordResult)
    ' Only emptiness is checked here; trimming in the setter makes whitespace-only names fail.
    ' Length limits and uniqueness are left to the UI schema and ValidateRecordUsingDatabase.
    If Me.PivotReportingDisplayTypeName.Length = 0 Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Name must be specified."))
    Return errors
  End Function

  ''' <summary>
  ''' Appends to the caller's list rather than returning a new one, so SaveRecord receives field
  ''' errors and database errors together in one result.
  ''' </summary>
  Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
    Dim fa As New PivotReportingDisplayType.FilterArguments
    With fa
      .ClearFilterParameters()
      .PivotReportingDisplayTypeName("=") = Me.PivotReportingDisplayTypeName
      ' Excludes the record's own Id. Renaming record 5 to its current name therefore counts only
      ' other rows, while a new record with Id 0 is checked against every row.
      .Id("<>") = Me.Id
    End With
    If Me.RecordCountByFilterArguments(fa) > 0 Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Name already exists. "))
    ' A stale timestamp is reported as an error on the ConcurTimeStamp field using the base
    ' class's concurrency message.
    If Not IsTimeStampCurrent() Then errors.Add(New ValidateRecordResult("ConcurTimeStamp", Me.ConcurrencyErrorMessage))
  End Sub

  Public Overrides Function IsTimeStampCurrent() As Boolean
    If "ConcurTimeStamp".Length = 0 Then Return True
    Dim fa As New PivotReportingDisplayType.FilterArguments
    With fa
      ' Matches on OldId rather than Id, paired with the timestamp held in memory, and lets the
      ' base overload decide whether that row still exists unchanged.
      .Id("=") = CInt(Me.OldId)
      .ConcurTimeStamp("=") = Me.ConcurTimeStamp
    End With
    Return Me.IsTimeStampCurrent(fa)
  End Function

  ''' <summary>
  ''' Flow: choose ADD or UPDATE from IsNew, validate, and return the errors unsaved; otherwise call
  ''' SaveData, broadcast if asked, and report success.
  ''' </summary>
  Public Overrides Function SaveRecord(ByVal bBroadCastEvents As Boolean) As IMethodResult
    Dim mr As IMethodResult
    Dim objEvent As IObjectEvents.zalbeRexAction
    Dim result As IMethodResult = New MethodResult
    If Me.IsNew Then
      objEvent = IObjectEvents.zalbeRexAction.ADD
      ' The creation time is written before validation runs, so it stays on the row even when the
      ' save is rejected.
      mDataRow("CreatedDateTime") = Now()
    Else
      objEvent = IObjectEvents.zalbeRexAction.UPDATE
    End If
    Dim errors As List(Of IValidateRecordResult) = Me.ValidateRecord() 'Check all the values for our fields
    Me.ValidateRecordUsingDatabase(errors) 'Run a validation on the record using the database for pre-existing values
    If errors.Count > 0 Then
      ' With any validation error, SaveData is never called and no event is broadcast.
      mr = New MethodResult(errors)
    Else
      Dim ErrMsg As String = String.Empty
      Try
        ' A false return from SaveData exits at once with FailWithCorrections and the message
        ' SaveData filled in, skipping the broadcast.
        If Not SaveData(ErrMsg) Then Return New MethodResult(IMethodResult.MethodResultStatus.FailWithCorrections, ErrMsg)
        ' The broadcast happens only after a successful save, so Id here is the saved record's
        ' key.
        If bBroadCastEvents Then Me.BroadCastEvents(objEvent, Me.Id)
        result.Result = IMethodResult.MethodResultStatus.Successful
      Catch ex As System.Exception
        ' Exceptions are turned into a failure result whose message names the class, instead of
        ' propagating to the caller.
        result = New MethodResult("Error Saving " & Me.ClassNameAsWords, ex)
      End Try
      mr = result
    End If
    Return mr
  End Function

  Public Overrides Function DeleteRecordOK(ByVal value As Object, Optional ByVal bIgnoreWarnings As Boolean = False) As IMethodResult
    Dim rowCount As Integer = 0
    ' The value must convert with CInt; a non-numeric value throws here before any check runs.
    Dim displayTypeId As Integer = CInt(value)
    Dim warnMsg As New System.Text.StringBuilder
    Dim errMsg As New System.Text.StringBuilder

    'Check dependent tables to see there is something that should prevent this record from being deleted.
    Dim pivotReportingTemplate As New PivotReportingTemplate(SysArgs, mDbTransaction)
    ' Counts PivotReportingTemplate rows whose DisplayTypeId equals this key, using the same
    ' SysArgs and mDbTransaction as this object.
    rowCount = pivotReportingTemplate.RecordCountByFilterArguments(New PivotReportingTemplate.FilterArguments With {.DisplayTypeId = displayTypeId})
    ' With 3 referencing templates the message reads "Pivot Reporting Display Type currently
    ' assigned to 3 …record(s), cannot delete" followed by a line break.
    If rowCount > 0 Then errMsg.Append(String.Format("{0} currently assigned to {1} {2} record(s), cannot delete{3}", Me.ClassNameAsWords, rowCount, pivotReportingTemplate.ClassNameAsWords, vbCrLf))
    pivotReportingTemplate = Nothing

    ' Blocking errors take precedence; after that, bIgnoreWarnings returns plain success before
    ' any warning text is considered.
    If errMsg.Length > 0 Then
      Return New MethodResult(IMethodResult.MethodResultStatus.FailDeleteNotAllowed, errMsg.ToString)
    ElseIf bIgnoreWarnings Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    ElseIf warnMsg.Length > 0 Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Successful) With {.WarningMessage = warnMsg.ToString}
    Else
      Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End If
  End Function

  ''' <summary>
  ''' Nothing is deleted here, and the method reports success.
  ''' </summary>
  Public Overrides Function DeleteChildren(ByVal value As Object, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean, ByRef errMsg As String) As Boolean
    Try
      Return True
    Catch ex As Exception
      Throw ex
    End Try
  End Function

  Function DeleteRecordsByPivotReportingDisplayTypeName(ByVal displayTypeName As String, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
    Dim fa As New PivotReportingDisplayType.FilterArguments
    With fa
      .PivotReportingDisplayTypeName("=") = displayTypeName
    End With
    ' Removes every record whose name matches exactly, passing the broadcast and warning flags
    ' through unchanged.
    Return DeleteRecordsByFilterArguments(fa, broadCastEvents, ignoreWarnings)
  End Function

  Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySQL As String, ByVal hideDeletedRecords As Boolean) As Object
    ' Without a filter, a new FilterArguments of this class is used, which also makes the TypeOf
    ' test below true.
    If filterArgs Is Nothing Then filterArgs = CreateInstanceOfFilterArguments()
    Dim strSQLSelect As String = String.Empty
    Dim strExcludedProperties As String = String.Empty
    ' Only an empty OptionalStringArgument is supported; any other value throws SystemException.
    Select Case filterArgs.OptionalStringArgument
      Case ""
        strSQLSelect = "SELECT [Core].[PivotReportingDisplayType].PivotReportingDisplayTypeId AS [ID], "
        strSQLSelect &= "[Core].[PivotReportingDisplayType].PivotReportingDisplayTypeName AS [Name], "
        strSQLSelect &= "[Core].[PivotReportingDisplayType].ConcurTimeStamp FROM [Core].[PivotReportingDisplayType] "
        strExcludedProperties = ""
      Case Else : Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select
    Dim datTable As DataTable = Me.GetDataTable(filterArgs, strSQLSelect, orderBySQL, strExcludedProperties)
    ' Column 0 is the ID alias; it is hidden from display but stays in the table, because
    ' SaveDataTableChanges reads it back as row(0).
    datTable.Columns(0).ColumnMapping = MappingType.Hidden 'ID
    If TypeOf filterArgs Is PivotReportingDisplayType.FilterArguments Then
      With CType(filterArgs, PivotReportingDisplayType.FilterArguments)
        ' The timestamp column is hidden only when the filter is this class's own FilterArguments.
        datTable.Columns("ConcurTimeStamp").ColumnMapping = MappingType.Hidden
        datTable.AcceptChanges()
      End With
    End If
    Return datTable
  End Function

  ''' <summary>
  ''' Save dat table Changes. If error occurs then returns false.
  ''' </summary>
  ''' <param name="datTable"></param>
  ''' <param name="broadCastEvents"></param>
  ''' <param name="errMsg"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Overrides Function SaveDataTableChanges(ByVal datTable As DataTable, ByVal broadCastEvents As Boolean, ByRef errMsg As String) As Boolean
    Dim strBuilder As New StringBuilder
    Dim displayType As New PivotReportingDisplayType(SysArgs, mDbTransaction)
    ' The table must be named "dat" plus the runtime type name, for example
    ' "datPivotReportingDisplayType"; any other name fails without touching a row.
    If datTable.TableName = "dat" & Me.GetType.Name Then
      For Each row As DataRow In datTable.Rows
        Dim pivotReportingDisplayTypeId As Integer = row(0)
        ' One instance is reused for every row: if the ID in column 0 cannot be opened, the
        ' instance is reset with AddNew so the save inserts a new record.
        If displayType.OpenRecord(pivotReportingDisplayTypeId).Result <> IMethodResult.MethodResultStatus.Successful Then
          displayType.AddNew()
        End If
        ' Only the Name column is copied, so the trimming and validation rules in SaveRecord apply
        ' to each row.
        displayType.PivotReportingDisplayTypeName = row("Name").ToString()
        Dim methodResult As IMethodResult = displayType.SaveRecord(broadCastEvents)
        If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
          ' A failed row does not stop the loop; its message is collected and the remaining rows
          ' are still saved.
          strBuilder.AppendLine(methodResult.ErrorMessage)
        End If
      Next
    Else
      errMsg = String.Format("DataTable Name [{0}] is not supported", datTable.TableName)
      Return False
    End If
    displayType = Nothing
    ' errMsg is assigned only on failure, where it holds one line per failed row; on success the
    ' caller's value is left unchanged.
    If strBuilder.Length > 0 Then
      errMsg = strBuilder.ToString
      Return False
    Else
      Return True
    End If
  End Function

  Public Function ListAsDataTable() As DataTable
    ' An empty filter lists every row, sorted by name through LIST_SQL_ORDER_BY.
    Return ListAsDataTable(New PivotReportingDisplayType.FilterArguments)
  End Function

  Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
    Dim strSQL As String
    Dim strSQLOrderBy As String
    Dim strExcludedProperties As String
    Select Case filterArgs.OptionalStringArgument
      Case ""
        strSQL = LIST_SQL
        strSQLOrderBy = LIST_SQL_ORDER_BY
        strExcludedProperties = ""
      Case Else : Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select

    ' The where clause comes from the filter's stored conditions; the command is disposed after
    ' the table is read.
    Dim whereClause As String = CreateWhereFromArrayList(filterArgs)
    Using cmd As DbCommand = CreateCommand(SysArgs, mDbTransaction, filterArgs, strSQL, whereClause, strSQLOrderBy, strExcludedProperties)
      Return Data.ExecuteDataTable(SysArgs, mDbTransaction, cmd)
    End Using
  End Function

  Public Overrides Function FetchListForComboControl() As DataTable
    Return FetchListForComboControl(CreateInstanceOfFilterArguments)
  End Function

  Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
    Dim sql As String = String.Empty
    Dim strOrderBy, strExcludedProperties As String
    ' Only an empty OptionalStringArgument is supported; any other value throws SystemException.
    Select Case filterArgs.OptionalStringArgument
      Case ""
        strExcludedProperties = String.Empty : strOrderBy = String.Empty
        ' The combo list returns ID and Name only, sorted ascending by name, and passes these
        ' parts to the base overload to run.
        sql = "SELECT  [Core].[PivotReportingDisplayType].PivotReportingDisplayTypeId As [ID], " & _
        "[Core].[PivotReportingDisplayType].PivotReportingDisplayTypeName AS [Name] " & _
        "FROM " & "[Core].[PivotReportingDisplayType]"
        strOrderBy = " ORDER BY [Core].[PivotReportingDisplayType].PivotReportingDisplayTypeName ASC"
      Case Else : Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select
    Dim strMasterWhereClause As String = CreateWhereFromArrayList(filterArgs)
    Return FetchListForComboControl(filterArgs, sql, strMasterWhereClause, strOrderBy, strExcludedProperties)
  End Function


  Public Function ListAsPivotReportingDisplayTypes() As List(Of PivotReportingDisplayType)
    Return ListAsPivotReportingDisplayTypes(New PivotReportingDisplayType.FilterArguments)
  End Function

  Private Function ListAsPivotReportingDisplayTypes(ByVal filterArgs As IFilterArguments) As List(Of PivotReportingDisplayType)
    Dim listOfTypes As New List(Of PivotReportingDisplayType)
    Dim strSql As New StringBuilder
    Dim whereClause As String = CreateWhereFromArrayList(filterArgs)
    ' No ORDER BY is added, so the order of the returned objects is whatever the database
    ' produces.
    Dim sql As String = String.Format("SELECT * FROM {0}{1}", TABLE_NAME, whereClause)

    Using dbCmd As DbCommand = FilterArgsToDbCommand(SysArgs, sql, filterArgs)
      Try
        Using dr As DbDataReader = Data.ExecuteReader(SysArgs, mDbTransaction, dbCmd)
          While dr.Read
            ' Each row gets its own instance sharing SysArgs and mDbTransaction, filled straight
            ' from the reader's current row.
            Dim displayType As PivotReportingDisplayType = New PivotReportingDisplayType(SysArgs, mDbTransaction)
            displayType.OpenRecordByDataReaderRow(dr)
            listOfTypes.Add(displayType)
          End While
        End Using
        Return listOfTypes
      Catch ex As Exception
        Throw ex
      End Try
    End Using
  End Function

  Public Overrides ReadOnly Property TableName() As String
    Get
      Return PivotReportingDisplayType.TABLE_NAME
    End Get
  End Property


  Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
    Get
      Return PivotReportingDisplayType.PRIMARY_KEY_FIELDNAME
    End Get
  End Property


  Public Overrides ReadOnly Property DeletedDateFieldName() As String
    Get
      ' An empty name means this table has no soft-delete column; FilterArguments.DeletedDate
      ' matches this by ignoring assignments.
      Return ""
    End Get
  End Property


  Public Overrides ReadOnly Property TimeStampFieldName() As String
    Get
      ' Names the column that IsTimeStampCurrent and the edit schema use for concurrency checks.
      Return "ConcurTimeStamp"
    End Get
  End Property


  Public Overrides ReadOnly Property DisplayFieldNames() As String
    Get
      Return DISPLAY_FIELDNAME
    End Get
  End Property


  Public Overrides Function ObjectType() As String
    ' Returns the runtime type name, the same name SaveDataTableChanges uses to build the expected
    ' table name.
    Return Me.GetType.Name
  End Function

#Region " Constructors / Dispose "
  Public Sub New(ByVal sysArgs As ISystemArguments, Optional ByRef dbTrans As DbTransaction = Nothing)
    MyBase.New(sysArgs, dbTrans)
  End Sub

  Public Overrides Sub NewCommon(ByVal dbTrans As System.Data.Common.DbTransaction)
    MyBase.NewCommon(dbTrans)
    'Add any performance enhancements you want to be carried out once per instance.
  End Sub

#End Region

  Public Class FilterArguments
    Inherits BaseFilterArguments

    ''' <summary>
    ''' Each setter records a condition keyed by TABLE_NAME and a column with the given operator, as
    ''' in Id("&lt;&gt;") = 5. The getter ignores the operator and returns the stored value or the
    ''' default shown.
    ''' </summary>
    Public Property Id(Optional ByVal arithOperator As String = "=") As Int32
      Get
        Return GetFilterValue(Of Int32)(TABLE_NAME, PRIMARY_KEY_FIELDNAME, 0)
      End Get
      Set(ByVal value As Int32)
        SetFilter(TABLE_NAME, PRIMARY_KEY_FIELDNAME, DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property PivotReportingDisplayTypeName(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
      End Get
      Set(ByVal value As String)
        ' The name is sent as AnsiString, not as a Unicode string parameter type.
        SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Date.MinValue)
      End Get
      Set(ByVal value As Date)
        SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
      End Set
    End Property
    Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      ' Records a from/to condition on CreatedDateTime in one call instead of two operator
      ' assignments.
      SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
    End Sub
    Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
      Get
        Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
      End Get
      Set(ByVal value As Byte())
        SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
      End Set
    End Property

    Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
      Get
        ' Always returns Nothing, and the setter discards its value, so the property never adds a
        ' filter.
        Return Nothing
      End Get
      Set(ByVal value As Date)
      End Set
    End Property

  End Class

  Partial Public Class FieldNames
      Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
      Public Const CreatedDateTime As String = "CreatedDateTime"
    Public Shared Function ToArray() As String()
      ' The order matches the columns added in DataTableInit: key, name, creation time, timestamp.
      Return {"PivotReportingDisplayTypeId", "PivotReportingDisplayTypeName", CreatedDateTime, ConcurTimeStamp}
    End Function
  End Class

End Class
