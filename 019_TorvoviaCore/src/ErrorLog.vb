' Maps one row of the [Core].[ErrorLog] table onto a business object that keeps its values in a
' single DataRow, and provides shared LogError helpers that record a message or exception as a new
' row. The typed properties read and write mDataRow, whose columns mDataTableInit defines and
' which AddNew, OpenRecord or the RecordData setter fill. Save, delete, ListAsDataTable and the
' generic operations branch on the client type: web service and REST clients hand the call to
' DalvaVanProvider, while other clients build SQL here and run it through Data and mDb in the
' shared transaction. The nested FilterArguments class carries column conditions into the list,
' count and delete helpers. ConcurTimeStamp makes an update fail when the row changed since it was
' read.
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.Data

<DataContract()> _
Partial Public Class ErrorLog
    Inherits BaseBusinessClass
    ''' <summary>
    ''' Cache for the AppUser property. It is reused while its ID still equals AppUserId, and it is
    ''' cleared when reopening that user fails.
    ''' </summary>
    Private mAppUser As AppUser
#Region "Class Constants"
    ''' <summary>
    ''' Becomes ClassNameAsWords in NewCommon, and DeleteRecord puts it into its invalid-id message.
    ''' </summary>
    Public Const ClassNameToText As String = "Error Log"
    ''' <summary>
    ''' Schema-qualified table name shared by TableName and by every FilterArguments property, so
    ''' each filter is keyed to this table.
    ''' </summary>
    Public Const TABLE_NAME As String = "[Core].[ErrorLog]"
    ''' <summary>
    ''' Serves as the display, find and description field. It is also the MachineName column name in
    ''' the data table, the save parameters and the filters, so changing it renames that column
    ''' throughout this class.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "MachineName"
    ''' <summary>
    ''' Query for local ListAsDataTable calls. The bracketed aliases become the column captions of
    ''' the returned table, so grids show names such as Error Time instead of ErrorTime.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT ErrorLogId, ErrorTime AS [Error Time], AppUserId AS [App User Id], UserName AS [User Name], MachineName AS [Machine Name], ApplicationVersion AS [Application Version], ExceptionType AS [Exception Type], ErrorMessage AS [Error Message], StackTraceText AS [Stack Trace Text], Submitted AS [Submitted] FROM [Core].[ErrorLog]"
    ''' <summary>
    ''' Appended after the WHERE text built from the filter arguments, which is why it begins with a
    ''' space.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY MachineName"
#End Region

    ''' <summary>
    ''' Translates a property name used in a filter expression into its column name. Every listed
    ''' name maps to itself except ID, which yields ErrorLogId. Any other member, AppUser included,
    ''' raises NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        'NOTE: Used to convert from property name to db filed, user data edit forms
        Dim tName As String
        tName = m.Name

        Select Case tName
            Case "ID" : Return "ErrorLogId"

            Case "ErrorTime" : Return "ErrorTime"

            Case "AppUserId" : Return "AppUserId"
            Case "UserName" : Return "UserName"
            ' Matches through the constant, so the MachineName property resolves to the same
            ' column that DISPLAY_FIELDNAME names.
            Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME

            Case "ApplicationVersion" : Return "ApplicationVersion"
            Case "ExceptionType" : Return "ExceptionType"
            Case "ErrorMessage" : Return "ErrorMessage"
            Case "StackTraceText" : Return "StackTraceText"
            Case "Submitted" : Return "Submitted"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
            Case Else
                Throw New NotSupportedException("Using the property '" + tName + "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returns the same text as UniqueDescription, so list controls and debug output show the
    ''' machine name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            ' The builder starts empty, so the result is just MachineName. A row from machine
            ' WS-01 describes itself as WS-01, and a DBNull machine name gives an empty string.
            Dim sDesc As New StringBuilder()

            If sDesc.Length > 0 Then sDesc.Append(", ")
            sDesc.Append(MachineName)

            Return sDesc.ToString()

        End Get
    End Property

    ''' <summary>
    ''' FindMember and DisplayMember name MachineName, while ValueMember and PrimaryKeyFieldName
    ''' name ErrorLogId, so bound lists show the machine and carry the id.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "ErrorLogId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "ErrorLogId"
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

    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    Public Overrides Property ID() As [Object]
        Get

            ' A DBNull key reads as 0. That is the value OpenRecord refuses and the RecordData
            ' setter treats as an unsaved record.
            If IsDBNull(mDataRow("ErrorLogId")) Then
                Return 0
            Else
                Return mDataRow("ErrorLogId")
            End If
        End Get
        Set(value As [Object])
            ' Both Nothing and DBNull clear the key to DBNull. Any other value is stored as given,
            ' without conversion.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("ErrorLogId") = DBNull.Value
            Else
                mDataRow("ErrorLogId") = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The display format shows only day, month and two-digit year, so bound views hide the time of
    ''' day.
    ''' </summary>
    <DisplayName("Error Time")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property ErrorTime() As DateTime
        Get
            ' Returned without a DBNull check. The column default and AddNew keep a value in this
            ' cell for new rows.
            Return mDataRow("ErrorTime")

        End Get
        Set(value As DateTime)
            mDataRow("ErrorTime") = value
        End Set
    End Property

    <DisplayName("App User")> _
    <UIHint("DDLAppUsers")> _
    Public Property AppUserId() As Integer?
        Get
            ' DBNull maps to a Nothing Integer? and back, so an error logged without a user stays
            ' NULL in the table.
            If IsDBNull(mDataRow("AppUserId")) Then
                Return Nothing
            Else
                Return mDataRow("AppUserId")
            End If
        End Get
        Set(value As Integer?)
            If value Is Nothing Then
                mDataRow("AppUserId") = DBNull.Value
            Else
                mDataRow("AppUserId") = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Lazily builds one AppUser that shares this object's system arguments and transaction, then
    ''' keeps it in step with AppUserId. If the cached record's ID equals AppUserId, it is returned
    ''' untouched. With no AppUserId, GetValueOrDefault yields -1 and a blank AddNew record is
    ''' returned. Otherwise OpenRecord loads the user, so after AppUserId changes from 7 to 9 the
    ''' next read reopens user 9. A failed open clears the cache before throwing, so the next read
    ''' starts over.
    ''' </summary>
    Public ReadOnly Property AppUser() As AppUser
        Get
            If mAppUser Is Nothing Then
                mAppUser = New AppUser(mSysArgs, mDbTransaction)
                mAppUser.AddNew()
            End If

            With mAppUser
                If .ID IsNot Nothing AndAlso AppUserId.HasValue AndAlso CInt(.ID) = AppUserId.Value Then
                    'OK to display
                Else
                    If AppUserId.GetValueOrDefault(-1) = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(AppUserId)

                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            mAppUser = Nothing
                            Throw New ApplicationException("Unable to open Torvovia.Core.AppUser record. " + result.ErrorMessage)
                        End If
                    End If
                End If

            End With
            Return mAppUser
        End Get
    End Property

    <DisplayName("User Name")> _
    <StringLength(50)> _
    Public Property UserName() As String
        Get
            ' A DBNull cell reads as an empty string, so callers never get Nothing from this
            ' getter.
            If IsDBNull(mDataRow("UserName")) Then
                Return String.Empty
            Else
                Return mDataRow("UserName")
            End If
        End Get
        Set(value As String)
            ' The Visual Basic Trim drops surrounding spaces and turns Nothing into an empty
            ' string, so this setter never stores Nothing.
            mDataRow("UserName") = Trim(value)
        End Set
    End Property

    <DisplayName("Machine Name")> _
    <StringLength(50)> _
    Public Property MachineName() As String
        Get
            ' Reads the column named by DISPLAY_FIELDNAME, which is this same MachineName column.
            If IsDBNull(mDataRow(DISPLAY_FIELDNAME)) Then
                Return String.Empty
            Else
                Return mDataRow(DISPLAY_FIELDNAME)
            End If
        End Get
        Set(value As String)
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' The 12-character limit is the one LogError enforces when it truncates ApplicationVersion.
    ''' </summary>
    <DisplayName("Application Version")> _
    <StringLength(12)> _
    Public Property ApplicationVersion() As String
        Get
            If IsDBNull(mDataRow("ApplicationVersion")) Then
                Return String.Empty
            Else
                Return mDataRow("ApplicationVersion")
            End If
        End Get
        Set(value As String)
            mDataRow("ApplicationVersion") = Trim(value)
        End Set
    End Property

    <DisplayName("Exception Type")> _
    <StringLength(50)> _
    Public Property ExceptionType() As String
        Get
            If IsDBNull(mDataRow("ExceptionType")) Then
                Return String.Empty
            Else
                Return mDataRow("ExceptionType")
            End If
        End Get
        Set(value As String)
            mDataRow("ExceptionType") = Trim(value)
        End Set
    End Property

    <DisplayName("Error Message")> _
    <DataType(DataType.MultilineText)> _
    Public Property ErrorMessage() As String
        Get
            ' No DBNull check here. The column defaults to an empty string, and LogError always
            ' assigns a message.
            Return mDataRow("ErrorMessage")
        End Get
        Set(value As String)
            ' Trim turns Nothing into an empty string, so a log without a message still saves a
            ' non-null value.
            mDataRow("ErrorMessage") = Trim(value)
        End Set
    End Property

    <DisplayName("Stack Trace Text")> _
    <DataType(DataType.MultilineText)> _
    Public Property StackTraceText() As String
        Get
            If IsDBNull(mDataRow("StackTraceText")) Then
                Return String.Empty
            Else
                Return mDataRow("StackTraceText")
            End If
        End Get
        Set(value As String)
            mDataRow("StackTraceText") = Trim(value)
        End Set
    End Property

    <DisplayName("Submitted")> _
    <UIHint("CheckBox")> _
    Public Property Submitted() As Boolean
        Get
            ' Direct cast. The column default False keeps the cell non-null for rows built by
            ' AddNew.
            Return mDataRow("Submitted")
        End Get
        Set(value As Boolean)
            mDataRow("Submitted") = value
        End Set
    End Property

    <DisplayName("Concur Time Stamp")> _
    <UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' Row version used for concurrency checks. Updates send it, and SaveRecord replaces it
            ' with the value the save batch returns.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return mDataRow("ConcurTimeStamp")
            End If
        End Get
        Set(value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

    ''' <summary>
    ''' Starts a blank record from a fresh CreateDataRow row that carries the mDataTableInit
    ''' defaults. The record is marked new with OldId 0 and stamped with the current local time, so
    ''' callers only overwrite what they know.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False

        mDataRow = CreateDataRow()
        ErrorTime = Now
    End Sub

    ''' <summary>
    ''' Turns the loaded record into an unsaved copy. Clearing the key and OldId makes the next
    ''' SaveRecord take the insert path, while every other field, including ErrorTime, is kept.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True

        OldId = 0
        mDataRow("ErrorLogId") = 0
    End Sub

    Public Overloads Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' A DBNull value returns False without any query. Anything else becomes an Id filter that goes
    ''' to the filter-argument overload.
    ''' </summary>
    Public Overloads Overrides Function RecordExists(Value As Object) As Boolean
        If IsDBNull(Value) Then
            Return False
        Else
            Dim args As New ErrorLog.FilterArguments(),
                f As ErrorLog.FilterArguments = args

            f.ClearFilterParameters()
            f.Id = Value

            Return RecordExists(CType(args, IFilterArguments))
        End If
    End Function

    ''' <summary>
    ''' Builds an empty template row from a throwaway ErrorLog's table. It passes that row, the
    ''' target row and the FieldNames column list to the base routine.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef DataRow As System.Data.DataRow)
        Dim dataRow2 As System.Data.DataRow, _
            obj As New ErrorLog(mSysArgs, mDbTransaction)

        dataRow2 = obj.mDataTable.NewRow
        MyBase.InitDataRow(DataRow, dataRow2, FieldNames.ToArray())
    End Sub

    ''' <summary>
    ''' Supplies Integer as the key type for the base lookup.
    ''' </summary>
    Public Function GetIdByCode(Value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(Value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    Public Overrides Function OpenRecord(Value As [Object]) As IMethodResult
        ' CInt(Nothing) is also 0, so a missing id is refused the same way as an explicit 0. A
        ' value that cannot convert to Integer makes CInt throw.
        If CInt(Value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.InvalidArguments, "Unable to open record where Id has not been specified.")
        Else
            Dim args As New ErrorLog.FilterArguments(),
                f As ErrorLog.FilterArguments = args

            f.ClearFilterParameters()
            f.Id = Value
            Return OpenRecordByFilterArguments(args)
        End If

    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)

    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim result As New MethodResult(),
            eUserAction As IObjectEvents.zalbeRexAction,
            errors As List(Of IValidateRecordResult)

        ' Add or Update is chosen from mbIsNew before anything runs, so the audit and broadcast
        ' describe the record's state before this save.
        If mbIsNew Then
            eUserAction = IObjectEvents.zalbeRexAction.Add
        Else
            eUserAction = IObjectEvents.zalbeRexAction.Update
        End If

        ' Web service and REST clients hand the whole save to DalvaVanProvider. Local
        ' validation and SQL are skipped, and a refused save comes back as RemoteFailure with
        ' the provider's message.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebServiceClient, ISystemArguments.ClientTypeIndex.RestClient
                Dim tmpResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, tmpResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(eUserAction, ID)
                    End If
                    tmpResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    tmpResult.Result = IMethodResult.MethodResultStatus.RemoteFailure
                End If
                Return tmpResult

            Case Else

                ' Cleared first, so only a concurrency miss in this call leaves it set.
                ReOpenRequired = False

                'Validate Record
                errors = ValidateRecord()

                'Validate using Database Checks
                ValidateRecordUsingDatabase(errors)
                ' Any validation entry stops the save and returns every collected error, before
                ' any SQL runs.
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                Else
                    ' A record with no pending changes reports Success without touching the
                    ' database, so its timestamp and id stay as they are.
                    If HasChanges Then
                        'do nothing
                    Else
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If
                    Try

                        Dim cmd As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                        Dim rowsChanged As Integer = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
                        ' The UPDATE matches both the id and ConcurTimeStamp, so zero rows means
                        ' the row was changed or removed since it was read. ReOpenRequired tells
                        ' the caller to reload before trying again.
                        If rowsChanged = 0 Then
                            ReOpenRequired = True
                            Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
                        End If
                        If mbIsNew Then
                            ' Only inserts read ReturnId, which the insert batch fills from
                            ' SCOPE_IDENTITY. Updates keep their existing key.
                            mDataRow("ErrorLogId") = CInt(mDb.GetParameterValue(cmd, "ReturnId"))
                        End If
                        ' Stores the row version returned by the batch, so the next update matches
                        ' the current database row.
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(cmd, "ConcurTimeStamp")

                        SaveRecordAudit(eUserAction)
                        ' Runs after the new id and row version are written, so those values
                        ' become part of the row's accepted values too.
                        mDataRow.AcceptChanges()
                        If broadCastEvents Then
                            Broadcast(eUserAction, ID)
                        End If

                        ' OldId follows the saved id, so a later update finds this row through
                        ' WhereId.
                        OldId = ID
                        mbIsNew = False

                        result.Result = IMethodResult.MethodResultStatus.Success

                    Catch ex As Exception
                        ' Failures in building or running the command, reading the outputs,
                        ' auditing or broadcasting become an error result. mbIsNew and OldId keep
                        ' their earlier values because they are set only after all of these steps.
                        result = New MethodResult("Error Saving Error Log", ex)
                    End Try
                    Return result
                End If
        End Select
    End Function

    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As [Object], checkedValues As [Object](), unCheckedValues As [Object](), optionalArgument As [Object]) As IMethodResult
        ' Always throws, because this class has no checked-list relations.
        Throw New SystemException("SaveCheckedListData not supported for " + GetTypeName())
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges

        End Get
    End Property


    ''' <summary>
    ''' mbIsNew decides insert or update, while bIsInsert only decides the ConcurTimeStamp parameter
    ''' direction. SaveRecord passes mbIsNew for both, which keeps them in step.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef MyDb As Database, bIsInsert As Boolean) As DbCommand
        'Purpose: To create a data entity save command.
        'Assumes: Returns a DBCommand object initialised with the appropriate SQL and fields for a save (update or insert) command
        'Effects: See purpose
        Dim cmd As DbCommand = Nothing,
                sb As New StringBuilder

        If mbIsNew Then
            cmd = CreateInsertDbCommand(MyDb)
        Else
            cmd = CreateUpdateDbCommand(MyDb)
        End If

        'NOTE: Create seperate method so that specific database insert, update and parameter creation can be seperated.
        'This is to allow for more flexible database update if required
        SaveRecordDbCommandCreateAddParameters(MyDb, cmd, bIsInsert)

        Return cmd
    End Function

    Protected Overrides Function CreateInsertDbCommand(MyDb As Database) As DbCommand
        'Purpose: To create the database insert command for this Business Class.
        'Typically used by SaveDbCommandCreate
        Dim sqlIns As New StringBuilder
        Dim cmd As DbCommand

        ' The column list and the VALUES list must stay in the same order. ErrorLogId is left out
        ' because SCOPE_IDENTITY reports the key the database assigns.
        sqlIns.Append("INSERT INTO [Core].[ErrorLog](")
        sqlIns.Append("ErrorTime")
        sqlIns.Append(", AppUserId")
        sqlIns.Append(", UserName")
        sqlIns.Append(", MachineName")
        sqlIns.Append(", ApplicationVersion")
        sqlIns.Append(", ExceptionType")
        sqlIns.Append(", ErrorMessage")
        sqlIns.Append(", StackTraceText")
        sqlIns.Append(", Submitted")
        sqlIns.Append(") VALUES(")
        sqlIns.Append("" + " @ErrorTime")
        sqlIns.Append(", @AppUserId")
        sqlIns.Append(", @UserName")
        sqlIns.Append(", @MachineName")
        sqlIns.Append(", @ApplicationVersion")
        sqlIns.Append(", @ExceptionType")
        sqlIns.Append(", @ErrorMessage")
        sqlIns.Append(", @StackTraceText")
        sqlIns.Append(", @Submitted")
        ' The trailing SELECT fills the ReturnId and ConcurTimeStamp output parameters from the
        ' inserted row, and SaveRecord then copies both into the DataRow.
        sqlIns.Append(")" + "; SELECT @ReturnId=SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[ErrorLog]" + "WHERE ErrorLogId=SCOPE_IDENTITY()")

        cmd = MyDb.GetSqlStringCommand(sqlIns.ToString())
        sqlIns = Nothing
        Return cmd
    End Function

    Protected Overrides Function CreateUpdateDbCommand(MyDb As Database) As DbCommand
        'Purpose: To create the database update command for this Business Class
        'Called by: SaveRecord
        Dim sqlUpd As New StringBuilder
        Dim cmd As DbCommand

        sqlUpd.Append("UPDATE [Core].[ErrorLog] SET ")
        sqlUpd.Append(SaveRecordUpdateSQLGet())
        ' Matching on ConcurTimeStamp as well as the id makes a stale write affect zero rows,
        ' which SaveRecord reports as ConcurrencyError.
        sqlUpd.Append(" WHERE ErrorLogId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' Echoes the id into ReturnId and reads the new row version, so both save paths return the
        ' same two output values.
        sqlUpd.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[ErrorLog] WHERE ErrorLogId=@WhereId")
        cmd = MyDb.GetSqlStringCommand(sqlUpd.ToString())
        ' WhereId uses OldId, the id the record was loaded or last saved with, so the row is still
        ' found if ID was changed since.
        MyDb.AddInParameter(cmd, "WhereId", DbType.Int32, OldId)

        sqlUpd = Nothing
        Return cmd
    End Function


    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef MyDb As Database, MyDbCommand As DbCommand, bIsInsert As Boolean)
        'Purpose: To add the parameters to the received db command object
        'Assumes: Insert and update command has been initialised
        'Effects: adds parameter values to command object
        MyDb.AddInParameter(MyDbCommand, "ErrorTime", DbType.DateTime, ErrorTime)

        ' A Nothing AppUserId is sent as DBNull, so the column stays NULL rather than 0.
        If AppUserId Is Nothing OrElse IsDBNull(AppUserId) Then
            MyDb.AddInParameter(MyDbCommand, "AppUserId", DbType.Int32, DBNull.Value)
        Else
            MyDb.AddInParameter(MyDbCommand, "AppUserId", DbType.Int32, AppUserId)
        End If
        ' The string getters have already turned DBNull into an empty string, so an unset text
        ' field is sent as an empty string.
        If UserName Is Nothing OrElse IsDBNull(UserName) Then
            MyDb.AddInParameter(MyDbCommand, "UserName", DbType.AnsiString, DBNull.Value)
        Else
            MyDb.AddInParameter(MyDbCommand, "UserName", DbType.AnsiString, UserName)
        End If
        If MachineName Is Nothing OrElse IsDBNull(MachineName) Then
            MyDb.AddInParameter(MyDbCommand, DISPLAY_FIELDNAME, DbType.AnsiString, DBNull.Value)
        Else
            MyDb.AddInParameter(MyDbCommand, DISPLAY_FIELDNAME, DbType.AnsiString, MachineName)
        End If
        If ApplicationVersion Is Nothing OrElse IsDBNull(ApplicationVersion) Then
            MyDb.AddInParameter(MyDbCommand, "ApplicationVersion", DbType.AnsiString, DBNull.Value)
        Else
            MyDb.AddInParameter(MyDbCommand, "ApplicationVersion", DbType.AnsiString, ApplicationVersion)
        End If
        If ExceptionType Is Nothing OrElse IsDBNull(ExceptionType) Then
            MyDb.AddInParameter(MyDbCommand, "ExceptionType", DbType.AnsiString, DBNull.Value)
        Else
            MyDb.AddInParameter(MyDbCommand, "ExceptionType", DbType.AnsiString, ExceptionType)
        End If

        ' ErrorMessage and Submitted are sent without a null check, since both getters return the
        ' cell directly.
        MyDb.AddInParameter(MyDbCommand, "ErrorMessage", DbType.AnsiString, ErrorMessage)

        If StackTraceText Is Nothing OrElse IsDBNull(StackTraceText) Then
            MyDb.AddInParameter(MyDbCommand, "StackTraceText", DbType.AnsiString, DBNull.Value)
        Else
            MyDb.AddInParameter(MyDbCommand, "StackTraceText", DbType.AnsiString, StackTraceText)
        End If

        MyDb.AddInParameter(MyDbCommand, "Submitted", DbType.[Boolean], Submitted)

        ' The cast to SqlCommand means this save path needs the SQL Server client. The version
        ' parameter is added with the fixed binary size given here.
        With CType(MyDbCommand, SqlClient.SqlCommand)
            Dim txtbox As SqlClient.SqlParameter = .Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
            ' For inserts the value only comes back from the batch. For updates the current stamp
            ' goes in for the WHERE match, and the new stamp comes back in the same parameter.
            If bIsInsert Then
                txtbox.Direction = ParameterDirection.Output
            Else
                txtbox.Direction = ParameterDirection.InputOutput
                txtbox.Value = ConcurTimeStamp
            End If
        End With
        ' Filled by both batches: with the new identity for inserts and with the unchanged id for
        ' updates.
        MyDb.AddOutParameter(MyDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Returns an empty list, so SaveRecord's error check fails only when
    ''' ValidateRecordUsingDatabase adds entries.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As List(Of IValidateRecordResult)

        errors = New List(Of IValidateRecordResult)

        Return errors

    End Function

    ''' <summary>
    ''' SaveRecord calls this after ValidateRecord with the same list, and any entry added here
    ''' blocks the save.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        'Override to add any database reality checks
        ' e.g. data about other records which must be taken into account

    End Sub

    ''' <summary>
    ''' Reports the stamp as current without a query. Stale writes are caught instead by the
    ''' UPDATE's WHERE clause, where zero rows yields ConcurrencyError.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        Dim bTimeStampOk As Boolean

        bTimeStampOk = True

        Return bTimeStampOk
    End Function

    Public Overrides Function DeleteRecord(value As [Object], broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Dim result As IMethodResult
        Dim eUserAction As IObjectEvents.zalbeRexAction = IObjectEvents.zalbeRexAction.Delete

        ' Equals(0) matches a boxed Integer zero. Such an id returns InvalidArguments before any
        ' remote or local work.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.InvalidArguments, "Unable to delete " & ClassNameAsWords & " & record where ErrorLogId has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebServiceClient, ISystemArguments.ClientTypeIndex.RestClient
                Dim tmpResult As New MethodResult

                ' The provider receives ignoreWarnings and EnforceDelete and writes any refusal
                ' text into the result's ErrorMessage. The event is broadcast only after it
                ' succeeds.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, tmpResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(eUserAction, value)
                    End If
                    tmpResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    tmpResult.Result = IMethodResult.MethodResultStatus.RemoteFailure
                End If
                Return tmpResult

            Case Else


                Try
                    ' Opening first means an id with no row returns the open failure before
                    ' anything is checked or deleted.
                    result = OpenRecord(value)

                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If

                    ' Passes True for ignoreWarnings whatever the caller sent, so only errors from
                    ' DeleteRecordOK stop a local delete.
                    result = DeleteRecordOK(value, True)

                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If

                    ' Children are removed before the row itself. A value CInt cannot convert
                    ' throws here, and the catch turns that into the generic delete message.
                    result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)

                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If

                    Dim args As New ErrorLog.FilterArguments,
                        f As ErrorLog.FilterArguments = args

                    f.ClearFilterParameters()
                    f.Id = value

                    ' The delete command uses the same Id filter OpenRecord uses and is disposed
                    ' after running. Its affected row count is not checked.
                    Using cmd = CreateDeleteDbCommand(args)
                        Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
                    End Using

                    'Indicate that the record is deleted
                    RecordIsDeleted = True

                    ' RecordIsDeleted is already set when the audit and the broadcast run.
                    DeleteRecordAudit()

                    If broadCastEvents Then
                        Broadcast(eUserAction, value)
                    End If

                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                Catch exDb As System.Exception
                    Dim ex As Exception

                    ex = exDb
                    ' A SqlException with this Number is reported through
                    ' CreateForeignKeyConstraintErrorMessage. Every other failure, including
                    ' other SqlExceptions, gets the generic delete message with the exception
                    ' attached.
                    If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting 'Error Log' Record: " + ex.Message, ex)
                    End If
                End Try
        End Select

    End Function

    Public Overrides Function DeleteRecordOK(value As [Object], ignoreWarnings As Boolean) As IMethodResult
        ' Starts from InvalidArguments, so a result that is returned without being updated never
        ' counts as success.
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.InvalidArguments)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebServiceClient, ISystemArguments.ClientTypeIndex.RestClient
                ' The provider fills both the error and warning text, and a False answer maps to
                ' InvalidArguments.
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.InvalidArguments
                End If
                Return result

            Case Else

                ' Checks run in this order: an error message blocks even when warnings are
                ' ignored, ignoreWarnings then returns a fresh Success, and only after that does a
                ' warning message block.
                If Len(result.ErrorMessage) > 0 Then
                    Return result

                ElseIf ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                ElseIf Len(result.WarningMessage) > 0 Then
                    Return result
                Else

                    result.Result = IMethodResult.MethodResultStatus.Success
                    Return result
                End If
        End Select
    End Function

    Public Overrides Function DeleteRecordsByIds(ids As Object(), broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' The ErrorLog handed to the base routine is built from mSysArgs alone, without this
        ' object's transaction.
        Return DeleteRecordsByIds(New ErrorLog(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim args As New ErrorLog.FilterArguments

        ' An empty filter selects every row. Events are not broadcast and warnings are not
        ' ignored.
        Return DeleteRecordsByFilterArguments(args, False, False)
    End Function

    ''' <summary>
    ''' Has no child tables to clear, so it reports Success. DeleteRecord still calls it between
    ''' DeleteRecordOK and the row delete.
    ''' </summary>
    Protected Overrides Function DeleteChildren(Value As [Object], broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        'NOTE: Override in subclasses to delete child records
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As System.Exception
            Return New MethodResult("Error deleting child records for Error Log", ex)
        End Try
    End Function


    ''' <summary>
    ''' Uses the = operator, so a value of 12 deletes only the logs whose AppUserId is 12.
    ''' </summary>
    Public Function DeleteRecordsByAppUserId(Value As Int32, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim args As New ErrorLog.FilterArguments()
        args.AppUserId("=") = Value
        Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsBySubmitted(Value As Boolean, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim args As New ErrorLog.FilterArguments()
        args.Submitted("=") = Value
        Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
    End Function


    ''' <summary>
    ''' Uses an empty filter, so every logged error is returned.
    ''' </summary>
    Public Function ErrorLogs() As IQueryable(Of ErrorLog)
        Return ErrorLogs(New ErrorLog.FilterArguments)

    End Function

    ''' <summary>
    ''' Every client type reads through DalvaVanProvider here, and each row becomes its own
    ''' ErrorLog sharing this object's arguments and transaction. The list is returned as an
    ''' in-memory IQueryable, so further LINQ runs in memory rather than in SQL.
    ''' </summary>
    Private Function ErrorLogs(filterArgs As IFilterArguments) As IQueryable(Of ErrorLog)
        Dim tmplist As New List(Of ErrorLog)
        Try
            Dim selectSql As String = "SELECT  ErrorLogId, ErrorTime, AppUserId, UserName, MachineName, ApplicationVersion, ExceptionType, ErrorMessage, StackTraceText, Submitted, ConcurTimeStamp FROM [Core].[ErrorLog]"

            Dim sWhere As String = Data.CreateWhereFromArrayList(filterArgs)
            Dim tmpTable As DataTable = mSysArgs.DalvaVanProvider.ExecuteDataTable(Me, selectSql, filterArgs, ""),
                bo As ErrorLog

            For Each dRow As DataRow In tmpTable.Rows

                bo = New ErrorLog(mSysArgs, mDbTransaction)
                bo.OpenRecordByDataRow(dRow)
                tmplist.Add(bo)
            Next

            ' ToArray copies the list before AsQueryable wraps it.
            Return tmplist.ToArray().AsQueryable()
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New ErrorLog.FilterArguments)

    End Function

    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        ' Remote clients get the provider's table unchanged. Local clients combine LIST_SQL, the
        ' WHERE text from the filters and LIST_SQL_ORDER_BY, then run the query in the shared
        ' transaction.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebServiceClient, ISystemArguments.ClientTypeIndex.RestClient
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Dim selectSql, orderBySql, lookupJoinSql, tmpWhere As String

                ' Only the standard variant, selected by an empty OptionalStringArgument, exists.
                ' Any other value throws SystemException.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        selectSql = LIST_SQL
                        orderBySql = LIST_SQL_ORDER_BY
                        lookupJoinSql = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                'Parse filterArgs
                tmpWhere = Data.CreateWhereFromArrayList(filterArgs)

                ' The command is disposed once the table has been filled.
                Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, tmpWhere, orderBySql, lookupJoinSql)
                    Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
                End Using
        End Select

    End Function

    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New ErrorLog.FilterArguments)

    End Function

    ''' <summary>
    ''' Unlike ListAsDataTable, this has no client-type branch: the base overload receives the
    ''' assembled SQL. Rows join AppUser for its name and sort newest first, then by user name, user
    ''' and machine.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As System.Data.DataTable
        Dim selectSql As String = ""
        Dim orderByFields As String
        Dim orderBySql As String

        Select Case filterArgs.OptionalStringArgument
            Case "" 'standard
                orderByFields = ""
                orderBySql = ""
                selectSql = "SELECT  [Core].[ErrorLog].ErrorLogId AS [ID], [Core].[ErrorLog].ErrorTime AS [Error Time], AppUser.AppUserName AS [App User], [Core].[ErrorLog].UserName AS [User Name], [Core].[ErrorLog].MachineName AS [Machine Name] FROM [Core].[ErrorLog]  LEFT OUTER JOIN AppUser ON [Core].[ErrorLog].AppUserId = AppUser.AppUserId"
                orderBySql = " ORDER BY [Core].[ErrorLog].ErrorTime DESC, AppUser.AppUserName ASC, [Core].[ErrorLog].UserName ASC, [Core].[ErrorLog].MachineName ASC"

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim tmpWhere As String = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, selectSql, tmpWhere, orderBySql, orderByFields)

    End Function

    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim keyFieldNames As String()

        'NOTE: Override to implement more complex filter tests for fetch_list
        'e.g. where you add a human-readable code to an existing ID number
        ReDim keyFieldNames(-1)
        ' An empty key-field array is passed, so Data.IsRecordUniqueInDataTable gets no key
        ' columns to compare.
        Return (Data.IsRecordUniqueInDataTable(datTable, row, keyFieldNames))

    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments) As [Object]
        Dim sOrderBy As String = ""


        ' Newest error first unless a caller supplies its own ORDER BY through the other overload.
        sOrderBy = " ORDER BY  [Core].[ErrorLog].[ErrorTime] DESC"
        Return FetchList(filterArgs, sOrderBy)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySQL As String) As [Object]
        Dim selectSql As String,
            optionalOnWhereSQL As String,
            sWhere As String

        ' A Nothing filter is replaced with an empty one, so passing Nothing lists every row.
        If filterArgs Is Nothing Then
            filterArgs = New ErrorLog.FilterArguments()
        End If

        Select Case filterArgs.OptionalStringArgument
            Case "" 'standard
                selectSql = "SELECT [Core].[ErrorLog].ErrorLogId AS [ID], [Core].[ErrorLog].ErrorTime AS [Error Time], [AppUser].AppUserId, [AppUser].AppUserName AS [App User], [Core].[ErrorLog].UserName AS [User Name], [Core].[ErrorLog].MachineName AS [Machine Name], [Core].[ErrorLog].ApplicationVersion AS [Application Version], [Core].[ErrorLog].ExceptionType AS [Exception Type], [Core].[ErrorLog].ErrorMessage AS [Error Message], [Core].[ErrorLog].Submitted AS [Submitted], [Core].[ErrorLog].ConcurTimeStamp AS [Concur Time Stamp] FROM [Core].[ErrorLog]  LEFT OUTER JOIN Core.[AppUser] ON [Core].[ErrorLog].[AppUserId] = Core.[AppUser].[AppUserId]"
                optionalOnWhereSQL = ""
                ' Inserts the stack trace column right after Error Message. The ErrorMessage
                ' fragment is replaced by itself plus StackTraceText AS [Stack Trace], giving the
                ' column order Error Message, Stack Trace, Submitted. Replace only acts on an
                ' exact match, so the fragment must stay identical to the text in the SELECT.
                selectSql = selectSql.Replace(", [Core].[ErrorLog].ErrorMessage AS [Error Message]", "," + _
                              " [Core].[ErrorLog].ErrorMessage AS [Error Message], " + _
                              "[Core].[ErrorLog].StackTraceText AS [Stack Trace] ")


            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        'Parse filterArgs
        sWhere = Data.CreateWhereFromArrayList(filterArgs)

        'Return data
        Return FetchList(filterArgs, selectSql, sWhere, orderBySQL, optionalOnWhereSQL)
    End Function

    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet

        ' Only remote clients can fetch named data sets. Locally every fetchName throws
        ' SystemException naming the fetch and the type.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebServiceClient, ISystemArguments.ClientTypeIndex.RestClient
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else
                ' If you do not call anything supported then
                Throw New SystemException("FetchName = " + fetchName + " is not supported for " + Me.GetType().Name)
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        ' Remote clients run the named operation through the provider. Local clients get False,
        ' with errmsg naming the unsupported method and type.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebServiceClient, ISystemArguments.ClientTypeIndex.RestClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else
                ' If you do not call anything supported then
                errmsg = "MethodName = " + methodName + " is not supported for " + Me.GetType().Name
                Return False
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebServiceClient, ISystemArguments.ClientTypeIndex.RestClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errmsg)

            Case Else
                ' If you do not call anything supported then
                errmsg = "FetchName = " + fetchName + " is not supported for " + Me.GetType().Name
                Return False
        End Select
    End Function

    Public Function ListAsErrorLogs() As List(Of ErrorLog)
        ' Passes Nothing as the filter, and it reaches CreateWhereFromArrayList and the provider
        ' unchanged.
        Return ListAsErrorLogs(Nothing)

    End Function

    ''' <summary>
    ''' Loads rows the same way as the private ErrorLogs, reading through DalvaVanProvider for every
    ''' client type, but returns the List itself.
    ''' </summary>
    Private Function ListAsErrorLogs(filterArgs As IFilterArguments) As List(Of ErrorLog)
        Dim tmplist As New List(Of ErrorLog)
        Try
            Dim selectSql As String = "SELECT  ErrorLogId, ErrorTime, AppUserId, UserName, MachineName, ApplicationVersion, ExceptionType, ErrorMessage, StackTraceText, Submitted, ConcurTimeStamp FROM [Core].[ErrorLog]"
            Dim sWhere As String = Data.CreateWhereFromArrayList(filterArgs)
            Dim tmpTable As DataTable = mSysArgs.DalvaVanProvider.ExecuteDataTable(Me, selectSql, filterArgs, ""),
                bo As ErrorLog

            For Each dRow As DataRow In tmpTable.Rows

                bo = New ErrorLog(mSysArgs, mDbTransaction)
                bo.OpenRecordByDataRow(dRow)
                tmplist.Add(bo)
            Next

            Return tmplist
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Each By helper builds a fresh FilterArguments with a single = condition and forwards it, so
    ''' the call filters on that one column alone.
    ''' </summary>
    Public Function ErrorLogsByAppUserId(Value As Int32) As IQueryable(Of ErrorLog)
        Dim args As New ErrorLog.FilterArguments()

        args.AppUserId("=") = Value
        Return ErrorLogs(args)

    End Function

    Public Function ListAsDataTableByAppUserId(value As Int32) As DataTable
        Dim args As New ErrorLog.FilterArguments()

        args.AppUserId("=") = value
        Return ListAsDataTable(args)

    End Function

    Public Function ListAsErrorLogsByAppUserId(Value As Int32) As List(Of ErrorLog)
        Dim args As New ErrorLog.FilterArguments()

        args.AppUserId("=") = Value
        Return ListAsErrorLogs(args)

    End Function

    Public Function FetchListForComboControlByAppUserId(value As Int32) As DataTable
        Dim args As New ErrorLog.FilterArguments()

        args.AppUserId("=") = value
        Return FetchListForComboControl(args)

    End Function

    ''' <summary>
    ''' A value of True, for example, lists only the logs whose Submitted flag is set.
    ''' </summary>
    Public Function ListAsDataTableBySubmitted(value As Boolean) As DataTable
        Dim args As New ErrorLog.FilterArguments()

        args.Submitted("=") = value
        Return ListAsDataTable(args)

    End Function

    Public Function ListAsErrorLogsBySubmitted(Value As Boolean) As List(Of ErrorLog)
        Dim args As New ErrorLog.FilterArguments()

        args.Submitted("=") = Value
        Return ListAsErrorLogs(args)

    End Function

    ''' <summary>
    ''' Counting goes through the base RecordCount with an AppUserId = filter.
    ''' </summary>
    Public Function RecordCountByAppUserId(Value As Int32) As Integer
        Dim args As New ErrorLog.FilterArguments()

        args.AppUserId("=") = Value
        Return RecordCount(args)

    End Function

    Public Function RecordCountBySubmitted(Value As Boolean) As Integer
        Dim args As New ErrorLog.FilterArguments()

        args.Submitted("=") = Value
        Return RecordCount(args)

    End Function

    ''' <summary>
    ''' Does not call NewCommon, so this constructor sets neither ClassNameAsWords nor
    ''' UsesDeletedDate.
    ''' </summary>
    Sub New()

    End Sub

    Sub New(sysArgs As ISystemArguments)
        NewCommon(sysArgs, Nothing)

    End Sub

    ''' <summary>
    ''' Passes only the transaction to the base constructor. NewCommon is not called here.
    ''' </summary>
    Sub New(transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
        NewCommon(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Shared by the constructors that take system arguments. After the base setup, it names the
    ''' class for messages and switches UsesDeletedDate off.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = False
    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        ' Same columns in the same order as FieldNames.ToArray and mDataTableInit.
        Return "SELECT  ErrorLogId, ErrorTime, AppUserId, UserName, MachineName, ApplicationVersion, ExceptionType, ErrorMessage, StackTraceText, Submitted, ConcurTimeStamp FROM [Core].[ErrorLog]"

    End Function

    Public Overrides Property RecordData() As Dictionary(Of [Object], [Object])
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of [Object], [Object]))
            ' A missing row is first created with NewData before the values are copied in.
            If mDataRow Is Nothing Then
                NewData()
            End If
            Data.RecordDataToDataRow(value, mDataRow)

            ' OldId takes the copied id, and the record counts as new only when that id is 0. A
            ' dictionary carrying ErrorLogId 15 becomes an existing record that later updates row
            ' 15, while one carrying 0 saves as an insert.
            OldId = ID
            mbIsNew = (CInt(mDataRow("ErrorLogId")) = 0)

        End Set
    End Property

    ''' <summary>
    ''' Collects column conditions for the list, count and delete helpers. Each property stores its
    ''' value against TABLE_NAME and its column with = as the default operator, and its getter
    ''' passes a fallback (0, MinValue, empty, False or Nothing) to GetFilterValue.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments


        ''' <summary>
        ''' Filters on ErrorLogId. OpenRecord, RecordExists and DeleteRecord all select their single
        ''' row through this property.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ErrorLogId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "ErrorLogId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Pass an operator such as &gt;= to bound the error time on one side. The value is sent as
        ''' DbType.DateTime.
        ''' </summary>
        Public Property ErrorTime(Optional ByVal arithOperator As String = "=") As System.DateTime
            Get
                Return GetFilterValue(Of System.DateTime)(TABLE_NAME, "ErrorTime", DateTime.MinValue)
            End Get
            Set(value As System.DateTime)
                SetFilter(TABLE_NAME, "ErrorTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets both ends of an ErrorTime range in one call through SetDateRange.
        ''' </summary>
        Public Sub ErrorTimeRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, "ErrorTime", fromDate, toDate)

        End Sub


        Public Property AppUserId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, "AppUserId", 0)
            End Get
            Set(value As Int32)
                SetFilter(TABLE_NAME, "AppUserId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' String filters use DbType.String, while the save parameters for the same columns use
        ''' AnsiString.
        ''' </summary>
        Public Property UserName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "UserName", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "UserName", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Uses DISPLAY_FIELDNAME as the column, so it filters the same MachineName column.
        ''' </summary>
        Public Property MachineName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ApplicationVersion(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ApplicationVersion", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ApplicationVersion", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ExceptionType(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ExceptionType", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ExceptionType", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ErrorMessage(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ErrorMessage", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ErrorMessage", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property StackTraceText(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "StackTraceText", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "StackTraceText", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property Submitted(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "Submitted", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "Submitted", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Binary filter on the row version. Its getter fallback is Nothing.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property


        Sub New()
            'Standard New
        End Sub


    End Class

    Partial Public Class FieldNames
        ''' <summary>
        ''' There are no ErrorLogId or MachineName constants here; ToArray spells those two names as
        ''' literals.
        ''' </summary>
        Public Const AppUserId As String = "AppUserId"
        Public Const ApplicationVersion As String = "ApplicationVersion"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const ErrorMessage As String = "ErrorMessage"
        Public Const ErrorTime As String = "ErrorTime"
        Public Const ExceptionType As String = "ExceptionType"
        Public Const StackTraceText As String = "StackTraceText"
        Public Const Submitted As String = "Submitted"
        Public Const UserName As String = "UserName"

        Public Shared Function ToArray() As String()
            ' The order matches mDataTableInit and GetOpenRecordSelect, and both InitDataRow and
            ' GetFieldNames use this array.
            Return New String() {"ErrorLogId", ErrorTime, AppUserId, UserName, "MachineName", ApplicationVersion, ExceptionType, ErrorMessage, StackTraceText, Submitted, ConcurTimeStamp}
        End Function

    End Class

    Protected Overrides Sub mDataTableInit()
        'Purpose: To create the data table for this BO
        ' a). Create a data table object
        ' b). Create the fields/Columns for the data table
        ' c). Assocate the fields with the data table

        'Create a data table object.
        mDataTable = New DataTable

        With mDataTable

            With .Columns
                Dim col As DataColumn

                ' A default of 0 marks a row as unsaved for OpenRecord, Clone and the RecordData
                ' setter.
                col = New DataColumn("ErrorLogId", GetType(System.Int32))
                col.DefaultValue = 0
                .Add(col)
                col = New DataColumn("ErrorTime", GetType(System.DateTime))
                ' New rows start at Constants.EmptyDateValue, and AddNew then overwrites it with
                ' the current time.
                col.DefaultValue = Constants.EmptyDateValue
                .Add(col)
                col = New DataColumn("AppUserId", GetType(System.Int32))
                ' Optional columns default to DBNull, which the getters turn into Nothing or an
                ' empty string.
                col.DefaultValue = DBNull.Value
                .Add(col)
                col = New DataColumn("UserName", GetType(System.String))
                col.DefaultValue = DBNull.Value
                .Add(col)
                col = New DataColumn(DISPLAY_FIELDNAME, GetType(System.String))
                col.DefaultValue = DBNull.Value
                .Add(col)
                col = New DataColumn("ApplicationVersion", GetType(System.String))
                col.DefaultValue = DBNull.Value
                .Add(col)
                col = New DataColumn("ExceptionType", GetType(System.String))
                col.DefaultValue = DBNull.Value
                .Add(col)
                col = New DataColumn("ErrorMessage", GetType(System.String))
                ' ErrorMessage and Submitted get non-null defaults because their getters read the
                ' cell without a DBNull check.
                col.DefaultValue = ""
                .Add(col)
                col = New DataColumn("StackTraceText", GetType(System.String))
                col.DefaultValue = DBNull.Value
                .Add(col)
                col = New DataColumn("Submitted", GetType(System.Boolean))
                col.DefaultValue = False
                .Add(col)
                col = New DataColumn("ConcurTimeStamp", GetType(System.Byte()))
                col.DefaultValue = DBNull.Value
                .Add(col)

            End With
        End With

    End Sub

    Public Shared Function LogError(sysArgs As ISystemArguments, errorMessage As String) As IMethodResult
        ' Logs a plain message with the current user, machine and application version. Exception
        ' type and stack trace are left empty.
        Return LogError(sysArgs, Now, CInt(sysArgs.AppUserId), sysArgs.AppUserName, BaseExceptionManager.CurrentMachineName(), BaseExceptionManager.CurrentApplicationVersion(), "", errorMessage, "")

    End Function

    Public Shared Function LogError(sysArgs As ISystemArguments, ex As Exception) As IMethodResult
        ' Records the exception's type name, its message and the formatted text from
        ' ExceptionToString.
        Return LogError(sysArgs, Now, CInt(sysArgs.AppUserId), sysArgs.AppUserName, BaseExceptionManager.CurrentMachineName(), BaseExceptionManager.CurrentApplicationVersion(), ex.GetType.ToString, ex.Message, BaseExceptionManager.ExceptionToString(ex))

    End Function

    Public Shared Function LogError(sysArgs As ISystemArguments, errorMessage As String, ex As Exception) As IMethodResult
        ' An empty message with an exception falls back to ex.ToString.
        If String.IsNullOrEmpty(errorMessage) AndAlso ex IsNot Nothing Then
            errorMessage = ex.ToString
        End If

        If ex Is Nothing Then
            ' With no exception, the type is logged as the literal Error Message and
            ' ExceptionToString receives Nothing.
            Return LogError(sysArgs, Now, CInt(sysArgs.AppUserId), sysArgs.AppUserName, BaseExceptionManager.CurrentMachineName(), BaseExceptionManager.CurrentApplicationVersion(), "Error Message", errorMessage, BaseExceptionManager.ExceptionToString(ex))
        Else
            Return LogError(sysArgs, Now, CInt(sysArgs.AppUserId), sysArgs.AppUserName, BaseExceptionManager.CurrentMachineName(), BaseExceptionManager.CurrentApplicationVersion(), ex.GetType.ToString, errorMessage, BaseExceptionManager.ExceptionToString(ex))
        End If

    End Function

    Public Shared Function LogError(sysArgs As ISystemArguments, errorTime As DateTime, appUserId As Integer, userName As String, machineName As String, applicationVersion As String, exceptionType As String, errorMessage As String, stackTrace As String) As IMethodResult

        If sysArgs Is Nothing Then
            ' A Nothing sysArgs returns InvalidArguments without attempting a save.
            Return New MethodResult(IMethodResult.MethodResultStatus.InvalidArguments, "sysArgs is not set.")

        End If
        Try
            Dim warningMessage As String = "",
                log As New ErrorLog(sysArgs)

            ' AddNew must run first, because it creates the row that the setters below write into.
            log.AddNew()
            log.ErrorTime = errorTime
            log.AppUserId = appUserId
            log.UserName = userName
            log.MachineName = machineName
            log.ApplicationVersion = applicationVersion
            log.ExceptionType = exceptionType
            log.ErrorMessage = errorMessage
            log.StackTraceText = stackTrace
            log.Submitted = False

            ' Trimmed values longer than their columns (50, 50, 12 and 50 characters, matching the
            ' StringLength attributes) are cut and noted. The noted length comes from the
            ' untrimmed argument, so a 63-character machine name is stored as its first 50
            ' characters and noted as MachineName (63).
            If Len(log.UserName) > 50 Then
                log.UserName = Left(log.UserName, 50)
                Util.AppendStringValue(warningMessage, "UserName (" + userName.Length.ToString + ")")
            End If

            If Len(log.MachineName) > 50 Then
                log.MachineName = Left(log.MachineName, 50)
                Util.AppendStringValue(warningMessage, "MachineName (" + machineName.Length.ToString + ")")
            End If

            If Len(log.ApplicationVersion) > 12 Then
                log.ApplicationVersion = Left(log.ApplicationVersion, 12)
                Util.AppendStringValue(warningMessage, "ApplicationVersion (" + applicationVersion.Length.ToString + ")")
            End If

            If Len(log.ExceptionType) > 50 Then
                log.ExceptionType = Left(log.ExceptionType, 50)
                Util.AppendStringValue(warningMessage, "ExceptionType (" + exceptionType.Length.ToString + ")")
            End If

            ' The truncation note is added to the end of ErrorMessage, which is never cut here, so
            ' any shortened field can be traced.
            If Len(warningMessage) > 0 Then
                log.ErrorMessage += vbCrLf + vbCrLf + "NOTE TO DEVELOPER: The following fields were truncated to preserve log " + warningMessage
            End If

            ' Uses the ordinary save, so a remote client's log goes through DalvaVanProvider and a
            ' local one through the insert command.
            Dim result As IMethodResult = log.SaveRecord

            log = Nothing
            Return result
        Catch ex As Exception
            ' A save that throws is written to the application log and returned as a result rather
            ' than rethrown. A save that fails without throwing is returned as is and is not
            ' written there.
            Dim result As New MethodResult(ex)
            TryWriteToDefaultAppLog(ex, "Error Writing this error to ErrorLog : " + errorMessage)
            Return result
        End Try

    End Function

    ''' <summary>
    ''' Writes to the My.Application log and discards any failure there, since it runs after writing
    ''' to the database log has already failed.
    ''' </summary>
    Public Shared Sub TryWriteToDefaultAppLog(ex As Exception, additionalInfo As String)
        Try
            My.Application.Log.WriteException(ex, TraceEventType.[Error], additionalInfo)
        Catch exi As Exception
            'do nothing
        End Try
    End Sub

End Class
