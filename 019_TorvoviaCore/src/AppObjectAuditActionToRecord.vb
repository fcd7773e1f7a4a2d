' Maps one row of the [Core].[AppObjectAuditActionToRecord] table onto a single DataRow, mDataRow,
' and offers open, save, delete, list and lookup operations for it. Each row pairs an app object
' name with an audit action id. Most operations branch on mSysArgs.ClientType. WebService and WCF
' clients hand the whole object to DalvaVanProvider, while the direct path builds parameterised
' SQL through the Data helper and the base class. A save validates first, then runs an insert, or
' an update guarded by ConcurTimeStamp, and reads back the row's id and timestamp. mbIsNew and
' OldId decide which of the two runs and which row an update targets.
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Interfaces
Imports VB = Microsoft.VisualBasic
Imports MethodResultStatus = Torvovia.Interfaces.IMethodResult.MethodResultStatus

<DataContractAttribute()> Partial Public Class AppObjectAuditActionToRecord
    Inherits BaseBusinessClass
    ''' <summary>
    ''' Cached lookup object behind the AuditAction property. It is created on first read and
    ''' reopened whenever AuditActionId no longer matches its ID. It is reset to Nothing when an
    ''' open fails, so the next read starts over.
    ''' </summary>
    Private mAuditAction As AuditAction
#Region "Class Constants"
    Public Const SCHEMA_NAME As String = "Core"
    Public Const ClassNameToText As String = "App Object Audit Action To Record"
    ''' <summary>
    ''' Bracketed, schema-qualified table name that FilterArguments passes to SetFilter and
    ''' GetFilterValue, so each filter is tied to this table when the WHERE text is built.
    ''' </summary>
    Public Const TABLE_NAME As String = "[Core].[AppObjectAuditActionToRecord]"
    ''' <summary>
    ''' Serves both as the AppObjectName column name used in mDataRow, the SQL and the filters, and
    ''' as the find and display member for list controls.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "AppObjectName"
    ''' <summary>
    ''' Default projection for ListAsDataTable when OptionalStringArgument is empty. The id column
    ''' keeps its name while the other two get caption aliases for direct display.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT AppObjectAuditActionToRecordId, AppObjectName AS [App Object Name], AuditActionId AS [Audit Action Id] FROM [Core].[AppObjectAuditActionToRecord]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY AppObjectName"
#End Region

    ''' <summary>
    ''' Used by the Concur Exception handler to report on the Field in Error. 
    ''' On Mouse Over the Concur field BindingError property it displays the 
    ''' text of any errors previously reported in the Concur Exception Handler.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        ' Turns a reflected member name into its column name. For example, a member named "ID"
        ' yields "AppObjectAuditActionToRecordId" and "AppObjectName" yields itself. Only the five
        ' names listed are accepted; any other member throws NotSupportedException, so an unmapped
        ' property fails at once rather than producing a bad filter.
        Select Case m.Name
            Case "ID"
                Return FieldNames.AppObjectAuditActionToRecordId
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "AuditActionId"
                Return FieldNames.AuditActionId
            Case "CreatedDateTime"
                Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                Return FieldNames.ConcurTimeStamp
            Case Else
                Throw New NotSupportedException(String.Concat("Using the property '", m.Name, "' in filter expressions is not supported."))
        End Select
    End Function

    ''' <summary>
    ''' Delegates to UniqueDescription, so bound controls and debug output show the name together
    ''' with the audit action's own description.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            ' Joins the name and the audit action's description with a comma. For example,
            ' AppObjectName "Invoice" and an action described as "Delete" give "Invoice, Delete".
            ' If the name is empty, no separator is added and only the action description remains.
            ' Reading AuditAction may open a record and throws if that open fails.
            Dim sbWhereText As New System.Text.StringBuilder
            If sbWhereText.Length > 0 Then sbWhereText.Append(", ")
            sbWhereText.Append(AppObjectName)
            If sbWhereText.Length > 0 Then sbWhereText.Append(", ")
            sbWhereText.Append(AuditAction.UniqueDescription)
            Return sbWhereText.ToString
        End Get
    End Property

#Region " FindMember "
    ''' <summary>
    ''' Find operations search on the AppObjectName column.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property
#End Region

#Region " PrimaryKeyFieldName "
    ''' <summary>
    ''' The identity column is the key for open, delete and the update's WHERE clause.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.AppObjectAuditActionToRecordId
        End Get
    End Property
#End Region

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.AppObjectAuditActionToRecordId
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property


    ''' <summary>
    ''' Adds no tracking of its own and reports only the base class's flag.
    ''' </summary>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated = True
        End Get
    End Property


    Public Overrides Property ID() As Object
        Get
            ' A DBNull id reads as 0, which OpenRecord and DeleteRecord treat as "no key given".
            If IsDBNull(mDataRow(FieldNames.AppObjectAuditActionToRecordId)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.AppObjectAuditActionToRecordId)
            End If
        End Get
        Set(value As Object)
            ' Both Nothing and DBNull are stored as DBNull, so the getter then reports 0.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow(FieldNames.AppObjectAuditActionToRecordId) = DBNull.Value
            Else
                mDataRow(FieldNames.AppObjectAuditActionToRecordId) = value
            End If
        End Set
    End Property

    <System.ComponentModel.DisplayName("App Object Name")> _
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="App Object Name is required")> _
    Public Property AppObjectName() As String
        Get
            ' The column defaults to "" in mDataTableInit, so a fresh row reads as an empty
            ' string.
            Return CType(mDataRow(DISPLAY_FIELDNAME), String)
        End Get
        Set(ByVal Value As String)
            ' Trimming on set means an all-space name is stored as empty and then fails
            ' ValidateRecord. It also means the uniqueness check compares trimmed values.
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

    <System.ComponentModel.DisplayName("Audit Action")> _
    <System.ComponentModel.DataAnnotations.UIHint("DDLAuditActions")> _
    <System.ComponentModel.DataAnnotations.RequiredAttribute(ErrorMessage:="Audit Action is required")> _
    Public Property AuditActionId() As Int32
        Get
            ' The column defaults to 0, which ValidateRecord treats as "not specified".
            Return CType(mDataRow(FieldNames.AuditActionId), Int32)
        End Get
        Set(ByVal Value As Int32)
            mDataRow(FieldNames.AuditActionId) = Value
        End Set
    End Property

    Public ReadOnly Property AuditAction() As AuditAction
        Get
            ' On first read, builds the lookup object on the same system arguments and
            ' transaction, so any open it does runs inside the caller's transaction.
            If mAuditAction Is Nothing Then
                mAuditAction = New AuditAction(mSysArgs, mDbTransaction)
                mAuditAction.AddNew()
            End If
            With mAuditAction
                ' Reopens only when the cached ID differs from AuditActionId, so repeated reads
                ' with an unchanged id cost no database call.
                If CInt(.ID) <> AuditActionId Then
                    ' An id of -1 leaves the lookup object as a blank new record instead of
                    ' querying for it.
                    If AuditActionId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(AuditActionId)
                        If result.Result <> MethodResultStatus.Success Then
                            ' The cache is cleared before throwing, so a later read tries again
                            ' rather than returning a record that failed to open.
                            mAuditAction = Nothing
                            Throw New ApplicationException("Unable to open Torvovia.Core.AuditAction record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return mAuditAction
        End Get
    End Property

    <System.ComponentModel.DisplayName("Created Date Time")> _
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' An unset value returns Nothing, which for a Date is its default minimum value rather
            ' than a null. The column has no default, so it stays unset until AddNew stamps it or
            ' a loaded row supplies it.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return CType(mDataRow(FieldNames.CreatedDateTime), Date)
            End If
        End Get
    End Property

    <System.ComponentModel.DisplayName("Concur Time Stamp")> _
    <System.ComponentModel.DataAnnotations.UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' New rows hold DBNull here, so this returns Nothing until an insert reads back the
            ' stored timestamp.
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return mDataRow(FieldNames.ConcurTimeStamp)
            End If
        End Get
        Set(value As Byte())
            ' SaveRecord writes this from the command's output parameter after each successful
            ' save. The update then sends it back as the concurrency guard.
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property


    Public Overrides Sub AddNew()
        ' Marks the object new so SaveRecord inserts. OldId is set to 0, the id an update would
        ' target, and the deleted flag is cleared.
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        ' Replaces the current row with a fresh one from the base class, so any previously loaded
        ' values are dropped.
        mDataRow = CreateDataRow()

        ' Stamped with the local clock on the in-memory row. The insert SQL lists only the name
        ' and audit action columns.
        mDataRow(FieldNames.CreatedDateTime) = DateTime.Now
    End Sub


    Public Overrides Sub Clone()
        ' Keeps every field value but marks the object new with id 0, so the next save inserts a
        ' copy instead of updating the row it came from.
        mbIsNew = True
        OldId = 0

        mDataRow(FieldNames.AppObjectAuditActionToRecordId) = 0


    End Sub


    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        ' Defers to the base, which tests for a row matching the filter.
        Return MyBase.RecordExists(filterArgs)
    End Function

    Public Overrides Function RecordExists(ByVal Value As Object) As Boolean
        ' DBNull answers False without a query. Any other value is cast to Int32 for an id
        ' equality filter, so a non-numeric value throws.
        If IsDBNull(Value) Then
            Return False
        Else
            Dim fa As New FilterArguments()
            With fa
                .ClearFilterParameters()
                .ID("=") = CType(Value, Int32)
            End With
            Return RecordExists(fa)
        End If
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim BORow As DataRow
        ' A throwaway instance on the same system arguments and transaction supplies a blank row
        ' with this table's schema. The base uses it to shape the caller's row for the listed
        ' fields.
        BORow = New AppObjectAuditActionToRecord(mSysArgs, mDbTransaction).mDataTable.NewRow
        MyBase.InitDataRow(dataRow, BORow, FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(value As String) As Integer
        ' The base resolves a code to an Integer id; how the code is matched is up to the base.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function
    ''' <summary>
    ''' Returns a Array of the field names
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        ' FieldNames.ToArray is shared, so the array is the same for every instance.
        Return FieldNames.ToArray() 'Note: This does not require an Instance of the object
    End Function


    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' CInt turns both 0 and Nothing into 0, so either returns NullPrimaryKey without querying.
        ' Any other value opens by an id equality filter.
        If CInt(value) = 0 Then
            Return New MethodResult(MethodResultStatus.NullPrimaryKey, "Unable to open record where Id has not been specified.")
        Else
            Dim fa As New FilterArguments()
            With fa
                .ClearFilterParameters()
                .ID("=") = CType(value, Int32)
            End With
            Return OpenRecordByFilterArguments(fa)
        End If
    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        ' Defers to the base, which loads the matching row into this object.
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens by the name and audit action pair, the same pair ValidateRecordUsingDatabase keeps
    ''' unique on save. A match therefore identifies a single row saved through this class.
    ''' </summary>
    Public Function OpenRecordByAppObjectNameAuditActionId(appObjectName As String, auditActionId As Integer) As IMethodResult
        'Note: Auto Generated - you are free to modify this code
        Dim fa As New FilterArguments()
        With fa
            .ClearFilterParameters()
            .AppObjectName("=") = appObjectName
            .AuditActionId("=") = auditActionId
        End With
        Return OpenRecordByFilterArguments(fa)
    End Function

    ''' <summary>
    ''' Uses the same pair filter as the open above but only tests whether a matching row exists.
    ''' </summary>
    Public Function RecordExistsForAppObjectNameAuditActionId(appObjectName As String, auditActionId As Integer) As Boolean
        'Note: Auto Generated - you are free to modify this code
        Dim fa As New FilterArguments()
        With fa
            .ClearFilterParameters()
            .AppObjectName("=") = appObjectName
            .AuditActionId("=") = auditActionId
        End With
        Return RecordExists(fa)
    End Function


    Public Overrides Function SaveRecord() As IMethodResult
        ' The base decides whether this overload broadcasts events.
        Return MyBase.SaveRecord()
    End Function

    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim retResult As IMethodResult
        Dim result As New MethodResult()
        Dim rsAction As IObjectEvents.zalbeRexAction
        ' The action is chosen before saving, because a successful save clears mbIsNew and the
        ' broadcast would otherwise report an update for a new row.
        If mbIsNew Then
            rsAction = IObjectEvents.zalbeRexAction.NewObj
        Else
            rsAction = IObjectEvents.zalbeRexAction.UpdatedObj
        End If
        Select Case mSysArgs.ClientType
            ' Remote clients hand the whole object to DalvaVanProvider. No local validation or
            ' change check runs on this path.
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.WCF
                Dim mr As New MethodResult()
                ' The provider does the work and the result only reflects its True or False
                ' answer. Events are broadcast with ID after the provider succeeds.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, mr.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(rsAction, ID)
                    End If
                    mr.Result = MethodResultStatus.Success
                Else
                    mr.Result = MethodResultStatus.CoreError
                End If
                retResult = mr

            Case Else 'Direct

                ' Cleared at the start, so only a concurrency miss during this call leaves it set.
                ReOpenRequired = False

                'Validate the data
                Dim errors = ValidateRecord()
                ' Field checks and database checks feed one list, and any entry stops the save
                ' before any SQL is written.
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    retResult = New MethodResult(errors)
                Else
                    ' With no pending changes this reports success without executing a command.
                    ' mbIsNew and OldId stay as they were.
                    If Not HasChanges() Then
                        retResult = New MethodResult(MethodResultStatus.Success)
                    Else
                        Try
                            ' Builds an insert or an update according to mbIsNew, with parameters
                            ' taken from the current row.
                            Dim myDbCmd As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                            ' Zero rows affected means the update's WHERE on id and timestamp
                            ' matched nothing, because another writer changed or removed the row.
                            ' This returns ReadConcurrency at once and leaves the row, mbIsNew and
                            ' OldId untouched, so the caller can reopen.
                            If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCmd) = 0 Then
                                ReOpenRequired = True
                                retResult = New MethodResult(MethodResultStatus.ReadConcurrency)
                                Return retResult
                            Else
                                If mbIsNew Then
                                    ' Only inserts read the new identity from ReturnId. An update
                                    ' keeps its id, although ReturnId is also filled there.
                                    mDataRow(FieldNames.AppObjectAuditActionToRecordId) = CInt(mDb.GetParameterValue(myDbCmd, "ReturnId"))
                                End If
                                ' Storing the timestamp just read lets the next update's guard
                                ' match this row's current version.
                                mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCmd, "ConcurTimeStamp")
                                ' The audit runs before AcceptChanges commits the current values
                                ' as the row's originals, so it still sees the row as changed.
                                SaveRecordAudit(rsAction)
                                mDataRow.AcceptChanges()
                                If broadCastEvents Then
                                    Broadcast(rsAction, ID)
                                End If
                                ' OldId now holds the saved id, which CreateUpdateDbCommand binds
                                ' to @WhereId on the next save.
                                OldId = ID
                                mbIsNew = False
                                result.Result = MethodResultStatus.Success
                            End If

                        Catch ex As Exception
                            ' Any exception becomes an error result carrying the exception. The
                            ' id, timestamp, OldId and mbIsNew keep their values from before the
                            ' attempt.
                            result = New MethodResult("Error Saving App Object Audit Action To Record", ex)
                        End Try
                        retResult = result
                    End If
                End If
        End Select
        Return retResult
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            ' Change detection is left entirely to the base.
            Return MyBase.HasChanges
        End Get
    End Property

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef MyDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim MyDbCommand As DbCommand = Nothing
        Dim sSQL As New Text.StringBuilder()

        ' The command type follows mbIsNew while the parameters follow bIsInsert. SaveRecord
        ' passes mbIsNew for both, so they agree.
        If mbIsNew Then
            MyDbCommand = CreateInsertDbCommand(MyDb)
        Else
            MyDbCommand = CreateUpdateDbCommand(MyDb)
        End If

        SaveRecordDbCommandCreateAddParameters(MyDb, MyDbCommand, bIsInsert)
        Return MyDbCommand

    End Function

    Protected Overrides Function CreateInsertDbCommand(MyDb As Database) As DbCommand
        Dim sSQL As New Text.StringBuilder()
        ' Produces, for example, INSERT INTO [Core].[AppObjectAuditActionToRecord](AppObjectName,
        ' AuditActionId) VALUES( @AppObjectName, @AuditActionId). The id, CreatedDateTime and
        ' ConcurTimeStamp columns are not written.
        sSQL.Append(String.Concat("INSERT INTO [", SCHEMA_NAME, "].[AppObjectAuditActionToRecord](", DISPLAY_FIELDNAME))
        sSQL.Append(String.Concat(", ", FieldNames.AuditActionId))
        sSQL.Append(") VALUES(")
        sSQL.Append(String.Concat(" @", FieldNames.AppObjectName))
        sSQL.Append(String.Concat(", @", FieldNames.AuditActionId))
        ' The trailing SELECT runs in the same batch, so SCOPE_IDENTITY() is this insert's new id.
        ' It fills @ReturnId and reads that row's stored timestamp into @ConcurTimeStamp for
        ' SaveRecord to pick up.
        sSQL.Append("); SELECT @ReturnId=SCOPE_IDENTITY(), @ConcurTimeStamp = " & FieldNames.ConcurTimeStamp & " FROM [" & SCHEMA_NAME & "].[AppObjectAuditActionToRecord]WHERE " & FieldNames.AppObjectAuditActionToRecordId & "=SCOPE_IDENTITY()")
        Dim dbc As DbCommand = MyDb.GetSqlStringCommand(sSQL.ToString)
        sSQL = Nothing
        Return dbc
    End Function

    Protected Overrides Function CreateUpdateDbCommand(MyDb As Database) As DbCommand
        Dim sSQL As New System.Text.StringBuilder
        sSQL.Append(String.Concat("UPDATE [", SCHEMA_NAME, "].[AppObjectAuditActionToRecord] SET "))
        ' The base supplies the SET list of column assignments.
        sSQL.Append(SaveRecordUpdateSQLGet())
        ' Matching on both id and timestamp makes the update affect zero rows when the stored
        ' timestamp has moved on. SaveRecord reads that as ReadConcurrency.
        sSQL.Append(String.Concat(" WHERE ", FieldNames.AppObjectAuditActionToRecordId, " = @WhereId AND " & FieldNames.ConcurTimeStamp & " = @ConcurTimeStamp"))
        ' Re-reads the timestamp after the update so SaveRecord can store it. @ReturnId is simply
        ' the id that was updated.
        sSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = " & FieldNames.ConcurTimeStamp & " FROM [" & SCHEMA_NAME & "].[AppObjectAuditActionToRecord] WHERE " & FieldNames.AppObjectAuditActionToRecordId & "=@WhereId")
        Dim dbc As DbCommand = MyDb.GetSqlStringCommand(sSQL.ToString)
        ' Binds OldId, the id this object was loaded or last saved under, not the current ID
        ' value.
        MyDb.AddInParameter(dbc, "WhereId", DbType.Int32, OldId)
        sSQL = Nothing
        Return dbc
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef MyDb As Database, ByVal MyDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        ' Parameter names equal the column names, matching the @ placeholders in both the insert
        ' and the update text.
        MyDb.AddInParameter(MyDbCommand, DISPLAY_FIELDNAME, DbType.AnsiString, AppObjectName)
        MyDb.AddInParameter(MyDbCommand, FieldNames.AuditActionId, DbType.Int32, AuditActionId)
        If bIsInsert Then
            ' For an insert the timestamp is output only, since the row does not exist yet.
            CType(MyDbCommand, SqlClient.SqlCommand).Parameters.Add("@" & FieldNames.ConcurTimeStamp, SqlDbType.Binary, 14).Direction = ParameterDirection.Output
        Else
            With CType(MyDbCommand, SqlClient.SqlCommand).Parameters.Add("@" & FieldNames.ConcurTimeStamp, SqlDbType.Binary, 14)
                ' For an update the timestamp goes in for the WHERE guard and comes back out with
                ' the refreshed value.
                .Direction = ParameterDirection.InputOutput
                .Value = ConcurTimeStamp
            End With
        End If
        ' Both commands assign @ReturnId, so the output parameter is added in either case.
        MyDb.AddOutParameter(MyDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim Errors = New List(Of IValidateRecordResult)

        ' IsNullOrEmpty also catches an all-space name, since the property trims on set.
        If String.IsNullOrEmpty(AppObjectName) Then
            Errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "App Object Name must be specified."))
        End If

        ' For an Int32, comparing to Nothing means comparing to 0. The column default 0 therefore
        ' counts as unspecified, for example on a new row whose audit action was never set.
        If AuditActionId = Nothing Then
            Errors.Add(New ValidateRecordResult(FieldNames.AuditActionId, "Audit Action must be specified."))
        End If

        Return Errors
    End Function
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        'Validate data unique in Database
        If Not (SkipDbUniquesness And IsNew) Then
            Dim oFilterArgs As New FilterArguments()
            With oFilterArgs
                .AppObjectName("=") = AppObjectName
                .AuditActionId("=") = AuditActionId
                ' Excluding the row's own id lets an unchanged record pass. For a new record the
                ' id is 0, so every matching row counts.
                .ID("<>") = ID
            End With
            ' Data.CreateCommand adds the WHERE clause from the filter. For example, saving
            ' ("Invoice", 3) while row 7 already holds that pair counts 1 and adds "Record already
            ' exists."
            Dim sSQL As String = "SELECT COUNT(" & FieldNames.AppObjectAuditActionToRecordId & ") AS Tally FROM [" & SCHEMA_NAME & "].[AppObjectAuditActionToRecord] "

            Dim RecordsExistForID As Integer
            Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, oFilterArgs, sSQL)
                RecordsExistForID = Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, cmd, 0)
            End Using
            If RecordsExistForID > 0 Then errors.Add(New ValidateRecordResult(FieldNames.AppObjectAuditActionToRecordId, "Record already exists."))
        End If

        ' Runs even when the uniqueness check was skipped, so a stale timestamp is reported before
        ' SaveRecord attempts the update.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If

    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean
        Dim mfa As New FilterArguments()
        With mfa
            .ClearFilterParameters()
            .ID("=") = ID
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With
        ' The base decides from a filter on the current id and timestamp whether the stored row
        ' still has that timestamp.
        Return IsTimeStampCurrent(mfa)
    End Function

    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Dim retResult As IMethodResult
        Dim rsAction As IObjectEvents.zalbeRexAction = IObjectEvents.zalbeRexAction.DeletedObj
        ' Equals(0) matches only a boxed Int32 zero, so other zero-valued types go on to the
        ' delete path.
        If value.Equals(0) Then
            retResult = New MethodResult(MethodResultStatus.NullPrimaryKey, String.Concat("Unable to delete ", ClassNameAsWords, " & record where AppObjectAuditActionToRecordId has not been specified."))
        Else
            Select Case mSysArgs.ClientType
                Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.WCF
                    Dim mr As New MethodResult()
                    ' EnforceDelete travels with the call, so the remote side sees the same
                    ' setting SaveCheckedListData may have turned on.
                    If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, mr.ErrorMessage) Then
                        If broadCastEvents Then Broadcast(rsAction, value)
                        mr.Result = MethodResultStatus.Success
                    Else
                        mr.Result = MethodResultStatus.CoreError
                    End If
                    retResult = mr

                Case Else 'Direct
                    Try
                        ' Opening first confirms the row exists and loads it into this object, so
                        ' the audit and broadcast later describe the deleted record.
                        retResult = OpenRecord(value)
                        If retResult.Result <> MethodResultStatus.Success Then
                            Return retResult
                        End If
                        ' True is passed for ignoreWarnings here, so on the direct path warnings
                        ' never block a delete; only errors do.
                        retResult = DeleteRecordOK(value, True)
                        If retResult.Result <> MethodResultStatus.Success Then
                            Return retResult
                        End If
                        ' Children are removed before the parent row so that no dependent rows
                        ' remain when it is deleted.
                        retResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                        If retResult.Result <> MethodResultStatus.Success Then
                            Return retResult
                        End If
                        Dim filterAgs As New FilterArguments()
                        With filterAgs
                            .ClearFilterParameters()
                            .ID("=") = CInt(value)
                        End With
                        Using myDbCmd As DbCommand = CreateDeleteDbCommand(filterAgs)
                            ' The rows-affected count is not checked; the earlier open has already
                            ' shown the row exists.
                            Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCmd)
                        End Using
                        ' The flag is set before DeleteRecordAudit, so the audit sees the record
                        ' as deleted.
                        RecordIsDeleted = True
                        DeleteRecordAudit()
                        If broadCastEvents Then Broadcast(rsAction, value)
                        retResult = New MethodResult(MethodResultStatus.Success)
                    Catch ex As Exception
                        ' SqlExceptions with this error number get the foreign-key message built by
                        ' CoreApplication. All other exceptions get the generic message.
                        If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                        Return New MethodResult("Error Deleting 'App Object Audit Action To Record' Record: " & ex.Message, ex)
                    End Try
                    Return retResult
            End Select
        End If
        Return retResult
    End Function

    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        Dim retResult As IMethodResult
        ' Starts as NullPrimaryKey, so the warning branch below returns a non-success status.
        Dim result As New MethodResult(MethodResultStatus.NullPrimaryKey)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.WCF
                ' The provider reports success or failure and may fill the error and warning texts
                ' in the result.
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = MethodResultStatus.Success
                Else
                    result.Result = MethodResultStatus.NullPrimaryKey
                End If
                retResult = result
            Case Else 'Direct
                ' The order matters. An error message always blocks, ignoreWarnings then allows
                ' the delete, a warning blocks otherwise, and with neither the delete is allowed.
                If Len(result.ErrorMessage) > 0 Then
                    retResult = result
                ElseIf ignoreWarnings Then
                    retResult = New MethodResult(MethodResultStatus.Success)
                ElseIf Len(result.WarningMessage) > 0 Then
                    retResult = result
                Else
                    result.Result = MethodResultStatus.Success
                    retResult = result
                End If
        End Select
        Return retResult

    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        'allowEnforcedDelete=True indicates Children are to be deleted (i.e. Address)
        Return DeleteRecordsByIds(New AppObjectAuditActionToRecord(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim fa As New FilterArguments()
        ' An empty filter matches every row. No events are broadcast and warnings are not ignored.
        Return DeleteRecordsByFilterArguments(fa, False, False)
    End Function

    Protected Overrides Function DeleteChildren(ByVal value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        'Note: Auto Generated - you are free to modify this function to suit your needs
        '"DeleteChildren" is called before a record delete from the "DeleteRecord" method.
        Try
            ' This table has no child records, so the step always succeeds.
            Return New MethodResult(MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for App Object Audit Action To Record", ex)
        End Try
    End Function

    ''' <summary>
    ''' Removes every row for one audit action by delegating to the filtered delete with the
    ''' caller's broadcast and warning flags.
    ''' </summary>
    Public Function DeleteRecordsByAuditActionId(Value As Int32, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim fa As New FilterArguments()
        With fa
            .AuditActionId("=") = Value
        End With
        Return DeleteRecordsByFilterArguments(fa, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function AuditActionIdsToBeRecorded() As VB.Collection
        Dim fa As New FilterArguments()
        ' Selects the "v2" projection in ListAsDataTable, whose first two columns are
        ' AppObjectName then AuditActionId. The loop below depends on that order.
        fa.OptionalStringArgument = "v2"

        Dim dt As DataTable = ListAsDataTable(fa)
        Dim cl As New VB.Collection()

        Dim szValue As String
        For Each row As DataRow In dt.Rows
            ' Builds keys such as "Invoice:3" from name and id. The same text is used as the
            ' collection key, so callers can test membership by key. A repeated pair would make
            ' Collection.Add throw, which the uniqueness check on save guards against.
            szValue = String.Concat(CStr(row(0)), ":", CStr(row(1)))
            cl.Add(szValue, szValue)
        Next

        Return cl
    End Function

#Region "ListAsAppObjectAuditActionsToRecord"
    Public Function ListAsAppObjectAuditActionToRecordsByAppObject(value As String) As List(Of AppObjectAuditActionToRecord)
        Dim fa As New FilterArguments()
        With fa
            ' Lists every row for one app object name as loaded objects.
            .AppObjectName("=") = value
        End With
        Return ListAsAppObjectAuditActionToRecords(fa)
    End Function
#End Region
#Region "AppObjectAuditActionToRecords"
    Public Function AppObjectAuditActionToRecords() As IQueryable(Of AppObjectAuditActionToRecord)
        ' An empty filter returns every row.
        Return AppObjectAuditActionToRecords(New FilterArguments())
    End Function

    Private Function AppObjectAuditActionToRecords(filterArgs As IFilterArguments) As IQueryable(Of AppObjectAuditActionToRecord)
        'Note: This is an Auto Generated function - you are free to modify it.
        Dim _list As New List(Of AppObjectAuditActionToRecord)
        Dim dt As DataTable

        Dim sSQL As String = "SELECT  AppObjectAuditActionToRecordId, AppObjectName, AuditActionId, CreatedDateTime, ConcurTimeStamp FROM [" & Me.SCHEMA_NAME & "].[AppObjectAuditActionToRecord]"

        Dim mWhere As String = Data.CreateWhereFromArrayList(filterArgs)

        Dim sSQLOrderBy As String = ""

        Try
            ' Direct and remote clients are both read through DalvaVanProvider here.
            dt = mSysArgs.DalvaVanProvider.ExecuteDataTable(Me, sSQL, filterArgs, sSQLOrderBy)
            For Each row As DataRow In dt.Rows
                ' Each row becomes its own object on the shared system arguments and transaction,
                ' loaded straight from the row without another query.
                Dim appObjectAuditActionsToRecord As New AppObjectAuditActionToRecord(mSysArgs, mDbTransaction)
                appObjectAuditActionsToRecord.OpenRecordByDataRow(row)
                _list.Add(appObjectAuditActionsToRecord)
            Next
            ' The queryable wraps an in-memory array, so further LINQ operators run in memory, not
            ' as SQL.
            Return _list.ToArray().AsQueryable()
        Catch ex As Exception
            Throw ex
        End Try

    End Function
#End Region

    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        ' An empty filter selects every row with the default projection.
        Return ListAsDataTable(New FilterArguments())
    End Function

    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Dim MyDbCommand As DbCommand
        Dim szSelect As String
        Dim szOrderBy As String
        Dim szGroupBy As String
        Dim szWhere As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.WCF
                ' Remote clients receive whatever the provider returns for the same filter,
                ' including its OptionalStringArgument.
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else 'Direct
                ' OptionalStringArgument chooses the projection. An empty value gives the
                ' captioned list ordered by name, "v2" gives only name and audit action id
                ' unordered, and anything else throws.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        szSelect = LIST_SQL
                        szOrderBy = LIST_SQL_ORDER_BY
                        szGroupBy = ""
                    Case "v2"
                        szSelect = String.Concat("SELECT ", FieldNames.AppObjectName, ", " & FieldNames.AuditActionId & " FROM [" & SCHEMA_NAME & "].[AppObjectAuditActionToRecord]")
                        szOrderBy = ""
                        szGroupBy = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                ' The WHERE text comes from the filter's parameters and is applied to whichever
                ' projection was chosen.
                szWhere = Data.CreateWhereFromArrayList(filterArgs)

                Using cmd As DbCommand = Data.CreateCommand(Me.mDb, mDbTransaction, filterArgs, szSelect, szWhere, szOrderBy, szGroupBy)
                    Return Data.ExecuteDataTable(Me.mSysArgs, mDbTransaction, cmd)
                End Using
        End Select
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        ' An empty filter lists every row for the combo control.
        Return FetchListForComboControl(New FilterArguments())
    End Function

    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        Dim sSQL As String = ""

        Dim szWhere As String
        Dim szSelectString As String
        Dim szOrderByString As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                szSelectString = ""
                szOrderByString = ""
                ' The LEFT OUTER JOIN keeps rows whose audit action id has no match in
                ' AuditAction, showing a null action name. Rows are ordered by name and then
                ' action name.
                sSQL = "SELECT  [" & SCHEMA_NAME & "].[AppObjectAuditActionToRecord].AppObjectAuditActionToRecordId AS [ID], [" & SCHEMA_NAME & "].[AppObjectAuditActionToRecord].AppObjectName AS [App Object Name], AuditAction.AuditActionName AS [Audit Action] FROM [" & SCHEMA_NAME & "].[AppObjectAuditActionToRecord]  LEFT OUTER JOIN AuditAction ON [" & SCHEMA_NAME & "].[AppObjectAuditActionToRecord].AuditActionId = AuditAction.AuditActionId"
                szOrderByString = " ORDER BY [" & SCHEMA_NAME & "].[AppObjectAuditActionToRecord].AppObjectName ASC, AuditAction.AuditActionName ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        szWhere = Data.CreateWhereFromArrayList(filterArgs)

        ' The base assembles and runs the query from these parts; szSelectString is passed empty.
        Return FetchListForComboControl(filterArgs, sSQL, szWhere, szOrderByString, szSelectString)
    End Function
    'Some LookupTable tables may have comboBoxes with duplicate entries e.g. Firstname in ListBox 
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        ' A row counts as a duplicate only if both name and audit action id match, checked in that
        ' order.
        Dim sColumns() As String = {DISPLAY_FIELDNAME, FieldNames.AuditActionId}
        Return Data.IsRecordUniqueInDataTable(datTable, row, sColumns) 'sColumns in Order of Uniqueness
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim szOrderBy As String = ""

        ' The AuditAction names in this ORDER BY refer to the join in the select built by the
        ' overload below.
        szOrderBy = " ORDER BY  [" & SCHEMA_NAME & "].[AppObjectAuditActionToRecord].[AppObjectName] ASC, AuditAction.[AuditActionName] ASC"

        Return FetchList(filterArgs, szOrderBy)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySQL As String) As Object
        ' A missing filter becomes an empty one, so the call lists every row.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments
        Dim mySelectSQL As String
        Dim szSelectGroupBy As String
        Dim szWhereClause As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' Unlike the combo list, this uses an INNER JOIN, so rows without a matching
                ' AuditAction are left out. It also returns the timestamp.
                mySelectSQL = "SELECT [" & SCHEMA_NAME & "].[AppObjectAuditActionToRecord].AppObjectAuditActionToRecordId AS [ID], [" & SCHEMA_NAME & "].[AppObjectAuditActionToRecord].AppObjectName AS [App Object Name], [AuditAction].AuditActionId, [AuditAction].AuditActionName AS [Audit Action], [" & SCHEMA_NAME & "].[AppObjectAuditActionToRecord].ConcurTimeStamp AS [Concur Time Stamp] FROM [" & SCHEMA_NAME & "].[AppObjectAuditActionToRecord]  INNER JOIN " & SCHEMA_NAME & ".[AuditAction] ON [" & SCHEMA_NAME & "].[AppObjectAuditActionToRecord].[AuditActionId] = " & SCHEMA_NAME & ".[AuditAction].[AuditActionId]"
                szSelectGroupBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        szWhereClause = Data.CreateWhereFromArrayList(filterArgs)

        'Use the base class to do the work
        Return FetchList(filterArgs, mySelectSQL, szWhereClause, orderBySQL, szSelectGroupBy)
    End Function
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        'Note: This function is to retrieve a DataSet from the database
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.WCF
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else 'Direct
                ' No fetch names are defined for the direct path, so every name throws.
                Select Case fetchName
                    Case Else
                        'Throw that fetchName is UnSupported
                        Throw New SystemException(String.Concat("FetchName = ", fetchName, " is not supported for ", Me.GetType().Name))
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal methodName As String, szData As String, ByRef errmsg As String) As Boolean
        'Note: This function is to perform MISC Custom/Generic methods

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.WCF
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else 'Direct
                ' No operation names are defined for the direct path, so this always sets errmsg
                ' and returns False.
                Select Case methodName
                    Case Else
                        'Throw that MethodName is UnSupported
                        errmsg = String.Concat("MethodName = ", methodName, " is not supported for ", Me.GetType().Name)
                        Return False
                End Select
        End Select
    End Function
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errmsg As String) As Boolean
        'Note: This function is to perform MISC Custom/Generic methods

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.WCF
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errmsg)
            Case Else 'Direct
                ' As with the string overload, every name is rejected on the direct path with an
                ' error message and False.
                Select Case fetchName
                    Case Else
                        'Throw that MethodName is UnSupported
                        errmsg = String.Concat("FetchName = ", fetchName, " is not supported for ", Me.GetType().Name)
                        Return False
                End Select
        End Select
    End Function


    Public Function ListAsAppObjectAuditActionToRecords() As List(Of AppObjectAuditActionToRecord)
        ' Nothing is passed as the filter, so no WHERE conditions are applied.
        Return ListAsAppObjectAuditActionToRecords(Nothing)
    End Function

    Private Function ListAsAppObjectAuditActionToRecords(filterArgs As IFilterArguments) As List(Of AppObjectAuditActionToRecord)
        Dim _list As New List(Of AppObjectAuditActionToRecord)
        Dim dt As DataTable

        Dim sSQL As String = "SELECT  AppObjectAuditActionToRecordId, AppObjectName, AuditActionId, CreatedDateTime, ConcurTimeStamp FROM [" & Me.SCHEMA_NAME & "].[AppObjectAuditActionToRecord]"

        Dim mWhere As String = Data.CreateWhereFromArrayList(filterArgs)

        'Note: Hard Coded "ORDER BY" Clause
        Dim sSQLOrderBy As String = ""
        'End hard coded

        Try
            ' Reads through DalvaVanProvider for every client type. The filter and order are
            ' applied by the provider.
            dt = mSysArgs.DalvaVanProvider.ExecuteDataTable(Me, sSQL, filterArgs, sSQLOrderBy)

            For Each row As DataRow In dt.Rows
                Dim appObjectAuditActionsToRecord As New AppObjectAuditActionToRecord(mSysArgs, mDbTransaction)
                appObjectAuditActionsToRecord.OpenRecordByDataRow(row)
                _list.Add(appObjectAuditActionsToRecord)
            Next
            ' Returns the concrete List, unlike AppObjectAuditActionToRecords, which wraps the
            ' same kind of result as a queryable.
            Return _list

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Each ...ByAuditActionId helper below builds the same single equality filter and hands it to
    ''' a different list, table, combo or count method.
    ''' </summary>
    Public Function AppObjectAuditActionToRecordsByAuditActionId(Value As Int32) As IQueryable(Of AppObjectAuditActionToRecord)
        Dim fa As New FilterArguments()
        With fa
            .AuditActionId("=") = Value
        End With
        Return AppObjectAuditActionToRecords(fa)
    End Function
    Public Function ListAsDataTableByAuditActionId(value As Int32) As DataTable
        Dim fa As New FilterArguments()
        With fa
            .AuditActionId("=") = value
        End With
        Return ListAsDataTable(fa)
    End Function
    Public Function ListAsAppObjectAuditActionToRecordsByAuditActionId(value As Int32) As List(Of AppObjectAuditActionToRecord)
        Dim fa As New FilterArguments()
        With fa
            .AuditActionId("=") = value
        End With
        Return ListAsAppObjectAuditActionToRecords(fa)
    End Function
    Public Function FetchListForComboControlByAuditActionId(value As Int32) As DataTable
        Dim fa As New FilterArguments()
        With fa
            .AuditActionId("=") = value
        End With
        Return FetchListForComboControl(fa)
    End Function
    Public Function RecordCountByAuditActionId(value As Int32) As Integer
        Dim fa As New FilterArguments()
        With fa
            .AuditActionId("=") = value
        End With
        ' The base counts the rows matching the filter.
        Return RecordCount(fa)
    End Function

#Region " New "
    Public Sub New()
        ' Only the base runs here. NewCommon is not called, so ClassNameAsWords and
        ' UsesDeletedDate are not set by this constructor.
        MyBase.New()
    End Sub

    Public Sub New(sysArgs As ISystemArguments)
        ' No transaction is given, so commands run outside any caller transaction.
        Me.NewCommon(sysArgs, Nothing)
    End Sub

    Public Sub New(transaction As System.Data.Common.DbTransaction)
        ' Only the base runs here, without NewCommon, as in the parameterless constructor.
        MyBase.New(transaction)
    End Sub
    Public Sub New(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
        Me.NewCommon(sysArgs, transaction)
    End Sub
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ' ClassNameAsWords is the wording DeleteRecord uses in its NullPrimaryKey message.
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = False 'Do not skip
    End Sub
#End Region

#Region "GetOpenRecordSelect"
    Public Overrides Function GetOpenRecordSelect() As String
        ' The column order matches mDataTableInit and the list selects, so rows from this query
        ' load straight into mDataRow.
        Return "SELECT  AppObjectAuditActionToRecordId, AppObjectName, AuditActionId, CreatedDateTime, ConcurTimeStamp FROM [" & Me.SCHEMA_NAME & "].[AppObjectAuditActionToRecord]"

    End Function
#End Region

#Region " mDataTableInit "
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            ' Converts the current row to a dictionary through the Data helper.
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            ' A row is created first when none exists, so values can be set on an object that was
            ' never opened.
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            ' An id of 0 marks the object new. For example, a dictionary carrying id 12 sets OldId
            ' to 12 and mbIsNew to False, so the next save updates row 12.
            mbIsNew = (CInt(mDataRow(FieldNames.AppObjectAuditActionToRecordId)) = 0)
        End Set
    End Property

    Protected Overrides Sub mDataTableInit()
        ' Each call rebuilds the schema from scratch with five columns.
        mDataTable = New DataTable
        With mDataTable
            Dim Col As DataColumn
            ' Defaults give a new row id 0, an empty name and audit action 0, the "unset" values
            ' the properties and validation check for.
            Col = New DataColumn(FieldNames.AppObjectAuditActionToRecordId, GetType(Int32)) : Col.DefaultValue = 0 : .Columns.Add(Col)
            Col = New DataColumn(DISPLAY_FIELDNAME, GetType(String)) : Col.DefaultValue = "" : .Columns.Add(Col)
            Col = New DataColumn(FieldNames.AuditActionId, GetType(Int32)) : Col.DefaultValue = 0 : .Columns.Add(Col)
            ' No default is given, so this column starts as DBNull until AddNew or a load fills
            ' it.
            Col = New DataColumn(FieldNames.CreatedDateTime, GetType(Date)) : .Columns.Add(Col)
            ' A DBNull default means a new row has no timestamp until an insert reads one back.
            Col = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte())) : Col.DefaultValue = DBNull.Value : .Columns.Add(Col)
        End With
    End Sub
#End Region

#Region " Save Checked/UnChecked Records "
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, _
                checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Dim retResult As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.WCF
                Dim mr As New MethodResult()
                ' The provider applies the checked and unchecked values, and the result only
                ' reflects its True or False answer.
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, mr.ErrorMessage) Then
                    mr.Result = MethodResultStatus.Success
                Else
                    mr.Result = MethodResultStatus.CoreError
                End If
                retResult = mr
            Case Else 'Direct
                ' parentId is treated as the app object name, while each checked or unchecked
                ' value is cast to an audit action id.
                Dim pId As String = parentId
                Dim myId As Integer
                Dim oFilterArgs As New FilterArguments()
                With oFilterArgs
                    ' Each checked id gets a row for the pair if none exists. For example, parent
                    ' "Invoice" with checked {3, 5} adds (Invoice, 3) and (Invoice, 5) where
                    ' missing.
                    For i As Integer = 0 To checkedValues.Length - 1
                        myId = CInt(checkedValues(i))
                        .ClearFilterParameters()
                        Select Case parentObjectTypeName
                            Case DISPLAY_FIELDNAME
                                .AppObjectName("=") = pId
                                .AuditActionId("=") = myId
                        End Select
                        If Not RecordExists(oFilterArgs) Then
                            ' AddNew reuses this object, so whatever row it held before is
                            ' replaced by each new record.
                            Me.AddNew()
                            Select Case parentObjectTypeName
                                Case DISPLAY_FIELDNAME
                                    Me.AppObjectName = pId
                                    Me.AuditActionId = myId
                            End Select
                            ' Saves without broadcasting. The first failure returns at once, and
                            ' rows already saved in this loop stay saved.
                            Dim mresult As IMethodResult = Me.SaveRecord(False)
                            If mresult.Result <> MethodResultStatus.Success Then
                                Return mresult
                            End If
                        End If
                    Next
                    ' Each unchecked id removes its pair if present. For example, unchecked {7}
                    ' deletes (Invoice, 7).
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        myId = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        Select Case parentObjectTypeName
                            Case DISPLAY_FIELDNAME
                                .AppObjectName("=") = pId
                                .AuditActionId("=") = myId
                        End Select
                        If RecordExists(oFilterArgs) Then
                            ' EnforceDelete stays True on this object after the call.
                            Me.EnforceDelete = True
                            ' Deletes by filter without broadcasting and with warnings ignored; a
                            ' failure returns at once.
                            Dim mresult As IMethodResult = DeleteRecordsByFilterArguments(oFilterArgs, False, True)
                            If mresult.Result = MethodResultStatus.Success Then
                                'OK
                            Else
                                Return mresult
                            End If
                        End If
                    Next
                End With
                retResult = New MethodResult(MethodResultStatus.Success)
        End Select
        Return retResult
    End Function
#End Region

    ''' <summary>
    ''' Builds WHERE conditions for this table. Each setter records a column, type, value and
    ''' operator through SetFilter, and each getter reads the stored value back, or a default when
    ''' none is set.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

#Region "ID filter property"
        ''' <summary>
        ''' As the Default property, Id needs its operator argument, while the other filters default
        ''' to "=". DeleteRecord and OpenRecord use "=" and the uniqueness check uses "&lt;&gt;".
        ''' </summary>
        Default Public Overloads Property Id(ByVal arithOperator As String) As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.AppObjectAuditActionToRecordId, 0)
            End Get
            Set(value As Int32)
                SetFilter(TABLE_NAME, FieldNames.AppObjectAuditActionToRecordId, DbType.Int32, value, arithOperator)
            End Set
        End Property
#End Region
#Region "AppObjectName filter property"
        Public Overloads Property AppObjectName(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Returns "" when no name filter is set.
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(value As String)
                ' Filters by DbType.String, while SaveRecord sends the name as AnsiString.
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property
#End Region
#Region "AuditActionId filter property"
        Public Overloads Property AuditActionId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.AuditActionId, 0)
            End Get
            Set(value As Int32)
                SetFilter(TABLE_NAME, FieldNames.AuditActionId, DbType.Int32, value, arithOperator)
            End Set
        End Property
#End Region
#Region "CreatedDateTime filter property"
        Public Overloads Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Returns Date.MinValue when no date filter is set.
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' The base's SetDateRange sets both ends of the range on CreatedDateTime.
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub
#End Region
#Region "ConcurTimeStamp filter property"
        Public Overloads Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                ' Returns Nothing when no timestamp filter is set. IsTimeStampCurrent sets this
                ' with "=".
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property
#End Region

    End Class

    Public Class FieldNames
        Public Shared Function ToArray() As String()
            ' The order matches mDataTableInit and the select lists. InitDataRow and GetFieldNames
            ' both depend on this array.
            Return {AppObjectAuditActionToRecordId, "AppObjectName", AuditActionId, CreatedDateTime, ConcurTimeStamp}
        End Function
        Public Const AppObjectAuditActionToRecordId As String = "AppObjectAuditActionToRecordId"
        Public Const AppObjectName As String = "AppObjectName"
        Public Const AuditActionId As String = "AuditActionId"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
    End Class

End Class
