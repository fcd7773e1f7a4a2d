' Manages text token records in the [Core].[TextToken] table; each record has a name, a
' replacement value, a protected flag, comments, a soft-delete date, a creation time and a
' concurrency timestamp. Field values live in one DataRow, mDataRow, which DataTableInit builds,
' and the typed properties read and write that row. SaveRecord stamps new records, runs in-memory
' checks and then database checks for duplicate names and stale timestamps, and only then calls
' the base SaveData and optionally broadcasts an event. The query methods build SQL text and pass
' it, with a nested FilterArguments instance, to base helpers such as CreateWhereFromArrayList and
' GetDataTable. FetchList and SaveDataTableChanges form a round trip: a grid-shaped table is read,
' and its edited rows are written back one record at a time.
Imports System.Text
Imports Torvovia.Interfaces
Imports Dapper
Imports System.Data.Common
Partial Public Class TextToken
    Inherits WelteLix.BaseBusinessClass
#Region "Class Constants"
    ''' <summary>
    ''' Every FilterArguments property uses this as its table key, and the query methods use it in
    ''' their SQL text, so the two must keep the same bracketed, schema-qualified spelling.
    ''' </summary>
    Public Const TABLE_NAME As String = "[Core].[TextToken]"
    ''' <summary>
    ''' The shadowed Id property and FilterArguments.Id both map to this column.
    ''' </summary>
    Public Const PRIMARY_KEY_FIELDNAME As String = "TextTokenId"
    ''' <summary>
    ''' This column is the record's display text and the value returned by UniqueDescription.
    ''' ValidateRecordUsingDatabase requires it to be unique.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "TextTokenName"
    ''' <summary>
    ''' The aliases containing spaces become the column captions that ListAsDataTable returns. There
    ''' is no WHERE here, because the filter clause is passed to CreateCommand separately, so this
    ''' text has to end with the FROM clause.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT TextTokenId, TextTokenName AS [Text Token Name], ReplacementValue AS [Replacement Value], IsProtected AS [Is Protected], Comments AS [Comments] FROM [Core].[TextToken]"
    ''' <summary>
    ''' The leading space lets this be appended directly after the FROM or WHERE text.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY TextTokenName"
#End Region
#Region "Abstract & Overridable Methods"
    ''' <summary>
    ''' FetchList and the parameterless FetchListForComboControl call this when they have no filter
    ''' of their own, so they always get this class's FilterArguments type.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New TextToken.FilterArguments
    End Function
    'Note: Use abbreviated field names in the same way that the Dev Express Grid Designer does (e.g. 'TextTokenId' instead of 'Text Token Id')
    Public Shared Function GetPropertysFieldName(m As Reflection.MemberInfo) As String
        Dim PropertyName As String = m.Name
        Dim PropertyFieldName As String
        Select Case PropertyName
            Case "Id", "ID"
                ' The Id property maps to the primary key column.
                PropertyFieldName = PRIMARY_KEY_FIELDNAME
            Case DISPLAY_FIELDNAME
                PropertyFieldName = DISPLAY_FIELDNAME
            Case "ReplacementValue"
                PropertyFieldName = "ReplacementValue"
            Case "IsProtected"
                PropertyFieldName = "IsProtected"
            Case "Comments"
                PropertyFieldName = "Comments"
            Case "DeletedDate"
                PropertyFieldName = "DeletedDate"
            Case "CreatedDateTime"
                PropertyFieldName = "CreatedDateTime"
            Case "ConcurTimeStamp"
                PropertyFieldName = "ConcurTimeStamp"
            Case Else
                Throw New NotSupportedException("Using the property '" & PropertyName & "' in filter expressions is not supported.")
        End Select
        Return PropertyFieldName
    End Function

    ''' <summary>
    ''' Shadows the base Id to expose it as an Integer. The getter converts the stored base value
    ''' through Data.ObjToInt32, and the setter writes straight through to the base.
    ''' </summary>
    Public Shadows Property Id As Integer
        Get
            Return Data.ObjToInt32(MyBase.Id)
        End Get
        Set(value As Integer)
            MyBase.Id = value
        End Set
    End Property
    ''' <summary>
    ''' This is shared, so it can be called without an instance. GetModuleTableData uses it; the
    ''' instance method ClassNameAsWords returns the same text.
    ''' </summary>
    Public Shared Function ClassAsWords() As String
        Return "Text Token"
    End Function

#End Region
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Return TextTokenName
        End Get
    End Property

#Region "Properties"

    ''' <summary>
    ''' The setter trims, so " Header " is stored as "Header"; the duplicate-name check therefore
    ''' compares trimmed names. A new record reads "" because DataTableInit gives this column that
    ''' default.
    ''' </summary>
    Public Property TextTokenName As String
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal value As String)
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property
    ''' <summary>
    ''' Trimming on set means a value made only of spaces becomes "", and ValidateRecord then
    ''' rejects it.
    ''' </summary>
    Public Property ReplacementValue As String
        Get
            Return mDataRow("ReplacementValue")
        End Get
        Set(ByVal value As String)
            mDataRow("ReplacementValue") = Trim(value)
        End Set
    End Property
    Public Property IsProtected As Boolean
        Get
            Return mDataRow("IsProtected")
        End Get
        Set(ByVal value As Boolean)
            mDataRow("IsProtected") = value
        End Set
    End Property
    Public Property Comments As String
        Get
            Return mDataRow("Comments")
        End Get
        Set(ByVal value As String)
            mDataRow("Comments") = Trim(value)
        End Set
    End Property
    ''' <summary>
    ''' VB's Nothing for a Date is normalised to Constants.EmptyDateValue. RecordIsDeleted is then
    ''' derived from the result: any other date marks the record soft-deleted, while Nothing or the
    ''' empty value restores it.
    ''' </summary>
    Public Property DeletedDate As Date
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal value As Date)
            If value = Nothing Then value = Constants.EmptyDateValue
            Me.RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property
    ''' <summary>
    ''' The column has no default, so it holds DBNull until SaveRecord stamps a new record. Until
    ''' then this returns the default Date.
    ''' </summary>
    Public ReadOnly Property CreatedDateTime As Date
        Get
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return mDataRow("CreatedDateTime")
            End If
        End Get
    End Property
    ''' <summary>
    ''' Holds the row-version bytes read with the record. IsTimeStampCurrent sends these bytes back
    ''' to the database to detect concurrent edits.
    ''' </summary>
    Public Property ConcurTimeStamp As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return mDataRow("ConcurTimeStamp")
            End If
        End Get
        Set(ByVal value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

#End Region
#Region "General"
    ''' <summary>
    ''' The caption comes from ClassNameAsWords, so the menu entry reads "Text Token".
    ''' </summary>
    Public Overrides ReadOnly Property MenuAttribs As MenuAttributes
        Get
            Return New MenuAttributes With {.MenuGroupName = "Core", .SchemaName = "Core", .Caption = ClassNameAsWords()}
        End Get
    End Property

    Public Overrides Function GetUIActions() As List(Of Interfaces.WelteLix.UIAction)
        Return MyBase.GetUIActions()
    End Function

    ''' <summary>
    ''' No custom UI actions are handled, so any action passed in is ignored.
    ''' </summary>
    Public Overrides Sub ProcessUIAction(action As Interfaces.WelteLix.UIAction)
    End Sub

#End Region
#Region "UI Schemas"
    Public Overrides Function GetUIGroupControlProperties() As List(Of Interfaces.WelteLix.ControlGroupProperties)
        Return New List(Of Interfaces.WelteLix.ControlGroupProperties)
    End Function

    ''' <summary>
    ''' Builds the edit form's control descriptors in display order, all in control group 0. Each
    ''' entry takes InitialValue from the current property, so the schema reflects the record at the
    ''' time of the call. The name is limited to 50 characters and the replacement value to 255.
    ''' </summary>
    Public Overrides Function GetEditUISchema() As List(Of Interfaces.WelteLix.ControlProperties)
        Dim cps As New List(Of Interfaces.WelteLix.ControlProperties)
        cps.Add(New Interfaces.WelteLix.ControlProperties With {.ControlGroupIndex = 0,
                        .PropertyName = DISPLAY_FIELDNAME,
                        .Caption = "Name",
                        .ControlTypeName = "TextEdit",
                        .IgnoreValue = "",
                        .InitialValue = TextTokenName,
                        .MaxLength = 50,
                         .ValidationMethod = Interfaces.WelteLix.ControlProperties.ValidationMethodIndex.BasicValidation
                })
        ' The protected flag is hidden for everyone except super-admin users, so only they can see
        ' or change it in the form.
        cps.Add(New Interfaces.WelteLix.ControlProperties With {.ControlGroupIndex = 0,
                .PropertyName = "IsProtected",
                .Caption = "Is Protected",
                .ControlTypeName = "CheckEdit",
                .IgnoreValue = Nothing,
                .InitialValue = IsProtected,
                .Hidden = Not SysArgs.IsSuperAdminUser})
        cps.Add(New Interfaces.WelteLix.ControlProperties With {.ControlGroupIndex = 0,
                .PropertyName = "ReplacementValue",
                .Caption = "Replacement Value",
                .ControlTypeName = "MemoEdit",
                .IgnoreValue = "",
                .InitialValue = ReplacementValue,
                .MaxLength = 255,
                .ValidationMethod = Interfaces.WelteLix.ControlProperties.ValidationMethodIndex.BasicValidation})
        cps.Add(New Interfaces.WelteLix.ControlProperties With {.ControlGroupIndex = 0,
                .PropertyName = "Comments",
                .Caption = "Comments",
                .ControlTypeName = "MemoEdit",
                .IgnoreValue = "",
                .InitialValue = Comments,
                .MaxLength = 0})
        ' Carries the current ConcurTimeStamp along with the form's controls.
        cps.Add(New Interfaces.WelteLix.ControlProperties("ConcurTimeStamp", "ConcurTimeStamp", "TextEdit", Nothing, ConcurTimeStamp, True))
        Return cps
    End Function

    Public Overrides Sub AfterDefaultPropertyValuesSet(genUI As IGenericUI)
    End Sub

    ''' <summary>
    ''' Returns an empty list, so no dependent business objects are declared.
    ''' </summary>
    Public Overrides Function GetUIDependants() As System.Collections.Generic.List(Of Interfaces.WelteLix.BusinessObjectDependant)
        Dim lst As New System.Collections.Generic.List(Of Interfaces.WelteLix.BusinessObjectDependant)
        Return lst
    End Function

    Public Overrides Function GetFetchListUISchema() As System.Collections.Generic.List(Of Interfaces.WelteLix.ControlProperties)
        Return New System.Collections.Generic.List(Of Interfaces.WelteLix.ControlProperties)
    End Function

    Public Overrides Function GetReportCriteriaUISchema() As System.Collections.Generic.List(Of Interfaces.WelteLix.ControlProperties)
        Return New System.Collections.Generic.List(Of Interfaces.WelteLix.ControlProperties)
    End Function

#End Region
#Region "Names and Data Tables"
    Public Overrides Function ClassNameAsWords() As String
        Return "Text Token"
    End Function

    ''' <summary>
    ''' Lets generic lookup code use this table as a value source: the value comes from the primary
    ''' key and the display text comes from the name column.
    ''' </summary>
    Public Overrides Function GetModuleTableData() As Interfaces.ModuleTableDataValues
        Dim data As New ModuleTableDataValues With {.Description = ClassAsWords, .TableName = TableName, .ValueFieldName = PRIMARY_KEY_FIELDNAME, .DisplayFieldName = DISPLAY_FIELDNAME}
        Return data
    End Function

    ''' <summary>
    ''' The base initialisation runs first, and then each column is added with its default: 0 for
    ''' the key, "" for text columns, False for the flag, EmptyDateValue for the deleted date and
    ''' Nothing for the timestamp. CreatedDateTime gets no default, so it stays DBNull until
    ''' SaveRecord sets it.
    ''' </summary>
    Public Overrides Sub DataTableInit()
        Dim col As System.Data.DataColumn
        MyBase.DataTableInit()
        With mDataTable
            col = New DataColumn(PRIMARY_KEY_FIELDNAME, GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)
            col = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn("ReplacementValue", GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn("IsProtected", GetType(Boolean))
            col.DefaultValue = False
            .Columns.Add(col)
            col = New DataColumn("Comments", GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn("DeletedDate", GetType(Date))
            col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col)
            col = New DataColumn("CreatedDateTime", GetType(Date))
            ' No default specified.  Will be set automatically during Save 
            .Columns.Add(col)
            col = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)
            ' This must come after every Columns.Add so the new row contains all the columns with
            ' their defaults.
            mDataRow = CreateDataRow()
        End With
    End Sub


#End Region
#Region "CRUD Methods"

    Public Overrides Sub AddNew()
        MyBase.AddNew()
    End Sub

    ''' <summary>
    ''' Opens the record whose name equals the argument through the base
    ''' OpenRecordByFilterArguments. No DeletedDate condition is added, so a soft-deleted record can
    ''' match.
    ''' </summary>
    Public Function OpenRecordByTextTokenName(ByVal textTokenName As String) As IMethodResult
        Dim args As New FilterArguments
        args.TextTokenName() = textTokenName

        Return OpenRecordByFilterArguments(args)
    End Function

    Public Overrides Sub OpenRecordByDataReaderRow(ByVal drReader As System.Data.Common.DbDataReader)
        MyBase.OpenRecordByDataReaderRow(drReader)
    End Sub

    ''' <summary>
    ''' Only checks values held in memory. Both messages are collected so the user sees every
    ''' problem at once, and an empty list means the record passed. Length is read directly because
    ''' the column defaults guarantee a string for new records.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of Interfaces.IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)
        If TextTokenName.Length = 0 Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Name must be specified."))
        End If
        If ReplacementValue.Length = 0 Then
            errors.Add(New ValidateRecordResult("ReplacementValue", "Replacement Value must be specified."))
        End If
        Return errors
    End Function

    ''' <summary>
    ''' Appends to the list it is given rather than returning a new one. It counts other records
    ''' with the same name, excluding this one through the "&lt;&gt;" Id filter. A new record has Id
    ''' 0, so every match counts. No DeletedDate filter is set, so soft-deleted records also block
    ''' the name, which is why the message mentions reactivating them.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        Dim args As New FilterArguments
        With args
            ' Starts from an empty filter set so only the two conditions below apply.
            .ClearFilterParameters()
            .TextTokenName = TextTokenName
            .Id("<>") = Id
        End With
        If RecordCountByFilterArguments(args) > 0 Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Name already exists.  " &
                                       "Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If
        If IsTimeStampCurrent() = False Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' Filters on OldId rather than Id, so the lookup uses the key the record was loaded with,
    ''' together with the timestamp held in memory. The base overload then decides whether that pair
    ''' still matches the database.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True
        Dim args As New FilterArguments
        args.Id() = OldId
        args.ConcurTimeStamp = Me.ConcurTimeStamp
        Return IsTimeStampCurrent(args)
    End Function

    ''' <summary>
    ''' The order of steps is: set the event type, run in-memory validation, run database
    ''' validation, then write. Any validation error returns before SaveData, so nothing is written.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal bBroadCastEvents As Boolean) As IMethodResult
        Dim result As New MethodResult
        Dim saveMode As Interfaces.IObjectEvents.zalbeRexAction
        If IsNew Then
            saveMode = Interfaces.IObjectEvents.zalbeRexAction.Created
            ' The creation time is stamped before validation runs, so a save that fails validation
            ' still leaves this time in the row, and a retry overwrites it.
            mDataRow("CreatedDateTime") = Now
        Else
            saveMode = Interfaces.IObjectEvents.zalbeRexAction.Updated
        End If
        ' In-memory errors come first, and the database checks append to the same list, so a
        ' single result reports both kinds.
        Dim validationErrors As List(Of IValidateRecordResult) = ValidateRecord() 'Client-Side validation
        ValidateRecordUsingDatabase(validationErrors) 'Server-Side (database) validation
        If validationErrors.Count > 0 Then
            Return New MethodResult(validationErrors)
        End If
        Dim ErrMsg As String = String.Empty
        Try
            ' SaveData reports failure through the ByRef ErrMsg, which is returned with status
            ' Failed. An exception is caught below and wrapped with the class caption instead.
            If Not SaveData(ErrMsg) Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Failed, ErrMsg)
            End If
            ' The event is broadcast only after a successful write and carries Id, so a new
            ' record's subscribers receive the key from the save.
            If bBroadCastEvents Then BroadCastEvents(saveMode, Id)
            result.Result = IMethodResult.MethodResultStatus.Successful
        Catch ex As Exception
            result = New MethodResult("Error Saving " & ClassNameAsWords, ex)
        End Try
        Return result
    End Function


    ''' <summary>
    ''' Blocking errors would yield DeleteNotAllowed. Otherwise bIgnoreWarnings returns Successful
    ''' at once, and collected warnings return Successful with WarningMessage filled in.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, Optional bIgnoreWarnings As Boolean = False) As IMethodResult
        Dim tokid As Integer = value
        Dim warnings As New System.Text.StringBuilder
        Dim errors As New System.Text.StringBuilder
        If errors.Length > 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.DeleteNotAllowed, errors.ToString)
        ElseIf bIgnoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        ElseIf warnings.Length > 0 Then
            Dim result As New MethodResult(IMethodResult.MethodResultStatus.Successful)
            result.WarningMessage = warnings.ToString
            Return result
        End If
        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End Function

    ''' <summary>
    ''' Reports success without deleting anything, so the base delete flow continues with no child
    ''' records removed.
    ''' </summary>
    Public Overrides Function DeleteChildren(ByVal value As Object, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean, ByRef errMsg As String) As Boolean
        Try
            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Deletes every record matching the name filter through the base
    ''' DeleteRecordsByFilterArguments, passing the event and warning flags through unchanged.
    ''' </summary>
    Public Function DeleteRecordsByTextTokenName(ByVal textTokenName As String, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        Dim args As New FilterArguments
        args.TextTokenName() = textTokenName

        Return DeleteRecordsByFilterArguments(args, broadCastEvents, ignoreWarnings)

    End Function


#End Region
#Region "Object Query Methods"
    ''' <summary>
    ''' A missing filter is replaced with a fresh instance. Only an empty or Nothing
    ''' OptionalStringArgument is supported; any other value throws SystemException. The column
    ''' aliases chosen here, such as Name and Replacement Value, are the names SaveDataTableChanges
    ''' reads back.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySQL As String, hideDeletedRecords As Boolean) As Object

        If filterArgs Is Nothing Then
            filterArgs = CreateInstanceOfFilterArguments()
        End If

        Dim strSQL As String = String.Empty
        Dim orderBy As String = String.Empty

        Select Case filterArgs.OptionalStringArgument
            Case "", Nothing
                strSQL = "SELECT [Core].[TextToken].TextTokenId AS [ID], [Core].[TextToken].TextTokenName AS [Name], " &
                        "[Core].[TextToken].ReplacementValue AS [Replacement Value], [Core].[TextToken].IsProtected AS [Is Protected], [Core].[TextToken].Comments AS [Comments], [Core].[TextToken].DeletedDate AS [Deleted Date], " &
                        "[Core].[TextToken].ConcurTimeStamp " &
                        "FROM [Core].[TextToken] "

                ' This class adds no ordering of its own; the caller's orderBySQL is passed to
                ' GetDataTable.
                orderBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        'Eliminate deleted records if necessary 
        If hideDeletedRecords Then
            ' This writes the condition into the caller's filter object, so it stays there after
            ' the call. The cast requires the filter to be this class's FilterArguments.
            CType(filterArgs, FilterArguments).DeletedDate("=") = Constants.EmptyDateValue
        End If

        Dim datTable As DataTable = GetDataTable(filterArgs, strSQL, orderBySQL, orderBy)
        ' The ID column is hidden but kept, because SaveDataTableChanges reads each row's key from
        ' column 0.
        datTable.Columns(0).ColumnMapping = MappingType.Hidden
        If TypeOf filterArgs Is FilterArguments Then
            Dim args As FilterArguments = filterArgs
            If hideDeletedRecords Then datTable.Columns("Deleted Date").ColumnMapping = MappingType.Hidden
            datTable.Columns("ConcurTimeStamp").ColumnMapping = MappingType.Hidden
            ' Marks every fetched row as unchanged, so later edits in the grid can be told apart
            ' from the loaded data.
            datTable.AcceptChanges()
        End If

        Return datTable
    End Function

    ''' <summary>
    ''' Only a table named "dat" plus this class's type name is accepted; anything else returns
    ''' False with a message. One shared TextToken, opened in the current transaction, is reused for
    ''' every row. A failed row adds its message and the loop carries on, so rows that saved earlier
    ''' stay saved.
    ''' </summary>
    Public Overrides Function SaveDataTableChanges(datTable As System.Data.DataTable, broadCastEvents As Boolean, ByRef errMsg As String) As Boolean
        Dim sErr As New System.Text.StringBuilder
        Dim bObj As New TextToken(SysArgs, mDbTransaction)
        If datTable.TableName = $"dat{Me.GetType.Name}" Then
            For Each dr As DataRow In datTable.Rows
                ' This relies on the ID being the first column, as FetchList produces it.
                Dim TokId As Integer = dr(0)
                ' If no record opens for this key (for example key 0 on a row added in the grid),
                ' a new record is started instead.
                If bObj.OpenRecord(TokId).Result <> IMethodResult.MethodResultStatus.Successful Then
                    bObj.AddNew()
                End If
                bObj.TextTokenName = dr("Name").ToString
                bObj.ReplacementValue = dr("Replacement Value").ToString
                ' A DBNull flag becomes False instead of failing the Boolean conversion.
                bObj.IsProtected = Not IsDBNull(dr("Is Protected")) AndAlso CBool(dr("Is Protected"))
                bObj.Comments = dr("Comments").ToString
                ' A null deleted date leaves the loaded value untouched rather than clearing it.
                If Not IsDBNull(dr("Deleted Date")) Then bObj.DeletedDate = dr("Deleted Date")
                Dim result As IMethodResult = bObj.SaveRecord(broadCastEvents)
                If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                    sErr.AppendLine(result.ErrorMessage)
                End If
            Next
        Else
            errMsg = $"DataTable Name [{datTable.TableName}] is not supported"
            Return False
        End If
        bObj = Nothing
        If sErr.Length > 0 Then
            errMsg = sErr.ToString
            Return False
        Else
            Return True
        End If
    End Function

    Public Overloads Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New AppUserType.FilterArguments)
    End Function

    ''' <summary>
    ''' Builds the WHERE text from the filters and runs LIST_SQL within the current transaction. The
    ''' Using block disposes the command once the table has been filled. No deleted-record condition
    ''' is added here.
    ''' </summary>
    Public Overloads Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Dim strSQL As String
        Dim orderBy As String
        Dim strGroupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case "", Nothing
                strSQL = LIST_SQL
                orderBy = LIST_SQL_ORDER_BY
                strGroupBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim strWhere As String = CreateWhereFromArrayList(filterArgs)
        Using dbCommand As System.Data.Common.DbCommand = CreateCommand(SysArgs, mDbTransaction, filterArgs, strSQL, strWhere, orderBy, strGroupBy)
            Return Data.ExecuteDataTable(SysArgs, mDbTransaction, dbCommand)
        End Using
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(CreateInstanceOfFilterArguments)
    End Function
    ''' <summary>
    ''' Returns ID, Name and Comments ordered by name. The WHERE text and ORDER BY are then handed
    ''' to the base overload that fills the combo data.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        Dim strSQL As String = String.Empty
        Dim orderBy As String
        Dim groupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case "", Nothing
                groupBy = String.Empty
                orderBy = String.Empty
                strSQL = "SELECT  " &
                            "[Core].[TextToken].TextTokenId As [ID], " &
                            "[Core].[TextToken].TextTokenName AS [Name], " &
                            "[Core].[TextToken].Comments FROM [Core].[TextToken]"
                orderBy = " ORDER BY [Core].[TextToken].TextTokenName ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim strWhere As String = CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, strSQL, strWhere, orderBy, groupBy)
    End Function

    ''' <summary>
    ''' Loads every record matching an empty filter as full TextToken objects.
    ''' </summary>
    Public Function ListAsTextTokens() As List(Of TextToken)
        Return ListAsTextTokens(New TextToken.FilterArguments)
    End Function

    ''' <summary>
    ''' Each row goes into a new TextToken that shares SysArgs and the transaction and is filled
    ''' through OpenRecordByDataReaderRow. The reader is read to the end before the list is
    ''' returned. There is no ORDER BY, so row order is whatever the database returns, and nothing
    ''' here excludes deleted rows.
    ''' </summary>
    Private Function ListAsTextTokens(filterArgs As IFilterArguments) As List(Of TextToken)
        Dim TextTokens As New List(Of TextToken)
        Dim aTextToken As TextToken
        Dim sqlCmd As New Text.StringBuilder
        Dim strWhere As String = CreateWhereFromArrayList(filterArgs)
        Dim strSQL As String = $"SELECT * FROM {TABLE_NAME}{strWhere}"
        Using dbCommand As DbCommand = FilterArgsToDbCommand(SysArgs, strSQL, filterArgs)
            Try
                Using dr As DbDataReader = Data.ExecuteReader(SysArgs, mDbTransaction, dbCommand)
                    Do While dr.Read()
                        aTextToken = New TextToken(SysArgs, mDbTransaction)
                        aTextToken.OpenRecordByDataReaderRow(dr)
                        TextTokens.Add(aTextToken)
                    Loop
                End Using
                Return TextTokens
            Catch ex As Exception
                Throw ex
            End Try
        End Using
    End Function

#End Region

#Region "Properties"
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
    ''' <summary>
    ''' Base code uses this column for soft deletion instead of removing rows.
    ''' </summary>
    Public Overrides ReadOnly Property DeletedDateFieldName As String
        Get
            Return "DeletedDate"
        End Get
    End Property
    ''' <summary>
    ''' Base code uses this column for concurrency checks.
    ''' </summary>
    Public Overrides ReadOnly Property TimeStampFieldName As String
        Get
            Return "ConcurTimeStamp"
        End Get

    End Property
    Public Overrides ReadOnly Property DisplayFieldNames As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property


#End Region

#Region "Constructor & Defaults"

    ''' <summary>
    ''' Uses the runtime type, so a subclass reports its own name.
    ''' </summary>
    Public Overrides Function ObjectType() As String
        Return Me.GetType.Name
    End Function

    ''' <summary>
    ''' The optional transaction is passed on to the base, so all reads and saves from this instance
    ''' take part in it.
    ''' </summary>
    Public Sub New(ByVal sysArgs As Interfaces.ISystemArguments, Optional ByRef dbTrans As System.Data.Common.DbTransaction = Nothing)
        MyBase.New(sysArgs, dbTrans)
    End Sub

    Public Overrides Sub NewCommon(dbTrans As System.Data.Common.DbTransaction)
        MyBase.NewCommon(dbTrans)
    End Sub

#End Region
#Region "FilterArguments"
    ''' <summary>
    ''' Each property stores a typed condition keyed by table and column through SetFilter. The
    ''' optional operator defaults to "=", so args.Id("&lt;&gt;") = 5 gives a not-equal condition.
    ''' Getters return the stored value or a default of 0, "", False or Nothing. Text columns are
    ''' sent as AnsiString.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments
        Public Property Id(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, PRIMARY_KEY_FIELDNAME, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, PRIMARY_KEY_FIELDNAME, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property TextTokenName(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property ReplacementValue(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ReplacementValue", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ReplacementValue", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property IsProtected(Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "IsProtected", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "IsProtected", System.Data.DbType.Boolean, value, arithOperator)
            End Set
        End Property
        Public Property Comments(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Comments", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "Comments", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' FetchList sets this with "=" and EmptyDateValue to select only records that are not
        ''' deleted.
        ''' </summary>
        Public Property DeletedDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters DeletedDate to the range from fromDate to toDate through the base SetDateRange,
        ''' as an alternative to a single comparison.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub
        ''' <summary>
        ''' Sent as Binary. IsTimeStampCurrent pairs this with Id to match a record only while its
        ''' row version is unchanged.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", System.Data.DbType.Binary, value, arithOperator)
            End Set
        End Property
    End Class

    Partial Public Class FieldNames
        Public Const Comments As String = "Comments"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const IsProtected As String = "IsProtected"
        Public Const ReplacementValue As String = "ReplacementValue"

        ''' <summary>
        ''' Lists all eight columns in the same order DataTableInit adds them. A new array is built
        ''' on each call, so callers may change it without affecting later calls.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Dim FieldNameArray() As String = {"TextTokenId", "TextTokenName", ReplacementValue, IsProtected, Comments, DeletedDate, CreatedDateTime, ConcurTimeStamp}
            Return FieldNameArray
        End Function
    End Class

#End Region
End Class
