' Maps one row of [Core].[AuditAction] onto a business object whose values live in mDataRow, a
' DataRow from the table that mDataTableInit builds, and supplies its open, save, delete and list
' operations. Most data methods first check mSysArgs.ClientType: REST clients pass the work to
' DalvaVanProvider, while other clients build SQL here and run it through the Data helpers within
' the object's optional DbTransaction. Saving validates the row, writes it with an INSERT or a
' timestamp-guarded UPDATE, reads back the id and ConcurTimeStamp, then audits, broadcasts and
' refreshes cached settings. OldId and mbIsNew carry identity between calls: AddNew, Clone,
' OpenRecord and the RecordData setter set them, and SaveRecord and the UPDATE depend on them. The
' nested FilterArguments class builds the conditions used to open, count, check and list records.
Option Explicit On

Imports System.Data
Imports System.Data.Common
Imports System.Text

Imports Torvovia.Interfaces
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports Microsoft.Practices.EnterpriseLibrary.Data

<DataContract>
Partial Public Class AuditAction
Inherits BaseBusinessClass
#Region "Class Constants"
    ''' <summary>
    ''' NewCommon copies this text into ClassNameAsWords, which DeleteRecord puts into its error
    ''' message when no id is given.
    ''' </summary>
    Public Const ClassNameToText As String = "Audit Action"
Public Const TABLE_NAME As String = "[Core].[AuditAction]"
''' <summary>
''' The value is the same text as the AuditActionName property name, so one constant serves as the
''' column name in SQL, DataRow indexing and filters, and as the property-name case in
''' GetPropertysFieldName.
''' </summary>
Public Const DISPLAY_FIELDNAME As String = "AuditActionName"
''' <summary>
''' ListAsDataTable uses this for local clients; the name column is aliased to a readable header,
''' and LIST_SQL_ORDER_BY is appended after any WHERE text.
''' </summary>
Private Const LIST_SQL As String = "SELECT AuditActionId, AuditActionName AS [Audit Action Name] FROM [Core].[AuditAction]"
Private Const LIST_SQL_ORDER_BY As String = " ORDER BY AuditActionName"
#End Region

    ''' <summary>
    ''' Translates a property of this class into the column name to use in filter expressions.
    ''' Example: a member named "ID" gives "AuditActionId", "AuditActionName" gives itself, and a
    ''' member such as "Audits" throws NotSupportedException, so only these five properties can
    ''' appear in filters.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return "AuditActionId"
            Case AuditAction.DISPLAY_FIELDNAME
                Return AuditAction.DISPLAY_FIELDNAME
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case "DeletedDate"
                Return "DeletedDate"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Return Unique description for this record
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' The StringBuilder starts empty, so the separator branch is not taken and the result is the
    ''' name alone; for a name of "Login", ToString also returns "Login".
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New System.Text.StringBuilder()
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(Me.AuditActionName)
            Return sb.ToString
        End Get
    End Property

    ''' <summary>
    ''' FindMember and DisplayMember give the name column, while PrimaryKeyFieldName and ValueMember
    ''' give the id column, so a bound list shows names and yields ids.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "AuditActionId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "AuditActionId"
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

    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' A DBNull id reads as 0, the value that OpenRecord and DeleteRecord reject as "not specified"
    ''' and that the RecordData setter treats as a new record.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("AuditActionId")) Then
                Return 0
            End If
            Return mDataRow("AuditActionId")
        End Get
        Set(ByVal value As Object)
            ' Both Nothing and DBNull are stored as DBNull, which the getter then reports as 0.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("AuditActionId") = DBNull.Value
            Else
                mDataRow("AuditActionId") = value
            End If
        End Set
    End Property
    '*****************************************************************************************************************************************************************
    ' Name 
    '*****************************************************************************************************************************************************************
    <System.ComponentModel.DisplayName("Name")>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Name is required")>
    Public Property AuditActionName() As String
        Get
            ' The column's default value is "", so a row made by AddNew reads as an empty string
            ' rather than DBNull until a name is set.
            Return CType(mDataRow(AuditAction.DISPLAY_FIELDNAME), String)
        End Get
        Set(ByVal value As String)
            ' The value is trimmed before storing, so "  Login " is saved as "Login" and a value
            ' of only spaces becomes "", which ValidateRecord then rejects.
            mDataRow(AuditAction.DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property
    '*****************************************************************************************************************************************************************
    ' CreatedDateTime 
    '*****************************************************************************************************************************************************************
    <System.ComponentModel.DisplayName("Created Date Time")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Readonly Property CreatedDateTime() As Date
        Get
            ' A DBNull value is returned as Nothing, which for Date means the type's default
            ' value. The column has no default, so this case occurs for rows not made by AddNew
            ' that have no value.
            If IsDBNull(mDataRow("CreatedDateTime")) Then Return Nothing
            Return mDataRow("CreatedDateTime")
        End Get
    End Property
    '*****************************************************************************************************************************************************************
    ' ConcurTimeStamp 
    '*****************************************************************************************************************************************************************
    <System.ComponentModel.DisplayName("Concur Time Stamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' The row-version bytes read at open or save time; the UPDATE only matches when these
            ' still equal the stored value.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing
            Return mDataRow("ConcurTimeStamp")
        End Get
        Set(ByVal value As Byte())
            ' SaveRecord writes the value read back from the database here after each successful
            ' insert or update, so a later update sends the current version.
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property
    '*****************************************************************************************************************************************************************
    ' DeletedDate 
    '*****************************************************************************************************************************************************************
    <System.ComponentModel.DisplayName("Deleted Date")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal value As Date)
            ' Nothing is normalised to Constants.EmptyDateValue, and RecordIsDeleted is set true
            ' for any other date, so clearing the date also clears the deleted flag.
            If value = Nothing Then
                value = Constants.EmptyDateValue
            End If
            RecordIsDeleted = Not (value = Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property

    '*****************************************************************************************************************************************************************
    ' List As "AppObjectAuditActionToRecord" 
    '*****************************************************************************************************************************************************************
    Public ReadOnly Property AppObjectAuditActionToRecords() As System.Collections.Generic.List(Of AppObjectAuditActionToRecord)
        Get
            ' Builds a fresh AppObjectAuditActionToRecord on the same system arguments and
            ' transaction, and queries by this record's id each time the property is read; an
            ' unsaved record queries with id 0.
            Dim rAppObjectAuditActionToRecord As New AppObjectAuditActionToRecord(mSysArgs, mDbTransaction)
            Return rAppObjectAuditActionToRecord.ListAsAppObjectAuditActionToRecordsByAuditActionId(CType(Me.ID, Integer))
        End Get
    End Property

    '*****************************************************************************************************************************************************************
    ' List As "Audit" 
    '*****************************************************************************************************************************************************************
    Public ReadOnly Property Audits() As System.Collections.Generic.List(Of Audit)
        Get
            ' Same pattern as the list above: a new Audit object runs the lookup by this id on
            ' every read, within the current transaction.
            Dim rAudit As New Audit(mSysArgs, mDbTransaction)
            Return rAudit.ListAsAuditsByAuditActionId(CType(Me.ID, Integer))
        End Get
    End Property

    ''' <summary>
    ''' Replaces the current row with a blank one whose column defaults come from mDataTableInit,
    ''' then marks the object new and not deleted so the next SaveRecord inserts.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        Me.OldId = 0   ' set Oldid to zero in case SaveRecord() is called before OpenRecord().
        Me.RecordIsDeleted = False
        mDataRow = CreateDataRow()
        ' CreatedDateTime is not in the INSERT column list, so this local time is not written by
        ' SaveRecord; the stored value comes from the database side.
        mDataRow("CreatedDateTime") = Date.Now
        ' Matches the column default, so DeletedDate reads as "not deleted" and RecordIsDeleted
        ' stays false.
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every value in the current row but resets the id to 0 and marks the object new, so the
    ''' next SaveRecord inserts a copy. The copied ConcurTimeStamp is not sent on insert, because
    ''' the insert parameter is output-only.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        Me.OldId = 0   ' Set Oldid to zero, allow Rad Error module to trap record created in the past.
        mDataRow("AuditActionId") = 0
    End Sub

    Public Overrides Function RecordExists(filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull gives False without a query; any other value is converted with CInt and checked
    ''' through an Id filter, so a non-numeric value throws.
    ''' </summary>
    Public Overrides Function RecordExists(Value As Object) As Boolean
        If IsDBNull(Value) Then Return False
        Dim f As New AuditAction.FilterArguments
        With f
            .ClearFilterParameters()
            .Id("=") = CInt(Value)
        End With
        Return RecordExists(f)
    End Function

    ''' <summary>
    ''' Takes a blank row from a freshly constructed AuditAction, so the base method can use the
    ''' column defaults set in mDataTableInit, and passes the five column names from FieldNames.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim obj As New AuditAction(Me.mSysArgs, mDbTransaction)
        Dim sourceRow As System.Data.DataRow = obj.mDataTable.NewRow()
        MyBase.InitDataRow(dataRow, sourceRow, AuditAction.FieldNames.ToArray())
    End Sub

    ''' <summary>
    ''' Delegates to the base lookup with Integer as the id type.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return AuditAction.FieldNames.ToArray()
    End Function

    ''' <summary>
    ''' An id of 0 fails at once without a query. ClearFilterParameters runs before the Id condition
    ''' is set, unlike the DeletedDate helpers further down, which keep what the FilterArguments
    ''' constructor adds.
    ''' </summary>
    Public Overrides Function OpenRecord(value As Object) As Torvovia.Interfaces.IMethodResult
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to open record where Id has not been specified.")
        End If
        Dim f As New AuditAction.FilterArguments
        With f
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return OpenRecordByFilterArguments(f)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Matches the name exactly as passed; unlike the property setter it does not trim, so " Login"
    ''' does not find a row stored as "Login".
    ''' </summary>
    Public Function OpenRecordByAuditActionName(auditActionName As String) As Torvovia.Interfaces.IMethodResult
        Dim f As New AuditAction.FilterArguments
        With f
            .ClearFilterParameters()
            .AuditActionName("=") = auditActionName
        End With
        Return OpenRecordByFilterArguments(f)
    End Function

    ''' <summary>
    ''' Same filter as OpenRecordByAuditActionName but only reports existence and leaves the loaded
    ''' row unchanged.
    ''' </summary>
    Public Function RecordExistsForAuditActionName(ByVal auditActionName As String) As Boolean
        Dim f As New AuditAction.FilterArguments
        With f
            .ClearFilterParameters()
            .AuditActionName("=") = auditActionName
        End With
        Return RecordExists(f)
    End Function

    Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' The action is decided before saving, because mbIsNew is cleared at the end of a successful
    ''' save and the audit and broadcast still need to say "created".
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim result As New MethodResult
        Dim action As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            action = IObjectEvents.zalbeRexAction.eCreated
        Else
            action = IObjectEvents.zalbeRexAction.eUpdated
        End If

        Select Case Me.mSysArgs.ClientType
            ' REST clients hand the whole save to DalvaVanProvider; none of the local validation,
            ' audit or cache refresh below runs on this path.
            Case ISystemArguments.ClientTypeIndex.eRadRestClient, ISystemArguments.ClientTypeIndex.eRadRestClientProxy
                Dim method As New MethodResult
                If Me.mSysArgs.DalvaVanProvider.SaveRecordData(Me, method.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(action, Me.ID)
                    End If
                    method.Result = IMethodResult.MethodResultStatus.Ok
                Else
                    method.Result = IMethodResult.MethodResultStatus.SaveError
                End If
                Return method
            Case Else
                ' Cleared first so the flag reports only the outcome of this save.
                ReOpenRequired = False
                Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
                ' Database checks (duplicate name, stale timestamp) add to the same list as the
                ' field checks, so one failed result reports all errors together.
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    Return New Torvovia.Core.MethodResult(errors)
                End If
                ' An unchanged row returns Ok without touching the database, so no audit,
                ' broadcast or cache refresh happens.
                If Not HasChanges Then
                    Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Ok)
                End If
                Try
                    ' mbIsNew is passed as the insert flag, so the command type and the parameter
                    ' directions agree.
                    Dim cmd As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' Zero affected rows means the UPDATE's id and timestamp match found no row,
                    ' so the caller is told to reopen the record before trying again.
                    If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd) = 0 Then
                        ReOpenRequired = True   ' Signal that ReOpenRecord() needs to be called
                        Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.NoDBRowsAffected)
                    End If
                    If mbIsNew Then
                        ' On insert the new identity comes back in the ReturnId output parameter
                        ' and must be stored before the audit and broadcast, which use Me.ID.
                        mDataRow("AuditActionId") = CInt(mDb.GetParameterValue(cmd, "ReturnId"))
                    End If
                    ' Both insert and update return the row's current version, which the next
                    ' update must send to match.
                    mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(cmd, "ConcurTimeStamp")
                    SaveRecordAudit(action)
                    ' Accepting changes after the audit makes the row's current values its
                    ' baseline for the next HasChanges check.
                    mDataRow.AcceptChanges()
                    If broadCastEvents Then
                        Me.Broadcast(action, Me.ID)
                    End If
                    ' Note: to handle the CoreSetting record
                    mSysArgs.CoreApp.CachedSettingsRefresh()
                    ' OldId now equals the saved id, so the next UPDATE's @WhereId targets this
                    ' row.
                    Me.OldId = Me.ID
                    mbIsNew = False   ' Note: We are now longer a new record
                    result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Ok
                Catch ex As System.Exception
                    ' Any failure in command building, execution or the post-save steps becomes an
                    ' error result instead of propagating; the steps after the failing one do not
                    ' run.
                    result = New Torvovia.Core.MethodResult("Error Saving Audit Action", ex)
                End Try
                Return result
        End Select
    End Function

    ''' <summary>
    ''' Always throws for this class.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Throw New SystemException("SaveCheckedListData not supported for " & GetTypeName())
    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The command type follows mbIsNew, while the parameter directions follow bIsInsert, so
    ''' callers must pass a flag equal to mbIsNew, as SaveRecord does.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef MyDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim sb As New System.Text.StringBuilder()
        Dim MyDbCommand As System.Data.Common.DbCommand = Nothing
        If mbIsNew Then
            MyDbCommand = CreateInsertDbCommand(MyDb)
        Else
            MyDbCommand = CreateUpdateDbCommand(MyDb)
        End If
        SaveRecordDbCommandCreateAddParameters(MyDb, MyDbCommand, bIsInsert)
        Return MyDbCommand
    End Function

    ''' <summary>
    ''' Inserts only the name and DeletedDate; the id, CreatedDateTime and ConcurTimeStamp are left
    ''' to the database.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(MyDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
        Dim sb As New System.Text.StringBuilder()
        sb.Append("INSERT INTO [Core].[AuditAction](")
        sb.Append(AuditAction.DISPLAY_FIELDNAME)
        sb.Append(", DeletedDate")
        sb.Append(") VALUES(")
        sb.Append(" @AuditActionName")
        sb.Append(", @DeletedDate")
        ' SCOPE_IDENTITY returns the identity made by the INSERT in this batch, so the follow-up
        ' SELECT fills @ReturnId and the new row's @ConcurTimeStamp output parameters.
        sb.Append("); SELECT @ReturnId=SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[AuditAction]WHERE AuditActionId=SCOPE_IDENTITY()")
        Dim MyDbCommand As DbCommand = MyDb.GetSqlStringCommand(sb.ToString())
        sb = Nothing
        Return MyDbCommand
    End Function

    ''' <summary>
    ''' The SET list comes from SaveRecordUpdateSQLGet; the parameters it refers to are added by
    ''' SaveRecordDbCommandCreateAddParameters.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(MyDb As Database) As DbCommand
        Dim sb As New System.Text.StringBuilder()
        sb.Append("UPDATE [Core].[AuditAction] SET ")
        sb.Append(SaveRecordUpdateSQLGet())
        ' The row is matched by both id and the timestamp read earlier, so a row changed or
        ' removed since then is not updated and the count is zero.
        sb.Append(" WHERE AuditActionId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' Reads back the row's current version into @ConcurTimeStamp and echoes the id into
        ' @ReturnId, so the output parameters exist for both command types.
        sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[AuditAction] WHERE AuditActionId=@WhereId")
        Dim MyDbCommand As DbCommand = MyDb.GetSqlStringCommand(sb.ToString())
        ' OldId, not the current ID, locates the row, so the id in the row can differ from the key
        ' being updated.
        MyDb.AddInParameter(MyDbCommand, "WhereId", DbType.Int32, Me.OldId)
        sb = Nothing
        Return MyDbCommand
    End Function

    ''' <summary>
    ''' Adds the shared parameters for both commands: the name, DeletedDate, the timestamp and the
    ''' ReturnId output.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef MyDb As Database, MyDbCommand As Common.DbCommand, bIsInsert As Boolean)
        MyDb.AddInParameter(MyDbCommand, AuditAction.DISPLAY_FIELDNAME, DbType.AnsiString, Me.AuditActionName)
        MyDb.AddInParameter(MyDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
        ' The cast requires the command to be a SqlCommand; with any other provider it throws
        ' InvalidCastException.
        Dim ConcurTimeStamp As System.Data.SqlClient.SqlParameter = DirectCast(MyDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' On insert the timestamp is only received; on update it is sent for the WHERE match and
        ' then overwritten with the new version.
        If bIsInsert Then
            ConcurTimeStamp.Direction = ParameterDirection.Output
        Else
            ConcurTimeStamp.Direction = ParameterDirection.InputOutput
            ConcurTimeStamp.Value = Me.ConcurTimeStamp
        End If
        MyDb.AddOutParameter(MyDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Only the name is checked here. Because the setter trims, a name of spaces fails: "   "
    ''' becomes "" and produces "Name must be specified.".
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)()
        If String.IsNullOrEmpty(Me.AuditActionName) Then
            errors.Add(New ValidateRecordResult(AuditAction.DISPLAY_FIELDNAME, "Name must be specified."))
        End If
        Return errors
    End Function

    ''' <summary>
    ''' Adds a duplicate-name error when ValueAlreadyExists reports the name on a record, and a
    ''' concurrency error when the stored timestamp no longer matches the one held here.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        If Me.ValueAlreadyExists(AuditAction.DISPLAY_FIELDNAME, DbType.String, Me.AuditActionName, Me.ID) Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Name already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' Builds an exact-match filter on this id and the held timestamp and asks the base class
    ''' whether such a row exists.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        Dim f As New AuditAction.FilterArguments
        With f
            .ClearFilterParameters()
            .Id("=") = CInt(Me.ID)
            .ConcurTimeStamp("=") = Me.ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(f)
    End Function

    ''' <summary>
    ''' Deletes the record with this id after checking that nothing still refers to it, then audits,
    ''' refreshes cached settings and optionally broadcasts.
    ''' </summary>
    Public Overrides Function DeleteRecord(value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim action As IObjectEvents.zalbeRexAction = IObjectEvents.zalbeRexAction.eDeleted
        ' Equals compares type as well as value, so this rejects a boxed Integer 0.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to delete " & ClassNameAsWords & " & record where AuditActionId has not been specified.")
        End If
        Dim result As Torvovia.Interfaces.IMethodResult

        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.eRadRestClient, ISystemArguments.ClientTypeIndex.eRadRestClientProxy
                result = New MethodResult
                ' REST clients pass the delete, with EnforceDelete and ignoreWarnings, to
                ' DalvaVanProvider and get no local checks.
                If Me.mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(action, value)
                    End If
                    result.Result = IMethodResult.MethodResultStatus.Ok
                Else
                    result.Result = IMethodResult.MethodResultStatus.SaveError
                End If
                Return result
            Case Else
                Try
                    ' Opening loads the target row into this object, replacing whatever row it
                    ' held, so the checks and audit below describe the record being deleted.
                    result = Me.OpenRecord(value)
                    ' A record whose DeletedDate is already before the server's current date is
                    ' reported as deleted with Ok and nothing runs, unless EnforceDelete is set.
                    If result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Ok AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Me.EnforceDelete = False Then
                        'Already deleted
                        Return New MethodResult(IMethodResult.MethodResultStatus.Ok)
                    End If

                    If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Ok Then
                        Return result
                    End If
                    ' The reference check always ignores warnings here, so only errors (rows still
                    ' referring to this record) stop the delete.
                    result = DeleteRecordOK(value, True)
                    If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Ok Then
                        Return result
                    End If
                    ' DeleteChildren currently returns Ok without work, so this step never stops
                    ' the delete.
                    result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Ok Then
                        Return result
                    End If
                    Dim f As New AuditAction.FilterArguments
                    With f
                        .ClearFilterParameters()
                        .Id("=") = CInt(value)
                    End With
                    Using cmd As System.Data.Common.DbCommand = Me.CreateDeleteDbCommand(f)
                        Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
                    End Using
                    RecordIsDeleted = True   ' Flag object as deleted to prevent update 
                    DeleteRecordAudit()
                    ' Refreshed after a delete as after a save, so cached settings do not keep a
                    ' removed value.
                    Me.mSysArgs.CoreApp.CachedSettingsRefresh()
                    If broadCastEvents Then
                        Me.Broadcast(action, value)
                    End If
                    Return New MethodResult(IMethodResult.MethodResultStatus.Ok)
                Catch ex As System.Exception
                    ' SQL Server error 547 is a constraint conflict, such as a foreign-key
                    ' reference; it gets a message built from the server's text instead of the
                    ' generic one.
                    If TypeOf ex Is SqlClient.SqlException Then
                        If CType(ex, SqlClient.SqlException).Number = 547 Then
                            Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                    End If
                    Return New Torvovia.Core.MethodResult("Error Deleting 'Audit Action' Record: " & ex.Message, ex)
                End Try
        End Select
    End Function
    '*********************************************************************************************
    ' Check if ok to delete this record.
    '*********************************************************************************************
    Public Overrides Function DeleteRecordOK(value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Starts as Fail so that any return of this object before the final branch reports
        ' failure.
        Dim result As Torvovia.Interfaces.IMethodResult
        Dim method As New MethodResult(IMethodResult.MethodResultStatus.Fail)
        Dim i As Integer = 0

        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.eRadRestClient, ISystemArguments.ClientTypeIndex.eRadRestClientProxy
                ' For REST clients the server fills in the error and warning text and decides the
                ' result.
                If Me.mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, method.ErrorMessage, method.WarningMessage, ignoreWarnings) Then
                    method.Result = IMethodResult.MethodResultStatus.Ok
                Else
                    method.Result = IMethodResult.MethodResultStatus.Fail
                End If
                Return method
            Case Else
                i = 0

                ' Each referring table is counted; a non-zero count adds one error line. Example:
                ' 3 Audit rows and no other references give "Audit Action is currently assigned to
                ' 3 Audit record(s), cannot delete".
                Dim rAppObjectAuditActionToRecord As New Torvovia.Core.AppObjectAuditActionToRecord(mSysArgs, mDbTransaction)
                i = rAppObjectAuditActionToRecord.RecordCountByAuditActionId(CInt(value))
                If i > 0 Then method.ErrorMessage &= "Audit Action is currently assigned to " & i & " App Object Audit Action To Record record(s), cannot delete" & vbCrLf


                Dim rAudit As New Torvovia.Core.Audit(mSysArgs, mDbTransaction)
                i = rAudit.RecordCountByAuditActionId(CInt(value))
                If i > 0 Then method.ErrorMessage &= "Audit Action is currently assigned to " & i & " Audit record(s), cannot delete" & vbCrLf

                ' Errors always fail; otherwise ignoreWarnings gives Ok, warnings alone fail, and
                ' none at all gives Ok. The local path sets no warnings, so only the error text
                ' can fail it.
                If Len(method.ErrorMessage) > 0 Then
                    Return method
                ElseIf ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Ok)
                ElseIf Len(method.WarningMessage) > 0 Then
                    Return method
                Else
                    method.Result = IMethodResult.MethodResultStatus.Ok   'Set result to "OK"
                    Return method
                End If
        End Select
    End Function

    ''' <summary>
    ''' Hands a new AuditAction built from mSysArgs alone, so with no DbTransaction, to the base
    ''' method, which deletes each id.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New AuditAction(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' A new FilterArguments still holds the constructor's DeletedDate condition, so only rows
    ''' matching it are deleted, not every row in the table.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim f As New AuditAction.FilterArguments
        Return Me.DeleteRecordsByFilterArguments(f, False, False)
    End Function

    ''' <summary>
    ''' No child tables are deleted here; references are instead blocked beforehand by
    ''' DeleteRecordOK.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Ok)
        Catch ex As System.Exception
            Return New MethodResult("Error deleting child records for Audit Action", ex)
        End Try
    End Function

#Region "               List / Fetch Methods"
    ''' <summary>
    ''' Lists with a default FilterArguments, so the constructor's DeletedDate condition applies.
    ''' </summary>
    Public Function AuditActions() As IQueryable(Of AuditAction)
        Return AuditActions(New AuditAction.FilterArguments())
    End Function

    ''' <summary>
    ''' Sends the SELECT, the filter and an empty ORDER BY to DalvaVanProvider and turns each
    ''' returned row into its own AuditAction on the same arguments and transaction.
    ''' </summary>
    Private Function AuditActions(filterArgs As Torvovia.Interfaces.IFilterArguments) As IQueryable(Of AuditAction)
        Dim auditActionList As New List(Of AuditAction)()
        Dim sb As New System.Text.StringBuilder()
        sb.Append("SELECT ")
        sb.Append(" AuditActionId")
        sb.Append(", AuditActionName")
        sb.Append(", CreatedDateTime")
        sb.Append(", ConcurTimeStamp")
        sb.Append(", DeletedDate")
        sb.Append(" FROM [Core].[AuditAction]")
        Dim strWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Dim orderBySQL As String = ""   ' Standard Order by
        Try
            ' This path always goes through DalvaVanProvider, whatever the client type.
            Dim datTable As System.Data.DataTable = mSysArgs.DalvaVanProvider.ExecuteDataTable(Me, sb.ToString, filterArgs, orderBySQL)
            For Each row As System.Data.DataRow In datTable.Rows
                Dim rAuditAction As New AuditAction(mSysArgs, mDbTransaction)
                rAuditAction.OpenRecordByDataRow(row)
                auditActionList.Add(rAuditAction)
            Next
            ' The result is an in-memory array wrapped as IQueryable, so later query operators run
            ' over loaded objects, not in SQL.
            Return auditActionList.ToArray.AsQueryable()
        Catch ex As System.Exception
            Throw ex
        End Try
    End Function

    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return ListAsDataTable(New AuditAction.FilterArguments())
    End Function

    ''' <summary>
    ''' Local clients accept only an unset OptionalStringArgument; the list SQL, WHERE text from the
    ''' filter and the name ordering are combined by CreateCommand.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Dim sListSql, sListSqlOrderBy, sListSqlFrom, sListSqlWhere As String
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.eRadRestClient, ISystemArguments.ClientTypeIndex.eRadRestClientProxy
                Return Me.mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                ' Nothing compares equal to "", so an unset OptionalStringArgument takes the standard list.
                ' Any other value throws.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sListSql = LIST_SQL
                        sListSqlOrderBy = LIST_SQL_ORDER_BY
                        sListSqlFrom = ""
                    Case Else
                        Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                sListSqlWhere = Data.CreateWhereFromArrayList(filterArgs)
                Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sListSql, sListSqlWhere, sListSqlOrderBy, sListSqlFrom)
                    Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
                End Using
        End Select
    End Function

    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New AuditAction.FilterArguments())
    End Function

    ''' <summary>
    ''' Returns two columns, aliased ID and Name, ordered by name; like ListAsDataTable, any
    ''' OptionalStringArgument other than an unset one throws.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        Rem Start sqlstr
        Dim sqlStrFields As String = ""
        Dim sqlStrFrom, sqlStrWhere, strWhere As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlStrWhere = ""
                sqlStrFrom = ""
                sqlStrFields = "SELECT  [Core].[AuditAction].AuditActionId AS [ID], [Core].[AuditAction].AuditActionName AS [Name] FROM [Core].[AuditAction]"
                ' The ORDER BY text is carried in sqlStrFrom, which is passed as the fourth
                ' argument of the base call.
                sqlStrFrom &= " ORDER BY [Core].[AuditAction].AuditActionName ASC"
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        strWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sqlStrFields, strWhere, sqlStrFrom, sqlStrWhere)
    End Function

    ''' <summary>
    ''' Checks whether the row's name is unique within the table, using the name column as the only
    ''' key.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As System.Data.DataTable, row As System.Data.DataRow) As Boolean
        Dim arKeyColumnNames() As String = New String() {DISPLAY_FIELDNAME}
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, arKeyColumnNames)
    End Function

    Public Overrides Function FetchList(filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        Dim sortOrderBySql As String = ""
        Return FetchList(filterArgs, sortOrderBySql)
    End Function

    ''' <summary>
    ''' A Nothing filter is replaced by a default FilterArguments, which adds the DeletedDate
    ''' condition; the caller's orderBySQL is passed on unchanged.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As Torvovia.Interfaces.IFilterArguments, orderBySQL As String) As Object
        Rem Start sqlstr
        Dim sqlStrFields, sqlStrFrom, sqlStrWhere, strWhere As String
        If filterArgs Is Nothing Then
            filterArgs = New AuditAction.FilterArguments()
        End If

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlStrFields = "SELECT [Core].[AuditAction].AuditActionId AS [ID], [Core].[AuditAction].AuditActionName AS [Name], [Core].[AuditAction].ConcurTimeStamp AS [Concur Time Stamp], [Core].[AuditAction].DeletedDate AS [Deleted Date] FROM [Core].[AuditAction] "
                sqlStrFrom = ""
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        strWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sqlStrFields, strWhere, orderBySQL, sqlStrFrom)
    End Function

    ''' <summary>
    ''' Local clients support no fetch names, so every call throws; only REST clients get a result,
    ''' from DalvaVanProvider.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As Torvovia.Interfaces.IFilterArguments) As DataSet
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.eRadRestClient, ISystemArguments.ClientTypeIndex.eRadRestClientProxy
                Return Me.mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Local clients support no method names: errmsg is set and False returned. REST clients
    ''' delegate to DalvaVanProvider.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.eRadRestClient, ISystemArguments.ClientTypeIndex.eRadRestClientProxy
                Return Me.mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Same rule as the string overload, with the data passed as a DataSet.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, dsData As System.Data.DataSet, ByRef errmsg As String) As Boolean
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.eRadRestClient, ISystemArguments.ClientTypeIndex.eRadRestClientProxy
                Return Me.mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errmsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errmsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Passes Nothing as the filter, so unlike AuditActions() no default DeletedDate condition is
    ''' built here.
    ''' </summary>
    Public Function ListAsAuditActions() As System.Collections.Generic.List(Of AuditAction)
        Return ListAsAuditActions(Nothing)
    End Function

    ''' <summary>
    ''' Same query and row-to-object loop as the private AuditActions, returning a List instead of
    ''' an IQueryable.
    ''' </summary>
    Private Function ListAsAuditActions(filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Collections.Generic.List(Of AuditAction)
        Dim auditActionList As New System.Collections.Generic.List(Of AuditAction)()
        Dim sb As New System.Text.StringBuilder()
        sb.Append("SELECT ")
        sb.Append(" AuditActionId")
        sb.Append(", AuditActionName")
        sb.Append(", CreatedDateTime")
        sb.Append(", ConcurTimeStamp")
        sb.Append(", DeletedDate")
        sb.Append(" FROM [Core].[AuditAction]")
        Dim strWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Dim orderBySQL As String = ""   ' Standard Order by
        Try
            ' This path always goes through DalvaVanProvider, whatever the client type.
            Dim datTable As System.Data.DataTable = mSysArgs.DalvaVanProvider.ExecuteDataTable(Me, sb.ToString, filterArgs, orderBySQL)
            For Each row As System.Data.DataRow In datTable.Rows
                Dim rAuditAction As New AuditAction(mSysArgs, mDbTransaction)
                rAuditAction.OpenRecordByDataRow(row)
                auditActionList.Add(rAuditAction)
            Next
            Return auditActionList
        Catch ex As System.Exception
            Throw ex
        End Try
    End Function
    '****************************************************************************************************
    ' DeletedDate Methods
    '****************************************************************************************************
    Public Function AuditActionsByDeletedDate(ByVal Value As System.DateTime) As IQueryable(Of AuditAction)
        ' These DeletedDate helpers add a ">=" condition without calling ClearFilterParameters, so
        ' the constructor's DeletedDate condition stays in the filter list as well. Each passes
        ' the filter to the matching list, table, combo or count method.
        Dim f As New AuditAction.FilterArguments
        With f
            .DeletedDate(">=") = Value
        End With
        Return Me.AuditActions(f)
    End Function

    ''' <summary>
    ''' Returns the ListAsDataTable result for the same "&gt;=" DeletedDate filter.
    ''' </summary>
    Public Function ListAsDataTableByDeletedDate(ByVal value As System.DateTime) As System.Data.DataTable
        Dim f As New AuditAction.FilterArguments
        With f
            .DeletedDate(">=") = value
        End With
        Return ListAsDataTable(f)
    End Function

    ''' <summary>
    ''' Same filter, returned as a List of loaded AuditAction objects.
    ''' </summary>
    Public Function ListAsAuditActionsByDeletedDate(ByVal value As System.DateTime) As System.Collections.Generic.List(Of AuditAction)
        Dim f As New AuditAction.FilterArguments
        With f
            .DeletedDate(">=") = value
        End With
        Return Me.ListAsAuditActions(f)
    End Function

    ''' <summary>
    ''' Same filter, returned as the two-column combo table.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As System.DateTime) As System.Data.DataTable
        Dim f As New AuditAction.FilterArguments
        With f
            .DeletedDate(">=") = value
        End With
        Return FetchListForComboControl(f)
    End Function

    ''' <summary>
    ''' Same filter, returned as a row count from the base RecordCount.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As System.DateTime) As Integer
        Dim f As New AuditAction.FilterArguments
        With f
            .DeletedDate(">=") = value
        End With
        Return RecordCount(f)
    End Function
#End Region
    ''' <summary>
    ''' Sets nothing up: no system arguments, transaction or NewCommon settings.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Runs NewCommon with no transaction, so the object works outside any DbTransaction.
    ''' </summary>
    Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments)
        NewCommon(sysArgs, Nothing)
    End Sub

    ''' <summary>
    ''' Only the base constructor runs here, so ClassNameAsWords and UsesDeletedDate are not set by
    ''' NewCommon.
    ''' </summary>
    Sub New(transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As System.Data.Common.DbTransaction)
        NewCommon(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Sets the class's display words and marks it as using DeletedDate, after the base set-up has
    ''' run.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = Me.ClassNameToText
        UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' Selects the same five columns, in the same order, as mDataTableInit and FieldNames.ToArray.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  AuditActionId, AuditActionName, CreatedDateTime, ConcurTimeStamp, DeletedDate FROM [Core].[AuditAction]"
    End Function

    ''' <summary>
    ''' The getter copies the row into a dictionary; the setter loads one into the row, creating it
    ''' first when none exists, and derives state from it.
    ''' </summary>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            If (mDataRow Is Nothing) Then
                NewData()
            End If
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            ' After loading, OldId, mbIsNew and RecordIsDeleted follow from the data. Example:
            ' AuditActionId 7 gives OldId 7 and mbIsNew False, so the next save runs an UPDATE for
            ' id 7; AuditActionId 0 makes it an insert.
            Me.OldId = Me.ID
            mbIsNew = (CInt(mDataRow("AuditActionId")) = 0)
            Me.RecordIsDeleted = (Not Me.DeletedDate = Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Builds the table whose columns and defaults every new row starts from.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        Dim col As DataColumn
        mDataTable = New DataTable()
        With mDataTable
            '*****************************************************************************************************************************************************************
            ' AuditActionId
            '*****************************************************************************************************************************************************************
            col = New DataColumn("AuditActionId", GetType(Integer))
            ' Default 0 makes a fresh row read as the "no id" value that OpenRecord rejects and
            ' RecordData treats as new.
            col.DefaultValue = 0
            .Columns.Add(col)
            '*****************************************************************************************************************************************************************
            ' AuditActionName
            '*****************************************************************************************************************************************************************
            col = New DataColumn(AuditAction.DISPLAY_FIELDNAME, GetType(String))
            ' An empty default means a new row fails ValidateRecord until a name is set.
            col.DefaultValue = ""
            .Columns.Add(col)
            '*****************************************************************************************************************************************************************
            ' CreatedDateTime
            '*****************************************************************************************************************************************************************
            col = New DataColumn("CreatedDateTime", GetType(Date))
            ' No default, so the column stays DBNull and CreatedDateTime returns Nothing until the
            ' row is loaded or AddNew sets it.
            .Columns.Add(col)
            '*****************************************************************************************************************************************************************
            ' ConcurTimeStamp
            '*****************************************************************************************************************************************************************
            col = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            ' Starts as DBNull so the ConcurTimeStamp property returns Nothing for a record that
            ' has not been saved.
            col.DefaultValue = DBNull.Value
            .Columns.Add(col)
            '*****************************************************************************************************************************************************************
            ' DeletedDate
            '*****************************************************************************************************************************************************************
            col = New DataColumn("DeletedDate", GetType(Date))
            ' Matches AddNew and the DeletedDate setter, which treat EmptyDateValue as "not
            ' deleted".
            col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col)
        End With
    End Sub
    ''' <summary>
    ''' Each property sets one condition on the [Core].[AuditAction] table; the optional operator is
    ''' used only by the setter. Example: .Id("=") = 5 adds AuditActionId = 5 as an Int32 condition.
    ''' </summary>
    Public Class FilterArguments
    Inherits Torvovia.Core.BaseFilterArguments
        '*****************************************************************************************************************************************************
        ' Filter by Id. 
        '*****************************************************************************************************************************************************
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no Id condition has been set.
                Return Me.GetFilterValue(Of Integer)(AuditAction.TABLE_NAME, "AuditActionId", 0)
            End Get
            Set(value As Integer)
                SetFilter(AuditAction.TABLE_NAME, "AuditActionId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        '****************************************************************************************************
        ' filter by AuditActionName 
        '****************************************************************************************************
        Public Property AuditActionName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(AuditAction.TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(value As String)
                SetFilter(AuditAction.TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property
        '****************************************************************************************************
        ' filter by CreatedDateTime 
        '****************************************************************************************************
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(AuditAction.TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(value As Date)
                SetFilter(AuditAction.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from/to condition on CreatedDateTime through the base date-range helper.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            Me.SetDateRange(AuditAction.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub
        '****************************************************************************************************
        ' filter by ConcurTimeStamp 
        '****************************************************************************************************
        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return Me.GetFilterValue(Of Byte())(AuditAction.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(value As Byte())
                SetFilter(AuditAction.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property
        '****************************************************************************************************
        ' filter by DeletedDate 
        '****************************************************************************************************
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(AuditAction.TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(value As Date)
                SetFilter(AuditAction.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from/to condition on DeletedDate through the same base helper.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            Me.SetDateRange(AuditAction.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Sub New()
            MyBase.New()
            ' Every new filter starts with DeletedDate later than the time of construction, so any
            ' query built without ClearFilterParameters carries this condition.
            Me.FilterParameters.Add(New Torvovia.Core.FilterParameter(AuditAction.TABLE_NAME, "DeletedDate", DbType.DateTime, Now, ">"))
        End Sub
    End Class
    Partial Public Class FieldNames
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const DeletedDate As String = "DeletedDate"
        ''' <summary>
        ''' Lists the five columns in table order; InitDataRow and GetFieldNames both depend on it.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {"AuditActionId", "AuditActionName", CreatedDateTime, ConcurTimeStamp, DeletedDate}
        End Function
    End Class
End Class
