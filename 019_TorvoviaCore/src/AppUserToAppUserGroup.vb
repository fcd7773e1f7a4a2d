' Represents one row of the [Core].[AppUserToAppUserGroup] link table, pairing an AppUserId with
' an AppUserGroupId, and keeps that row in a single DataRow that every property reads and writes.
' Most operations first check the client type: web and win clients hand the whole call to
' DalvaVanProvider, while other clients build SQL here and run it through the base-class helpers
' with the shared database and transaction. Saving runs field validation, a database check that
' the pair is unique and a timestamp check. It then sends an INSERT or an UPDATE guarded by
' ConcurTimeStamp and reads back the key and the new stamp. The nested FilterArguments class
' carries column conditions into the lookups, counts, lists and deletes, and FieldNames lists the
' columns in table order.
Imports Torvovia.Interfaces
Imports System.Data.Common
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.SqlClient
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Dapper

<DataContract()> _
Partial Public Class AppUserToAppUserGroup
    Inherits BaseBusinessClass
    ''' <summary>
    ''' Cached related objects. The AppUser and AppUserGroup properties load them on first use and
    ''' reopen them whenever the foreign key in the row no longer matches their ID.
    ''' </summary>
    Private mAppUser As AppUser
    Private mAppUserGroup As AppUserGroup
#Region "Class Constants"
    ''' <summary>
    ''' NewCommon stores this as ClassNameAsWords, which DeleteRecord puts into its missing-key
    ''' message.
    ''' </summary>
    Public Const ClassNameToText As String = "App User To App User Group"
    ''' <summary>
    ''' Schema-qualified table name. TableName returns it, and FilterArguments keys every condition
    ''' by it.
    ''' </summary>
    Public Const TABLE_NAME As String = "[Core].[AppUserToAppUserGroup]"
#End Region
#Region " Property FieldNames Needed For Filtering Expressions "

    ''' <summary>
    ''' Maps a property name to its column so filter expressions can be turned into SQL. Only ID is
    ''' renamed, to AppUserToAppUserGroupID; the other five keep their names. Any other member, such
    ''' as the AppUser navigation property, throws NotSupportedException naming that property.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID" : Return "AppUserToAppUserGroupID"
            Case "AppUserId" : Return "AppUserId"
            Case "AppUserGroupId" : Return "AppUserGroupId"
            Case "IsProtected" : Return "IsProtected"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

#End Region

#Region " Concur Home Brewed Properties "

    ''' <summary>
    ''' When True, CreateInsertDbCommand writes the current ID into the identity column instead of
    ''' letting the database assign one. It defaults to False.
    ''' </summary>
    Public Property IdentityInsertOn As Boolean = False

    ''' <summary>
    ''' Returns UniqueDescription, so calling it can load both related records and can throw when
    ''' either one cannot be opened.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.UniqueDescription
    End Function

    ''' <summary>
    ''' Joins the user and group descriptions with a comma, for example "user, group". The first
    ''' length check finds an empty builder and adds nothing. The second adds the separator whenever
    ''' the user description was non-empty.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New StringBuilder()
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(Me.AppUser.UniqueDescription)
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(Me.AppUserGroup.UniqueDescription)
            Return sb.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' Key column name, the same value ValueMember returns; both name the identity column of the
    ''' link table.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "AppUserToAppUserGroupID"
        End Get
    End Property
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "AppUserToAppUserGroupID"
        End Get
    End Property
    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return ""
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

#End Region

#Region " AppUserToAppUserGroup Object Properties "

    ''' <summary>
    ''' The key is read straight from the row, and DBNull comes back as 0. The class treats 0 as an
    ''' unsaved record: OpenRecord refuses it and RecordData marks it as new. Setting Nothing or
    ''' DBNull stores DBNull, not 0.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("AppUserToAppUserGroupID")) Then
                Return 0
            Else
                Return mDataRow("AppUserToAppUserGroupID")
            End If
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("AppUserToAppUserGroupID") = DBNull.Value
            Else
                mDataRow("AppUserToAppUserGroupID") = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Relies on the column default of 0 for rows made by AddNew. ValidateRecord rejects 0 before
    ''' any save.
    ''' </summary>
    <DisplayName("App User"), UIHint("DDLAppUsers")>
    <Required(ErrorMessage:="App User is required")>
    Public Property AppUserId() As Integer
        Get
            Return mDataRow("AppUserId")
        End Get
        Set(ByVal value As Integer)
            mDataRow("AppUserId") = value
        End Set
    End Property

    ''' <summary>
    ''' Lazily loads the referenced user. On first use a fresh object is created and put in add
    ''' mode. After that, a mismatch between its ID and AppUserId triggers a reload: -1 gives a new
    ''' blank user, and any other value opens that record. If the open does not return HasData, the
    ''' cache is cleared before throwing, so the next access tries again. Example: AppUserId changes
    ''' from 5 to 8, so the cached object reopens as record 8.
    ''' </summary>
    Public ReadOnly Property AppUser() As AppUser
        Get
            If mAppUser Is Nothing Then
                mAppUser = New AppUser(mSysArgs, mDbTransaction)
                mAppUser.AddNew()
            End If
            With mAppUser
                If CInt(.ID) <> Me.AppUserId Then
                    If Me.AppUserId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(Me.AppUserId)
                        If result.Result <> IMethodResult.MethodResultStatus.HasData Then
                            mAppUser = Nothing
                            Throw New ApplicationException("Unable to open Torvovia.Core.AppUser record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return mAppUser
        End Get
    End Property

    <DisplayName("App User Group"), UIHint("DDLAppUserGroups")>
    <Required(ErrorMessage:="App User Group is required")>
    Public Property AppUserGroupId() As Integer
        Get
            Return mDataRow("AppUserGroupId")
        End Get
        Set(ByVal value As Integer)
            mDataRow("AppUserGroupId") = value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy-load rule as AppUser, keyed on AppUserGroupId. -1 gives a blank group and any
    ''' other mismatch reopens the group record. A failed open clears the cache and throws
    ''' ApplicationException with the provider's error text.
    ''' </summary>
    Public ReadOnly Property AppUserGroup() As AppUserGroup
        Get
            If mAppUserGroup Is Nothing Then
                mAppUserGroup = New AppUserGroup(mSysArgs, mDbTransaction)
                mAppUserGroup.AddNew()
            End If
            With mAppUserGroup
                If CInt(.ID) <> Me.AppUserGroupId Then
                    If Me.AppUserGroupId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(Me.AppUserGroupId)
                        If result.Result <> IMethodResult.MethodResultStatus.HasData Then
                            mAppUserGroup = Nothing
                            Throw New ApplicationException("Unable to open Torvovia.Core.AppUserGroup record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return mAppUserGroup
        End Get
    End Property

    ''' <summary>
    ''' Stored in the row and sent by the INSERT through the parameter list. It defaults to False
    ''' from the column definition.
    ''' </summary>
    <DisplayName("Is Protected"), UIHint("CheckBox"), DefaultValue(False)>
    Public Property IsProtected() As Boolean
        Get
            Return mDataRow("IsProtected")
        End Get
        Set(ByVal value As Boolean)
            mDataRow("IsProtected") = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only here because the INSERT and the parameter list never send this column. The value
    ''' comes from AddNew or from a loaded record. DBNull returns Nothing, which for Date is its
    ''' minimum value.
    ''' </summary>
    <DisplayName("Created Date Time"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return mDataRow("CreatedDateTime")
            End If
        End Get
    End Property

    ''' <summary>
    ''' Row-version value used for optimistic concurrency. An UPDATE matches only when this equals
    ''' the stored value, and each successful save overwrites it with the value read back from the
    ''' database. DBNull returns Nothing, as for a new row before its first save.
    ''' </summary>
    <DisplayName("Concur Time Stamp"), UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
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

#Region " AppUserToAppUserGroup Object Methods "

    ''' <summary>
    ''' Starts a blank record: a new row with the column defaults (ids 0, IsProtected False, no
    ''' timestamp), OldId 0 and the deleted flag cleared. The next SaveRecord therefore inserts.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        Me.OldId = 0
        Me.RecordIsDeleted = False
        mDataRow = CreateDataRow()
        ' Only the in-memory row gets this time. The INSERT does not send CreatedDateTime, and
        ' SaveRecord reads back only the key and the timestamp, so the stored value can differ
        ' until the record is reopened.
        mDataRow("CreatedDateTime") = Date.Now
    End Sub

    ''' <summary>
    ''' Turns the loaded record into an unsaved copy. Field values stay, the key becomes 0 and the
    ''' object is marked new, so SaveRecord inserts a second row. The copy keeps the same user and
    ''' group, so the database uniqueness check reports it as existing unless one of them changes or
    ''' SkipDbUniquesness is set.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        Me.OldId = 0
        mDataRow("AppUserToAppUserGroupID") = 0
    End Sub

    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' A DBNull key means no record, so it returns False without a query. Any other value becomes
    ''' an ID equality filter passed to the filter overload.
    ''' </summary>
    Public Overrides Function RecordExists(Value As Object) As Boolean
        If IsDBNull(Value) Then
            Return False
        Else
            Dim Filter As New FilterArguments
            With Filter
                .ClearFilterParameters()
                .Id = Value
            End With
            Return RecordExists(Filter)
        End If
    End Function

    ''' <summary>
    ''' Builds a throwaway instance only to get an empty row with this table's schema. The base
    ''' class then fills the passed row using the full column list.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim td As New AppUserToAppUserGroup(mSysArgs, mDbTransaction)
        Dim dr As DataRow = td.mDataTable.NewRow
        MyBase.InitDataRow(dataRow, dr, FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' Delegates to the base lookup, asking for the id as an Integer.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    ''' A key of 0 returns MissingData without touching the database. Any other value goes through
    ''' CInt, so a non-numeric value throws, and the record is opened through a single ID filter.
    ''' Example: OpenRecord(12) filters on AppUserToAppUserGroupID = 12.
    ''' </summary>
    Public Overrides Function OpenRecord(value As Object) As IMethodResult
        If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.MissingData, "Unable to open record where Id has not been specified.")
        Dim filter As New FilterArguments
        With filter
            .ClearFilterParameters()
            .Id = value
        End With
        Return OpenRecordByFilterArguments(filter)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens the link for one user and group pair. When this class saves, the database check in
    ''' validation refuses a second row for the same pair, unless SkipDbUniquesness bypasses it for
    ''' a new record.
    ''' </summary>
    Public Function OpenRecordByAppUserIdAppUserGroupId(appUserId As Integer, appUserGroupId As Integer) As IMethodResult
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .AppUserId = appUserId
            .AppUserGroupId = appUserGroupId
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Uses the same pair filter as OpenRecordByAppUserIdAppUserGroupId but only asks whether a
    ''' matching row exists.
    ''' </summary>
    Public Function RecordExistsForAppUserIdAppUserGroupId(appUserId As Integer, appUserGroupId As Integer) As Boolean
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .AppUserId = appUserId
            .AppUserGroupId = appUserGroupId
        End With
        Return RecordExists(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' The broadcast action is decided first, Added for a new record and Update otherwise, so the
    ''' remote and local paths report the same action.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim result As New MethodResult

        Dim soAction As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            soAction = IObjectEvents.zalbeRexAction.Added
        Else
            soAction = IObjectEvents.zalbeRexAction.Update
        End If

        ' WebClient and WinClient hand the whole save to DalvaVanProvider. Local validation,
        ' the uniqueness and timestamp checks, HasChanges and the audit are all skipped on
        ' this path.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WinClient
                Dim mr As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, mr.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(soAction, Me.ID)
                    End If
                    mr.Result = IMethodResult.MethodResultStatus.Complete
                Else
                    mr.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return mr
        End Select
        ' Cleared on each local attempt and set again only when the write matches no row.
        Me.ReOpenRequired = False
        ' Errors from the field checks and the database checks are collected into one list, and
        ' any error stops the save and returns the whole list. If there are no errors and nothing
        ' has changed, the method reports Complete without sending SQL.
        Dim validateResult As List(Of IValidateRecordResult) = Me.ValidateRecord()
        Me.ValidateRecordUsingDatabase(validateResult)
        If validateResult.Count > 0 Then
            Return New MethodResult(validateResult)
        ElseIf Not HasChanges Then  'changes have not been made to this record.
            Return New MethodResult(IMethodResult.MethodResultStatus.Complete)
        End If

        Try
            Dim sqlComm As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
            ' A result of zero means no row matched; for an update that means the key and the
            ' loaded timestamp no longer match together. The caller gets RecordHasBeenDeleted, and
            ' ReOpenRequired is set.
            If ExecuteNonQuery(mSysArgs, mDbTransaction, sqlComm) = 0 Then
                Me.ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.RecordHasBeenDeleted)
            End If

            ' Only inserts read the new key from the ReturnId output. Both inserts and updates
            ' store the fresh timestamp, so the next update's concurrency check compares against
            ' the current database value.
            If mbIsNew Then mDataRow("AppUserToAppUserGroupID") = CInt(mDb.GetParameterValue(sqlComm, "ReturnId"))
            mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(sqlComm, "ConcurTimeStamp")

            ' The audit runs before AcceptChanges, while the row still carries its pending
            ' changes.
            Me.SaveRecordAudit(soAction)

            ' AcceptChanges marks the row unchanged. Then OldId and mbIsNew move on, so a later
            ' save updates this row by its new key instead of inserting again. Example: a new link
            ' saved as ID 31 gets OldId 31, and the next save runs its UPDATE with
            ' AppUserToAppUserGroupID = 31.
            mDataRow.AcceptChanges()
            If broadCastEvents Then
                Me.Broadcast(soAction, Me.ID)
            End If
            Me.OldId = Me.ID
            mbIsNew = False
            result.Result = IMethodResult.MethodResultStatus.Complete
        Catch ex As Exception
            result = New MethodResult("Error Saving App User To App User Group", ex)
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Syncs checked-list choices for one parent. For the parent name "AppUser", parentId is the
    ''' user and each value is a group; for "AppUserGroup" the roles swap. Checked values get a link
    ''' added when it is missing, and unchecked values have their link deleted when it is present.
    ''' The first failing step returns its result and leaves earlier changes in place. Example:
    ''' parent AppUser 5 with checked {7, 9} and unchecked {3} makes sure links (5,7) and (5,9)
    ''' exist and removes (5,3).
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object,
                                                  checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WinClient
                Dim mr As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName,
                                                                parentId, checkedValues, unCheckedValues,
                                                                optionalArgument, mr.ErrorMessage) Then
                    mr.Result = IMethodResult.MethodResultStatus.Complete
                Else
                    mr.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return mr
        End Select

        ' parentId is converted to Integer implicitly here, so a value that cannot be converted
        ' throws before any row is touched.
        Dim parentIdAsInt32 As Integer = parentId
        Dim recId As Integer

        Dim fa As New FilterArguments()
        With fa
            ' One filter object is cleared and refilled for each value. Inserts reuse this object
            ' through AddNew, so afterwards it holds the last link added. Those saves run without
            ' broadcasting.
            For x As Integer = 0 To checkedValues.Length - 1
                recId = checkedValues(x)
                .ClearFilterParameters()
                Select Case parentObjectTypeName
                    Case "AppUser"
                        .AppUserId = parentIdAsInt32
                        .AppUserGroupId = recId
                    Case "AppUserGroup"
                        .AppUserGroupId = parentIdAsInt32
                        .AppUserId = recId
                End Select
                If Not Me.RecordExists(fa) Then
                    Me.AddNew()
                    ' Copies the ids from the filter just built, which already has the user and
                    ' the group in the right columns whichever parent name was given.
                    Me.AppUserId = .AppUserId
                    Me.AppUserGroupId = .AppUserGroupId
                    Dim result As IMethodResult = Me.SaveRecord(broadCastEvents:=False)
                    If result.Result <> IMethodResult.MethodResultStatus.Complete Then
                        Return result
                    End If
                End If
            Next

            For x As Integer = 0 To unCheckedValues.Length - 1
                recId = unCheckedValues(x)
                .ClearFilterParameters()
                Select Case parentObjectTypeName
                    Case "AppUser"
                        .AppUserId = parentIdAsInt32
                        .AppUserGroupId = recId
                    Case "AppUserGroup"
                        .AppUserGroupId = parentIdAsInt32
                        .AppUserId = recId
                End Select
                If Me.RecordExists(fa) Then
                    ' EnforceDelete is set before the filtered delete and stays True on this
                    ' object afterwards.
                    Me.EnforceDelete = True
                    ' Deletes every row matching the pair filter, without broadcasting and with
                    ' warnings ignored.
                    Dim result As IMethodResult = Me.DeleteRecordsByFilterArguments(fa, False, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Complete Then
                        Return result
                    End If
                End If
            Next
        End With

        Return New MethodResult(IMethodResult.MethodResultStatus.Complete)
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property

    ''' <summary>
    ''' Picks INSERT or UPDATE from mbIsNew but sets the timestamp parameter direction from
    ''' bIsInsert. SaveRecord passes mbIsNew for both, which keeps the two in step.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef MyDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim MyDbCommand As DbCommand = Nothing
        Dim sbSQL As New StringBuilder
        If mbIsNew Then
            MyDbCommand = CreateInsertDbCommand(MyDb)
        Else
            MyDbCommand = CreateUpdateDbCommand(MyDb)
        End If
        SaveRecordDbCommandCreateAddParameters(MyDb, MyDbCommand, bIsInsert)
        Return MyDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand

        Dim sql As New StringBuilder()
        If IdentityInsertOn Then
            sql.AppendLine("SET IDENTITY_INSERT [Core].[AppUserToAppUserGroup] ON;")
        End If
        sql.Append("INSERT INTO [Core].[AppUserToAppUserGroup](")
        If IdentityInsertOn Then
            sql.Append("AppUserToAppUserGroupID,")
        End If
        sql.Append("AppUserId")
        sql.Append(", AppUserGroupId")
        sql.Append(", IsProtected")
        sql.Append(") VALUES(")
        If IdentityInsertOn Then
            sql.Append(" @WhereId,")
        End If
        sql.Append(" @AppUserId")
        sql.Append(", @AppUserGroupId")
        sql.Append(", @IsProtected")

        If IdentityInsertOn Then
            sql.Append("); SELECT @ReturnId = @WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[AppUserToAppUserGroup] WHERE AppUserToAppUserGroupID= @WhereId")
            sql.AppendLine(" ; SET IDENTITY_INSERT [Core].[AppUserToAppUserGroup] OFF;")
        Else
            sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[AppUserToAppUserGroup] WHERE AppUserToAppUserGroupID= SCOPE_IDENTITY()")
        End If

        Dim result As DbCommand = myDb.GetSqlStringCommand(sql.ToString)
        If IdentityInsertOn Then
            ' @WhereId appears only in the identity-insert form of the statement.
            myDb.AddInParameter(result, "@WhereId", DbType.Int32, Me.ID)
        End If
        Return result
    End Function

    ''' <summary>
    ''' Updates by OldId rather than the current ID, and only while the stored timestamp still
    ''' equals the one this object loaded, so a concurrent change makes the UPDATE match no rows.
    ''' The trailing SELECT returns the key and the new timestamp to the output parameters.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(MyDb As Database) As DbCommand
        Dim sql As New StringBuilder()
        sql.Append("UPDATE [Core].[AppUserToAppUserGroup] SET ")
        ' The SET list comes from the base class; this statement only supplies the key and
        ' timestamp conditions.
        sql.Append(Me.SaveRecordUpdateSQLGet)
        sql.Append(" WHERE AppUserToAppUserGroupID = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[AppUserToAppUserGroup] WHERE AppUserToAppUserGroupID=@WhereId")

        Dim result As DbCommand = MyDb.GetSqlStringCommand(sql.ToString)
        MyDb.AddInParameter(result, "WhereId", DbType.Int32, Me.OldId)
        sql = Nothing
        Return result
    End Function

    ''' <summary>
    ''' Adds the three column values, the timestamp parameter and the ReturnId output. The cast to
    ''' SqlCommand works only when the Database creates SQL Server commands; any other command type
    ''' throws InvalidCastException.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef MyDb As Database, MyDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        MyDb.AddInParameter(MyDbCommand, "AppUserId", DbType.Int32, Me.AppUserId)
        MyDb.AddInParameter(MyDbCommand, "AppUserGroupId", DbType.Int32, Me.AppUserGroupId)
        MyDb.AddInParameter(MyDbCommand, "IsProtected", DbType.Boolean, Me.IsProtected)
        Dim param As SqlParameter = CType(MyDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' On insert the timestamp is output only. On update it also carries the loaded value into
        ' the WHERE clause and then receives the new one.
        If bIsInsert Then
            param.Direction = ParameterDirection.Output
        Else
            param.Direction = ParameterDirection.InputOutput
            param.Value = ConcurTimeStamp
        End If
        MyDb.AddOutParameter(MyDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Field checks only: a user id or group id of 0, the column default for a new row, adds an
    ''' error for that field. Example: a fresh AddNew with only AppUserId set returns one error, for
    ''' AppUserGroupId.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)
        Dim validateResult As New List(Of IValidateRecordResult)
        If Me.AppUserId = 0 Then
            validateResult.Add(New ValidateRecordResult("AppUserId", "App User must be specified."))
        End If
        If Me.AppUserGroupId = 0 Then
            validateResult.Add(New ValidateRecordResult("AppUserGroupId", "App User Group must be specified."))
        End If
        Return validateResult
    End Function

    ''' <summary>
    ''' Adds database-level errors to the list. The duplicate-pair count leaves out this record's
    ''' own key through Id("&lt;&gt;"), so re-saving an existing link does not count itself.
    ''' Example: user 5 and group 7 already stored as row 12; saving a new link for 5 and 7 counts 1
    ''' and reports "Record already exists." The count is skipped only when SkipDbUniquesness is set
    ''' and the record is new, while the timestamp check runs on every call.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        If Not (Me.SkipDbUniquesness And Me.IsNew) Then
            Dim filter As New FilterArguments()
            filter.AppUserId = Me.AppUserId
            filter.AppUserGroupId = Me.AppUserGroupId
            filter.Id("<>") = Me.ID
            Dim sqlText As String = "SELECT COUNT(AppUserToAppUserGroupID) AS Tally FROM [Core].[AppUserToAppUserGroup] "
            Dim recCount As Integer
            Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, filter, sqlText)
                recCount = ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, cmd, 0)
            End Using
            If recCount > 0 Then
                errors.Add(New ValidateRecordResult("AppUserToAppUserGroupID", "Record already exists."))
            End If
        End If
        If Not Me.IsTimeStampCurrent Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", Me.ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' Asks the base class whether a stored row has both this object's key and its current
    ''' timestamp.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = Me.ID
            .ConcurTimeStamp = Me.ConcurTimeStamp
        End With
        Return MyBase.IsTimeStampCurrent(filterArgs)
    End Function

    ''' <summary>
    ''' Deletes one link by key, and a value equal to Integer 0 returns MissingData before either
    ''' path runs. Remote clients pass the key, ignoreWarnings and EnforceDelete to
    ''' DalvaVanProvider. Locally the record must open with data and pass DeleteRecordOK and
    ''' DeleteChildren. Then the key-filtered delete command runs, followed by the deleted flag, the
    ''' audit and the broadcast.
    ''' </summary>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Dim soAction As IObjectEvents.zalbeRexAction = IObjectEvents.zalbeRexAction.Delete
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.MissingData, "Unable to delete " & Me.ClassNameAsWords & " & record where AppUserToAppUserGroupID has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WinClient
                Dim mr As New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, mr.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(soAction, value)
                    End If
                    mr.Result = IMethodResult.MethodResultStatus.Complete
                Else
                    mr.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return mr
        End Select

        Try
            ' Opening first loads the record into this object, so a key with no row returns the
            ' open result, such as MissingData, instead of running a delete.
            Dim delResult As IMethodResult = Me.OpenRecord(value)
            If delResult.Result <> IMethodResult.MethodResultStatus.HasData Then Return delResult

            ' Warnings are ignored at this step whatever the caller passed.
            delResult = Me.DeleteRecordOK(value, True)
            If delResult.Result <> IMethodResult.MethodResultStatus.Complete Then Return delResult

            delResult = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If delResult.Result <> IMethodResult.MethodResultStatus.Complete Then Return delResult

            Dim fa As New FilterArguments
            With fa
                .ClearFilterParameters()
                .Id = CInt(value)
                Using cmd As DbCommand = Me.CreateDeleteDbCommand(fa)
                    ' The affected row count is not checked here; once the command runs without an
                    ' exception, the record is marked deleted.
                    ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
                End Using
            End With
            Me.RecordIsDeleted = True
            DeleteRecordAudit()
            If broadCastEvents Then
                ' The local path broadcasts the requested key, as does the remote path.
                Broadcast(soAction, value)
            End If
            Return New MethodResult(IMethodResult.MethodResultStatus.Complete)
        Catch ex As System.Data.SqlClient.SqlException
            ' SQL Server error 547 is a constraint conflict, such as another table still
            ' referencing this row, and it is turned into the application's foreign-key message.
            ' Other SQL errors and non-SQL exceptions return a generic message with the exception.
            If ex.Number = 547 Then
                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            Else
                Return New MethodResult("Error Deleting 'App User To App User Group' Record: " & ex.Message, ex)
            End If
        Catch ex As Exception
            Return New MethodResult("Error Deleting 'App User To App User Group' Record: " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Remote clients get the provider's answer, mapped to Complete or MissingData, together with
    ''' its error and warning text. Locally nothing in this method fills ErrorMessage or
    ''' WarningMessage. An error text returns the MissingData result, ignoreWarnings returns
    ''' Complete, a warning text returns MissingData, and otherwise the result is Complete.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.MissingData)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WinClient
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Complete
                Else
                    result.Result = IMethodResult.MethodResultStatus.MissingData
                End If
                Return result
        End Select
        If Len(result.ErrorMessage) > 0 Then
            Return result
        ElseIf ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Complete)
        ElseIf Len(result.WarningMessage) > 0 Then
            Return result
        End If
        result.Result = IMethodResult.MethodResultStatus.Complete
        Return result
    End Function

    ''' <summary>
    ''' The base routine gets a separate worker instance built from the system arguments alone, so
    ''' it has no transaction of this object's.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        Return MyBase.DeleteRecordsByIds(New AppUserToAppUserGroup(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Passes a filter with no conditions set, without broadcasting and without ignoring warnings.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filter As New FilterArguments()
        Return DeleteRecordsByFilterArguments(filter, False, False)
    End Function

    ''' <summary>
    ''' No dependent rows are deleted here. The method returns Complete, so DeleteRecord moves
    ''' straight on to its own delete.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Complete)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for App User To App User Group", ex)
        End Try
    End Function

    ''' <summary>
    ''' Removes the links for one user through a single AppUserId filter; the broadcast and warning
    ''' flags go straight to the filtered delete.
    ''' </summary>
    Public Function DeleteRecordsByAppUserId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filter As New FilterArguments
        With filter
            .AppUserId = value
        End With
        Return Me.DeleteRecordsByFilterArguments(filter, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Removes the links for one group through a single AppUserGroupId filter, in the same way as
    ''' the user version.
    ''' </summary>
    Public Function DeleteRecordsByAppUserGroupId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filter As New FilterArguments
        With filter
            .AppUserGroupId = value
        End With
        Return Me.DeleteRecordsByFilterArguments(filter, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Runs the private query below with an empty filter and returns the results as an in-memory
    ''' IQueryable.
    ''' </summary>
    Public Function AppUserToAppUserGroups() As IQueryable(Of AppUserToAppUserGroup)
        Return AppUserToAppUserGroups(New FilterArguments)
    End Function
    ''' <summary>
    ''' Always reads through DalvaVanProvider, whatever the client type. The result is an
    ''' in-memory array, so LINQ applied to the IQueryable runs over objects already loaded, not
    ''' in SQL.
    ''' </summary>
    Private Function AppUserToAppUserGroups(filterArgs As IFilterArguments) As IQueryable(Of AppUserToAppUserGroup)
        Dim appUserToAppUserGroupList As New List(Of AppUserToAppUserGroup)
        Dim selectSQL As String = "SELECT  AppUserToAppUserGroupID, AppUserId, AppUserGroupId, IsProtected, CreatedDateTime, ConcurTimeStamp FROM [Core].[AppUserToAppUserGroup]"
        Dim whereSQL As String = CreateWhereFromArrayList(filterArgs)
        Dim orderBySQL As String = ""
        Try
            Dim dt As DataTable = mSysArgs.DalvaVanProvider.ExecuteDataTable(Me, selectSQL, filterArgs, orderBySQL)
            ' Each returned row becomes its own object, opened from that row and sharing this
            ' object's system arguments and transaction.
            For Each row As DataRow In dt.Rows
                Dim appUserToAppUserGroup As New AppUserToAppUserGroup(mSysArgs, mDbTransaction)
                appUserToAppUserGroup.OpenRecordByDataRow(row)
                appUserToAppUserGroupList.Add(appUserToAppUserGroup)
            Next

            Return appUserToAppUserGroupList.ToArray.AsQueryable
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments())
    End Function
    ''' <summary>
    ''' Remote clients get the provider's table. Locally only an empty OptionalStringArgument is
    ''' accepted, and any other value throws SystemException. The list shows each link with its user
    ''' and group names, sorted by user name then group name. Because of the LEFT OUTER JOINs, a
    ''' link whose user or group row is missing still appears, with null names.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WinClient
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        Dim selectSQL As String
        Dim orderBySQL As String
        Dim groupBySQL As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                selectSQL = "SELECT Core.AppUserToAppUserGroup.AppUserToAppUserGroupID, Core.AppUser.AppUserName AS [App User App User Name], Core.AppUserGroup.AppUserGroupName AS [App User Group App User Group Name], Core.AppUserToAppUserGroup.AppUserId, Core.AppUserToAppUserGroup.AppUserGroupId FROM Core.AppUserToAppUserGroup LEFT OUTER JOIN Core.AppUser ON Core.AppUserToAppUserGroup.AppUserId = Core.AppUser.AppUserId LEFT OUTER JOIN Core.AppUserGroup ON Core.AppUserToAppUserGroup.AppUserGroupId = Core.AppUserGroup.AppUserGroupId"
                orderBySQL = " ORDER BY [App User App User Name], [App User Group App User Group Name]"
                groupBySQL = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim whereSQL As String = CreateWhereFromArrayList(filterArgs)
        Dim result As DataTable
        Using sqlComm As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, selectSQL, whereSQL, orderBySQL, groupBySQL)
            result = ExecuteDataTable(mSysArgs, mDbTransaction, sqlComm)
        End Using
        Return result
    End Function

    ''' <summary>
    ''' Combo list with an empty filter.
    ''' </summary>
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function
    ''' <summary>
    ''' The combo list exposes the key as [ID], with [App User] and [App User Group] columns,
    ''' ordered by user name then group name. It uses left joins, so links with missing names stay
    ''' in the list. There is no client-type branch; the built SQL pieces go to the five-argument
    ''' overload.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        Dim selectSQL As String = ""
        Dim orderBySQL As String
        Dim groupBySQL As String
        Select Case filterArgs.OptionalStringArgument
            Case ""     'Where control [OptionalStringArgument] has not been set in the designer.
                groupBySQL = ""
                orderBySQL = ""
                selectSQL = "SELECT  [Core].[AppUserToAppUserGroup].AppUserToAppUserGroupID AS [ID], AppUser.AppUserName AS [App User], AppUserGroup.AppUserGroupName AS [App User Group] FROM [Core].[AppUserToAppUserGroup] " &
                            " LEFT OUTER JOIN [Core].[AppUser] ON [Core].[AppUserToAppUserGroup].AppUserId = AppUser.AppUserId LEFT OUTER JOIN [Core].[AppUserGroup] ON [Core].[AppUserToAppUserGroup].AppUserGroupId = AppUserGroup.AppUserGroupId"
                orderBySQL = " ORDER BY AppUser.AppUserName ASC, AppUserGroup.AppUserGroupName ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim whereSQL As String = CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, selectSQL, whereSQL, orderBySQL, groupBySQL)
    End Function
    ''' <summary>
    ''' Asks IsRecordUniqueInDataTable to compare rows on the user and group columns only, the same
    ''' pair that ValidateRecordUsingDatabase counts in the database.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim list As String() = {"AppUserId", "AppUserGroupId"}
        Return IsRecordUniqueInDataTable(datTable, row, list)
    End Function

    ''' <summary>
    ''' Grid list sorted by user name, then by group name.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments) As System.Object
        ' Generates a grid bound to a dataTable.  
        Dim orderBySQL As String

        orderBySQL = " ORDER BY  [Core].AppUser.[AppUserName] ASC, [Core].AppUserGroup.[AppUserGroupName] ASC"
        orderBySQL = " ORDER BY  [Core].AppUser.[AppUserName] ASC, [Core].AppUserGroup.[AppUserGroupName] ASC"

        Return Me.FetchList(filterArgs, orderBySQL)
    End Function


    ''' <summary>
    ''' Grid list for any client type. A Nothing filter is replaced by an empty one, and only an
    ''' empty OptionalStringArgument is supported. The select uses INNER JOINs, so unlike
    ''' ListAsDataTable and the combo list it leaves out links whose user or group row no longer
    ''' exists. It returns both ids, both names, IsProtected and the timestamp.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySQL As String) As System.Object
        ' Generates a grid bound to a dataTable.  
        Dim selectSQL As String = ""
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If
        Dim groupBySQL As String

        Select Case filterArgs.OptionalStringArgument
            Case ""     'Where control [OptionalStringArgument] has not been set in the designer.
                selectSQL = "SELECT [Core].[AppUserToAppUserGroup].AppUserToAppUserGroupID AS [ID], [AppUser].AppUserId, [AppUser].AppUserName AS [App User], [AppUserGroup].AppUserGroupId, [AppUserGroup].AppUserGroupName AS [App User Group], [Core].[AppUserToAppUserGroup].IsProtected AS [Is Protected], [Core].[AppUserToAppUserGroup].ConcurTimeStamp AS [Concur Time Stamp] FROM [Core].[AppUserToAppUserGroup] " &
                            " INNER JOIN Core.[AppUser] ON [Core].[AppUserToAppUserGroup].[AppUserId] = Core.[AppUser].[AppUserId] INNER JOIN Core.[AppUserGroup] ON [Core].[AppUserToAppUserGroup].[AppUserGroupId] = Core.[AppUserGroup].[AppUserGroupId]"
                groupBySQL = ""
                selectSQL = "SELECT [Core].[AppUserToAppUserGroup].AppUserToAppUserGroupID AS [ID], [Core].[AppUser].AppUserId, [Core].[AppUser].AppUserName AS [App User], [Core].[AppUserGroup].AppUserGroupId, [Core].[AppUserGroup].AppUserGroupName AS [App User Group], [Core].[AppUserToAppUserGroup].IsProtected AS [Is Protected], [Core].[AppUserToAppUserGroup].ConcurTimeStamp AS [Concur Time Stamp] FROM [Core].[AppUserToAppUserGroup] " &
                            " INNER JOIN Core.[AppUser] ON [Core].[AppUserToAppUserGroup].[AppUserId] = Core.[AppUser].[AppUserId] INNER JOIN Core.[AppUserGroup] ON [Core].[AppUserToAppUserGroup].[AppUserGroupId] = Core.[AppUserGroup].[AppUserGroupId]"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim whereSQL As String = CreateWhereFromArrayList(filterArgs)
        Return MyBase.FetchList(filterArgs, selectSQL, whereSQL, orderBySQL, groupBySQL)

    End Function

    ''' <summary>
    ''' Remote clients forward to the provider. Locally no fetch names are defined, so every call
    ''' throws SystemException naming the fetch and this type.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As System.Data.DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WinClient
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select

        Select Case fetchName
            Case Else
                Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select

    End Function

    ''' <summary>
    ''' Remote clients forward to the provider. Locally every method name is rejected: the call
    ''' returns False and puts a message in errmsg.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As System.String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WinClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select

        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select

    End Function
    ''' <summary>
    ''' DataSet form of the generic operation, with the same rule: forward for remote clients,
    ''' otherwise return False with a message.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WinClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errmsg)
        End Select

        Select Case fetchName
            Case Else
                errmsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select

    End Function
    ''' <summary>
    ''' Calls the private list with Nothing as the filter.
    ''' </summary>
    Public Function ListAsAppUserToAppUserGroups() As List(Of AppUserToAppUserGroup)
        Return ListAsAppUserToAppUserGroups(Nothing)
    End Function

    ''' <summary>
    ''' Always reads through DalvaVanProvider, whatever the client type. Each row is opened into
    ''' its own object sharing this object's arguments and transaction.
    ''' </summary>
    Private Function ListAsAppUserToAppUserGroups(filterArgs As IFilterArguments) As List(Of AppUserToAppUserGroup)
        Dim appUserToAppUserGroups As New List(Of AppUserToAppUserGroup)
        Dim selectSQL As String = "SELECT  AppUserToAppUserGroupID, AppUserId, AppUserGroupId, IsProtected, CreatedDateTime, ConcurTimeStamp FROM [Core].[AppUserToAppUserGroup]"
        Dim whereSQL As String = CreateWhereFromArrayList(filterArgs)
        Dim orderBySQL As String = ""
        Try
            Dim dt As DataTable = mSysArgs.DalvaVanProvider.ExecuteDataTable(Me, selectSQL, filterArgs, orderBySQL)
            For Each row As DataRow In dt.Rows
                Dim appUserToAppUserGroup As New AppUserToAppUserGroup(mSysArgs, mDbTransaction)
                appUserToAppUserGroup.OpenRecordByDataRow(row)
                appUserToAppUserGroups.Add(appUserToAppUserGroup)
            Next
            Return appUserToAppUserGroups
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Each ByAppUserId helper sets one AppUserId condition and forwards to the matching general
    ''' query. The results come back as objects, a data table or a combo table.
    ''' </summary>
    Public Function AppUserToAppUserGroupsByAppUserId(value As Integer) As IQueryable(Of AppUserToAppUserGroup)
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .AppUserId = value
        End With
        Return AppUserToAppUserGroups(filterArgs)
    End Function
    Public Function ListAsDataTableByAppUserId(value As Integer) As DataTable
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .AppUserId = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsAppUserToAppUserGroupsByAppUserId(value As Integer) As List(Of AppUserToAppUserGroup)
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .AppUserId = value
        End With
        Return ListAsAppUserToAppUserGroups(filterArgs)
    End Function
    Public Function FetchListForComboControlByAppUserId(value As Integer) As DataTable
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .AppUserId = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' The ByAppUserGroupId helpers mirror the user versions, with one AppUserGroupId condition.
    ''' </summary>
    Public Function AppUserToAppUserGroupsByAppUserGroupId(value As Integer) As IQueryable(Of AppUserToAppUserGroup)
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .AppUserGroupId = value
        End With
        Return AppUserToAppUserGroups(filterArgs)
    End Function
    Public Function ListAsDataTableByAppUserGroupId(value As Integer) As DataTable
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .AppUserGroupId = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsAppUserToAppUserGroupsByAppUserGroupId(value As Integer) As List(Of AppUserToAppUserGroup)
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .AppUserGroupId = value
        End With
        Return ListAsAppUserToAppUserGroups(filterArgs)
    End Function
    Public Function FetchListForComboControlByAppUserGroupId(value As Integer) As DataTable
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .AppUserGroupId = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Counts the rows that have both the given user and the given group, through the base
    ''' RecordCount.
    ''' </summary>
    Public Function RecordCountByAppUserIdAndAppUserGroupId(appUserId As Integer, appUserGroupId As Integer) As Integer
        Dim filterArgs As New FilterArguments
        With filterArgs
            .AppUserId = appUserId
            .AppUserGroupId = appUserGroupId
        End With
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByAppUserId(value As Integer) As Integer
        Dim filterArgs As New FilterArguments
        With filterArgs
            .AppUserId = value
        End With
        Return RecordCount(filterArgs)
    End Function
    Public Function RecordCountByAppUserGroupId(value As Integer) As Integer
        Dim filterArgs As New FilterArguments
        With filterArgs
            .AppUserGroupId = value
        End With
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' The parameterless and transaction-only constructors call the base constructors and skip
    ''' NewCommon. On those paths this class does not set ClassNameAsWords or UsesDeletedDate.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(sysArgs As ISystemArguments)
        NewCommon(sysArgs, Nothing)
    End Sub
    Public Sub New(transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
        NewCommon(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Shared setup for the constructors that take system arguments. After the base setup it sets
    ''' the readable class name and turns UsesDeletedDate off.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        MyBase.ClassNameAsWords = ClassNameToText
        MyBase.UsesDeletedDate = False
    End Sub

    ''' <summary>
    ''' Selects the same six columns, in the same order, as the in-memory table defined in
    ''' mDataTableInit.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  AppUserToAppUserGroupID, AppUserId, AppUserGroupId, IsProtected, CreatedDateTime, ConcurTimeStamp FROM [Core].[AppUserToAppUserGroup]"
    End Function

    ''' <summary>
    ''' Copies the row to and from a dictionary. The setter first creates a row if there is none,
    ''' then takes the copied key as OldId and marks the object new only when that key is 0.
    ''' Example: a dictionary with key 42 leaves OldId 42 and mbIsNew False, so the next save is an
    ''' UPDATE of row 42 guarded by its timestamp.
    ''' </summary>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(Me.mDataRow)
        End Get
        Set(value As System.Collections.Generic.Dictionary(Of Object, Object))
            If Me.mDataRow Is Nothing Then
                Me.NewData()
            End If
            RecordDataToDataRow(value, Me.mDataRow)
            Me.OldId = Me.ID
            Me.mbIsNew = CInt(Me.mDataRow("AppUserToAppUserGroupID")) = 0
        End Set
    End Property

    ''' <summary>
    ''' Defines the six columns this object keeps in mDataRow. Ids default to 0 and IsProtected to
    ''' False, which ValidateRecord and the property getters rely on for blank rows. CreatedDateTime
    ''' has no default and stays DBNull until AddNew or a load sets it.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim col As New DataColumn("AppUserToAppUserGroupID", GetType(System.Int32)) With {.DefaultValue = 0}
            .Columns.Add(col)
            col = New DataColumn("AppUserId", GetType(System.Int32)) With {.DefaultValue = 0}
            .Columns.Add(col)
            col = New DataColumn("AppUserGroupId", GetType(System.Int32)) With {.DefaultValue = 0}
            .Columns.Add(col)
            col = New DataColumn("IsProtected", GetType(System.Boolean)) With {.DefaultValue = False}
            .Columns.Add(col)
            col = New DataColumn("CreatedDateTime", GetType(System.DateTime))
            .Columns.Add(col)
            col = New DataColumn("ConcurTimeStamp", GetType(System.Byte())) With {.DefaultValue = Nothing}
            .Columns.Add(col)
        End With
    End Sub

#End Region

#Region " FilterArguments Object "

    ''' <summary>
    ''' Typed filter builder. Each property stores or reads one condition on a column of TABLE_NAME,
    ''' and the optional argument chooses the comparison, "=" by default. This is how
    ''' ValidateRecordUsingDatabase writes Id("&lt;&gt;") = value to leave out one key. Each getter
    ''' passes a fallback of 0, False, Date.MinValue or Nothing to GetFilterValue.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Sub New()
            MyBase.New()
        End Sub

        Public Property Id(Optional arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "AppUserToAppUserGroupID", 0)
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(TABLE_NAME, "AppUserToAppUserGroupID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property AppUserId(Optional arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "AppUserId", 0)
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(TABLE_NAME, "AppUserId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property AppUserGroupId(Optional arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "AppUserGroupId", 0)
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(TABLE_NAME, "AppUserGroupId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property IsProtected(Optional arithOperator As String = "=") As Boolean
            Get
                Return MyBase.GetFilterValue(Of Boolean)(TABLE_NAME, "IsProtected", False)
            End Get
            Set(ByVal value As Boolean)
                MyBase.SetFilter(TABLE_NAME, "IsProtected", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
            Get
                Return MyBase.GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                MyBase.SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from-to range on CreatedDateTime through the base class instead of a single
        ''' comparison.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            MyBase.SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Binary condition that IsTimeStampCurrent uses to match the loaded timestamp.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return MyBase.GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                MyBase.SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Column-name constants. ToArray lists all six columns in table order, writing the key name as
    ''' a literal because there is no constant for it. GetFieldNames and InitDataRow use this array.
    ''' </summary>
    Public Class FieldNames

        Public Shared Function ToArray() As String()
            Return New String() {"AppUserToAppUserGroupID", Torvovia.Core.AppUserToAppUserGroup.FieldNames.AppUserId, Torvovia.Core.AppUserToAppUserGroup.FieldNames.AppUserGroupId, Torvovia.Core.AppUserToAppUserGroup.FieldNames.IsProtected, Torvovia.Core.AppUserToAppUserGroup.FieldNames.CreatedDateTime, Torvovia.Core.AppUserToAppUserGroup.FieldNames.ConcurTimeStamp}
        End Function

        Public Const AppUserId As String = "AppUserId"
        Public Const AppUserGroupId As String = "AppUserGroupId"
        Public Const IsProtected As String = "IsProtected"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
    End Class

#End Region

End Class
