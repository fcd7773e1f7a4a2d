' Maps rows of the [Core].[AzureActiveDirectoryApplication] table onto a business object that
' keeps its values in one in-memory DataRow (mDataRow), which DataTableInit builds and the typed
' properties read and write. The base class drives loading and saving and calls back here for the
' column layout, the edit-form schema, list queries and validation. SaveRecord runs
' ValidateRecord's field checks and then ValidateRecordUsingDatabase's duplicate-name and
' timestamp checks. Only when both pass does it hand the row to MyBase.SaveData. The nested
' FilterArguments class turns property assignments into table-qualified conditions used by the
' lookup, list, duplicate and delete methods. FieldNames lists the column names for reporting.
Imports System.Reflection
Imports Torvovia.Interfaces

Partial Public Class AzureActiveDirectoryApplication
    Inherits WelteLix.BaseBusinessClass
#Region "Class Constants"
    ''' <summary>
    ''' Qualifies every FilterArguments condition, is returned by TableName, and is the FROM target
    ''' in ListAsAzureActiveDirectoryApplications.
    ''' </summary>
    Public Const TABLE_NAME As String = "[Core].[AzureActiveDirectoryApplication]"
    Public Const PRIMARY_KEY_FIELDNAME As String = "AzureActiveDirectoryApplicationId"
    Public Const DISPLAY_FIELDNAME As String = "AzureActiveDirectoryApplicationName"
    ''' <summary>
    ''' Used only by ListAsDataTable, whose callers must read columns by these captions. The key
    ''' column keeps its raw name here, while FetchList aliases it [ID] and aliases the name column
    ''' [Name].
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT AzureActiveDirectoryApplicationId, AzureActiveDirectoryApplicationName AS [Azure Active Directory Application Name], ApplicationID AS [Application ID], ReplyUrl AS [Reply Url], Notes AS [Notes] FROM [Core].[AzureActiveDirectoryApplication]"
    ''' <summary>
    ''' The leading space lets this be appended directly after the select text.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY AzureActiveDirectoryApplicationName"
#End Region
#Region "Framework"
    ''' <summary>
    ''' Base-class code that builds filters for this object gets the nested FilterArguments, so its
    ''' table-aware properties are available.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Interfaces.IFilterArguments
        Return New FilterArguments
    End Function
    ''' <summary>
    ''' Given the name of a class member, find the Column it corresponds to
    ''' </summary>
    ''' <param name="m"></param>
    ''' <returns></returns>
    Public Shared Shadows Function GetPropertysFieldName(m As MemberInfo) As String
        ' Maps a property name to its column, so a filter expression over properties can become
        ' SQL. "ID" maps to the primary key, and the ApplicationId property maps to the
        ' ApplicationID column. The display name matches its own case because the property and the
        ' column share that name.
        Dim pName As String
        Select Case m.Name
            Case "ID"
                pName = PRIMARY_KEY_FIELDNAME
            Case DISPLAY_FIELDNAME
                pName = DISPLAY_FIELDNAME
            Case "ApplicationId"
                pName = "ApplicationID"
            Case "ReplyUrl"
                pName = "ReplyUrl"
            Case "Notes"
                pName = "Notes"
            Case "DeletedDate"
                pName = "DeletedDate"

#Region "'ConcurTimeStamp'"
            Case "CreatedDateTime"
                pName = "CreatedDateTime"
            Case "ConcurTimeStamp"
                pName = "ConcurTimeStamp"
#End Region


            ' Any member not listed, for example UniqueDescription or MenuAttribs, makes filter
            ' building throw rather than produce a wrong column.
            Case Else
                Throw New NotSupportedException(String.Format("Using the property '{0}' in filter expressions is not supported.", m.Name))
        End Select
        Return pName
    End Function
#End Region
#Region "Table AzureActiveDirectoryApplication fields"
    ''' <remarks>
    ''' Also hides the version in MyBase, which is adequate for the current purpose, i.e. get/set of key value/Id property.
    ''' </remarks>
    Public Shadows Property Id() As Integer
        Get
            ' The base key is converted through Data.ObjToInt32 so callers always see an Integer.
            Return Data.ObjToInt32(MyBase.Id)
        End Get
        Set(value As Integer)
            MyBase.Id = value
        End Set
    End Property
    ''' <summary>
    ''' Shared counterpart of ClassNameAsWords, so GetModuleTableData and other callers can get the
    ''' caption without relying on an override. Both return the same text and must be kept in step.
    ''' </summary>
    Public Shared Function ClassAsWords() As String
        Return "Azure Active Directory Application"
    End Function
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            ' The name doubles as the record's description, and ValidateRecordUsingDatabase keeps
            ' it unique among other records.
            Return AzureActiveDirectoryApplicationName
        End Get
    End Property
    Public Property AzureActiveDirectoryApplicationName() As String
        Get
            ' The column default is an empty string, so a new record reads "" rather than DBNull.
            Return CType(mDataRow(DISPLAY_FIELDNAME), String)
        End Get
        Set(Value As String)
            ' Values are trimmed on the way in. For example, "  App  " is stored as "App", and a
            ' whitespace-only value becomes "", which ValidateRecord then rejects. Setting Nothing
            ' stores an empty string, because the Visual Basic Trim function returns empty for
            ' Nothing.
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property
    Public Property ApplicationId() As String
        Get
            Return CType(mDataRow("ApplicationID"), String)
        End Get
        Set(Value As String)
            ' The column is spelled ApplicationID, while the property is ApplicationId.
            ' GetPropertysFieldName and FieldNames depend on that difference.
            mDataRow("ApplicationID") = Trim(Value)
        End Set
    End Property
    Public Property ReplyUrl() As String
        Get
            Return CType(mDataRow("ReplyUrl"), String)
        End Get
        Set(Value As String)
            mDataRow("ReplyUrl") = Trim(Value)
        End Set
    End Property
    Public Property Notes() As String
        Get
            Return CType(mDataRow("Notes"), String)
        End Get
        Set(Value As String)
            mDataRow("Notes") = Trim(Value)
        End Set
    End Property
    Public Property DeletedDate() As DateTime
        Get
            Return CType(mDataRow("DeletedDate"), DateTime)
        End Get
        Set(Value As DateTime)
            ' DateTime.MinValue and EmptyDateValue both mean "not deleted", so MinValue is
            ' normalised before storing.
            If Value = DateTime.MinValue Then
                Value = Interfaces.Constants.EmptyDateValue
            End If
            ' RecordIsDeleted follows the stored date. For example, assigning MinValue leaves it
            ' False, while assigning any real date sets it True.
            RecordIsDeleted = Value <> Interfaces.Constants.EmptyDateValue
            mDataRow("DeletedDate") = Value
        End Set
    End Property
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            ' The CreatedDateTime column has no default, so it holds DBNull until SaveRecord
            ' stamps it on insert. The getter maps that DBNull to MinValue instead of failing the
            ' cast.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return DateTime.MinValue
            Else
                Return CType(mDataRow("CreatedDateTime"), DateTime)
            End If
        End Get
    End Property
    Public Property ConcurTimeStamp() As Byte()
        Get
            ' Nothing means no timestamp has been loaded yet, which is the state of a new record.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property
#End Region
#Region "'MenuAttribs'"
    Public Overrides ReadOnly Property MenuAttribs() As Interfaces.MenuAttributes
        Get
            ' Places the class in the Core menu group and captions the menu item from
            ' ClassNameAsWords.
            Return New Interfaces.MenuAttributes With {.MenuGroupName = "Core", .SchemaName = "Core", .Caption = ClassNameAsWords()}
        End Get
    End Property
#End Region
#Region "'GetUIGroupControlProperties'"
    Public Overrides Function GetUIGroupControlProperties() As List(Of Interfaces.WelteLix.ControlGroupProperties)
        ' No control groups are defined, so the edit schema's ControlGroupIndex 0 refers to the
        ' default group.
        Dim lstGroupProps As New List(Of Torvovia.Interfaces.WelteLix.ControlGroupProperties)
        Return lstGroupProps
    End Function
#End Region
#Region "'GetEditUISchema()'"
    Public Overrides Function GetEditUISchema() As List(Of Interfaces.WelteLix.ControlProperties)
        Dim lstControlProperties As New List(Of Interfaces.WelteLix.ControlProperties)
        Dim cp As Interfaces.WelteLix.ControlProperties
        ' Each entry binds an edit control to a property by name. The three required text fields
        ' get length caps (50, 50 and 100) and TrimString validation, which matches the trimming
        ' done by the property setters.
        cp = New Interfaces.WelteLix.ControlProperties With {.ControlGroupIndex = 0, .PropertyName = DISPLAY_FIELDNAME, .Caption = "Name", .ControlTypeName = "TextEdit", .IgnoreValue = String.Empty, .InitialValue = AzureActiveDirectoryApplicationName, .MaxLength = 50, .ValidationMethod = Interfaces.WelteLix.ControlProperties.ValidationMethodIndex.TrimString}
        lstControlProperties.Add(cp)
        cp = New Interfaces.WelteLix.ControlProperties With {.ControlGroupIndex = 0, .PropertyName = "ApplicationId", .Caption = "Application ID", .ControlTypeName = "TextEdit", .IgnoreValue = String.Empty, .InitialValue = ApplicationId, .MaxLength = 50, .ValidationMethod = Interfaces.WelteLix.ControlProperties.ValidationMethodIndex.TrimString}
        lstControlProperties.Add(cp)
        cp = New Interfaces.WelteLix.ControlProperties With {.ControlGroupIndex = 0, .PropertyName = "ReplyUrl", .Caption = "Reply Url", .ControlTypeName = "TextEdit", .IgnoreValue = String.Empty, .InitialValue = ReplyUrl, .MaxLength = 100, .ValidationMethod = Interfaces.WelteLix.ControlProperties.ValidationMethodIndex.TrimString}
        lstControlProperties.Add(cp)
        ' Notes uses a multi-line MemoEdit, with a MaxLength of 0 and no validation method.
        cp = New Interfaces.WelteLix.ControlProperties With {.ControlGroupIndex = 0, .PropertyName = "Notes", .Caption = "Notes", .ControlTypeName = "MemoEdit", .IgnoreValue = String.Empty, .InitialValue = Notes, .MaxLength = 0}
        lstControlProperties.Add(cp)
        ' The ConcurTimeStamp value is added through the positional constructor, so the loaded
        ' timestamp travels with the schema next to the editable fields.
        lstControlProperties.Add(New Interfaces.WelteLix.ControlProperties("ConcurTimeStamp", "ConcurTimeStamp", "TextEdit", Nothing, ConcurTimeStamp, True))
        Return lstControlProperties

    End Function
    ''' <summary>
    ''' Nothing needs adjusting after the UI applies its default values.
    ''' </summary>
    Public Overrides Sub AfterDefaultPropertyValuesSet(genUI As IGenericUI)

    End Sub
#End Region

    ''' <summary>
    ''' No dependant business objects are shown in the UI for this class.
    ''' </summary>
    Public Overrides Function GetUIDependants() As List(Of Interfaces.WelteLix.BusinessObjectDependant)
        Return New List(Of Interfaces.WelteLix.BusinessObjectDependant)
    End Function
#Region "'GetFetchListUISchema()'"
    ''' <summary>
    ''' Fetch-list and report-criteria screens get no extra controls.
    ''' </summary>
    Public Overrides Function GetFetchListUISchema() As List(Of Interfaces.WelteLix.ControlProperties)
        Return New List(Of Interfaces.WelteLix.ControlProperties)
    End Function
#End Region
#Region "'GetReportCriteriaUISchema()'"
    Public Overrides Function GetReportCriteriaUISchema() As List(Of Interfaces.WelteLix.ControlProperties)
        Return New List(Of Interfaces.WelteLix.ControlProperties)
    End Function

#End Region

    Public Overrides Function ClassNameAsWords() As String
        Return "Azure Active Directory Application"
    End Function
''' <summary>
''' Supplies the lookup metadata: the key column is the value and the name column is the display
''' text.
''' </summary>
Public Overrides Function GetModuleTableData() As Interfaces.ModuleTableDataValues
        Return New Interfaces.ModuleTableDataValues With {.Description = ClassAsWords, .TableName = TableName, .ValueFieldName = PRIMARY_KEY_FIELDNAME, .DisplayFieldName = DISPLAY_FIELDNAME}
    End Function

#Region "Public methods"
    ''' <summary>
    ''' The base columns are created first, and then one column is added for each field. Defaults of
    ''' 0, "" and EmptyDateValue make a fresh record a valid "new, not deleted" row.
    ''' </summary>
    Public Overrides Sub DataTableInit()
        MyBase.DataTableInit()
        With mDataTable
            Dim dCol As DataColumn
            dCol = New DataColumn(PRIMARY_KEY_FIELDNAME, GetType(Integer))
            ' An Id of 0 marks a record that has not been stored yet.
            dCol.DefaultValue = 0
            .Columns.Add(dCol)
            dCol = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            dCol.DefaultValue = ""
            .Columns.Add(dCol)
            dCol = New DataColumn("ApplicationID", GetType(String))
            dCol.DefaultValue = ""
            .Columns.Add(dCol)
            dCol = New DataColumn("ReplyUrl", GetType(String))
            dCol.DefaultValue = ""
            .Columns.Add(dCol)
            dCol = New DataColumn("Notes", GetType(String))
            dCol.DefaultValue = ""
            .Columns.Add(dCol)
            dCol = New DataColumn("DeletedDate", GetType(DateTime))
            ' Uses the same EmptyDateValue that the DeletedDate setter normalises to, so a new
            ' record is not treated as deleted.
            dCol.DefaultValue = Interfaces.Constants.EmptyDateValue
            .Columns.Add(dCol)
            ' No default is set, so new rows hold DBNull here until SaveRecord assigns Now.
            dCol = New DataColumn("CreatedDateTime", GetType(DateTime))
            '2020-11-20 we need to remove the MS-Sql constraint; this was causing every record to have a status change to Updated when openrecord was called 
            .Columns.Add(dCol)
            dCol = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            dCol.DefaultValue = Nothing
            .Columns.Add(dCol)
        End With
        ' The row is created only after all columns exist, so it picks up every default above.
        mDataRow = CreateDataRow()
    End Sub
    Public Overrides Sub AddNew()
        MyBase.AddNew()
    End Sub
    ''' <summary>
    ''' Opens a record by an exact name match using an equality filter. Which record opens when
    ''' several share a name is left to OpenRecordByFilterArguments.
    ''' </summary>
    Public Function OpenRecordByAzureActiveDirectoryApplicationName(azureActiveDirectoryApplicationName As String) As Interfaces.IMethodResult
        Dim args As New FilterArguments()
        args.AzureActiveDirectoryApplicationName() = azureActiveDirectoryApplicationName
        Return OpenRecordByFilterArguments(args)
    End Function
    Public Overrides Sub OpenRecordByDataReaderRow(drReader As Common.DbDataReader)
        MyBase.OpenRecordByDataReaderRow(drReader)
    End Sub
    ''' <summary>
    ''' Return Lis(Of ValidateRecordResult) containing any error messages.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)
        ' Uses Length directly, relying on the "" defaults and trimming setters to keep these
        ' values non-null. Every failing field adds its own entry. For example, an empty name and
        ' an empty Reply Url give two results.
        If AzureActiveDirectoryApplicationName.Length = 0 Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Name must be specified."))
        End If
        If ApplicationId.Length = 0 Then
            ' The error is keyed by the column name ApplicationID, not by the property name.
            errors.Add(New ValidateRecordResult("ApplicationID", "Application must be specified."))
        End If
        If ReplyUrl.Length = 0 Then
            errors.Add(New ValidateRecordResult("ReplyUrl", "Reply Url must be specified."))
        End If
        Return errors
    End Function
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        ' Counts other records with the same name. The Id "<>" condition excludes the record being
        ' edited. A new record has Id 0, which every stored key differs from.
        Dim args As New FilterArguments
        With args
            ' Starts from an empty filter so only the two conditions below apply. Deleted records
            ' are not excluded, which is why the message mentions reactivating them.
            .ClearFilterParameters()
            .AzureActiveDirectoryApplicationName = AzureActiveDirectoryApplicationName
            .Id("<>") = Id
        End With
        If RecordCountByFilterArguments(args) > 0 Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Name already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If
        ' A timestamp mismatch is reported as an ordinary validation error, so SaveRecord refuses
        ' the save.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True
        Dim args As New FilterArguments
        ' OldId is the key as loaded, so the comparison targets the stored row even if Id has
        ' since changed. The base overload decides whether the stored timestamp still matches the
        ' one read with the record.
        args.Id("=") = CInt(OldId)
        args.ConcurTimeStamp = ConcurTimeStamp
        Return IsTimeStampCurrent(args)
    End Function
    ''' <summary>
    ''' Save current record.
    ''' </summary>
    ''' <remarks>Remember to use System.Text.StringBuilder</remarks>
    ''' <returns></returns>
    Public Overrides Function SaveRecord(bBroadCastEvents As Boolean) As Interfaces.IMethodResult
        Dim result As IMethodResult = New MethodResult
        Dim objectEvent As IObjectEvents.zalbeRexAction
        ' IsNew selects the Created or Updated event, and only an insert gets CreatedDateTime,
        ' stamped from local Now.
        If IsNew Then
            objectEvent = IObjectEvents.zalbeRexAction.Created
            mDataRow("CreatedDateTime") = Now
        Else
            objectEvent = IObjectEvents.zalbeRexAction.Updated
        End If
        'Check for business rules before attempting database actions...
        Dim errors As List(Of IValidateRecordResult) = Me.ValidateRecord
        ' Both validators fill the same list, and any entry returns the errors before SaveData
        ' runs, so nothing is written.
        Me.ValidateRecordUsingDatabase(errors)
        If errors.Count > 0 Then
            Return New MethodResult(errors)
        Else
            Dim errMsg As String = String.Empty
            Try
                ' A False return from SaveData becomes SaveFailed with the base's message. Events
                ' are broadcast only after a successful save, and only when bBroadCastEvents is
                ' set.
                If Not MyBase.SaveData(errMsg) Then
                    Return New MethodResult(Interfaces.IMethodResult.MethodResultStatus.SaveFailed, errMsg)
                Else
                    If bBroadCastEvents Then BroadCastEvents(objectEvent, Id)
                    result.Result = IMethodResult.MethodResultStatus.Successful
                End If
            Catch ex As Exception
                ' Exceptions from saving or broadcasting are returned as a MethodResult carrying
                ' the exception, not rethrown to the caller.
                result = New MethodResult($"Error Saving {ClassNameAsWords()}", ex)
            End Try
            Return result
        End If
    End Function
    ''' <summary>
    ''' Fixes the order of delete checks: errors end the check first, then bIgnoreWarnings skips
    ''' warnings, and then any warnings ride on a Successful result. Nothing here appends to either
    ''' builder, so each call returns Successful.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, Optional bIgnoreWarnings As Boolean = False) As Interfaces.IMethodResult
        Dim recordId As Integer = CType(value, Integer)
        Dim warningMessage As New System.Text.StringBuilder
        Dim errMsg As New System.Text.StringBuilder
        If errMsg.Length > 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.DeleteError, errMsg.ToString)
        If bIgnoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        If warningMessage.Length > 0 Then
            Dim okResult As Interfaces.IMethodResult = New MethodResult(IMethodResult.MethodResultStatus.Successful)
            okResult.WarningMessage = warningMessage.ToString
            Return okResult
        End If
        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End Function
    ''' <summary>
    ''' Delete any child records as per the rule base. 
    ''' Any failures should set the incoming errMsg variable which should be set by the method calling this function, and return False.
    ''' If successful, return true so the delete operation may continue.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="errMsg"></param>
    ''' <returns></returns>
    Public Overrides Function DeleteChildren(value As Object, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean, ByRef errMsg As String) As Boolean
        ' Returning True lets the base delete go ahead, since no child records are removed here.
        Try
            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Deletes every record whose name equals the argument, passing the broadcast and warning flags
    ''' through to the base.
    ''' </summary>
    Public Function DeleteRecordsByAzureActiveDirectoryApplicationName(azureActiveDirectoryApplicationName As String, broadCastEvents As Boolean, ignoreWarnings As Boolean) As Interfaces.IMethodResult
        Dim args As New FilterArguments()
        args.AzureActiveDirectoryApplicationName() = azureActiveDirectoryApplicationName
        Return DeleteRecordsByFilterArguments(args, broadCastEvents, ignoreWarnings)
    End Function

#End Region
#Region "Fetch Lists"

    ''' <summary>
    ''' Takes into account the deletedDate = DateTime.MinValue condition for NOT 'archived' records..
    ''' </summary>
    ''' <returns></returns>

    Public Overrides Function FetchList(filterArgs As Interfaces.IFilterArguments, orderBySQL As String, hideDeletedRecords As Boolean) As Object
        ' A missing filter is replaced with an empty FilterArguments. Only an empty
        ' OptionalStringArgument is accepted, and any other value throws.
        If filterArgs Is Nothing Then filterArgs = CreateInstanceOfFilterArguments()
        Dim selectFieldListSql As String = String.Empty
        Dim selectSql As String = String.Empty
        Dim datTable As DataTable
        Select Case filterArgs.OptionalStringArgument
            Case Is = String.Empty
                selectSql = ""
                ' The ID column must stay first, because it is hidden by index below and
                ' SaveDataTableChanges reads row.Item(0) as the key. The [Name], [Application ID],
                ' [Reply Url], [Notes] and [Deleted Date] aliases are the captions that
                ' SaveDataTableChanges reads back.
                selectFieldListSql = "SELECT [Core].[AzureActiveDirectoryApplication].AzureActiveDirectoryApplicationId AS [ID], [Core].[AzureActiveDirectoryApplication].AzureActiveDirectoryApplicationName AS [Name], [Core].[AzureActiveDirectoryApplication].ApplicationID AS [Application ID], [Core].[AzureActiveDirectoryApplication].ReplyUrl AS [Reply Url], [Core].[AzureActiveDirectoryApplication].Notes AS [Notes], [Core].[AzureActiveDirectoryApplication].DeletedDate AS [Deleted Date], [Core].[AzureActiveDirectoryApplication].ConcurTimeStamp FROM [Core].[AzureActiveDirectoryApplication] "
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        If hideDeletedRecords Then
            ' Adds DeletedDate = EmptyDateValue to the caller's filter object itself. A filter of
            ' any type other than FilterArguments fails this cast.
            CType(filterArgs, FilterArguments).DeletedDate = Interfaces.Constants.EmptyDateValue
        End If
        datTable = GetDataTable(filterArgs, selectFieldListSql, orderBySQL, selectSql)
        ' The key column stays in the table for saving but is not shown.
        datTable.Columns(0).ColumnMapping = MappingType.Hidden
        Dim args As FilterArguments = TryCast(filterArgs, FilterArguments)
        If args IsNot Nothing Then
            If hideDeletedRecords Then
                ' Once deleted rows are filtered out, every remaining Deleted Date is empty, so
                ' the column is hidden.
                datTable.Columns("Deleted Date").ColumnMapping = MappingType.Hidden
            End If
            datTable.Columns("ConcurTimeStamp").ColumnMapping = MappingType.Hidden
            ' The returned table starts with no pending changes, so only later grid edits count as
            ' changes.
            datTable.AcceptChanges()
        End If
        Return datTable
    End Function
    ''' <summary>
    ''' Accepts only a table named "dat" plus this class name, and any other table name returns
    ''' False with a message. Every row is written back through one reused business object. A row
    ''' whose ID fails to open, for example ID 0, is saved as a new record. One failing row does not
    ''' stop the others, and its message joins the returned error text.
    ''' </summary>
    Public Overrides Function SaveDataTableChanges(datTable As DataTable, broadCastEvents As Boolean, ByRef errMsg As String) As Boolean
        Dim sbErrors As New System.Text.StringBuilder
        ' Shares this object's transaction, so every row saves within the same transaction.
        Dim business As New AzureActiveDirectoryApplication(SysArgs, mDbTransaction)
        If datTable.TableName = $"dat{Me.GetType.Name}" Then
            For Each row As DataRow In datTable.Rows
                Dim rowId As Integer = CType(row.Item(0), Integer)
                If business.OpenRecord(rowId).Result <> IMethodResult.MethodResultStatus.Successful Then
                    business.AddNew()
                End If
                ' Reads by the FetchList aliases, and the property setters trim each value.
                business.AzureActiveDirectoryApplicationName = Convert.ToString(row.Item("Name"))
                business.ApplicationId = Convert.ToString(row.Item("Application ID"))
                business.ReplyUrl = Convert.ToString(row.Item("Reply Url"))
                business.Notes = Convert.ToString(row.Item("Notes"))
                ' A null Deleted Date leaves the opened or new record's value unchanged.
                If Not IsDBNull(row.Item("Deleted Date")) Then business.DeletedDate = CType(row.Item("Deleted Date"), DateTime)
                Dim saveResult As IMethodResult = business.SaveRecord(broadCastEvents)
                If saveResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                    sbErrors.AppendLine(saveResult.ErrorMessage)
                End If
            Next
        Else
            errMsg = $"DataTable Name [{datTable.TableName}] is not supported"
            Return False
        End If
        business = Nothing
        If sbErrors.Length > 0 Then
            errMsg = sbErrors.ToString
            Return False
        End If
        Return True
    End Function

    Public Function ListAsDataTable() As DataTable
        ' An empty filter adds no DeletedDate condition, so deleted rows are included.
        Return ListAsDataTable(New AzureActiveDirectoryApplication.FilterArguments)
    End Function
    Public Function ListAsDataTable(filterArgs As Interfaces.IFilterArguments) As DataTable
        Dim selectSql As String
        Dim orderBySQL As String
        Dim groupBySQL As String
        Select Case filterArgs.OptionalStringArgument
            Case Is = String.Empty
                selectSql = LIST_SQL
                orderBySQL = LIST_SQL_ORDER_BY
                groupBySQL = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        ' The WHERE text is built from the filter's conditions and joined with LIST_SQL by
        ' CreateCommand.
        Dim whereSql As String = CreateWhereFromArrayList(filterArgs)
        Using cmd As Common.DbCommand = CreateCommand(SysArgs, mDbTransaction, filterArgs, selectSql, whereSql, orderBySQL, groupBySQL)
            ' The Using block disposes the command once the table has been filled.
            Return Data.ExecuteDataTable(SysArgs, mDbTransaction, cmd)
        End Using
    End Function
    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(CreateInstanceOfFilterArguments)
    End Function
    Public Overrides Function FetchListForComboControl(filterArgs As Interfaces.IFilterArguments) As System.Data.DataTable
        Dim sqlSelect As String = String.Empty
        Dim orderBy As String
        Dim groupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case Is = String.Empty
                groupBy = String.Empty
                orderBy = String.Empty
                ' Returns only ID and Name for a combo box, sorted by name in ascending order. The
                ' orderBy reassignment below is the value that is passed on.
                sqlSelect = "SELECT  [Core].[AzureActiveDirectoryApplication].AzureActiveDirectoryApplicationId As [ID], [Core].[AzureActiveDirectoryApplication].AzureActiveDirectoryApplicationName AS [Name] FROM [Core].[AzureActiveDirectoryApplication]"
                orderBy = " ORDER BY [Core].[AzureActiveDirectoryApplication].AzureActiveDirectoryApplicationName ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim whereSql As String = CreateWhereFromArrayList(filterArgs)
        ' The base overload runs the query built from these parts.
        Return FetchListForComboControl(filterArgs, sqlSelect, whereSql, orderBy, groupBy)
    End Function


    ''' <summary>
    ''' Loads every row as its own object, including deleted ones.
    ''' </summary>
    Public Function ListAsAzureActiveDirectoryApplications() As List(Of AzureActiveDirectoryApplication)
        Return ListAsAzureActiveDirectoryApplications(New FilterArguments)
    End Function
    ''' <summary>
    ''' Create and populate a list of AzureActiveDirectoryApplication objects
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns></returns>
    Private Function ListAsAzureActiveDirectoryApplications(filterArgs As Interfaces.IFilterArguments) As List(Of AzureActiveDirectoryApplication)
        Dim list As New List(Of AzureActiveDirectoryApplication)
        Dim bTA As AzureActiveDirectoryApplication
        Dim whereSql As String = CreateWhereFromArrayList(filterArgs)
        ' SELECT * supplies every column that OpenRecordByDataReaderRow expects, with the filter's
        ' WHERE text appended after the table name.
        Dim fullSql As String = $"SELECT * FROM {TABLE_NAME}{whereSql}"
        Using cmd As Common.DbCommand = FilterArgsToDbCommand(SysArgs, fullSql, filterArgs)
        Try
            Using drOR As Common.DbDataReader = Data.ExecuteReader(SysArgs, mDbTransaction, cmd)
                While drOR.Read
                    ' Each row gets a fresh object sharing SysArgs and the transaction, so the
                    ' list items are independent records.
                    bTA = New AzureActiveDirectoryApplication(SysArgs, mDbTransaction)
                    bTA.OpenRecordByDataReaderRow(drOR)
                    list.Add(bTA)
                End While
            End Using
        Catch ex As Exception
            Throw ex
        End Try
        End Using
        Return list
    End Function

#End Region

#Region "Table AzureActiveDirectoryApplication static values and properties"
    ''' <summary>
    ''' These overrides tell the base class which table, key, deletion and timestamp columns to use.
    ''' The names must match those created in DataTableInit.
    ''' </summary>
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
#End Region
#Region "Constructors / destructors"
    Public Overrides Function ObjectType() As String
        Return Me.GetType.Name
    End Function
    ''' <summary>
    ''' The transaction is optional and is handed to the base class, which uses it for all database
    ''' work done by this object.
    ''' </summary>
    Public Sub New(ByVal sysArgs As Interfaces.ISystemArguments, Optional ByRef dbTrans As System.Data.Common.DbTransaction = Nothing)
        MyBase.New(sysArgs, dbTrans)
    End Sub
    Public Overrides Sub NewCommon(dbTrans As System.Data.Common.DbTransaction)
        MyBase.NewCommon(dbTrans)
    End Sub
#End Region
    ''' <summary>
    ''' Each property records a condition keyed by table and column, with a comparison operator that
    ''' defaults to "=". For example, Id("&lt;&gt;") = 5 adds "key not equal to 5". Getters return
    ''' the stored value or a default (0, "", MinValue or Nothing), regardless of the operator
    ''' argument.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments
        ''' <summary>
        ''' Declared Overloads so this typed key filter sits beside the base class's version.
        ''' </summary>
        Public Overloads Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, PRIMARY_KEY_FIELDNAME, 0)
            End Get
            Set(Value As Integer)
                SetFilter(TABLE_NAME, PRIMARY_KEY_FIELDNAME, DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public Property AzureActiveDirectoryApplicationName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(Value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, Value, arithOperator)
            End Set
        End Property

        Public Property ApplicationId(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ApplicationID", "")
            End Get
            Set(Value As String)
                SetFilter(TABLE_NAME, "ApplicationID", DbType.String, Value, arithOperator)
            End Set
        End Property

        Public Property ReplyUrl(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ReplyUrl", "")
            End Get
            Set(Value As String)
                SetFilter(TABLE_NAME, "ReplyUrl", DbType.String, Value, arithOperator)
            End Set
        End Property

        Public Property Notes(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Notes", "")
            End Get
            Set(Value As String)
                SetFilter(TABLE_NAME, "Notes", DbType.String, Value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "DeletedDate", DateTime.MinValue)
            End Get
            Set(Value As DateTime)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from/to range on DeletedDate instead of a single comparison.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "CreatedDateTime", DateTime.MinValue)
            End Get
            Set(Value As DateTime)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from/to range on CreatedDateTime in the same way as DeletedDateRangeSet.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(Value As Byte())
                ' Timestamps are compared as binary values.
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, Value, arithOperator)
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Simple class with properties matching table field names, used for Report generation.
    ''' </summary>
    Partial Public Class FieldNames
        ''' <summary>
        ''' The constants hold property-style names, so ApplicationId differs in case from the
        ''' ApplicationID column.
        ''' </summary>
        Public Const ApplicationId As String = "ApplicationId"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const Notes As String = "Notes"
        Public Const ReplyUrl As String = "ReplyUrl"
        ''' <summary>
        ''' Returns the eight names in the same order as the columns created by DataTableInit. The
        ''' key and display names are written as literals.
        ''' </summary>
        Public Shared Shadows Function ToArray() As String()
            Return New String() {"AzureActiveDirectoryApplicationId", "AzureActiveDirectoryApplicationName", ApplicationId, ReplyUrl, Notes, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function
    End Class
End Class
