' Maps one row of the [Core].[PivotReportingTemplateGroup] table (name, colour, sort order,
' creation time and a concurrency timestamp) onto a business object whose properties read and
' write a single in-memory DataRow. DataTableInit defines the columns and creates that row, and
' the typed properties, the edit schema and validation all work on it. Saving runs field
' validation, then database checks for a duplicate name and a changed timestamp, and only then
' writes and optionally broadcasts an insert or update event. The nested FilterArguments class
' turns typed property assignments into WHERE conditions that every list, combo, count and
' delete-by-filter query uses. Deletion is refused while any PivotReportingTemplate still
' references the group.
Imports System.Drawing
Imports System.IO
Imports System.Reflection
Imports System.Reflection.Emit
Imports System.Threading
Imports System.Xml.Serialization
Imports Torvovia.Core.Data
Imports Torvovia.Core.Security.Authorisation
Imports Torvovia.Core.WelteLix
Imports Torvovia.Interfaces
Imports Torvovia.Interfaces.WelteLix

Partial Public Class PivotReportingTemplateGroup
    Inherits WelteLix.BaseBusinessClass
#Region "Class Constants"
    ''' <summary>
    ''' Bracketed schema-qualified name; TableName returns it and ListAsPivotReportingTemplateGroups
    ''' places it directly into its SELECT text.
    ''' </summary>
    Public Const TABLE_NAME As String = "[Core].[PivotReportingTemplateGroup]"
    Public Const PRIMARY_KEY_FIELDNAME As String = "PivotReportingTemplateGroupId"
    Public Const DISPLAY_FIELDNAME As String = "GroupName"
    ''' <summary>
    ''' Column aliases contain spaces, so callers of ListAsDataTable read columns such as "Group
    ''' Name" rather than the raw field names.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PivotReportingTemplateGroupId, GroupName AS [Group Name], GroupColour AS [Group Colour], SortOrder AS [Sort Order] FROM [Core].[PivotReportingTemplateGroup]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY GroupName"
#End Region

    Public Overrides Function CreateInstanceOfFilterArguments() As Interfaces.IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Translates a property name used in a filter expression into its database column; any member
    ''' not listed raises NotSupportedException, so a new filterable property needs a case here as
    ''' well.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return PRIMARY_KEY_FIELDNAME
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "GroupColour"
                Return "GroupColour"
            Case "SortOrder"
                Return "SortOrder"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimestamp"
                Return "ConcurTimestamp"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

#Region "Custom Code"
    Public Property Id() As Int32
        Get
            ' The base class stores the key as an object; ObjToInt32 converts it so callers always
            ' see an Int32.
            Return Data.ObjToInt32(MyBase.Id)
        End Get
        Set(ByVal Value As Int32)
            MyBase.Id = Value
        End Set
    End Property

    Public Shared Function ClassAsWords() As String
        Return "Pivot Reporting Template Group"
    End Function

    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            ' The group name is the only text used to tell records apart in messages and lookups.
            Return GroupName
        End Get
    End Property

    Public Property GroupName() As String
        Get
            ' CStr fails on DBNull, so this relies on the column default "" set in DataTableInit
            ' rather than a null value.
            Return CStr(mDataRow(PivotReportingTemplateGroup.DISPLAY_FIELDNAME))
        End Get
        Set(ByVal Value As String)
            ' Trimming on assignment means a name of only spaces is stored as "" and is then
            ' rejected by ValidateRecord.
            mDataRow(PivotReportingTemplateGroup.DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

    Public Property GroupColour() As Int32
        Get
            Return CInt(mDataRow("GroupColour"))
        End Get
        Set(ByVal Value As Int32)
            mDataRow("GroupColour") = Value
        End Set
    End Property

    Public Property SortOrder() As Int32
        Get
            Return CInt(mDataRow("SortOrder"))
        End Get
        Set(ByVal Value As Int32)
            mDataRow("SortOrder") = Value
        End Set
    End Property

    Public Property CreatedDateTime() As Date
        Get
            Return CDate(mDataRow("CreatedDateTime"))
        End Get
        Set(ByVal Value As Date)
            mDataRow("CreatedDateTime") = Value
        End Set
    End Property

    Public Property ConcurTimestamp() As Byte()
        Get
            ' A row that has not yet been read from the database may hold DBNull here; Nothing is
            ' returned instead so callers can test for a missing timestamp.
            If IsDBNull(mDataRow("ConcurTimestamp")) Then
                Return Nothing
            Else
                Return DirectCast(mDataRow("ConcurTimestamp"), Byte())
            End If
        End Get
        Set(ByVal Value As Byte())
            ' Storing the timestamp read back from the database is what lets IsTimeStampCurrent
            ' detect another user's change.
            mDataRow("ConcurTimestamp") = Value
        End Set
    End Property

#Region "Generic User Interface Methods"
    Public Overrides Function GetUIActions() As List(Of UIAction)
        Return MyBase.GetUIActions()
    End Function

    Public Overrides Sub ProcessUIAction(action As UIAction)
    End Sub


    Public Overrides Function GetUIGroupControlProperties() As List(Of ControlGroupProperties)
        Dim grp As New List(Of ControlGroupProperties)

        'Return actions available for this Business Object.
        'Typically presented as a group of buttons (Ribbon or Toolbar)
        Return grp
    End Function

    ''' <summary>
    ''' Builds three editor definitions, all in control group 0: name, colour and sort order, each
    ''' seeded with the record's current value.
    ''' </summary>
    Public Overrides Function GetEditUISchema() As List(Of ControlProperties)
        Dim controlGroupIndex As Integer

        Dim props As New List(Of ControlProperties)

        'Group 1
        controlGroupIndex = 0

        Dim p As New ControlProperties
        p.ControlGroupIndex = controlGroupIndex
        p.PropertyName = DISPLAY_FIELDNAME
        p.Caption = "Group Name"
        p.ControlTypeName = "TextEdit"
        ' IgnoreValue marks the value the UI treats as "not entered": an empty string for the
        ' name, 0 for the colour and the sort order.
        p.IgnoreValue = String.Empty
        p.InitialValue = Me.GroupName
        ' Fifty characters is the longest name the editor accepts.
        p.MaxLength = 50
        p.ValidationMethod = ControlProperties.ValidationMethodIndex.NonSpaceAlphaNumericString
        props.Add(p)
        p = New ControlProperties
        p.ControlGroupIndex = controlGroupIndex
        p.PropertyName = "GroupColour"
        p.Caption = "Group Colour"
        ' The colour is held as an Int32, so the colour picker edits the same integer that
        ' GroupColour reads and writes.
        p.ControlTypeName = "ColorPickEdit"
        p.IgnoreValue = 0
        p.InitialValue = Me.GroupColour
        props.Add(p)
        p = New ControlProperties
        p.ControlGroupIndex = controlGroupIndex
        p.PropertyName = "SortOrder"
        p.Caption = "Sort Order"
        p.ControlTypeName = "TextEdit"
        p.IgnoreValue = 0
        p.InitialValue = Me.SortOrder
        props.Add(p)
        'Return list of field names that user will interact with 
        'Specify a Group Name or Leave Group Name = Nothing
        'Specify a Mask such as "dd/MM/yyyy"
        Return props
    End Function

    Public Overrides Sub AfterDefaultPropertyValuesSet(genUI As IGenericUI)
    End Sub

    ''' <summary>
    ''' No dependent objects are offered to the UI for this class.
    ''' </summary>
    Public Overrides Function GetUIDependants() As List(Of BusinessObjectDependant)
        Return New List(Of BusinessObjectDependant)
    End Function

    Public Overrides Function GetFetchListUISchema() As List(Of ControlProperties)
        Return New List(Of ControlProperties)
    End Function

    Public Overrides Function GetReportCriteriaUISchema() As List(Of ControlProperties)
        Return New List(Of ControlProperties)
    End Function

#End Region

    Public Overrides Function ClassNameAsWords() As String
        Return "Pivot Reporting Template Group"
    End Function

    ''' <summary>
    ''' Gives lookups the description, table, key column and display column needed to present this
    ''' table as a value list.
    ''' </summary>
    Public Overrides Function GetModuleTableData() As Interfaces.ModuleTableDataValues
        Dim valuesOut As New ModuleTableDataValues
        With valuesOut
            .Description = PivotReportingTemplateGroup.ClassAsWords()
            .TableName = Me.TableName
            .ValueFieldName = PivotReportingTemplateGroup.PRIMARY_KEY_FIELDNAME
            .DisplayFieldName = PivotReportingTemplateGroup.DISPLAY_FIELDNAME
        End With
        Return valuesOut
    End Function

    ''' <summary>
    ''' Builds the column set the typed properties depend on; each property indexes mDataRow by one
    ''' of these names, so a renamed column must change in both places.
    ''' </summary>
    Public Overrides Sub DataTableInit()
        'Sets up this class' data table storage with table level properties and column values. 
        MyBase.DataTableInit()
        With mDataTable
            Dim c As DataColumn

            'PrimaryKeyField
            c = New DataColumn(PivotReportingTemplateGroup.PRIMARY_KEY_FIELDNAME, GetType(Int32))
            ' A key of 0 is the value an unsaved record carries.
            c.DefaultValue = 0
            .Columns.Add(c)

            'DisplayField
            c = New DataColumn(PivotReportingTemplateGroup.DISPLAY_FIELDNAME, GetType(String))
            c.DefaultValue = ""
            .Columns.Add(c)
            'GroupColour
            c = New DataColumn("GroupColour", GetType(Int32))
            c.DefaultValue = 0
            .Columns.Add(c)
            'SortOrder
            c = New DataColumn("SortOrder", GetType(Int32))
            c.DefaultValue = 0
            .Columns.Add(c)
            'CreatedDateTime
            c = New DataColumn("CreatedDateTime", GetType(Date))
            ' DataColumn.DefaultValue is a fixed value, so every row later created from this table
            ' gets the time captured here when the table was set up, not the time each row is
            ' added.
            c.DefaultValue = DateTime.Now
            .Columns.Add(c)
            'ConcurTimestamp
            c = New DataColumn("ConcurTimestamp", GetType(Byte()))
            c.DefaultValue = Nothing
            .Columns.Add(c)
        End With
        ' The row must be created after all columns are added; a row made earlier would lack them
        ' and every property access would fail.
        mDataRow = Me.CreateDataRow
    End Sub

    Public Overrides Sub AddNew()
        MyBase.AddNew()
    End Sub

    ''' <summary>
    ''' Loads the record whose name equals the argument; since the name must be unique, at most one
    ''' record should match.
    ''' </summary>
    Public Function OpenRecordByGroupName(ByVal groupName As String) As IMethodResult
        Return OpenRecordByFilterArguments(New FilterArguments With {.GroupName = groupName})
    End Function

    Public Overrides Sub OpenRecordByDataReaderRow(ByVal drReader As Common.DbDataReader)
        MyBase.OpenRecordByDataReaderRow(drReader)
    End Sub

    ''' <summary>
    ''' Checks only what needs no database access; the duplicate-name and concurrency checks are in
    ''' ValidateRecordUsingDatabase, which SaveRecord calls afterwards.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim validationErrors As New List(Of IValidateRecordResult)
        ' Example: an entry of "   " is trimmed to "" by the setter, has length 0 and produces
        ' this error.
        If (Me.GroupName.Length = 0) Then
            validationErrors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Group Name must be specified."))
        End If
        Return validationErrors
    End Function

    ''' <summary>
    ''' Errors are appended to the list the caller passes in, so field errors and database errors
    ''' reach the caller together.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        'Some field values do need to be validated in the context of existing values in the database.
        'To facilitate this, separate VALIDATE methods are provided.
        'Each method has different requirements as to the execution environment.
        'This method is executed on every call to the SAVE methods.
        Dim filterArgs As New FilterArguments
        With filterArgs
            ' Clearing first ensures only the two conditions below restrict the count.
            .ClearFilterParameters()
            .GroupName = Me.GroupName
            ' Excludes this record itself: for a record with Id 5 named "Sales", only other rows
            ' named "Sales" are counted; a new record with Id 0 is compared against every row.
            .Id("<>") = Me.Id
            If RecordCountByFilterArguments(filterArgs) > 0 Then
                errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Group Name already exists. "))
            End If
        End With

        If Me.IsTimeStampCurrent() = False Then
            'Add rule to detect concurrency issues when saving records.
            errors.Add(New ValidateRecordResult("ConcurTimestamp", ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' Returns True when the stored row still has the timestamp this object last read, so a False
    ''' result means the row was changed after it was loaded.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        'Return TRUE if record passed in or implicit in Object has same timestamp as values in the database.
        'Returns TRUE if record has been deleted or timestamp is the same
        'Returns FALSE if another user has changed the record.
        If "ConcurTimestamp".Length = 0 Then
            Return True
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                ' OldId is used for the key so the match is made on the identity the record was
                ' loaded with.
                .Id("=") = CInt(OldId)
                .ConcurTimestamp("=") = Me.ConcurTimestamp
            End With
            ' Passes the key-and-timestamp filter to the base overload, which carries out the
            ' database comparison.
            Return Me.IsTimeStampCurrent(filterArgs)
        End If
    End Function

    ''' <summary>
    ''' Validation runs first and any error stops the save with the whole error list; a failed write
    ''' returns the message from SaveData; any exception is wrapped with the class description.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal bBroadCastEvents As Boolean) As IMethodResult
        'Save any changes made to both disconnected and database records.
        Dim methResult As IMethodResult = New MethodResult
        Dim action As IObjectEvents.zalbeRexAction
        ' The insert or update action is decided before the write so the broadcast event reflects
        ' the record's state at the start of the save.
        If Me.IsNew() Then
            action = Interfaces.IObjectEvents.zalbeRexAction.ObjectInsert
        Else
            action = Interfaces.IObjectEvents.zalbeRexAction.ObjectUpdate
        End If
        Dim validationErrors As List(Of IValidateRecordResult) = Me.ValidateRecord()
        ValidateRecordUsingDatabase(errors:=validationErrors)
        If validationErrors.Count > 0 Then
            Return New MethodResult(validationErrors)
        Else

            Dim errMsg As String = String.Empty
            Try
                'Save the record
                If SaveData(errMsg) = False Then
                    ' Flags are combined with Or so callers can test either the database-error
                    ' kind or the failed-attempt flag.
                    Return New MethodResult(IMethodResult.MethodResultStatus.DBErrorOutcome Or IMethodResult.MethodResultStatus.TriedButFailed, errMsg)
                Else
                    ' Events go out only after a successful write, and only when the caller asks
                    ' for them; the event carries the saved record's Id.
                    If bBroadCastEvents = True Then BroadCastEvents(action, Me.Id)
                End If
                methResult.Result = IMethodResult.MethodResultStatus.SuccessWasExpected
            Catch ex As Exception
                methResult = New MethodResult("Error Saving " & Me.ClassNameAsWords(), ex)
            End Try
        End If
        Return methResult
    End Function

#Region "DeleteRecord"
    ''' <summary>
    ''' Decides whether the group with the given key may be deleted without deleting anything; value
    ''' must convert to Integer or CType throws.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, Optional bIgnoreWarnings As Boolean = False) As IMethodResult
        Dim recordsToDelete As Integer = 0
        Dim recordId As Integer = CType(value, Integer)
        Dim strWarnings As New Global.System.Text.StringBuilder
        Dim strRestricted As New Global.System.Text.StringBuilder


        Dim x As New PivotReportingTemplate(SysArgs, mDbTransaction)
        ' Counts templates that still point at this group; any such template blocks the deletion.
        recordsToDelete = x.RecordCountByPivotReportingTemplateGroupId(recordId)
        If (recordsToDelete > 0) Then
            ' Example: with three templates linked, the message states the count 3 together with
            ' both class descriptions.
            strRestricted.Append($"{Me.ClassNameAsWords} currently assigned to {recordsToDelete} {x.ClassNameAsWords} record(s).")
        End If

        x = Nothing

        If strRestricted.Length > 0 Then
            ' Blocking references return a business-rule failure, not a database failure, so
            ' callers can show the message as a rule violation.
            Return New MethodResult(IMethodResult.MethodResultStatus.BLLErrorOutcome Or IMethodResult.MethodResultStatus.TriedButFailed,
                                    strRestricted.ToString)
        Else
            ' When the caller chooses to ignore warnings, success is returned without building a
            ' warning message.
            If bIgnoreWarnings = True Then
                Return New MethodResult(IMethodResult.MethodResultStatus.SuccessWasExpected)
            Else
                'Delete record operation can proceed
                If strWarnings.Length > 0 Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.SuccessWasExpected) With {.WarningMessage = strWarnings.ToString}
                Else
                    'Delete record operation can proceed without any warning messages.
                    Return New MethodResult(IMethodResult.MethodResultStatus.SuccessWasExpected)
                End If
            End If
        End If
    End Function

#End Region

    ''' <summary>
    ''' Removes every group whose name equals the argument through the base filter-based delete,
    ''' passing the event and warning flags through.
    ''' </summary>
    Public Function DeleteRecordsByGroupName(groupName As String, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Return DeleteRecordsByFilterArguments(New FilterArguments With {.GroupName = groupName}, broadCastEvents, ignoreWarnings)
    End Function

#Region "FetchList"
    ''' <summary>
    ''' Returns a DataTable for list display; a missing filter is replaced by an empty one and an
    ''' empty order clause falls back to ascending sort order.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As Interfaces.IFilterArguments, ByVal orderBySQL As String, ByVal hideDeletedRecords As Boolean) As Object
        If filterArgs Is Nothing Then filterArgs = Me.CreateInstanceOfFilterArguments()
        Dim whereSQL As String = String.Empty
        Dim optionalColumns As String = String.Empty
        If orderBySQL.Length = 0 Then orderBySQL = " ORDER BY PivotReportingTemplateGroup.SortOrder ASC"
        ' Only the empty OptionalStringArgument is recognised; any other value throws, so each new
        ' query variant needs its own case.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                'Normal Fetch List
                whereSQL = "SELECT [Core].[PivotReportingTemplateGroup].PivotReportingTemplateGroupId AS [ID], [Core].[PivotReportingTemplateGroup].GroupName AS [Group Name], [Core].[PivotReportingTemplateGroup].GroupColour AS [Group Colour], [Core].[PivotReportingTemplateGroup].SortOrder AS [Sort Order], [Core].[PivotReportingTemplateGroup].ConcurTimestamp FROM [Core].[PivotReportingTemplateGroup] "
                optionalColumns = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim datTable As DataTable = Me.GetDataTable(filterArgs, whereSQL, orderBySQL, optionalColumns)
        ' The first column is the ID; hiding it keeps it available for saving edits while it is
        ' not shown.
        datTable.Columns(0).ColumnMapping = MappingType.Hidden
        ' The UI hint tells the display to render the integer colour as a colour editor.
        datTable.Columns("Group Colour").ExtendedProperties.Add("UIHint", "ColorEdit")
        If TypeOf filterArgs Is FilterArguments Then
            Dim f As FilterArguments = DirectCast(filterArgs, FilterArguments)
            ' The timestamp column exists only for concurrency and is hidden when this class's own
            ' FilterArguments were supplied.
            datTable.Columns("ConcurTimestamp").ColumnMapping = MappingType.Hidden
            ' Marks all loaded rows as unchanged so only edits made afterwards count as changes.
            datTable.AcceptChanges()
        End If
        Return datTable
    End Function
#End Region

#Region "FetchListForBindingToGridAndComboControls"
    ''' <summary>
    ''' Writes back the rows of a table produced by FetchList; the table must be named "dat" plus
    ''' this class name, otherwise nothing is saved and an error message is returned.
    ''' </summary>
    Public Overrides Function SaveDataTableChanges(datTable As DataTable, broadCastEvents As Boolean, ByRef errMsg As String) As Boolean
        Dim sbErrMsgs As New System.Text.StringBuilder
        ' A single working instance is reused for every row, sharing this object's transaction so
        ' all row saves belong to the same unit of work.
        Dim x As PivotReportingTemplateGroup = New PivotReportingTemplateGroup(SysArgs, mDbTransaction)
        If datTable.TableName = String.Format("dat{0}", Me.GetType.Name) Then
            For Each row As DataRow In datTable.Rows
                Dim rowId = CType(row(0), Integer)
                ' When opening the row's ID does not succeed, the row is treated as new and
                ' inserted instead of updated.
                If x.OpenRecord(rowId).Result <> IMethodResult.MethodResultStatus.SuccessWasExpected Then
                    x.AddNew()
                End If
                x.GroupName = Convert.ToString(row("Group Name"))
                ' Nz substitutes 0 for a null cell so an empty colour or sort order cell does not
                ' break the conversion.
                x.GroupColour = Data.Nz(Of Integer)(row("Group Colour"), 0)
                x.SortOrder = Data.Nz(Of Integer)(row("Sort Order"), 0)
                Dim methResult As IMethodResult = x.SaveRecord(broadCastEvents)
                If methResult.Result <> IMethodResult.MethodResultStatus.SuccessWasExpected Then
                    ' A failing row does not stop the loop; its error is collected and the
                    ' remaining rows are still saved.
                    sbErrMsgs.AppendLine(methResult.ErrorMessage)
                End If
            Next
        Else
            errMsg = String.Format("DataTable Name [{0}] is not supported", datTable.TableName)
            Return False
        End If
        x = Nothing
        ' Any collected error makes the whole call return False, even if some rows were saved.
        If sbErrMsgs.Length > 0 Then
            errMsg = sbErrMsgs.ToString
            Return False
        Else
            Return True
        End If
    End Function

#End Region

#Region "List Methods"
    Public Shadows Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New PivotReportingTemplateGroup.FilterArguments)
    End Function

    ''' <summary>
    ''' Runs LIST_SQL with the WHERE clause built from the filter and orders by group name; unlike
    ''' FetchList, it does not hide or tag columns.
    ''' </summary>
    Public Shadows Function ListAsDataTable(ByVal filterArgs As Interfaces.IFilterArguments) As DataTable
        'Simple List method used to return Columns requested in DynamicListSchema.
        Dim withoutWhereSql_ As String
        Dim listSqlOrderBy_ As String
        Dim optionalColumns_ As String
        Dim sqlWhere As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                'Normal Fetch List
                withoutWhereSql_ = LIST_SQL
                listSqlOrderBy_ = LIST_SQL_ORDER_BY
                optionalColumns_ = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        sqlWhere = CreateWhereFromArrayList(filterArgs)
        ' The Using block disposes the command once the table has been filled.
        Using cmd As Common.DbCommand = CreateCommand(SysArgs, mDbTransaction, filterArgs, withoutWhereSql_, sqlWhere, listSqlOrderBy_, optionalColumns_)
            Return Data.ExecuteDataTable(SysArgs, mDbTransaction, cmd)
        End Using
    End Function
#End Region

#Region "Combo Binding Methods"
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(CreateInstanceOfFilterArguments)
    End Function

    ''' <summary>
    ''' Compares the entry executable's file name, without extension, against a fixed prefix to
    ''' choose a combo ordering.
    ''' </summary>
    Private Function AppIsFreshInsights() As Boolean
        Dim assemblyPath As String = System.Reflection.Assembly.GetEntryAssembly.Location
        Dim executingAppName As String = Path.GetFileNameWithoutExtension(assemblyPath)
        Return executingAppName.StartsWith("FreshInsight")
    End Function

    ''' <summary>
    ''' Supplies ID and group name pairs for drop-downs, filtered by the given arguments.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        Dim mainSelect As String = String.Empty
        Dim mainOrderBy As String = String.Empty
        Dim optionalColumns As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                'Normal Combo Fetch Method
                optionalColumns = String.Empty
                mainOrderBy = String.Empty
                mainSelect = "SELECT  [Core].[PivotReportingTemplateGroup].PivotReportingTemplateGroupId As [ID], [Core].[PivotReportingTemplateGroup].GroupName AS [Group Name] FROM [Core].[PivotReportingTemplateGroup]"
                ' Under the matching executable the combo follows the configured sort order;
                ' otherwise it is alphabetical by name.
                If AppIsFreshInsights() Then
                    mainOrderBy = " ORDER BY [Core].[PivotReportingTemplateGroup].SortOrder ASC"
                Else
                    mainOrderBy = " ORDER BY [Core].[PivotReportingTemplateGroup].GroupName ASC"
                End If
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim mainWhere As String = CreateWhereFromArrayList(filterArgs)
        ' The assembled select, where, order and optional column parts are passed to the base
        ' overload, which runs the query.
        Return Me.FetchListForComboControl(filterArgs,
                                           mainSelect,
                                           mainWhere,
                                           mainOrderBy,
                                           optionalColumns)
    End Function
#End Region

    Public Function ListAsPivotReportingTemplateGroups() As List(Of PivotReportingTemplateGroup)
        Return ListAsPivotReportingTemplateGroups(New PivotReportingTemplateGroup.FilterArguments)
    End Function

    ''' <summary>
    ''' Reads every matching row as a separate business object through a data reader, each bound to
    ''' this object's transaction.
    ''' </summary>
    Private Function ListAsPivotReportingTemplateGroups(ByVal filterArgs As IFilterArguments) As List(Of PivotReportingTemplateGroup)
        Dim listItems As New List(Of PivotReportingTemplateGroup)
        Dim x As PivotReportingTemplateGroup
        Dim sbError As New System.Text.StringBuilder

        Dim sqlWhere As String = CreateWhereFromArrayList(filterArgs)
        ' The WHERE text is appended directly after the table name, so it relies on
        ' CreateWhereFromArrayList supplying its own leading keyword and spacing.
        Dim sqlFrom As String = String.Format("SELECT * FROM {0}{1}", TABLE_NAME, sqlWhere)
        Dim cmd As Common.DbCommand = Me.FilterArgsToDbCommand(SysArgs, sqlFrom, filterArgs)
        Try
            Using datReader As Common.DbDataReader = Data.ExecuteReader(SysArgs, mDbTransaction, cmd)
                Do While datReader.Read
                    x = New PivotReportingTemplateGroup(SysArgs, mDbTransaction)
                    ' Each object is filled from the current reader row, so the reader must stay
                    ' open until the loop ends; the Using block closes it afterwards.
                    x.OpenRecordByDataReaderRow(datReader)
                    listItems.Add(x)
                Loop
            End Using
            Return listItems
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Overrides ReadOnly Property TableName() As String
        Get
            Return PivotReportingTemplateGroup.TABLE_NAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return PivotReportingTemplateGroup.PRIMARY_KEY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' An empty name means this table has no deleted-date column, so records are not soft-deleted.
    ''' </summary>
    Public Overrides ReadOnly Property DeletedDateFieldName() As String
        Get
            Return ""
        End Get
    End Property
  
    ''' <summary>
    ''' Names the column the base class compares for concurrency checks.
    ''' </summary>
    Public Overrides ReadOnly Property TimeStampFieldName() As String
        Get
            Return "ConcurTimestamp"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayFieldNames() As String
        Get
            Return PivotReportingTemplateGroup.DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides Function ObjectType() As String
        Return Me.GetType.Name
    End Function

    ''' <summary>
    ''' The optional transaction is handed to the base class so this object's queries can join an
    ''' open transaction.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, Optional ByRef dbTrans As Common.DbTransaction = Nothing)
        MyBase.New(sysArgs, dbTrans)
    End Sub

    Public Overrides Sub NewCommon(dbTrans As Common.DbTransaction)
        'Perform any common Setup tasks that need to be run regardless what method below is executed.
        MyBase.NewCommon(dbTrans)

    End Sub

    ''' <summary>
    ''' A new attributes object is created on every read, placing the class under the "Core" menu
    ''' group and schema.
    ''' </summary>
    Public Overrides ReadOnly Property MenuAttribs As MenuAttributes
        Get
            Return New MenuAttributes With {.MenuGroupName = "Core",
                .SchemaName = "Core",
                .Caption = ClassNameAsWords()
                }
        End Get
    End Property

    ''' <summary>
    ''' Detaches child templates instead of deleting them: each one linked to the group gets the
    ''' group key -1 and is saved, and the first failed save stops the loop with its error message.
    ''' </summary>
    Public Overrides Function DeleteChildren(ByVal value As Object, ByVal bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean, ByRef errMsg As String) As Boolean
        Try
            Dim children As List(Of PivotReportingTemplate) = New PivotReportingTemplate(SysArgs, mDbTransaction).ListAsPivotReportingTemplatesByPivotReportingTemplateGroupId(CType(value, Integer))
            For Each x As PivotReportingTemplate In children
                ' -1 is written as the group key in place of the group being removed.
                x.PivotReportingTemplateGroupId = -1
                Dim methodResult As IMethodResult = x.SaveRecord(bBroadCastEvents)
                If methodResult.Result <> IMethodResult.MethodResultStatus.SuccessWasExpected Then
                    errMsg = methodResult.ErrorMessage
                    Return False
                End If
            Next
            children = Nothing
            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Each property records a condition on one column of this table; the optional argument picks
    ''' the comparison, so .Id("&lt;&gt;") = 5 adds a "not equal to 5" condition.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments
        Public Overloads Property Id(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' The getter returns the stored filter value, or 0 when no Id condition has been
                ' set.
                Return GetFilterValue(Of Int32)(PivotReportingTemplateGroup.TABLE_NAME, PivotReportingTemplateGroup.PRIMARY_KEY_FIELDNAME, 0)
            End Get
            Set(ByVal Value As Int32)
                SetFilter(PivotReportingTemplateGroup.TABLE_NAME, PivotReportingTemplateGroup.PRIMARY_KEY_FIELDNAME, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property GroupName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(PivotReportingTemplateGroup.TABLE_NAME, PivotReportingTemplateGroup.DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal Value As String)
                ' Names are filtered as AnsiString, so the parameter is sent as non-Unicode text.
                SetFilter(PivotReportingTemplateGroup.TABLE_NAME, PivotReportingTemplateGroup.DISPLAY_FIELDNAME, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property GroupColour(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(PivotReportingTemplateGroup.TABLE_NAME, "GroupColour", 0)
            End Get
            Set(ByVal Value As Int32)
                SetFilter(PivotReportingTemplateGroup.TABLE_NAME, "GroupColour", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property SortOrder(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(PivotReportingTemplateGroup.TABLE_NAME, "SortOrder", 0)
            End Get
            Set(ByVal Value As Int32)
                SetFilter(PivotReportingTemplateGroup.TABLE_NAME, "SortOrder", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(PivotReportingTemplateGroup.TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get
            Set(ByVal Value As Date)
                SetFilter(PivotReportingTemplateGroup.TABLE_NAME, "CreatedDateTime", DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets one condition spanning both dates instead of two separate comparisons on the
        ''' creation time.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(PivotReportingTemplateGroup.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub
        ''' <summary>
        ''' Used by IsTimeStampCurrent to match the stored binary timestamp exactly.
        ''' </summary>
        Public Property ConcurTimestamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(PivotReportingTemplateGroup.TABLE_NAME, "ConcurTimestamp", Nothing)
            End Get
            Set(ByVal Value As Byte())
                SetFilter(PivotReportingTemplateGroup.TABLE_NAME, "ConcurTimestamp", DbType.Binary, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The table has no deleted-date column, so this property records no filter and always
        ''' reads back Nothing.
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Nothing
            End Get
            Set(ByVal Value As Date)
            End Set
        End Property


        Public Sub New()
        End Sub
    End Class    'Filter Argument Class

    Partial Public Class FieldNames
        Public Const ConcurTimestamp As String = "ConcurTimestamp"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const GroupColour As String = "GroupColour"
        Public Const SortOrder As String = "SortOrder"
        ''' <summary>
        ''' Lists all six column names in the same order DataTableInit adds them; the key and name
        ''' are literals because this class declares no constants for them.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {
                "PivotReportingTemplateGroupId",
                "GroupName",
                GroupColour,
                SortOrder,
                CreatedDateTime,
                ConcurTimestamp
            }
        End Function
    End Class

#End Region
End Class
