' Wraps one row of the [Core].[ApplicationMetricActivity] table as a business object. The row
' lives in the in-memory mDataRow that DataTableInit builds, and the typed properties read and
' write its columns. SaveRecord first stamps new rows, then gathers errors from ValidateRecord and
' ValidateRecordUsingDatabase (duplicate name and timestamp concurrency), and only then calls
' SaveData and optionally broadcasts. Every query is driven by the nested FilterArguments: its
' setters register column filters that the base class turns into WHERE clauses for FetchList,
' ListAsDataTable, the combo lists and the object list. DeleteRecordOK refuses deletion while
' ApplicationMetric rows still reference the key.
Imports Dapper
Imports Torvovia.Interfaces
Imports Torvovia.Interfaces.WelteLix
Imports System.Reflection

Partial Public Class ApplicationMetricActivity
    Inherits Torvovia.Core.WelteLix.BaseBusinessClass
#Region "Class Constants"
    ''' <summary>
    ''' Serves as the SQL target and also as the table key under which FilterArguments stores each
    ''' column filter, so FilterParameterExists lookups must use this same value.
    ''' </summary>
    Public Const TABLE_NAME As String = "[Core].[ApplicationMetricActivity]"
    Public Const PRIMARY_KEY_FIELDNAME As String = "ApplicationMetricActivityId"
    Public Const DISPLAY_FIELDNAME As String = "ActivityName"
    ''' <summary>
    ''' Only ListAsDataTable uses this; the name is aliased to a header containing a space, so
    ''' callers read the column as "Activity Name".
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT ApplicationMetricActivityId, ActivityName AS [Activity Name] FROM [Core].[ApplicationMetricActivity]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ActivityName"
#End Region

    ''' <summary>
    ''' Base routines that need filter arguments get this class's nested type, which FetchList later
    ''' casts to when hiding deleted rows.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Maps a member used in a filter expression to its column: "ID" becomes the primary key field
    ''' and the other listed names map to themselves. Any other name, for example "Foo", throws
    ''' NotSupportedException rather than producing a bad column.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        Select Case m.Name
            Case "ID" : Return PRIMARY_KEY_FIELDNAME
            Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
            Case "Active" : Return "Active"
            Case "DeletedDate" : Return "DeletedDate"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function


#Region "Public Properties"

    ''' <summary>
    ''' Gives an Int32 view of the base Id: the getter converts the base value through
    ''' Data.ObjToInt32 and the setter writes straight back to the base.
    ''' </summary>
    Public Property Id As Int32
        Get
            Return Data.ObjToInt32(MyBase.Id)
        End Get
        Set(value As Int32)
            MyBase.Id = value
        End Set
    End Property

    ''' <summary>
    ''' Shared so it can be used without an instance; GetModuleTableData uses it as the description.
    ''' </summary>
    Public Shared Function ClassAsWords() As String
        Return "Application Metric Activity"
    End Function

    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Return ActivityName
        End Get
    End Property

    Public Property ActivityName() As String
        Get
            ' DataTableInit defaults this column to "", so a new record reads as an empty string.
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(value As String)
            ' Trimming on every set means "  Login " is stored as "Login", so the required check
            ' and the duplicate check compare trimmed text; a value of only spaces becomes empty
            ' and fails validation.
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    Public Property Active() As Boolean
        Get
            Return mDataRow("Active")
        End Get
        Set(value As Boolean)
            mDataRow("Active") = value
        End Set
    End Property


    Public Property DeletedDate() As Date
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(value As Date)
            ' The Date default (#12:00:00 AM#) and EmptyDateValue both mean "not deleted" and are
            ' stored as EmptyDateValue. RecordIsDeleted becomes true only for any other date.
            If value = #12:00:00 AM# Then value = Torvovia.Interfaces.Constants.EmptyDateValue
            RecordIsDeleted = (value <> Torvovia.Interfaces.Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property


    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' The column has no default and is only filled by SaveRecord for new rows, so an
            ' unsaved record holds DBNull; it is reported as the Date default instead.
            If IsDBNull(mDataRow("CreatedDateTime")) Then Return #12:00:00 AM#
            Return mDataRow("CreatedDateTime")
        End Get
    End Property


    Public Property ConcurTimeStamp As Byte()
        Get
            ' DBNull, as on a record not yet loaded or saved, is returned as Nothing.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing
            Return mDataRow("ConcurTimeStamp")
        End Get
        Set(value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

#End Region


#Region "IUIEditControls: Implementations"

    ''' <summary>
    ''' No control groups are defined, so every edit control below uses group index 0.
    ''' </summary>
    Public Overrides Function GetUIGroupControlProperties() As List(Of ControlGroupProperties)
        Return New List(Of ControlGroupProperties)
    End Function


    ''' <summary>
    ''' Builds the edit form: a required ActivityName text box (max 100 chars), an Active check box,
    ''' and a ConcurTimeStamp entry. Each initial value is taken from the current record, so the
    ''' form opens showing it.
    ''' </summary>
    Public Overrides Function GetEditUISchema() As List(Of ControlProperties)
        Dim lst As New List(Of ControlProperties)

        Dim pActivityName As New ControlProperties With {
            .ControlGroupIndex = 0,
            .PropertyName = DISPLAY_FIELDNAME,
            .Caption = "Activity Name",
            .ControlTypeName = "TextEdit",
            .IgnoreValue = String.Empty,
            .InitialValue = ActivityName,
            .MaxLength = 100,
            .ValidationMethod = ControlProperties.ValidationMethodIndex.IsRequiredFieldValid}
        lst.Add(pActivityName)

        Dim pActive As New ControlProperties With {
            .ControlGroupIndex = 0,
            .PropertyName = "Active",
            .Caption = "Active",
            .ControlTypeName = "CheckEdit",
            .IgnoreValue = Nothing,
            .InitialValue = Active}
        lst.Add(pActive)

        ' The current timestamp travels with the form through this entry; IsTimeStampCurrent later
        ' compares the record's value against the stored row.
        lst.Add(New ControlProperties("ConcurTimeStamp", "ConcurTimeStamp", "TextEdit", Nothing, ConcurTimeStamp, True))

        Return lst

    End Function


    ''' <summary>
    ''' No extra defaults are applied after the generic UI sets property values.
    ''' </summary>
    Public Overrides Sub AfterDefaultPropertyValuesSet(ByVal genUI As IGenericUI)

    End Sub


    ''' <summary>
    ''' No dependent business objects are declared for the edit UI.
    ''' </summary>
    Public Overrides Function GetUIDependants() As List(Of BusinessObjectDependant)
        Return New List(Of BusinessObjectDependant)
    End Function


    ''' <summary>
    ''' The fetch-list filter UI offers only an Active check box; report criteria below use the same
    ''' single control.
    ''' </summary>
    Public Overrides Function GetFetchListUISchema() As List(Of ControlProperties)
        Dim lst As New List(Of ControlProperties)
        Dim pActive As New ControlProperties(0, "Active", "Active", "CheckEdit", Nothing, True)
        lst.Add(pActive)
        Return lst
    End Function


    Public Overrides Function GetReportCriteriaUISchema() As List(Of ControlProperties)
        Dim lst As New List(Of ControlProperties)
        Dim pActive As New ControlProperties(0, "Active", "Active", "CheckEdit", Nothing, True)
        lst.Add(pActive)
        Return lst
    End Function


    Public Overrides Function ClassNameAsWords() As String
        Return "Application Metric Activity"
    End Function

#End Region


    ''' <summary>
    ''' Describes this table for lookups: the key column is the stored value and ActivityName is
    ''' shown.
    ''' </summary>
    Public Overrides Function GetModuleTableData() As ModuleTableDataValues
        Return New ModuleTableDataValues With
        {
            .Description = ClassAsWords(),
            .TableName = TableName,
            .ValueFieldName = PRIMARY_KEY_FIELDNAME,
            .DisplayFieldName = DISPLAY_FIELDNAME
            }
    End Function


    ''' <summary>
    ''' Adds the columns that every property accessor indexes by name, on top of whatever the base
    ''' initialises. The key goes first, and the defaults are 0, "", Active = True, DeletedDate =
    ''' EmptyDateValue, and no default for CreatedDateTime or ConcurTimeStamp.
    ''' </summary>
    Public Overrides Sub DataTableInit()
        MyBase.DataTableInit()

        With mDataTable
            Dim col As DataColumn
            col = New DataColumn(PRIMARY_KEY_FIELDNAME, System.Type.GetType("System.Int32"))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn(DISPLAY_FIELDNAME, System.Type.GetType("System.String"))
            col.DefaultValue = ""
            .Columns.Add(col)


            col = New DataColumn("Active", System.Type.GetType("System.Boolean"))
            col.DefaultValue = True
            .Columns.Add(col)

            col = New DataColumn("DeletedDate", System.Type.GetType("System.DateTime"))
            col.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(col)

            col = New DataColumn("CreatedDateTime", System.Type.GetType("System.DateTime"))
            .Columns.Add(col)

            col = New DataColumn("ConcurTimeStamp", System.Type.GetType("System.Byte[]"))
            col.DefaultValue = Nothing
            .Columns.Add(col)


            ' The row is created only after all columns exist, so a new record starts with the
            ' defaults above, e.g. Active = True.
            mDataRow = CreateDataRow()
        End With
    End Sub


    Public Overrides Sub AddNew()
        MyBase.AddNew()

    End Sub

    ''' <summary>
    ''' Sets an equality filter on the name and opens the record the base finds for it.
    ''' </summary>
    Public Function OpenRecordByActivityName(activityName As String) As IMethodResult

        Dim filterArgs As New FilterArguments
        filterArgs.ActivityName = activityName

        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Sub OpenRecordByDataReaderRow(drReader As Common.DbDataReader)

        MyBase.OpenRecordByDataReaderRow(drReader)

    End Sub


    ''' <summary>
    ''' Local checks only, with no database access. An empty name after trimming adds one error
    ''' keyed to ActivityName, and a valid record returns an empty list.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of Torvovia.Interfaces.IValidateRecordResult)
        Dim lst = New List(Of IValidateRecordResult)

        If ActivityName.Length = 0 Then lst.Add(New Torvovia.Core.ValidateRecordResult(DISPLAY_FIELDNAME, "Activity Name must be specified."))

        Return lst
    End Function


    ''' <summary>
    ''' Appends database-backed errors to the list from ValidateRecord. No DeletedDate filter is
    ''' set, so soft-deleted rows also count as duplicates, which is why the message suggests
    ''' reactivating them.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of Torvovia.Interfaces.IValidateRecordResult))

        Dim filterArgs = New FilterArguments
        With filterArgs
            ' Ensures that only the two filters set below take part in the count.
            .ClearFilterParameters()
            .ActivityName = ActivityName
            ' The operator argument makes this a not-equal filter, so the record does not clash
            ' with itself: editing record 7 named "Login" counts only other rows named "Login"
            ' whose key is not 7.
            .Id("<>") = Id
        End With
        Dim cnt = RecordCountByFilterArguments(filterArgs)
        If cnt > 0 Then errors.Add(New Torvovia.Core.ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Activity Name already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))


        ' Runs after the duplicate check, so one save can report both a duplicate name and a stale
        ' timestamp.
        If Not IsTimeStampCurrent() Then
            errors.Add(New Torvovia.Core.ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If

    End Sub


    ''' <summary>
    ''' Asks the base overload whether a stored row with key OldId still carries this record's
    ''' ConcurTimeStamp.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean

        If "ConcurTimeStamp".Length = 0 Then Return True

        Dim filterArgs As New FilterArguments
        filterArgs.Id("=") = OldId
        filterArgs.ConcurTimeStamp = ConcurTimeStamp
        Return Me.IsTimeStampCurrent(filterArgs)
    End Function


    ''' <summary>
    ''' Saves the current record. Validation failures, a false SaveData and exceptions all come back
    ''' as a MethodResult rather than being thrown, so callers must inspect Result.
    ''' </summary>
    Public Overrides Function SaveRecord(bBroadCastEvents As Boolean) As IMethodResult
        Dim r As IMethodResult = New MethodResult
        Dim e As IObjectEvents.zalbeRexAction

        If IsNew() Then
            e = IObjectEvents.zalbeRexAction.Add
            ' Only new records get a creation stamp, taken from the local clock before validation;
            ' existing records keep theirs.
            mDataRow("CreatedDateTime") = Now
        Else
            e = IObjectEvents.zalbeRexAction.Update
        End If

        Dim errs As List(Of IValidateRecordResult)
        errs = ValidateRecord()
        ' The database checks run even when local errors already exist, so the caller receives
        ' every error in one result and nothing is written.
        ValidateRecordUsingDatabase(errs)
        If errs.Count > 0 Then
            Return New MethodResult(errs)
        End If
        Dim strError = String.Empty
        Try
            ' A false return hands back SaveData's message with status Err and skips event
            ' broadcasting.
            If SaveData(strError) = False Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Err, strError)
            End If
            If bBroadCastEvents Then
                ' Events are raised only after a successful write, with the Add or Update action
                ' chosen above and the current Id.
                BroadCastEvents(e, Id)
            End If

            r.Result = IMethodResult.MethodResultStatus.Success
        Catch ex As Exception
            ' Any exception becomes an error result carrying the exception, prefixed with the
            ' class name.
            r = New MethodResult("Error Saving " & ClassNameAsWords, ex)
        End Try

        Return r
    End Function


    ''' <summary>
    ''' Decides whether the record whose key is passed in value may be deleted; value must convert
    ''' to Integer through CType. Any ApplicationMetric row whose ApplicationMetricActivityId equals
    ''' that key blocks deletion, e.g. 3 hits give "Application Metric Activity currently assigned
    ''' to 3 ... record(s), cannot delete".
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, Optional ByVal bIgnoreWarnings As Boolean = False) As IMethodResult

        Dim hits As Integer = 0
        Dim valueAsInteger As Integer = CType(value, Integer)
        Dim sbWarning As New System.Text.StringBuilder
        Dim sbErrors As New System.Text.StringBuilder

        ' The child object shares this object's SysArgs and transaction, so the count runs in the
        ' same transaction as the delete.
        Dim obj As New ApplicationMetric(Me.SysArgs, Me.mDbTransaction)
        With obj
            Dim filters As New ApplicationMetric.FilterArguments
            filters.ApplicationMetricActivityId = valueAsInteger
            hits = .RecordCountByFilterArguments(filters)
            If hits > 0 Then
                sbErrors.Append(String.Format("{0} currently assigned to {1} {2} record(s), cannot delete{3}", ClassNameAsWords, hits, .ClassNameAsWords, vbNewLine))
            End If
        End With
        obj = Nothing


        ' Blocking references return DeleteDenied before bIgnoreWarnings is looked at, so ignoring
        ' warnings never bypasses them.
        If sbErrors.Length > 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.DeleteDenied, sbErrors.ToString)
        End If

        If bIgnoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If

        If sbWarning.Length > 0 Then
            Dim warningMessage As New MethodResult(IMethodResult.MethodResultStatus.Success)
            warningMessage.WarningMessage = sbWarning.ToString
            Return warningMessage
        End If

        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function


    ''' <summary>
    ''' There are no child records to remove, so this returns True.
    ''' </summary>
    Public Overrides Function DeleteChildren(value As Object, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean, ByRef errMsg As String) As Boolean
        Try


            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Builds an equality filter on the name and lets the base delete every matching record,
    ''' passing both flags through.
    ''' </summary>
    Public Function DeleteRecordsByActivityName(activityName As String, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As New FilterArguments
        filterArgs.ActivityName = activityName

        Return Me.DeleteRecordsByFilterArguments(filterArgs, broadCastEvents, ignoreWarnings)
    End Function


    ''' <summary>
    ''' Returns a display DataTable with a fixed column set. A Nothing filter is replaced with an
    ''' empty one, an empty orderBySQL defaults to ordering by name, and any non-empty
    ''' OptionalStringArgument throws SystemException.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySQL As String, hideDeletedRecords As Boolean) As Object
        If filterArgs Is Nothing Then
            filterArgs = Me.CreateInstanceOfFilterArguments
        End If

        Dim sqlString = String.Empty
        Dim sqlWhere = String.Empty
        If orderBySQL.Length = 0 Then orderBySQL = " ORDER BY ApplicationMetricActivity.ActivityName ASC"

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlString = "SELECT [Core].[ApplicationMetricActivity].ApplicationMetricActivityId AS [ID], [Core].[ApplicationMetricActivity].ActivityName AS [Activity Name], [Core].[ApplicationMetricActivity].Active AS [Active], [Core].[ApplicationMetricActivity].DeletedDate AS [Deleted Date], [Core].[ApplicationMetricActivity].ConcurTimeStamp FROM [Core].[ApplicationMetricActivity] "
                sqlWhere = ""

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

        End Select

        If hideDeletedRecords Then
            ' Restricts results to rows whose DeletedDate is the empty sentinel. This cast needs
            ' the caller's filter to be this class's FilterArguments; any other type throws
            ' InvalidCastException.
            CType(filterArgs, ApplicationMetricActivity.FilterArguments).DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        End If

        Dim dat As DataTable = Me.GetDataTable(filterArgs, sqlString, orderBySQL, sqlWhere)

        ' Column 0 is the [ID] alias from the select. It is hidden from display but stays in the
        ' table, where SaveDataTableChanges reads it back as row.Item(0).
        dat.Columns(0).ColumnMapping = MappingType.Hidden 'ID
        If TypeOf filterArgs Is ApplicationMetricActivity.FilterArguments Then

            Dim fai = CType(filterArgs, ApplicationMetricActivity.FilterArguments)
            'Hide these columns for use in filters, etc.
            If fai.FilterParameterExists(TableName, "Active") Then dat.Columns("Active").ColumnMapping = MappingType.Hidden

            If hideDeletedRecords Then
                ' With deleted rows excluded, every Deleted Date is the empty sentinel, so the
                ' column carries nothing and is hidden.
                dat.Columns("Deleted Date").ColumnMapping = MappingType.Hidden
            End If

            dat.Columns("ConcurTimeStamp").ColumnMapping = MappingType.Hidden

            ' Marks all rows unchanged, so only edits made after fetching show up as pending
            ' changes.
            dat.AcceptChanges()

        End If

        Return dat

    End Function


    ''' <summary>
    ''' Writes back grid edits, but only from a table named "dat" plus this type name, e.g.
    ''' "datApplicationMetricActivity". For each row, the key in column 0 opens the record, or
    ''' AddNew starts one when the open fails. Only Active is copied before saving. One object is
    ''' reused for every row, and failures are gathered line by line while later rows still get
    ''' saved.
    ''' </summary>
    Public Overrides Function SaveDataTableChanges(datTable As DataTable, broadCastEvents As Boolean, ByRef errMsg As String) As Boolean
        Dim errors = New System.Text.StringBuilder
        Dim obj = New ApplicationMetricActivity(Me.SysArgs, Me.mDbTransaction)
        If datTable.TableName = String.Format("dat{0}", Me.GetType.Name) Then
            For Each row As DataRow In datTable.Rows
                Dim rowId = CType(row.Item(0), Integer)
                obj.Active = row.Item("Active")


                If obj.OpenRecord(rowId).Result <> IMethodResult.MethodResultStatus.Success Then
                    obj.AddNew()
                End If
                obj.Active = row.Item("Active")

                Dim result = obj.SaveRecord(broadCastEvents)
                If result.Result <> IMethodResult.MethodResultStatus.Success Then
                    errors.AppendLine(result.ErrorMessage)
                End If
            Next
        Else
            ' Any other table name is refused without touching a row.
            errMsg = String.Format("DataTable Name [{0}] is not supported", datTable.TableName)
            Return False
        End If
        obj = Nothing
        If errors.Length > 0 Then
            errMsg = errors.ToString
            Return False
        End If
        Return True
    End Function


    Public Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New ApplicationMetricActivity.FilterArguments)

    End Function


    ''' <summary>
    ''' Runs LIST_SQL plus the criteria built from the filters and returns the rows as a DataTable;
    ''' as in the other list methods, a non-empty OptionalStringArgument throws.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        Dim sqlString As String
        Dim orderBySQL As String
        Dim sqlWhere As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlString = LIST_SQL
                orderBySQL = LIST_SQL_ORDER_BY
                sqlWhere = ""

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

        End Select

        Dim criteria = CreateWhereFromArrayList(filterArgs)
        ' Using disposes the command once the table has been filled.
        Using cmd As Common.DbCommand = CreateCommand(SysArgs, mDbTransaction, filterArgs, sqlString, criteria, orderBySQL, sqlWhere)
            Return Data.ExecuteDataTable(Me.SysArgs, mDbTransaction, cmd)
        End Using
    End Function


    ''' <summary>
    ''' With no filters set, this lists every activity for a combo box.
    ''' </summary>
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(CreateInstanceOfFilterArguments)

    End Function

    ''' <summary>
    ''' Combo source: the key aliased to [ID] and the name, ordered by name, with WHERE text derived
    ''' from the filters and passed to the base overload.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sqlString As String = String.Empty
        Dim sqlWhere As String
        Dim orderBySQL As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlWhere = String.Empty
                orderBySQL = String.Empty
                sqlString = "SELECT  [Core].[ApplicationMetricActivity].ApplicationMetricActivityId As [ID], [Core].[ApplicationMetricActivity].ActivityName AS [Activity Name] FROM [Core].[ApplicationMetricActivity]"
                orderBySQL = " ORDER BY [Core].[ApplicationMetricActivity].ActivityName ASC"

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

        End Select

        Dim sSEAreaWhere = CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, sqlString, sSEAreaWhere, orderBySQL, sqlWhere)

    End Function
    ''' <summary>
    ''' Passes a FilterArguments with no filters set, and no DeletedDate filter is added, so deleted
    ''' rows are not excluded here.
    ''' </summary>
    Public Function ListAsApplicationMetricActivitys() As List(Of ApplicationMetricActivity)
        Return ListAsApplicationMetricActivitys(New FilterArguments)
    End Function

    ''' <summary>
    ''' Turns every reader row into its own ApplicationMetricActivity through
    ''' OpenRecordByDataReaderRow. Each object shares the caller's SysArgs and transaction.
    ''' </summary>
    Private Function ListAsApplicationMetricActivitys(ByVal filterArgs As IFilterArguments) As List(Of ApplicationMetricActivity)
        Dim objs As List(Of ApplicationMetricActivity) = New List(Of ApplicationMetricActivity)
        Dim sb = New System.Text.StringBuilder


        Dim where As String = CreateWhereFromArrayList(filterArgs)

        Dim sql = String.Format("SELECT * FROM {0}{1}", TABLE_NAME, where)

        Dim cmd As Common.DbCommand = Me.FilterArgsToDbCommand(Me.SysArgs, sql, filterArgs)
        Try

            Using drReader As Common.DbDataReader = Data.ExecuteReader(Me.SysArgs, mDbTransaction, cmd)
                While drReader.Read
                    Dim obj = New ApplicationMetricActivity(Me.SysArgs, Me.mDbTransaction)
                    obj.OpenRecordByDataReaderRow(drReader)
                    objs.Add(obj)
                End While
            End Using

            Return objs
        Catch ex As Exception
            Throw ex
        Finally
            ' The command is disposed whether reading succeeds or throws.
            cmd.Dispose()
        End Try
    End Function

#Region "Get ComboBox Lists"

    ''' <summary>
    ''' Combo list filtered on Active equal to the given value, e.g. True lists only active
    ''' activities.
    ''' </summary>
    Public Function FetchListForComboControlByActive(active As Boolean) As DataTable

        Dim filters As New FilterArguments
        filters.Active = active

        Return FetchListForComboControl(filters)
    End Function

#End Region

    ''' <summary>
    ''' This property and the name properties below give the base class the table, key,
    ''' deleted-date, timestamp and display columns it builds SQL and concurrency checks from.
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


    Public Overrides Function ObjectType() As String
        Return Me.GetType.Name
    End Function



    ''' <summary>
    ''' Passes the system arguments and optional transaction to the base; later child objects reuse
    ''' them through SysArgs and mDbTransaction.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, Optional ByRef dbTrans As Common.DbTransaction = Nothing)
        MyBase.New(sysArgs, dbTrans)
    End Sub


    Public Overrides Sub NewCommon(dbTrans As Common.DbTransaction)
        MyBase.NewCommon(dbTrans)
    End Sub

    ''' <summary>
    ''' Places this object under the "Core" menu group and schema, captioned with ClassNameAsWords.
    ''' </summary>
    Public Overrides ReadOnly Property MenuAttribs() As MenuAttributes
        Get
            Return New MenuAttributes With {
                .MenuGroupName = "Core",
                .SchemaName = "Core",
                .Caption = ClassNameAsWords()}
        End Get
    End Property

    ''' <summary>
    ''' Each setter registers a filter keyed by table and column with a DbType and an operator,
    ''' default "=", so filterArgs.Id("&lt;&gt;") = 7 asks for key not equal to 7. Each getter reads
    ''' back the set value or a fallback (0, "", False, Date.MinValue, Nothing) when none is set.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, PRIMARY_KEY_FIELDNAME, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, PRIMARY_KEY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ActivityName(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property


        Public Property Active(Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "Active", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "Active", DbType.Boolean, value, arithOperator)
            End Set
        End Property


        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date


            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get

            Set(value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set

        End Property

        ''' <summary>
        ''' Registers a from/to range on DeletedDate instead of a single comparison.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub


        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date

            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get

            Set(value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Registers a from/to range on CreatedDateTime.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub


        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()

            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get

            Set(value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

    End Class

    Partial Public Class FieldNames
        Public Const Active As String = "Active"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const DeletedDate As String = "DeletedDate"
        Public Shared Function ToArray() As String()
            ' Lists all six columns in the order DataTableInit adds them; the key and name appear
            ' as literals because this class defines no constants for them.
            Dim f() As String = {"ApplicationMetricActivityId",
                                    "ActivityName", Active, DeletedDate, CreatedDateTime, ConcurTimeStamp}
            Return f
        End Function
    End Class


End Class
