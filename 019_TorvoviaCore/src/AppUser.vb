' Maps one [Core].[AppUser] row, held in mDataRow, to an editable user object and builds login,
' lockout, password history and per-user settings on top of it. Properties read and write the row
' directly. SaveRecord validates, then uses SaveRecordDbCommandCreate, the insert or update
' builder and SaveRecordDbCommandCreateAddParameters, and writes the returned key and row version
' back. Web and REST clients hand saves, deletes and lists to mSysArgs.DalvaVanProvider instead.
' Login, LoginFailed and CreateAdminAppUserIfMissing all load records into this same instance, so
' the loaded record changes as they run. FilterArguments supplies the filters that most list, open
' and delete helpers use.
Option Strict On
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel
Imports Torvovia.Interfaces
Imports MethodResultStatus = Torvovia.Interfaces.IMethodResult.MethodResultStatus
Imports System.Runtime.Serialization
Imports System.Text
Imports System.Net.Mail


<DataContract()> _
Partial Public Class AppUser
    Inherits BaseBusinessClass
    Implements Torvovia.Interfaces.IRadUser
#Region "Class Constants"
    ''' <summary>
    ''' Full-row select returned by GetOpenRecordSelect and used by AppUsers and ListAsAppUsers, so
    ''' those loaders receive every table column to fill a row through OpenRecordByDataRow.
    ''' </summary>
    Private Const LIST_ALL_SQL As String = "SELECT * FROM [Core].[AppUser]"
    Public Const ClassNameToText As String = "App User"
    Public Const TABLE_NAME As String = "[Core].[AppUser]"
    Public Const DISPLAY_FIELDNAME As String = "AppUserName"
    ''' <summary>
    ''' Two-column list used by ListAsDataTable on desktop clients. The alias gives the grid a
    ''' readable heading. LIST_SQL_ORDER_BY is kept separate so the WHERE text built from the filter
    ''' can be placed between the select and the ordering.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT AppUserId, AppUserName AS [App User Name] FROM [Core].[AppUser]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY AppUserName"
#End Region


    ''' <summary>
    ''' Translates a member of this class to the column name used when that member appears in a
    ''' filter expression. AppUserName is matched through DISPLAY_FIELDNAME, which holds the same
    ''' text as the property name. Any member not listed raises NotSupportedException naming the
    ''' member, for example AppUserType or the registry-backed properties. A newly mapped property
    ''' therefore needs a case here before it can be filtered on.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String

        Dim szRetVal As String
        Select Case m.Name
            Case "ID"
                szRetVal = FieldNames.ID
            Case DISPLAY_FIELDNAME
                szRetVal = DISPLAY_FIELDNAME
            Case "LogonName"
                szRetVal = FieldNames.LogonName
            Case "Password"
                szRetVal = FieldNames.Password
            Case "AppUserTypeId"
                szRetVal = FieldNames.AppUserTypeId
            Case "IsProtected"
                szRetVal = FieldNames.IsProtected
            Case "EmailAddress"
                szRetVal = FieldNames.EmailAddress
            Case "CreatedDateTime"
                szRetVal = FieldNames.CreatedDateTime
            Case "ActivationGuid"
                szRetVal = FieldNames.ActivationGuid
            Case "UseEnterKeyAsTab"
                szRetVal = FieldNames.UseEnterKeyAsTab
            Case "Activated"
                szRetVal = FieldNames.Activated
            Case "ConcurTimeStamp"
                szRetVal = FieldNames.ConcurTimeStamp
            Case "DeletedDate"
                szRetVal = FieldNames.DeletedDate
            Case "PasswordChangedDate"
                szRetVal = FieldNames.PasswordChangedDate
            Case "PasswordHistory"
                szRetVal = FieldNames.PasswordHistory
            Case "AccountLockedDate"
                szRetVal = FieldNames.AccountLockedDate
            Case "AuthenticationStrikeCount"
                szRetVal = FieldNames.AuthenticationStrikeCount
            Case "LastLoginAttempt"
                szRetVal = FieldNames.LastLoginAttempt
            Case "IsLdapUser"
                szRetVal = FieldNames.IsLdapUser
            Case "AllowStatisticsAccess"
                szRetVal = FieldNames.AllowStatisticsAccess
            Case "Supervisor"
                szRetVal = FieldNames.Supervisor
            Case Else
                Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
        Return szRetVal

    End Function


    ''' <summary>
    ''' When True, CreateInsertDbCommand writes the current ID as an explicit key and wraps the
    ''' insert in SET IDENTITY_INSERT ON and OFF. Otherwise the database allocates the key and the
    ''' command reads it back through SCOPE_IDENTITY.
    ''' </summary>
    Public Property IdentityInsertOn As Boolean = False
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function
    ''' <summary>
    ''' The text is built from LogonName alone. The builder starts empty, so the separator branch
    ''' adds nothing, and ToString returns the same text.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New StringBuilder
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(LogonName)
            Return sb.ToString
        End Get
    End Property
    ''' <summary>
    ''' FindMember and DisplayMember name the AppUserName column, while PrimaryKeyFieldName and
    ''' ValueMember both name AppUserId. List controls therefore show the user's name and bind to
    ''' the numeric key.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.ID
        End Get
    End Property
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.ID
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

#Region " Data Properties "

    ''' <summary>
    ''' A DBNull key reads back as 0, the value that OpenRecord, DeleteRecord and the registry
    ''' helpers treat as no saved record. Setting Nothing or DBNull stores DBNull rather than 0.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow(FieldNames.ID)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.ID)
            End If
        End Get
        Set(value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow(FieldNames.ID) = System.DBNull.Value
            Else
                mDataRow(FieldNames.ID) = value
            End If
        End Set
    End Property

    <DisplayName("Name")>
    <StringLength(50)>
    <Required(ErrorMessage:="Name is required")>
    Public Property AppUserName() As String
        Get
            ' The column defaults to an empty string, so a row made by AddNew reads back "" here.
            ' The setter trims, so " Ann " is stored as "Ann".
            Return CStr(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(value As String)
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    Public Property LogonName() As String Implements IRadUser.LogonName
        Get
            Return CStr(mDataRow(FieldNames.LogonName))
        End Get
        Set(value As String)
            mDataRow(FieldNames.LogonName) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' The getter reads DBNull, the column default, as an empty string. The setter compares the
    ''' incoming value with the stored one before trimming. On an existing row with a non-DBNull
    ''' stored password, assigning the same text sets SkipPasswordValidation to True and any other
    ''' text sets it to False. That flag decides whether ValidateRecord checks the password and
    ''' whether the saved PasswordChangedDate moves to now. For a new row the setter leaves the flag
    ''' as NewCommon or the caller left it.
    ''' </summary>
    <DisplayName("Password")>
    <StringLength(30)>
    <DataType(DataType.Password)>
    Public Property Password() As String
        Get
            If IsDBNull(mDataRow(FieldNames.Password)) Then
                Return String.Empty
            Else
                Return CStr(mDataRow(FieldNames.Password))
            End If
        End Get
        Set(value As String)
            If Not mbIsNew AndAlso Not IsDBNull(mDataRow(FieldNames.Password)) Then
                SkipPasswordValidation = (CStr(mDataRow(FieldNames.Password)) = value)
            End If
            mDataRow(FieldNames.Password) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' The column defaults to 0, and ValidateRecord rejects 0 with "Type must be specified."
    ''' </summary>
    <DisplayName("Type")>
    <UIHint("DDLAppUserTypes")>
    <Required(ErrorMessage:="Type is required")>
    <RadListFilter(True, 0)>
    Public Property AppUserTypeId() As Integer
        Get
            Return CInt(mDataRow(FieldNames.AppUserTypeId))
        End Get
        Set(value As Integer)
            mDataRow(FieldNames.AppUserTypeId) = value
        End Set
    End Property

    ''' <summary>
    ''' Lazily loads the matching type record into mAppUserType. It reloads whenever the cached
    ''' record's ID no longer equals AppUserTypeId, so a changed type ID is seen on the next read:
    ''' with type 3 cached and AppUserTypeId set to 5, the read opens record 5. An ID of -1 gives a
    ''' blank new record instead of a lookup. If OpenRecord fails, the cache is cleared before
    ''' ApplicationException is thrown, so the next read starts from a fresh instance.
    ''' </summary>
    Public ReadOnly Property AppUserType() As AppUserType
        Get
            If mAppUserType Is Nothing Then
                mAppUserType = New AppUserType(mSysArgs, mDbTransaction)
                mAppUserType.AddNew()
            End If
            With mAppUserType
                If CInt(.ID) <> AppUserTypeId Then
                    If AppUserTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim openResult As IMethodResult = .OpenRecord(AppUserTypeId)
                        If openResult.Result <> MethodResultStatus.Successful Then
                            mAppUserType = Nothing
                            Throw New System.ApplicationException("Unable to open Torvovia.Core.AppUserType record. " & openResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return mAppUserType
        End Get
    End Property
    Private mAppUserType As AppUserType

    ''' <summary>
    ''' Protected users cannot be deleted, because DeleteRecord and DeleteRecordOK both refuse them.
    ''' CreateAdminAppUserIfMissing sets this flag on the admin user it creates.
    ''' </summary>
    <DisplayName("Is Protected")>
    <UIHint("CheckBox")>
    <DefaultValue(False)>
    Public Property IsProtected() As Boolean
        Get
            Return CBool(mDataRow(FieldNames.IsProtected))
        End Get
        Set(value As Boolean)
            mDataRow(FieldNames.IsProtected) = value
        End Set
    End Property

    ''' <summary>
    ''' ValidateRecord demands a value here only when CoreAppSettings.UserEmailRequired is True. The
    ''' setter trims, so an address of spaces alone is stored as "".
    ''' </summary>
    <DisplayName("Email Address")>
    <Required(ErrorMessage:="Email Address is required")>
    <DataType(DataType.EmailAddress)>
    Public Property EmailAddress() As String
        Get
            Return CStr(mDataRow(FieldNames.EmailAddress))
        End Get
        Set(value As String)
            mDataRow(FieldNames.EmailAddress) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Read-only here. AddNew stamps it with the local clock, and the column has no default, so a
    ''' row built another way may hold DBNull, which reads back as Date.MinValue. No save parameter
    ''' is added for this column.
    ''' </summary>
    <DisplayName("Created Date Time")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Date.MinValue
            Else
                Return CDate(mDataRow(FieldNames.CreatedDateTime))
            End If
        End Get
    End Property

    <DisplayName("Activation")>
    Public Property ActivationGuid() As Nullable(Of Guid)
        Get
            ' A DBNull column reads back as an empty Nullable, so HasValue is False for a
            ' NULL column.
            If IsDBNull(mDataRow(FieldNames.ActivationGuid)) Then
                Return Nothing
            Else
                Return CType(mDataRow(FieldNames.ActivationGuid), Guid)
            End If
        End Get
        Set(value As Nullable(Of Guid))
            ' An empty Nullable is stored as DBNull, so the save command sends NULL for this
            ' column. Any Guid value is stored as given.
            If Not value.HasValue Then
                mDataRow(FieldNames.ActivationGuid) = System.DBNull.Value
            Else
                mDataRow(FieldNames.ActivationGuid) = value
            End If
        End Set
    End Property

    <DisplayName("Use Enter Key As Tab")>
    <UIHint("CheckBox")>
    Public Property UseEnterKeyAsTab() As Boolean
        Get
            Return CBool(mDataRow(FieldNames.UseEnterKeyAsTab))
        End Get
        Set(value As Boolean)
            mDataRow(FieldNames.UseEnterKeyAsTab) = value
        End Set
    End Property

    <DisplayName("Activated")>
    <UIHint("CheckBox")>
    Public Property Activated() As Boolean
        Get
            Return CBool(mDataRow(FieldNames.Activated))
        End Get
        Set(value As Boolean)
            mDataRow(FieldNames.Activated) = value
        End Set
    End Property

    ''' <summary>
    ''' Row version read back after each save; Nothing means the row has no stamp yet, as on a new
    ''' record. CreateUpdateDbCommand matches this value in its WHERE clause. An update made after
    ''' another session has saved the same user therefore changes no rows, and SaveRecord returns
    ''' ConcurrencyError.
    ''' </summary>
    <DisplayName("Concur Time Stamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return DirectCast(mDataRow(FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

    ''' <summary>
    ''' Soft-delete marker. The setter maps Date.MinValue to EmptyDateValue and sets RecordIsDeleted
    ''' whenever the stored date differs from EmptyDateValue, so writing any other date marks the
    ''' record deleted in memory before it is saved. The getter has no DBNull branch; AddNew and the
    ''' column default both supply EmptyDateValue.
    ''' </summary>
    <DisplayName("Deleted Date")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return CDate(mDataRow(FieldNames.DeletedDate))
        End Get
        Set(value As Date)
            If value = Date.MinValue Then value = Interfaces.Constants.EmptyDateValue
            RecordIsDeleted = (value <> Interfaces.Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property

    ''' <summary>
    ''' EmptyDateValue means unlocked, and the setter converts Date.MinValue to it. LoginFailed
    ''' writes the current time here once the strike count passes the threshold, and IsAccountLocked
    ''' clears it after the lockout period.
    ''' </summary>
    Public Property AccountLockedDate() As Date
        Get
            Return CDate(mDataRow(FieldNames.AccountLockedDate))
        End Get
        Set(value As Date)
            If value = Date.MinValue Then value = Interfaces.Constants.EmptyDateValue
            mDataRow(FieldNames.AccountLockedDate) = value
        End Set
    End Property

    ''' <summary>
    ''' GetNonUpdateableColumns lists this column, and CreateUpdateDbCommand adds it back to the
    ''' UPDATE only when the password column is written. The value sent is this property when
    ''' SkipPasswordValidation is True and the current time otherwise. During Login,
    ''' ValidatePasswordAge reads it to choose Ok, Expiring or Expired.
    ''' </summary>
    Public Property PasswordChangedDate() As Date
        Get
            Return CDate(mDataRow(FieldNames.PasswordChangedDate))
        End Get
        Set(value As Date)
            If value = Date.MinValue Then value = Interfaces.Constants.EmptyDateValue
            mDataRow(FieldNames.PasswordChangedDate) = value
        End Set
    End Property

    ''' <summary>
    ''' Deserialises the stored string into a new queue on every read, so changes made to a returned
    ''' queue do not reach the row. Parameter creation pushes onto such a queue and sends its
    ''' serialised form instead. An empty string gives an empty queue. MaxQueueSize is taken from
    ''' the application registry's NumberOfStoredPasswords on each read. Any failure, including a
    ''' stored string that does not convert to this queue type, returns Nothing.
    ''' </summary>
    Public ReadOnly Property PasswordHistory() As SerialisableQueue(Of String)
        Get
            Try
                Dim szHistory As String = CStr(mDataRow(FieldNames.PasswordHistory))
                Dim history As SerialisableQueue(Of String)
                If szHistory.Length = 0 Then
                    history = New SerialisableQueue(Of String)
                Else
                    history = CType(SerializedListHolder.ConvertToList(szHistory), SerialisableQueue(Of String))
                End If
                history.MaxQueueSize = New AppRegistry(mSysArgs).NumberOfStoredPasswords
                Return history
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Written by Login and LoginFailed. LoginFailed compares it with the current time before
    ''' overwriting it to decide whether the strike count restarts.
    ''' </summary>
    Public Property LastLoginAttempt() As Date
        Get
            Return CDate(mDataRow(FieldNames.LastLoginAttempt))
        End Get
        Set(value As Date)
            If value = Date.MinValue Then value = Interfaces.Constants.EmptyDateValue
            mDataRow(FieldNames.LastLoginAttempt) = value
        End Set
    End Property

    ''' <summary>
    ''' Routes Login to mSysArgs.CoreApp.AuthenticateUsingLDAP instead of VerifyPassword, so the
    ''' stored password plays no part for these users.
    ''' </summary>
    Public Property IsLdapUser() As Boolean Implements IRadUser.IsLdapUser
        Get
            Return CBool(mDataRow(FieldNames.IsLdapUser))
        End Get
        Set(value As Boolean)
            mDataRow(FieldNames.IsLdapUser) = value
        End Set
    End Property

    Public Property AllowStatisticsAccess() As Boolean Implements IRadUser.AllowStatisticsAccess
        Get
            Return CBool(mDataRow(FieldNames.AllowStatisticsAccess))
        End Get
        Set(value As Boolean)
            mDataRow(FieldNames.AllowStatisticsAccess) = value
        End Set
    End Property

    ''' <summary>
    ''' Number of failed logins inside the current 24-hour window. LoginFailed maintains it, and it
    ''' is reset to 0 by a successful Login, by the Expired path and by MarkAccountAsUnlocked.
    ''' </summary>
    Public Property AuthenticationStrikeCount() As Integer
        Get
            Return CInt(mDataRow(FieldNames.AuthenticationStrikeCount))
        End Get
        Set(value As Integer)
            mDataRow(FieldNames.AuthenticationStrikeCount) = value
        End Set
    End Property

    ''' <summary>
    ''' Queries on every read and caches nothing, using this record's ID and transaction, so an
    ''' unsaved record asks for ID 0. AppUserRegistrys and AppUserToAppUserGroups follow the same
    ''' pattern.
    ''' </summary>
    Public ReadOnly Property AppUserConnections() As List(Of AppUserConnection)
        Get
            Dim connection As New AppUserConnection(mSysArgs, mDbTransaction)
            Return connection.ListAsAppUserConnectionsByAppUserID(CInt(ID))
        End Get
    End Property

    Public ReadOnly Property AppUserRegistrys() As List(Of AppUserRegistry)
        Get
            Dim registry As New AppUserRegistry(mSysArgs, mDbTransaction)
            Return registry.ListAsAppUserRegistrysByAppUserId(CInt(ID))
        End Get
    End Property

    Public ReadOnly Property AppUserToAppUserGroups() As List(Of AppUserToAppUserGroup)
        Get
            Dim userToGroup As New AppUserToAppUserGroup(mSysArgs, mDbTransaction)
            Return userToGroup.ListAsAppUserToAppUserGroupsByAppUserId(CInt(ID))
        End Get
    End Property

    <DisplayName("Supervisor")>
    <UIHint("CheckBox")>
    <DefaultValue(False)>
    Public Property Supervisor() As Boolean
        Get
            Return CBool(mDataRow(FieldNames.Supervisor))
        End Get
        Set(value As Boolean)
            mDataRow(FieldNames.Supervisor) = value
        End Set
    End Property

    ''' <summary>
    ''' Gives base-class code that needs a filter this class's FilterArguments, which carries the
    ''' AppUser columns and the deleted-date condition its constructor adds.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

#End Region

#Region "IRadObject"

    ''' <summary>
    ''' Resets the instance to an unsaved record: a fresh DataRow with column defaults, OldId 0 and
    ''' not deleted. Login calls it on every refusal, so the object does not keep the record of a
    ''' user who failed to sign in.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        Me.OldId = 0
        Me.RecordIsDeleted = False
        ' initialize a new datarow to reflect our new record
        mDataRow = CreateDataRow()
        mDataRow(FieldNames.CreatedDateTime) = System.DateTime.Now
        mDataRow(FieldNames.DeletedDate) = Interfaces.Constants.EmptyDateValue
    End Sub
    ''' <summary>
    ''' Keeps every loaded value but zeroes the key and marks the row new, so the next SaveRecord
    ''' inserts a copy. The copy keeps the source's LogonName, which ValidateRecordUsingDatabase
    ''' checks for uniqueness against other rows.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        Me.OldId = 0
        mDataRow(FieldNames.ID) = 0
    End Sub
    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function
    ''' <summary>
    ''' DBNull answers False without a query. Any other value goes through CInt, so a non-numeric
    ''' value throws InvalidCastException. The lookup filters on the key alone after
    ''' ClearFilterParameters.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal Value As Object) As Boolean
        If IsDBNull(Value) Then
            Return False
        End If
        Dim FilterArgs As New FilterArguments()
        With FilterArgs
            .ClearFilterParameters()
            .ID = CInt(Value)
        End With
        Return RecordExists(FilterArgs)
    End Function

    ''' <summary>
    ''' Takes an empty row from a new AppUser's table, so the base routine copies the
    ''' FieldNames.ToArray columns into a row that has this class's schema and defaults.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim newDataRow As System.Data.DataRow

        newDataRow = (New AppUser(mSysArgs, mDbTransaction)).mDataTable.NewRow
        MyBase.InitDataRow(dataRow, newDataRow, FieldNames.ToArray)
    End Sub
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function
    ''' <summary>
    ''' An ID of 0 fails at once with a message and no query. Any other value goes through CInt, so
    ''' a value that cannot convert throws instead of returning a failed result.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        Dim filterArgs As FilterArguments

        If CInt(value) = 0 Then
            Return New MethodResult(MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        End If
        filterArgs = New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ID = CInt(value)
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function
    ''' <summary>
    ''' Clears the filter's parameters before setting the logon name. OpenRecordByAppUserLogon,
    ''' which Login uses, skips that call and so keeps the deleted-date condition added by the
    ''' FilterArguments constructor.
    ''' </summary>
    Public Function OpenRecordByLogonName(ByVal logonName As String) As IMethodResult
        Dim filterArgs As FilterArguments

        filterArgs = New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .LogonName = logonName
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Same filter as OpenRecordByLogonName, but only asks whether a match exists, leaving the
    ''' loaded record untouched.
    ''' </summary>
    Public Function RecordExistsForLogonName(logonName As String) As Boolean
        Dim filterArgs As FilterArguments
        filterArgs = New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .LogonName = logonName
        End With
        Return RecordExists(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function
    ''' <summary>
    ''' For web and REST clients the provider saves the record. A provider failure is reported as
    ''' NotSpecified with the provider's message, and no local validation runs. Desktop clients
    ''' validate in memory and against the database, return every error at once, and return
    ''' Successful without a query when nothing has changed. ReOpenRequired is cleared first and set
    ''' again only when the command affects no rows, which the update's row-version condition causes
    ''' when another save got there first.
    ''' </summary>
    Public Overrides Overloads Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim returnResult As New MethodResult
        Dim eAuditAction As IObjectEvents.zalbeRexAction
        Dim returnValue As MethodResult

        If mbIsNew Then
            eAuditAction = IObjectEvents.zalbeRexAction.ActionInsert
        Else
            eAuditAction = IObjectEvents.zalbeRexAction.ActionUpdate
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.REST
                returnValue = New MethodResult()
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, returnValue.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(eAuditAction, ID)
                    End If
                    returnValue.Result = MethodResultStatus.Successful
                Else
                    returnValue.Result = MethodResultStatus.NotSpecified
                End If
                Return returnValue
            Case Else
                ReOpenRequired = False
                ' Validation runs before the HasChanges test, so an unchanged record that breaks a
                ' rule still reports its errors.
                Dim errors As List(Of IValidateRecordResult) = Me.ValidateRecord

                Me.ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                ElseIf Not HasChanges Then
                    Return New MethodResult(MethodResultStatus.Successful)
                End If
                Try
                    ' The command and its parameters read the properties at this point, including
                    ' the password hashing step, so property changes made after this line are not
                    ' part of the save.
                    Dim MyDbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, MyDbCommand) = 0 Then
                        ' NOP: concurrency violation encountered on attempation to udpate record.
                        ReOpenRequired = True
                        Return New MethodResult(MethodResultStatus.ConcurrencyError)
                    End If

                    ' Output parameters carry back the key the database chose on insert and the
                    ' new row version on both paths. Both are written before AcceptChanges, so
                    ' they do not remain as pending changes.
                    If mbIsNew Then mDataRow(FieldNames.ID) = CInt(mDb.GetParameterValue(MyDbCommand, "ReturnId"))
                    mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(MyDbCommand, "ConcurTimeStamp")

                    ' The audit runs before AcceptChanges, while the row still holds both its
                    ' original and current values.
                    Me.SaveRecordAudit(eAuditAction)

                    mDataRow.AcceptChanges()

                    If broadCastEvents Then Broadcast(eAuditAction, ID)

                    ' OldId follows ID so the next update targets this row. SkipPasswordValidation
                    ' turns True so later saves do not re-check the password unless the Password
                    ' setter receives a different value.
                    OldId = ID
                    mbIsNew = False
                    returnResult.Result = MethodResultStatus.Successful
                    Me.SkipPasswordValidation = True
                Catch ex As Exception
                    ' Any exception from building or running the command becomes a failed result
                    ' carrying the exception, instead of propagating to the caller.
                    returnResult = New MethodResult("Error Saving App User", ex)
                End Try
                Return returnResult
        End Select
    End Function
    ''' <summary>
    ''' Throws for every call; this class takes no part in checked-list saves.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
        Throw New SystemException($"SaveCheckedListData not supported for {GetTypeName()}")
    End Function


    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return (MyBase.HasChanges)
        End Get
    End Property


    ''' <summary>
    ''' The statement type comes from mbIsNew, while the parameters get bIsInsert. SaveRecord passes
    ''' mbIsNew for both, so the direction of the row-version parameter matches the statement.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef MyDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim DbSQLCommand As System.Data.Common.DbCommand = Nothing
        Dim sb As New System.Text.StringBuilder

        If mbIsNew Then
            DbSQLCommand = CreateInsertDbCommand(MyDb)
        Else
            DbSQLCommand = CreateUpdateDbCommand(MyDb)
        End If

        SaveRecordDbCommandCreateAddParameters(MyDb, DbSQLCommand, bIsInsert)
        Return DbSQLCommand
    End Function


    Protected Overrides Function CreateInsertDbCommand(ByVal MyDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sb As New StringBuilder

        If IdentityInsertOn Then
            sb.AppendLine("SET IDENTITY_INSERT [Core].[AppUser] ON;")
        End If

        sb.Append("INSERT INTO [Core].[AppUser](")
        If IdentityInsertOn Then
            sb.Append(FieldNames.ID & ",")
        End If
        sb.Append(DISPLAY_FIELDNAME)
        sb.Append(", " & FieldNames.LogonName)
        sb.Append(", " & FieldNames.Password)
        sb.Append(", " & FieldNames.AppUserTypeId)
        sb.Append(", " & FieldNames.IsProtected)
        sb.Append(", " & FieldNames.EmailAddress)
        sb.Append(", " & FieldNames.ActivationGuid)
        sb.Append(", " & FieldNames.UseEnterKeyAsTab)
        sb.Append(", " & FieldNames.Activated)
        sb.Append(", " & FieldNames.DeletedDate)
        sb.Append(", " & FieldNames.PasswordChangedDate)
        sb.Append(", " & FieldNames.AccountLockedDate)
        sb.Append(", " & FieldNames.PasswordHistory)
        sb.Append(", " & FieldNames.AuthenticationStrikeCount)
        sb.Append(", " & FieldNames.LastLoginAttempt)
        sb.Append(", " & FieldNames.IsLdapUser)
        sb.Append(", " & FieldNames.AllowStatisticsAccess)
        sb.Append(", " & FieldNames.Supervisor)
        sb.Append(") VALUES(")
        If IdentityInsertOn Then
            sb.Append(" @WhereId,")
        End If
        sb.Append(" @" & DISPLAY_FIELDNAME)
        sb.Append(", @" & FieldNames.LogonName)
        sb.Append(", @" & FieldNames.Password)
        sb.Append(", @" & FieldNames.AppUserTypeId)
        sb.Append(", @" & FieldNames.IsProtected)
        sb.Append(", @" & FieldNames.EmailAddress)
        sb.Append(", @" & FieldNames.ActivationGuid)
        sb.Append(", @" & FieldNames.UseEnterKeyAsTab)
        sb.Append(", @" & FieldNames.Activated)
        sb.Append(", @" & FieldNames.DeletedDate)
        sb.Append(", @" & FieldNames.PasswordChangedDate)
        sb.Append(", @" & FieldNames.AccountLockedDate)
        sb.Append(", @" & FieldNames.PasswordHistory)
        sb.Append(", @" & FieldNames.AuthenticationStrikeCount)
        sb.Append(", @" & FieldNames.LastLoginAttempt)
        sb.Append(", @" & FieldNames.IsLdapUser)
        sb.Append(", @" & FieldNames.AllowStatisticsAccess)
        sb.Append(", @" & FieldNames.Supervisor)
        If IdentityInsertOn Then
            sb.Append("); SELECT @" & FieldNames.ReturnId & " = @" &
                      FieldNames.WhereId & ", @" & FieldNames.ConcurTimeStamp & " = " & FieldNames.ConcurTimeStamp & " FROM [Core].[AppUser] WHERE " &
                      FieldNames.ID & "= @" & FieldNames.WhereId)
            ' IDENTITY_INSERT is switched off again in the same batch, so later inserts on the
            ' connection go back to database-assigned keys.
            sb.AppendLine(" ; SET IDENTITY_INSERT [Core].[AppUser] OFF;")
        Else
            sb.Append("); SELECT @" & FieldNames.ReturnId & " = SCOPE_IDENTITY(), @" &
                      FieldNames.ConcurTimeStamp & " = " & FieldNames.ConcurTimeStamp & " FROM [Core].[AppUser] WHERE " &
                      FieldNames.ID & "= SCOPE_IDENTITY()")
        End If

        Dim DbSQLCommand As System.Data.Common.DbCommand = MyDb.GetSqlStringCommand(sb.ToString)
        If IdentityInsertOn Then
            MyDb.AddInParameter(DbSQLCommand, "@" & FieldNames.WhereId, DbType.Int32, ID)
        End If

        Return DbSQLCommand
    End Function

    ''' <summary>
    ''' These columns are reported as not updatable. The row version comes from the database, and
    ''' CreateUpdateDbCommand adds the history and changed-date assignments back only when the
    ''' password is written.
    ''' </summary>
    Public Overrides Function GetNonUpdateableColumns() As String()
        Return New String() {FieldNames.ConcurTimeStamp, FieldNames.PasswordHistory, FieldNames.PasswordChangedDate}
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal MyDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sb As New StringBuilder
        sb.Append("UPDATE [Core].[AppUser] SET ")
        Dim sql As String = SaveRecordUpdateSQLGet()
        If sql.Contains("Password = @Password") Then
            If Not sql.Contains($"{FieldNames.PasswordHistory} = @{FieldNames.PasswordHistory}") Then
                sql &= $", {FieldNames.PasswordHistory} = @{FieldNames.PasswordHistory}"
            End If
            If Not sql.Contains($"{FieldNames.PasswordChangedDate} = @{FieldNames.PasswordChangedDate}") Then
                sql &= $", {FieldNames.PasswordChangedDate} = @{FieldNames.PasswordChangedDate}"
            End If
        End If
        sb.Append(sql)
        sb.Append(" WHERE " & FieldNames.ID & " = @" & FieldNames.WhereId & " AND " & FieldNames.ConcurTimeStamp & " = @" & FieldNames.ConcurTimeStamp)
        sb.Append("; SELECT @" & FieldNames.ReturnId & "=@" & FieldNames.WhereId & ", @" &
                  FieldNames.ConcurTimeStamp & " = " & FieldNames.ConcurTimeStamp & " FROM [Core].[AppUser] WHERE " &
                  FieldNames.ID & "=@" & FieldNames.WhereId)

        Dim DbSQLCommand As System.Data.Common.DbCommand = MyDb.GetSqlStringCommand(sb.ToString)
        ' OldId is bound rather than ID, so the update targets the row that was loaded even if ID
        ' has been changed in memory.
        MyDb.AddInParameter(DbSQLCommand, "@" & FieldNames.WhereId, DbType.Int32, OldId)

        Return DbSQLCommand
    End Function

    ''' <summary>
    ''' Binds every property that either statement uses, so one parameter set serves both insert and
    ''' update. Password is first bound as read; later in this method it may be overwritten with its
    ''' encrypted form.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef MyDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal MyDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)

        MyDb.AddInParameter(MyDbCommand, DISPLAY_FIELDNAME, DbType.AnsiString, Me.AppUserName)
        MyDb.AddInParameter(MyDbCommand, FieldNames.LogonName, DbType.AnsiString, Me.LogonName)
        If (Me.Password Is Nothing) OrElse (IsDBNull(Me.Password)) Then
            MyDb.AddInParameter(MyDbCommand, FieldNames.Password, DbType.AnsiString, System.DBNull.Value)
        Else
            MyDb.AddInParameter(MyDbCommand, FieldNames.Password, DbType.AnsiString, Me.Password)
        End If
        MyDb.AddInParameter(MyDbCommand, FieldNames.AppUserTypeId, DbType.Int32, Me.AppUserTypeId)
        MyDb.AddInParameter(MyDbCommand, FieldNames.IsProtected, DbType.Boolean, Me.IsProtected)
        MyDb.AddInParameter(MyDbCommand, FieldNames.EmailAddress, DbType.AnsiString, Me.EmailAddress)
        If (Not (Me.ActivationGuid.HasValue)) OrElse
            IsDBNull(Me.ActivationGuid) Then
            MyDb.AddInParameter(MyDbCommand, FieldNames.ActivationGuid, DbType.Guid, System.DBNull.Value)
        Else
            MyDb.AddInParameter(MyDbCommand, FieldNames.ActivationGuid, DbType.Guid, Me.ActivationGuid)
        End If
        MyDb.AddInParameter(MyDbCommand, FieldNames.UseEnterKeyAsTab, DbType.Boolean, Me.UseEnterKeyAsTab)
        MyDb.AddInParameter(MyDbCommand, FieldNames.Activated, DbType.Boolean, Me.Activated)

        MyDb.AddInParameter(MyDbCommand, FieldNames.DeletedDate, DbType.DateTime, Me.DeletedDate)
        MyDb.AddInParameter(MyDbCommand, FieldNames.IsLdapUser, DbType.Boolean, Me.IsLdapUser)
        MyDb.AddInParameter(MyDbCommand, FieldNames.AllowStatisticsAccess, DbType.Boolean, Me.AllowStatisticsAccess)

        MyDb.AddInParameter(MyDbCommand, FieldNames.Supervisor, DbType.Boolean, Me.Supervisor)

        ' The row-version parameter is added through the underlying SqlCommand as a 14-byte
        ' binary, so the command must be a SqlCommand or DirectCast throws. On insert it only
        ' receives the new version. On update it also carries the loaded version into the WHERE
        ' clause.
        Dim p As System.Data.SqlClient.SqlParameter = DirectCast(MyDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@" & FieldNames.ConcurTimeStamp, SqlDbType.Binary, 14)
        If bIsInsert Then
            p.Direction = ParameterDirection.Output
        Else
            p.Direction = ParameterDirection.InputOutput
            p.Value = Me.ConcurTimeStamp
        End If

        ' Always create the ReturnId OutPut Paramter.
        MyDb.AddOutParameter(MyDbCommand, FieldNames.ReturnId, DbType.Int32, 4)

        'encrypt password
        If SkipPasswordHashing Then
            ' With hashing skipped, @Password keeps the row's value unchanged and the history
            ' column is rewritten from the row's stored string, with no new entry.
            MyDb.AddInParameter(MyDbCommand, FieldNames.PasswordHistory, DbType.String, CStr(mDataRow(FieldNames.PasswordHistory)))
        Else
            ' Encrypts the current Password and overwrites the value already bound to @Password
            ' with it. The same encrypted value is then pushed onto the history queue, capped at
            ' NumberOfStoredPasswords, and the serialised queue is sent as the history column.
            Dim strShroud As String = UserAuthentication.EncryptString(Password)
            MyDbCommand.Parameters($"@{FieldNames.Password}").Value = strShroud
            Dim pwHistory As SerialisableQueue(Of String) = PasswordHistory
            pwHistory.MaxQueueSize = New AppRegistry(mSysArgs).NumberOfStoredPasswords
            pwHistory.Push(strShroud)
            MyDb.AddInParameter(MyDbCommand, FieldNames.PasswordHistory, DbType.String, pwHistory.GetSerialisedString)
        End If

        ' Example: after the Password setter receives new text on a loaded record,
        ' SkipPasswordValidation is False and the column gets the current time. A save that leaves
        ' the password alone keeps the stored date.
        MyDb.AddInParameter(MyDbCommand, FieldNames.PasswordChangedDate, DbType.DateTime, If(SkipPasswordValidation, PasswordChangedDate, Now))
        MyDb.AddInParameter(MyDbCommand, FieldNames.AccountLockedDate, DbType.DateTime, Me.AccountLockedDate)
        MyDb.AddInParameter(MyDbCommand, FieldNames.AuthenticationStrikeCount, DbType.Int32, Me.AuthenticationStrikeCount)
        MyDb.AddInParameter(MyDbCommand, FieldNames.LastLoginAttempt, DbType.DateTime, Me.LastLoginAttempt)

    End Sub


    ''' <summary>
    ''' Adds to the caller's list instead of returning a new one. The logon-name check passes this
    ''' record's ID so the record does not collide with itself, and SkipDbUniquesness turns the
    ''' check off, as UpdatePasswords does. The row-version test always runs and adds
    ''' ConcurrencyErrorMessage when the stored version no longer matches the loaded one.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        'Test for record uniqueness
        If Not SkipDbUniquesness Then
            If ValueAlreadyExists(FieldNames.LogonName, DbType.String, Me.LogonName, ID) Then Call errors.Add(New ValidateRecordResult(FieldNames.LogonName,
                    "A record with this Logon Name already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If

        'Test Whether Record has since been updated
        If Not IsTimeStampCurrent() Then Call errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))

    End Sub

    ''' <summary>
    ''' The filter holds only the key and the loaded row version, set after ClearFilterParameters.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ID = CInt(ID)
            .ConcurTimeStamp = Me.ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function
    ''' <summary>
    ''' Web and REST clients hand the whole delete to the provider. Desktop clients load the record,
    ''' then stop at the first of these that applies. A DeletedDate earlier than the server date
    ''' with EnforceDelete off returns Successful without deleting. A protected record fails, and a
    ''' failed open returns its result. DeleteRecordOK and then DeleteChildren must succeed. Only
    ''' then is the row removed, RecordIsDeleted set, the audit written and, if asked, the event
    ''' broadcast.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Dim eAuditAction As IObjectEvents.zalbeRexAction = IObjectEvents.zalbeRexAction.ActionDelete
        Dim returnResult As IMethodResult
        Dim returnValue As MethodResult

        ' Equals compares against a boxed Integer 0, so only an Integer zero is caught here.
        If value.Equals(0) Then
            Return New MethodResult(MethodResultStatus.Failed, "Unable to delete " & Me.ClassNameAsWords & " & record where " & FieldNames.ID & " has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.REST
                returnValue = New MethodResult()
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, returnValue.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(eAuditAction, value)
                    returnValue.Result = MethodResultStatus.Successful
                Else
                    returnValue.Result = MethodResultStatus.NotSpecified
                End If
                Return (returnValue)
            Case Else
                Try
                    ' put record into RAM.
                    returnResult = Me.OpenRecord(value)

                    ' Example: a user whose DeletedDate is yesterday counts as already deleted, so
                    ' the call returns Successful with nothing removed unless EnforceDelete is
                    ' True.
                    If returnResult.Result = MethodResultStatus.Successful AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And (Not Me.EnforceDelete) Then
                        Return New MethodResult(MethodResultStatus.Successful)
                    End If

                    If Me.IsProtected Then
                        returnResult.ErrorMessage = "Unable to delete a protected record."
                        returnResult.Result = MethodResultStatus.Failed
                        Return returnResult
                    End If
                    If returnResult.Result <> MethodResultStatus.Successful Then
                        Return returnResult
                    End If

                    ' True is passed for ignoreWarnings, so warnings never block this path.
                    ' DeleteRecordOK also reopens the same record into this instance.
                    returnResult = DeleteRecordOK(value, True)
                    If returnResult.Result <> MethodResultStatus.Successful Then
                        Return returnResult
                    End If

                    ' Child rows are removed before the parent row, so the parent delete is not
                    ' blocked by rows that point at it.
                    returnResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)

                    If returnResult.Result <> MethodResultStatus.Successful Then
                        Return returnResult
                    End If

                    ' Delete Main Parent Row here
                    Dim filterArgs As New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .ID = CInt(value)
                    End With
                    Using MyDbCommand As System.Data.Common.DbCommand = Me.CreateDeleteDbCommand(filterArgs)
                        Data.ExecuteNonQuery(mSysArgs, mDbTransaction, MyDbCommand)
                    End Using

                    Me.RecordIsDeleted = True

                    'Write Audit History
                    Me.DeleteRecordAudit()
                    If broadCastEvents Then Broadcast(eAuditAction, value)

                    Return (New MethodResult(MethodResultStatus.Successful))
                Catch ex As System.Exception
                    ' Only a SqlException with this Number is reported through the
                    ' foreign-key message. Every other error gets a generic delete message.
                    If (TypeOf ex Is SqlClient.SqlException AndAlso DirectCast(ex, SqlClient.SqlException).Number = 547) Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting 'App User' Record: " & ex.Message, ex)
                    End If
                End Try
        End Select
    End Function

    ''' <summary>
    ''' Hands the base overload a new AppUser built from mSysArgs alone, without this instance's
    ''' transaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New AppUser(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function
    ''' <summary>
    ''' The fresh filter holds only the constructor's deleted-date condition, so it targets every
    ''' user whose DeletedDate is later than now. Events are not broadcast and warnings are not
    ''' ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' Removes the user's connections, registry entries and group memberships in that order, each
    ''' with EnforceDelete forced on, then runs DeleteChildRequest. The first failure is returned
    ''' unchanged and stops the rest, and an exception becomes a failed result with the child-record
    ''' message. Every step shares this instance's transaction.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try

            Dim retVal As IMethodResult

            retVal = New AppUserConnection(mSysArgs, mDbTransaction) With {.EnforceDelete = True}.DeleteRecordsByAppUserID(CInt(value), broadCastEvents, ignoreWarnings)
            If retVal.Result <> MethodResultStatus.Successful Then Return retVal
            retVal = New AppUserRegistry(mSysArgs, mDbTransaction) With {.EnforceDelete = True}.DeleteRecordsByAppUserId(CInt(value), broadCastEvents, ignoreWarnings)
            If retVal.Result <> MethodResultStatus.Successful Then Return retVal
            retVal = New AppUserToAppUserGroup(mSysArgs, mDbTransaction) With {.EnforceDelete = True}.DeleteRecordsByAppUserId(CInt(value), broadCastEvents, ignoreWarnings)
            If retVal.Result <> MethodResultStatus.Successful Then Return retVal
            Dim rObject As IMethodResult = DeleteChildRequest(value, broadCastEvents, ignoreWarnings)
            If rObject.Result <> MethodResultStatus.Successful Then
                Return rObject
            Else
                Return New MethodResult(MethodResultStatus.Successful)
            End If
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for App User", ex)
        End Try
    End Function
    ''' <summary>
    ''' Each DeleteRecordsBy helper adds one column condition to a fresh filter, which also carries
    ''' the constructor's deleted-date condition, and passes it to DeleteRecordsByFilterArguments.
    ''' </summary>
    Public Function DeleteRecordsByAppUserTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As New FilterArguments
        filterArgs.AppUserTypeId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByActivationGuid(ByVal value As Guid, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As New FilterArguments
        filterArgs.ActivationGuid = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByActivated(ByVal value As Boolean, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As New FilterArguments
        filterArgs.Activated = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
#End Region

#Region " IQueryable "
    ''' <summary>
    ''' Returns an in-memory array wrapped as IQueryable, so any further query operators run over
    ''' objects already loaded, not in the database.
    ''' </summary>
    Public Function AppUsers() As IQueryable(Of AppUser)
        Return AppUsers(New FilterArguments)
    End Function
    ''' <summary>
    ''' Each row returned by the provider for the full-row select is opened into its own AppUser,
    ''' which shares this instance's settings and transaction. Exceptions are rethrown with their
    ''' original type.
    ''' </summary>
    Private Function AppUsers(filterArgs As IFilterArguments) As IQueryable(Of AppUser)
        Dim appUserList As New List(Of AppUser)
        Data.CreateWhereFromArrayList(filterArgs)
        Try
            Dim datTable As DataTable = mSysArgs.DalvaVanProvider.ExecuteDataTable(Me, LIST_ALL_SQL, filterArgs, "")
            For Each datRow As DataRow In datTable.Rows
                Dim newAppUser As New AppUser(mSysArgs, mDbTransaction)
                newAppUser.OpenRecordByDataRow(datRow)
                appUserList.Add(newAppUser)
            Next
            Return appUserList.ToArray.AsQueryable
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region " DataTables "
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function
    ''' <summary>
    ''' Desktop clients accept only an empty OptionalStringArgument, and any other value throws
    ''' SystemException. The command joins LIST_SQL, the WHERE text built from the filter and the
    ''' name ordering.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim szList As String
        Dim szOrderBy As String
        Dim szGroupBy As String
        Dim szWhere As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.REST
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else

                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        szList = LIST_SQL
                        szOrderBy = LIST_SQL_ORDER_BY
                        szGroupBy = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                szWhere = Data.CreateWhereFromArrayList(filterArgs)

                Using MyDbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, szList, szWhere, szOrderBy, szGroupBy)
                    Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, MyDbCommand)
                End Using
        End Select

    End Function
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function
    ''' <summary>
    ''' Produces Id and Name columns ordered by name for drop-down controls. As with the other
    ''' lists, only an empty OptionalStringArgument is accepted.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim AsSql As String = ""
        Dim szWhere As String
        Dim szOrderBy As String
        Dim szGroupBy As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                szGroupBy = ""
                szOrderBy = ""
                AsSql = "SELECT  [Core].[AppUser].AppUserId AS [Id], [Core].[AppUser].AppUserName AS [Name] FROM [Core].[AppUser]"
                szOrderBy = " ORDER BY [Core].[AppUser].AppUserName ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        szWhere = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, AsSql, szWhere, szOrderBy, szGroupBy)

    End Function

    ''' <summary>
    ''' Checks a row against a DataTable with LogonName as the only key, the same column that
    ''' ValidateRecordUsingDatabase keeps unique in the database.
    ''' </summary>
    Public Overridable Overloads Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim szIndex() As String = New String() {FieldNames.LogonName}
        Return Data.IsRecordUniqueInDataTable(datTable, row, szIndex)
    End Function

    ''' <summary>
    ''' Supplies the default ordering, by name ascending, for the two-argument overload.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderSQL As String = ""

        orderSQL = " ORDER BY  [Core].[AppUser].[AppUserName] ASC"
        Return FetchList(filterArgs, orderSQL)
    End Function
    ''' <summary>
    ''' A Nothing filter is replaced by a new one, which brings the deleted-date condition. The
    ''' Select only checks OptionalStringArgument; the query passed on is the one assigned after it.
    ''' That query adds the Is LDAP User and Supervisor columns and inner-joins each user to its
    ''' type, so users without a matching type row do not appear.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySQL As String) As Object
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If

        Dim szSQL As String
        Dim szGroup As String
        Dim szWhere As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                szSQL = $"SELECT [Core].[AppUser].{FieldNames.ID} AS [Id], [Core].[AppUser].{FieldNames.AppUserName} AS [Name], [Core].[AppUser].{FieldNames.LogonName} AS [Logon Name], [AppUserType].AppUserTypeId, [AppUserType].AppUserTypeName AS [Type], [Core].[AppUser].{FieldNames.EmailAddress} AS [Email Address], [Core].[AppUser].{FieldNames.ActivationGuid} AS [Activation], [Core].[AppUser].{FieldNames.Activated} AS [Activated], [Core].[AppUser].{FieldNames.ConcurTimeStamp} AS [Concur Time Stamp], [Core].[AppUser].{FieldNames.DeletedDate} AS [Deleted Date] FROM [Core].[AppUser]  INNER JOIN Core.[AppUserType] ON [Core].[AppUser].[AppUserTypeId] = Core.[AppUserType].[AppUserTypeId]"
                szGroup = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        szSQL = $"SELECT [Core].[AppUser].{FieldNames.ID} AS [Id], [Core].[AppUser].{FieldNames.AppUserName} AS [Name], [Core].[AppUser].{FieldNames.LogonName} AS [Logon Name], [Core].[AppUserType].AppUserTypeId, [Core].[AppUserType].AppUserTypeName AS [Type], [Core].[AppUser].{FieldNames.EmailAddress} AS [Email Address], [Core].[AppUser].{FieldNames.ActivationGuid} AS [Activation], [Core].[AppUser].{FieldNames.Activated} AS [Activated], [Core].[AppUser].{FieldNames.ConcurTimeStamp} AS [Concur Time Stamp], [Core].[AppUser].{FieldNames.DeletedDate} AS [Deleted Date], [Core].[AppUser].{FieldNames.IsLdapUser} AS [Is LDAP User], [Core].[AppUser].{FieldNames.Supervisor} As [Supervisor] FROM [Core].[AppUser]  INNER JOIN Core.[AppUserType] ON [Core].[AppUser].[AppUserTypeId] = Core.[AppUserType].[AppUserTypeId]"
        szWhere = Data.CreateWhereFromArrayList(filterArgs)
        ' For anyone except a super admin, the row with logon name 'torvovia' is hidden by an
        ' extra condition ANDed onto the filter.
        If mSysArgs.IsSuperAdminUser = False Then
            If szWhere.Length > 0 Then
                szWhere &= " AND [Core].[AppUser].LogonName<>'torvovia'"
            Else
                szWhere = "[Core].[AppUser].LogonName<>'torvovia'"
            End If
        End If

        Return FetchList(filterArgs, szSQL, szWhere, orderBySQL, szGroup)
    End Function
#End Region

#Region " Data Sets "

    ''' <summary>
    ''' On desktop clients no fetch names are handled, so every call throws with the requested name;
    ''' only web and REST clients reach the provider.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.REST
                Return (mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs))
            Case Else
                Select Case fetchName

                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
                End Select
        End Select
    End Function

    ''' <summary>
    ''' On desktop clients no method names are handled, so every call puts the name in errmsg and
    ''' returns False. The DataSet overload below behaves the same way.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.REST
                Return (mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg))
            Case Else
                Select Case methodName

                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name

                        Return False
                End Select
        End Select
    End Function
    Public Overrides Function PerformGenericOperation(fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.REST
                Return (mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errmsg))
            Case Else
                Select Case fetchName

                    Case Else
                        errmsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name

                        Return False
                End Select
        End Select
    End Function

#End Region


#Region "Lists"

    ''' <summary>
    ''' Passes Nothing as the filter straight to the provider and does not build a FilterArguments,
    ''' so this overload adds no deleted-date condition of its own.
    ''' </summary>
    Public Function ListAsAppUsers() As List(Of AppUser)
        Return ListAsAppUsers(Nothing)
    End Function

    ''' <summary>
    ''' Loads rows the same way as AppUsers, but returns a List that the caller can change.
    ''' </summary>
    Public Function ListAsAppUsers(filterArgs As IFilterArguments) As List(Of AppUser)
        Dim appUserList As New List(Of AppUser)
        Data.CreateWhereFromArrayList(filterArgs)
        Try
            Dim datTable As DataTable = mSysArgs.DalvaVanProvider.ExecuteDataTable(Me, LIST_ALL_SQL, filterArgs, "")
            For Each datRow As DataRow In datTable.Rows
                Dim newAppUser As New AppUser(mSysArgs, mDbTransaction)
                newAppUser.OpenRecordByDataRow(datRow)
                appUserList.Add(newAppUser)
            Next
            Return appUserList
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region "AppUsersBy"


    ''' <summary>
    ''' The helpers in this region add a lower bound on DeletedDate ("&gt;=") alongside their own
    ''' column condition, on top of the filter built by the constructor. Example:
    ''' ListAsAppUsersByActivated(True, d) asks for activated users whose DeletedDate is on or after
    ''' d.
    ''' </summary>
    Public Function AppUsersByAppUserTypeId(Value As Integer, deletedDate As Date) As IQueryable(Of AppUser)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .AppUserTypeId = Value
        End With
        Return AppUsers(filterArgs)
    End Function
    Public Function ListAsDataTableByAppUserTypeId(ByVal value As Integer, DeletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = DeletedDate
        filterArgs.AppUserTypeId = value
        Return Me.ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsAppUsersByAppUserTypeId(ByVal value As Integer, deletedDate As Date) As List(Of AppUser)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.AppUserTypeId = value
        Return ListAsAppUsers(filterArgs)
    End Function
    Public Function FetchListForComboControlByAppUserTypeId(ByVal value As Integer, DeletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = DeletedDate
        filterArgs.AppUserTypeId = value
        Return Me.FetchListForComboControl(filterArgs)
    End Function
    Public Function ListAsDataTableByActivated(ByVal value As Boolean, DeletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = DeletedDate
        filterArgs.Activated = value
        Return Me.ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsAppUsersByActivated(ByVal value As Boolean, deletedDate As Date) As List(Of AppUser)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.Activated = value
        Return ListAsAppUsers(filterArgs)
    End Function
    Public Function AppUsersByDeletedDate(Value As Date) As System.Linq.IQueryable(Of AppUser)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = Value
        End With
        Return AppUsers(filterArgs)
    End Function
    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsAppUsersByDeletedDate(ByVal value As Date) As List(Of AppUser)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsAppUsers(filterArgs)
    End Function
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' This overload matches DeletedDate equal to EmptyDateValue instead of using a lower bound, so
    ''' it keeps only records never marked deleted. ListAsAppUsersByIsLdapUser does the same.
    ''' </summary>
    Public Function ListAsDataTableByIsLdapUser(ByVal value As Boolean) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate = Interfaces.Constants.EmptyDateValue
        filterArgs.IsLdapUser = value
        Return Me.ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsDataTableByIsLdapUser(ByVal value As Boolean, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.IsLdapUser = value
        Return Me.ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsAppUsersByIsLdapUser(ByVal value As Boolean) As List(Of AppUser)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate = Interfaces.Constants.EmptyDateValue
        filterArgs.IsLdapUser = value
        Return ListAsAppUsers(filterArgs)
    End Function
#End Region

#Region "Record Count By..."
    ''' <summary>
    ''' Counts through the base RecordCount with the same deleted-date lower bound and column
    ''' condition as the list helpers above.
    ''' </summary>
    Public Function RecordCountByAppUserTypeId(ByVal value As Integer, DeletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = DeletedDate
        filterArgs.AppUserTypeId = value
        Return RecordCount(filterArgs)
    End Function
    Public Function RecordCountByActivated(ByVal value As Boolean, DeletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = DeletedDate
        filterArgs.Activated = value
        Return RecordCount(filterArgs)
    End Function
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function
#End Region

#Region " New AppUser "
    ''' <summary>
    ''' The parameterless and transaction-only constructors call the base directly and skip
    ''' NewCommon. ClassNameAsWords, UsesDeletedDate and SkipPasswordValidation therefore keep
    ''' whatever the base sets.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal sysArgs As ISystemArguments)
        NewCommon(sysArgs, Nothing)
    End Sub
    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        NewCommon(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Sets SkipPasswordValidation to True, so a record that is loaded and saved without assigning
    ''' Password is not checked against the password rules.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = Me.ClassNameToText
        Me.UsesDeletedDate = True
        Me.SkipPasswordValidation = True
    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        Return LIST_ALL_SQL
    End Function
#End Region

#Region "Properties"

    ''' <summary>
    ''' The getter converts the row to a dictionary. The setter creates a row if there is none,
    ''' copies the values in and rebuilds state from them: OldId from ID, new when ID is 0, and
    ''' deleted when DeletedDate differs from EmptyDateValue. Example: a dictionary with AppUserId
    ''' 12 gives OldId 12, so the next save is an update.
    ''' </summary>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As System.Collections.Generic.Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, mDataRow)
            Me.OldId = Me.ID
            mbIsNew = CInt(mDataRow(FieldNames.ID)) = 0
            Me.RecordIsDeleted = (Me.DeletedDate <> Interfaces.Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Most columns get defaults, so a fresh row reads without DBNull. Password, ActivationGuid and
    ''' ConcurTimeStamp default to DBNull, which their getters translate. CreatedDateTime has no
    ''' default and is set by AddNew.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        ' WHEN MODIFYING THIS FUNCTION - beware that the column ORDER MUST correspond to the order returned from the CREATE PROCEDURE
        ' column ORDER NUMBERS are indicative only.  NO actual ORDER NUMBERS are specified in this syntax, they are defined by the ORDER of the COLUMN statments.
        ' Failure to maintain loading order will result in run-time errors.
        ' This does not apply when save functionality is excluded - ie. the result of a stored procedure, not a database table.
        Dim dcNewColumn As System.Data.DataColumn

        mDataTable = New System.Data.DataTable

        With mDataTable

            dcNewColumn = New System.Data.DataColumn(FieldNames.ID, GetType(System.Int32))
            dcNewColumn.DefaultValue = 0
            .Columns.Add(dcNewColumn)
            dcNewColumn = New System.Data.DataColumn(DISPLAY_FIELDNAME, GetType(System.String))
            dcNewColumn.DefaultValue = ""
            .Columns.Add(dcNewColumn)
            dcNewColumn = New System.Data.DataColumn(FieldNames.LogonName, GetType(System.String))
            dcNewColumn.DefaultValue = ""
            .Columns.Add(dcNewColumn)
            dcNewColumn = New System.Data.DataColumn(FieldNames.Password, GetType(System.String))
            dcNewColumn.DefaultValue = System.DBNull.Value
            .Columns.Add(dcNewColumn)
            dcNewColumn = New System.Data.DataColumn(FieldNames.AppUserTypeId, GetType(System.Int32))
            dcNewColumn.DefaultValue = 0
            .Columns.Add(dcNewColumn)
            dcNewColumn = New System.Data.DataColumn(FieldNames.IsProtected, GetType(System.Boolean))
            dcNewColumn.DefaultValue = False
            .Columns.Add(dcNewColumn)
            dcNewColumn = New System.Data.DataColumn(FieldNames.EmailAddress, GetType(System.String))
            dcNewColumn.DefaultValue = ""
            .Columns.Add(dcNewColumn)
            dcNewColumn = New System.Data.DataColumn(FieldNames.CreatedDateTime, GetType(System.DateTime))
            ' System Set Field
            .Columns.Add(dcNewColumn)
            dcNewColumn = New System.Data.DataColumn(FieldNames.ActivationGuid, GetType(System.Guid))
            dcNewColumn.DefaultValue = System.DBNull.Value
            .Columns.Add(dcNewColumn)
            dcNewColumn = New System.Data.DataColumn(FieldNames.UseEnterKeyAsTab, GetType(System.Boolean))
            dcNewColumn.DefaultValue = False
            .Columns.Add(dcNewColumn)
            dcNewColumn = New System.Data.DataColumn(FieldNames.Activated, GetType(System.Boolean))
            dcNewColumn.DefaultValue = False
            .Columns.Add(dcNewColumn)
            dcNewColumn = New System.Data.DataColumn(FieldNames.ConcurTimeStamp, GetType(System.Byte()))
            dcNewColumn.DefaultValue = System.DBNull.Value
            .Columns.Add(dcNewColumn)
            ' EmptyDateValue as the default keeps new rows out of the deleted state that the
            ' DeletedDate setter and RecordData derive from this column.
            dcNewColumn = New System.Data.DataColumn(FieldNames.DeletedDate, GetType(System.DateTime))
            dcNewColumn.DefaultValue = Interfaces.Constants.EmptyDateValue
            .Columns.Add(dcNewColumn)

            dcNewColumn = New System.Data.DataColumn(FieldNames.PasswordChangedDate, GetType(System.DateTime))
            dcNewColumn.DefaultValue = Interfaces.Constants.EmptyDateValue
            .Columns.Add(dcNewColumn)
            dcNewColumn = New System.Data.DataColumn(FieldNames.AccountLockedDate, GetType(System.DateTime))
            dcNewColumn.DefaultValue = Interfaces.Constants.EmptyDateValue
            .Columns.Add(dcNewColumn)
            dcNewColumn = New System.Data.DataColumn(FieldNames.PasswordHistory, GetType(System.String))
            dcNewColumn.DefaultValue = ""
            .Columns.Add(dcNewColumn)
            dcNewColumn = New System.Data.DataColumn(FieldNames.AuthenticationStrikeCount, GetType(System.Int32))
            dcNewColumn.DefaultValue = 0
            .Columns.Add(dcNewColumn)
            dcNewColumn = New System.Data.DataColumn(FieldNames.LastLoginAttempt, GetType(System.DateTime))
            dcNewColumn.DefaultValue = Interfaces.Constants.EmptyDateValue
            .Columns.Add(dcNewColumn)
            dcNewColumn = New System.Data.DataColumn(FieldNames.IsLdapUser, GetType(System.Boolean))
            dcNewColumn.DefaultValue = False
            .Columns.Add(dcNewColumn)
            dcNewColumn = New System.Data.DataColumn(FieldNames.AllowStatisticsAccess, GetType(System.Boolean))
            dcNewColumn.DefaultValue = False
            .Columns.Add(dcNewColumn)
            dcNewColumn = New System.Data.DataColumn(FieldNames.Supervisor, GetType(System.Boolean))
            dcNewColumn.DefaultValue = False
            .Columns.Add(dcNewColumn)

        End With
    End Sub

#End Region

#Region " Overide Methods "
    Public Overrides Sub OpenRecordByDataReaderRow(drReader As System.Data.Common.DbDataReader)
        MyBase.OpenRecordByDataReaderRow(drReader)

    End Sub

    ''' <summary>
    ''' Collects every failure instead of stopping at the first, each tagged with its column. Names
    ''' of spaces alone fail because the setters trim them to "". Password rules run only when
    ''' SkipPasswordValidation is False. They receive the history and the last change date, so
    ''' UserAuthentication.ValidatePassword can compare against earlier passwords; when the history
    ''' cannot be read it receives Nothing.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)
        Dim results As New List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(AppUserName) Then
            results.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Name must be specified."))
        End If

        If String.IsNullOrEmpty(LogonName) Then
            results.Add(New ValidateRecordResult(FieldNames.LogonName, "Logon Name must be specified."))
        End If

        If AppUserTypeId = 0 Then
            results.Add(New ValidateRecordResult(FieldNames.AppUserTypeId, "Type must be specified."))
        End If

        If mSysArgs.CoreApp.CoreAppSettings.UserEmailRequired AndAlso String.IsNullOrEmpty(EmailAddress) Then
            results.Add(New ValidateRecordResult(FieldNames.EmailAddress, "Email Address must be specified."))
        End If

        If SkipPasswordValidation = False Then
            Dim szPasswordErrorMessage As String = String.Empty
            If UserAuthentication.ValidatePassword(mSysArgs, Password, PasswordHistory, PasswordChangedDate, szPasswordErrorMessage) = False Then
                results.Add(New ValidateRecordResult(FieldNames.Password, szPasswordErrorMessage))
            End If
        End If

        Return results

    End Function


#End Region

#Region "Public Methods"

    ''' <summary>
    ''' SkipPasswordValidation is set by NewCommon, by the Password setter and by each successful
    ''' desktop save. Besides gating ValidateRecord, it decides whether PasswordChangedDate is kept
    ''' or set to now. SkipPasswordHashing, when True, saves the row's password value as is and adds
    ''' no history entry.
    ''' </summary>
    Public Property SkipPasswordValidation As Boolean
    Public Property SkipPasswordHashing As Boolean

    ''' <summary>
    ''' Explicit IRadUser mappings onto ID and Password, so those properties' setter rules also
    ''' apply through the interface.
    ''' </summary>
    Private Property IRadUser_ID As Object Implements IRadUser.ID
        Get
            Return (Me.ID)

        End Get
        Set(value As Object)
            Me.ID = value

        End Set
    End Property

    Private Property IRadUser_Password As String Implements IRadUser.Password
        Get
            Return (Me.Password)

        End Get
        Set(value As String)
            Me.Password = value

        End Set
    End Property

    ''' <summary>
    ''' Web and REST clients ask the provider. The desktop path reopens the record, which replaces
    ''' any unsaved changes on this instance, and refuses protected users. With ignoreWarnings the
    ''' result is Successful; otherwise it succeeds when no warning text is present.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ignoreWarnings As Boolean) As IMethodResult
        Dim AppUserGroupResult As IMethodResult
        Dim returnResult As New MethodResult(MethodResultStatus.Failed)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.REST
                If (mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, returnResult.ErrorMessage, returnResult.WarningMessage, ignoreWarnings)) Then
                    returnResult.Result = MethodResultStatus.Successful
                Else
                    returnResult.Result = MethodResultStatus.Failed
                End If
                Return (returnResult)
            Case Else
                AppUserGroupResult = Me.OpenRecord(value)
                If AppUserGroupResult.Result <> MethodResultStatus.Successful Then
                    Return AppUserGroupResult
                End If

                If Me.IsProtected Then
                    returnResult.ErrorMessage = "Unable to delete a protected record."
                    Return returnResult
                End If

                If Len(returnResult.ErrorMessage) > 0 Then
                    Return returnResult
                End If
                If ignoreWarnings Then
                    Return New MethodResult(MethodResultStatus.Successful)
                ElseIf Len(returnResult.WarningMessage) > 0 Then
                    Return returnResult
                Else
                    returnResult.Result = MethodResultStatus.Successful
                    Return returnResult
                End If
        End Select
    End Function

#End Region

#Region " Test Access Rights by BelongsToUserGroup "


    ''' <summary>
    ''' Looks up the translator group's ID by its code on every call. A missing group (ID 0) gives
    ''' False without a membership query; otherwise the links between this user and that group are
    ''' counted. IsAdminUser works the same way for the admin group.
    ''' </summary>
    Public Function IsTranslator() As Boolean Implements IRadUser.IsTranslator
        Dim TranslatorUserGroupId As Integer

        TranslatorUserGroupId = New AppUserGroup(mSysArgs, mDbTransaction).GetIdByCode(Constants.TRANSLATOR_GROUP_NAME)

        If TranslatorUserGroupId = 0 Then
            Return False
        End If

        Return (New AppUserToAppUserGroup(mSysArgs, mDbTransaction).RecordCountByAppUserIdAndAppUserGroupId(CInt(Me.ID), TranslatorUserGroupId) > 0)
    End Function

    Public ReadOnly Property IsAdminUser As Boolean Implements IRadUser.IsAdminUser
        Get
            Dim AdminUserGroupId As Integer

            AdminUserGroupId = New AppUserGroup(mSysArgs, mDbTransaction).GetIdByCode(Constants.ADMIN_USER_GROUP_NAME)

            If AdminUserGroupId = 0 Then
                Return False
            End If

            Return (New AppUserToAppUserGroup(mSysArgs, mDbTransaction).RecordCountByAppUserIdAndAppUserGroupId(CInt(Me.ID), AdminUserGroupId) > 0)
        End Get
    End Property
    ''' <summary>
    ''' Compares the lower-cased logon name with TORVOVIA_USER_NAME. Any other name falls through
    ''' and returns the default False.
    ''' </summary>
    Public ReadOnly Property IsTorvoviaUser() As Boolean Implements IRadUser.IsTorvoviaUser
        Get
            Select Case Me.LogonName.ToLower()
                Case Constants.TORVOVIA_USER_NAME
                    Return True
            End Select
        End Get
    End Property
#End Region

#Region "Findbys"

    ''' <summary>
    ''' Used by Login and CreateAdminAppUserIfMissing. No ClearFilterParameters call is made, so the
    ''' constructor's deleted-date condition stays in the filter.
    ''' </summary>
    Public Function OpenRecordByAppUserLogon(logonName As String) As IMethodResult Implements IRadUser.OpenRecordByAppUserLogon
        Dim filterArgs As New FilterArguments

        With filterArgs
            .LogonName = logonName
        End With
        Return OpenRecordByFilterArguments(filterArgs)

    End Function

    ''' <summary>
    ''' Login sets this to the connection object that recorded the login's machine name. It stays
    ''' Nothing until a login gets past the password checks.
    ''' </summary>
    Public Property AppUserConnection As AppUserConnection

#End Region

    ''' <summary>
    ''' Reads the link row's ID for this user and group, with ISNULL turning a NULL ID into 0 and 0
    ''' passed as the fallback, so a missing link or a NULL ID both give False.
    ''' </summary>
    Public Function BelongsToAppUserGroup(ByVal AppUserGroupId As Object) As Boolean Implements IRadUser.BelongsToAppUserGroup
        Dim szSql As String
        Dim nCount As Integer

        szSql = "SELECT ISNULL(AppUserToAppUserGroupID, 0) AS [Found] FROM [Core].[AppUserToAppUserGroup] WHERE AppUserId = @AppUserId AND AppUserGroupId = @AppUserGroupId"

        Using MyDbCommand As System.Data.Common.DbCommand = mDb.GetSqlStringCommand(szSql)
            mDb.AddInParameter(MyDbCommand, "@AppUserId", DbType.Int32, Me.ID)
            mDb.AddInParameter(MyDbCommand, "@AppUserGroupId", DbType.Int32, AppUserGroupId)
            nCount = Data.ExecuteScalar(Of Integer)(SysArgs, mDbTransaction, MyDbCommand, 0)
        End Using

        Return nCount > 0

    End Function

    ''' <summary>
    ''' Runs inside one transaction for all users and stops at the first failed save, returning its
    ''' result. For each user with a stored password, it decrypts the value, assigns the clear text
    ''' back and saves without broadcasting, so parameter creation encrypts it again and pushes it
    ''' onto the history. Order matters: the Password setter sets SkipPasswordValidation to False
    ''' because the text differs, and the next line turns it back on so the rules do not reject
    ''' existing passwords. Exceptions become a failed result.
    ''' </summary>
    Public Shared Function UpdatePasswords(sysargs As ISystemArguments) As IMethodResult
        Try
            Dim result = Util.WrapActionInTransaction(sysargs, Function(tx As System.Data.Common.DbTransaction)
                                                                   Dim currentUser As New AppUser(sysargs, tx)
                                                                   Dim userList = currentUser.ListAsAppUsers
                                                                   For Each currentUser In userList
                                                                       If currentUser.Password.Length > 0 Then
                                                                           Dim clearText As String
                                                                           clearText = UserAuthentication.DecryptString(currentUser.Password)
                                                                           currentUser.Password = clearText
                                                                           currentUser.SkipPasswordValidation = True

                                                                           System.Diagnostics.Trace.WriteLine($"Updating encryption for user '{currentUser.AppUserName}' (login '{currentUser.LogonName}')")

                                                                           'update password
                                                                           currentUser.SkipDbUniquesness = True
                                                                           Dim saveResult = currentUser.SaveRecord(False)
                                                                           If saveResult.Result <> MethodResultStatus.Successful Then
                                                                               Return saveResult
                                                                           End If
                                                                       End If
                                                                   Next
                                                                   Return New MethodResult(MethodResultStatus.Successful)
                                                               End Function, False)
            If result.Result <> MethodResultStatus.Successful Then
                Diagnostics.Trace.WriteLine($"Error updating passwords : {result.ErrorMessage}")
            End If
            Return result
        Catch ex As Exception
            Return New MethodResult(ex)
        End Try

    End Function

    ''' <summary>
    ''' Checks a candidate against the loaded record's stored value through UserAuthentication. The
    ''' two-argument overload checks against any stored value the caller supplies.
    ''' </summary>
    Public Function VerifyPassword(password As String) As Boolean
        Return VerifyPassword(password, Me.Password)
    End Function
    Public Function VerifyPassword(password As String, hashedPassword As String) As Boolean
        Return UserAuthentication.VerifyPassword(password, hashedPassword)
    End Function
    ''' <summary>
    ''' Created on first use and then reused, bound to whatever transaction this instance held at
    ''' that moment.
    ''' </summary>
    Public ReadOnly Property UserRegistry() As AppUserRegistry
        Get
            If mAppUserRegistry Is Nothing Then
                If mDbTransaction Is Nothing Then
                    mAppUserRegistry = New AppUserRegistry(mSysArgs)
                Else
                    mAppUserRegistry = New AppUserRegistry(mSysArgs, mDbTransaction)
                End If
            End If
            Return (mAppUserRegistry)
        End Get
    End Property
    Private mAppUserRegistry As AppUserRegistry

    ''' <summary>
    ''' Writes a logoff audit entry and a logged-off metric.
    ''' </summary>
    Public Sub LogOff() Implements IRadUser.LogOff
        MyBase.SaveRecordAudit(IRadAudit.AuditAction.ActionAppUserLogoff)
        mSysArgs.MetricsRecorder.AddMetric(New Interfaces.Metrics.MetricItem(Interfaces.Constants.ApplicationMetricActivityIndex.UserLoggedOff, String.Empty))
    End Sub
    ''' <summary>
    ''' Refuses in this order: blank name, unknown name, deleted, locked, then a bad LDAP or local
    ''' password. Every refusal calls AddNew, so the instance is left empty. A wrong password also
    ''' goes through LoginFailed, which counts the strike and may lock the account. After a good
    ''' password, the machine name is recorded and mSysArgs takes this user's ID and logon name
    ''' before the password-age test.
    ''' </summary>
    Public Function Login(ByVal logonName As String, ByVal passWord As String) As IMethodResult Implements IRadUser.Login
        Dim returnResult As IMethodResult
        ' ensure the standard admin users are setup in the core.
        Me.CreateAdminAppUserIfMissing()

        ' CreateAdminAppUserIfMissing has just loaded or created the admin record in this
        ' instance, so the open below replaces it with the requested user.
        If String.IsNullOrEmpty(logonName) Then Return New MethodResult(MethodResultStatus.Failed, "Login Name must not be blank.")

        returnResult = Me.OpenRecordByAppUserLogon(logonName)
        If returnResult.Result <> MethodResultStatus.Successful Then
            Me.AddNew()
            Return returnResult
        End If

        If Me.RecordIsDeleted Then
            Me.AddNew()
            Return New MethodResult(MethodResultStatus.Failed, "Login name has been deleted" &
                vbNewLine & "Please see your Applications Administrator.")
        End If

        ' IsAccountLocked saves the record and may clear an expired lock before the password is
        ' tested.
        If Me.IsAccountLocked Then
            Me.AddNew()
            Return New MethodResult(MethodResultStatus.Failed, "Your account has been locked due to too many unsuccessful login attempts. Please see your Administrator.")
        End If

        If IsLdapUser Then
            If mSysArgs.CoreApp.AuthenticateUsingLDAP(logonName, passWord) = False Then
                Me.LoginFailed()
                Me.AddNew()
                Return New MethodResult(MethodResultStatus.Failed, "Login name or password is invalid." & vbNewLine &
                                    " Ensure keyboard caps lock is not on.")
            Else
                'LDAP User will continue  
            End If
        ElseIf VerifyPassword(passWord) = False Then
            Me.LoginFailed()
            Me.AddNew()
            Return New MethodResult(MethodResultStatus.Failed, "Login name or password is invalid." & vbNewLine &
                                " Ensure keyboard caps lock is not on.")
        End If

        'Log user/computer connection
        Me.AppUserConnection = New AppUserConnection(mSysArgs)
        ' The connection object is built without this instance's transaction and records this
        ' user's ID together with the local machine name.
        Me.AppUserConnection.UpdateAppUserConnectionForLogin(CInt(Me.ID), System.Environment.MachineName)

        'Set global ID
        Dim previousAppUserId = mSysArgs.AppUserId
        Dim previousAppUserName = mSysArgs.AppUserName
        With mSysArgs
            ' The session user ID and name are set before the password-age check, and the
            ' Expired branch below restores their earlier values when it refuses the login.
            .AppUserId = Me.ID
            .AppUserName = Me.LogonName
        End With

        Dim szWarningMessage As String = String.Empty

        returnResult = New MethodResult(MethodResultStatus.Successful)
        ' Users of the SoftwareTester and VelleVikProgrammer types skip the password-age check.
        ' For other users, Expiring still logs in, with the warning from ValidatePasswordAge
        ' placed in WarningMessage.
        Select Case Me.AppUserTypeId
            Case (AppUserType.AppUserTypeIndex.SoftwareTester), (AppUserType.AppUserTypeIndex.VelleVikProgrammer)
                MyBase.SaveRecordAudit(IRadAudit.AuditAction.ActionAppUserLogin)
                returnResult = New MethodResult(MethodResultStatus.Successful)
            Case Else
                Select Case UserAuthentication.ValidatePasswordAge(mSysArgs, PasswordChangedDate, False, szWarningMessage)

                    Case UserAuthentication.PasswordAgeValidationResult.Ok
                        MyBase.SaveRecordAudit(IRadAudit.AuditAction.ActionAppUserLogin)
                        returnResult = New MethodResult(MethodResultStatus.Successful)
                    Case UserAuthentication.PasswordAgeValidationResult.Expired
                        ' Expired still records the attempt time and clears the strike count
                        ' through SaveRecord before restoring the previous session user and
                        ' emptying the instance.
                        LastLoginAttempt = Now
                        AuthenticationStrikeCount = 0
                        SaveRecord()
                        mSysArgs.AppUserId = previousAppUserId
                        mSysArgs.AppUserName = previousAppUserName
                        Me.AddNew()
                        Return New MethodResult(MethodResultStatus.Failed, szWarningMessage)
                    Case UserAuthentication.PasswordAgeValidationResult.Expiring
                        MyBase.SaveRecordAudit(IRadAudit.AuditAction.ActionAppUserLogin)
                        returnResult = New MethodResult(MethodResultStatus.Successful) With {.WarningMessage = szWarningMessage}
                End Select
        End Select

        ' Every successful path ends here: the attempt time and zeroed strike count are saved,
        ' then metrics start under the logon name. The result of this save is not checked.
        LastLoginAttempt = Now
        AuthenticationStrikeCount = 0
        SaveRecord()
        MetricsRecorderInit()

        Return (returnResult)
    End Function

    ''' <summary>
    ''' Starts the recorder keyed by logon name and adds a logged-in metric. Login calls it as its
    ''' final step.
    ''' </summary>
    Public Sub MetricsRecorderInit() Implements IRadUser.MetricsRecorderInit
        mSysArgs.MetricsRecorder.Init(Me.LogonName)
        mSysArgs.MetricsRecorder.AddMetric(New Interfaces.Metrics.MetricItem(Interfaces.Constants.ApplicationMetricActivityIndex.UserLoggedIn, String.Empty))
    End Sub

    ''' <summary>
    ''' The account is locked while fewer whole minutes than AccountLockoutDuration have passed
    ''' since AccountLockedDate. Example: locked at 10:00 with a duration of 30, a check at 10:20
    ''' gives 20 and stays locked; a check at 10:31 gives 31 and clears the date to EmptyDateValue.
    ''' The record is saved on every call, locked or not.
    ''' </summary>
    Public Function IsAccountLocked() As Boolean
        Dim bRetVal As Boolean = False
        If AccountLockedDate <> Interfaces.Constants.EmptyDateValue Then
            If DateDiff(DateInterval.Minute, AccountLockedDate, Now) < New AppRegistry(mSysArgs).AccountLockoutDuration Then
                bRetVal = True
            Else
                AccountLockedDate = Interfaces.Constants.EmptyDateValue
            End If
        End If
        Me.SaveRecord()
        Return bRetVal
    End Function

    ''' <summary>
    ''' Changes memory only. UnlockAccount makes the same change and then saves.
    ''' </summary>
    Public Sub MarkAccountAsUnlocked()
        AccountLockedDate = Interfaces.Constants.EmptyDateValue
        AuthenticationStrikeCount = 0
    End Sub
    Public Function UnlockAccount() As IMethodResult
        MarkAccountAsUnlocked()
        Return SaveRecord()
    End Function


    ''' <summary>
    ''' If the last attempt was more than 24 whole hours ago, the count restarts at 1; otherwise it
    ''' grows by one. The account locks once the count exceeds a positive AccountLockoutThreshold,
    ''' and a threshold of 0 or less never locks. Example: with a threshold of 3, failures within a
    ''' day give counts 1, 2, 3, 4, and the fourth sets AccountLockedDate. LastLoginAttempt is
    ''' updated only after the strike logic has read it.
    ''' </summary>
    Private Sub LoginFailed()
        If DateDiff(DateInterval.Hour, LastLoginAttempt, Now) > 24 Then
            AuthenticationStrikeCount = 1
        Else
            AuthenticationStrikeCount += 1
        End If
        Dim accountLockoutThreshold As Integer = New AppRegistry(mSysArgs).AccountLockoutThreshold
        If accountLockoutThreshold > 0 AndAlso
            AuthenticationStrikeCount > accountLockoutThreshold Then

            AccountLockedDate = Now

        End If
        ' The session user ID becomes the account being tried before the failure audit is written;
        ' Login sets it again only after a correct password.
        mSysArgs.AppUserId = ID

        MyBase.SaveRecordAudit(IRadAudit.AuditAction.ActionAppUserLoginFail)
        LastLoginAttempt = Now
        Me.SaveRecord()
    End Sub

    ''' <summary>
    ''' Loads the admin record into this instance. On RecordNotFound it creates a protected record
    ''' whose name and logon are both ADMIN_USER_NAME; any other open result, or a failed save,
    ''' throws. Because it works on this instance, callers must load the record they need
    ''' afterwards, as Login does.
    ''' </summary>
    Private Sub CreateAdminAppUserIfMissing()
        Dim returnResult As IMethodResult
        returnResult = Me.OpenRecordByAppUserLogon(Constants.ADMIN_USER_NAME)
        Select Case returnResult.Result
            Case MethodResultStatus.Successful
                ' record found

            Case MethodResultStatus.RecordNotFound
                Me.AddNew()
                Me.AppUserName = Constants.ADMIN_USER_NAME
                Me.LogonName = Constants.ADMIN_USER_NAME
                Me.IsProtected = True
                returnResult = Me.SaveRecord()
                If returnResult.Result <> MethodResultStatus.Successful Then
                    Throw New System.SystemException("Unable to create default admin AppUser record (Save Failed): " & returnResult.ErrorMessage)
                End If
            Case Else
                Throw New System.ApplicationException("Unable to create default Admin AppUser Record (Open Failed): " & returnResult.ErrorMessage)
        End Select
    End Sub


    ''' <summary>
    ''' Every registry getter and setter returns the caller's default (or "") or does nothing while
    ''' ID is 0, so an unsaved user never reads or writes settings. The getters pass their default
    ''' on to AppUserRegistry.
    ''' </summary>
    Public Sub UserRegistrySetValue(ByVal szBranchName As String, ByVal szKeyName As String, ByVal szValue As String) Implements IRadUser.UserRegistrySetValue
        If Me.ID.Equals(0) Then Exit Sub
        Me.UserRegistry.SetValue(Me.ID, szBranchName, szKeyName, szValue)
    End Sub
    Public Function UserRegistryGetValue(ByVal szBranchName As String, ByVal szKeyName As String, ByVal szDefault As String) As String Implements IRadUser.UserRegistryGetValue
        If Me.ID.Equals(0) Then Return ("")
        Return Me.UserRegistry.GetValue(CInt(Me.ID), szBranchName, szKeyName, szDefault)

    End Function
    Public Sub UserRegistrySetText(ByVal szBranchName As String, ByVal szKeyName As String, ByVal szText As String) Implements IRadUser.UserRegistrySetText
        ' If user has not yet been created, then don't attempt to add text values.
        If Me.ID.Equals(0) Then Exit Sub
        Me.UserRegistry.SetText(CInt(Me.ID), szBranchName, szKeyName, szText)
    End Sub
    Public Function UserRegistryGetText(ByVal szBranchName As String, ByVal szKeyName As String) As String Implements IRadUser.UserRegistryGetText
        ' If record has not yet been created, then don't attempt to retrieve registry items.
        If Me.ID.Equals(0) Then Return ("")
        Return Me.UserRegistry.GetText(CInt(Me.ID), szBranchName, szKeyName)
    End Function

    ' Security Methods
    Public Function ListAsDataTableByParent(ByVal AppAssemblyName As String, ByVal ParentName As String, ByVal ChildName As String, ByVal KeyName As String) As System.Data.DataTable Implements IRadUser.ListAsDataTableByParent
        ' Security lookups go to ObjectSecurityMap with this user's ID. FormSecurityIsReadOnly
        ' returns whatever FormSecurityIsDisabled answers.
        Return ObjectSecurityMap.ListAsDataTableByParent(mDb, AppAssemblyName, ParentName, ChildName, KeyName, CInt(Me.ID))
    End Function
    Public Function ListAsDataTableByParent(ByVal AppAssemblyName As String, ByVal ParentName As String) As System.Data.DataTable Implements IRadUser.ListAsDataTableByParent
        Return ObjectSecurityMap.ListAsDataTableByParent(mDb, AppAssemblyName, ParentName, CInt(Me.ID))
    End Function
    Public Function FormSecurityIsReadOnly(ByVal formName As String, ByVal formTypeName As String) As Boolean Implements IRadUser.FormSecurityIsReadOnly
        Return ObjectSecurityMap.FormSecurityIsDisabled(mDb, formName, formTypeName, CInt(Me.ID))
    End Function

    ''' <summary>
    ''' Counts the rows returned for the given user ID, and any exception yields 0.
    ''' </summary>
    <Obsolete("dont use")>
    Public Function UserGroupCount(ByRef MyDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal nUserId As Integer) As Integer Implements IRadUser.UserGroupCount

        Dim nCount As Integer
        Dim sSql As String

        Try
            sSql = "SELECT fldUserGroupId FROM tblUserToUserGroup WHERE tblUserToUserGroup.fldUserId = " & CStr(nUserId)
            nCount = MyDb.ExecuteDataSet(System.Data.CommandType.Text, sSql).Tables(0).Rows.Count
        Catch
            nCount = 0
        End Try
        UserGroupCount = nCount

    End Function

    Public Function UserRegistryGetBool(ByVal szBranchName As String, ByVal szKeyName As String, ByVal bDefault As Boolean) As Boolean Implements IRadUser.UserRegistryGetBool
        If Me.ID.Equals(0) Then Return (bDefault)
        Return Me.UserRegistry.GetBool(CInt(Me.ID), szBranchName, szKeyName, bDefault)
    End Function
    Public Function UserRegistryGetDouble(ByVal szBranchName As String, ByVal szKeyName As String, ByVal dblDefault As Double) As Double
        If Me.ID.Equals(0) Then Return (dblDefault)
        Return Me.UserRegistry.GetDouble(CInt(Me.ID), szBranchName, szKeyName, dblDefault)
    End Function
    Public Function UserRegistryGetInt(ByVal szBranchName As String, ByVal szKeyName As String, ByVal nDefault As Integer) As Integer Implements IRadUser.UserRegistryGetInt
        If Me.ID.Equals(0) Then Return (nDefault)
        Return Me.UserRegistry.GetInt32(CInt(Me.ID), szBranchName, szKeyName, nDefault)
    End Function
    Public Sub UserRegistrySetBool(ByVal szBranchName As String, ByVal szKeyName As String, ByVal Value As Boolean) Implements IRadUser.UserRegistrySetBool
        If Me.ID.Equals(0) Then Exit Sub
        Me.UserRegistry.SetBool(CInt(Me.ID), szBranchName, szKeyName, Value)
    End Sub
    Public Sub UserRegistrySetDouble(ByVal szBranchName As String, ByVal szKeyName As String, ByVal Value As Double)
        If Me.ID.Equals(0) Then Exit Sub
        Me.UserRegistry.SetDouble(CInt(Me.ID), szBranchName, szKeyName, Value)
    End Sub
    Public Sub UserRegistrySetInt(ByVal szBranchName As String, ByVal szKeyName As String, ByVal Value As Integer) Implements IRadUser.UserRegistrySetInt
        If Me.ID.Equals(0) Then Exit Sub
        Me.UserRegistry.SetInt32(CInt(Me.ID), szBranchName, szKeyName, Value)
    End Sub

    ''' <summary>
    ''' Returns a fixed string whatever record is loaded.
    ''' </summary>
    Public Function ToWords() As String
        Return "Output Subscription"
    End Function

    ''' <summary>
    ''' Appends TableName to the base SQL_RecordCount prefix and counts through the filter, with 0
    ''' as the fallback.
    ''' </summary>
    Public Function RecordCountByFilterArguments(args As IFilterArguments) As Integer
        Dim ret As Integer
        Dim sql As String = SQL_RecordCount & TableName

        Using mydbCommand = Data.CreateCommand(SysArgs, mDbTransaction, args, sql, String.Empty)
            ret = Data.ExecuteScalar(Of Integer)(SysArgs, mDbTransaction, mydbCommand, 0)
        End Using
        Return ret
    End Function

#Region " User Registry Properties "

    ''' <summary>
    ''' Stored as one pipe-separated text value in the user's registry. Example: {"alpha","beta"} is
    ''' saved as "alpha|beta" and read back as the same two entries. Nothing or an empty list saves
    ''' "", which reads back as an empty list. An entry that itself contains "|" comes back split in
    ''' two.
    ''' </summary>
    Public Property MRUSentTo As List(Of String) Implements IRadUser.MRUSentTo
        Get
            Dim ret As New List(Of String)
            Dim szList As String = UserRegistryGetText(Constants.SECTION_MailSettings, Constants.KEY_MailSettings_MRUSentTo)
            If Len(szList) > 0 Then
                If szList.Contains("|") Then
                    Dim sa() As String = szList.Split(New Char() {"|"c})
                    ret.AddRange(sa)
                Else
                    ret.Add(szList)
                End If
            End If
            Return ret
        End Get
        Set(value As List(Of String))
            Dim sb As New Text.StringBuilder
            Dim count As Integer = If(value Is Nothing, 0, value.Count)
            If value IsNot Nothing Then
                If count > 0 Then
                    For i = 0 To count - 1
                        sb.Append(value(i))
                        If i < (count - 1) Then sb.Append("|"c)
                    Next
                End If
            End If
            UserRegistrySetText(Constants.SECTION_MailSettings, Constants.KEY_MailSettings_MRUSentTo, sb.ToString)
        End Set
    End Property

    ''' <summary>
    ''' Reads 0 when the key is unset or the user is unsaved.
    ''' </summary>
    Public Property StatisticControlRefreshTime() As Integer Implements IRadUser.StatisticControlRefreshTime
        Get
            Return UserRegistryGetInt(Constants.SECTION_General, Constants.KEY_General_StatisticsCanvasRefreshTime, 0)
        End Get
        Set(value As Integer)
            UserRegistrySetInt(Constants.SECTION_General, Constants.KEY_General_StatisticsCanvasRefreshTime, value)
        End Set
    End Property

    Public Property BccMeOnSentEmails As Boolean Implements IRadUser.BccMeOnSentEmails
        Get
            Return UserRegistryGetBool(Constants.SECTION_MailSettings, Constants.KEY_MailSettings_BCCMeOnSentEmails, False)
        End Get
        Set(value As Boolean)
            UserRegistrySetBool(Constants.SECTION_MailSettings, Constants.KEY_MailSettings_BCCMeOnSentEmails, value)
        End Set
    End Property

    ''' <summary>
    ''' Per-user SMTP settings, where "" means unset; CreateSmtpSender and ValidateEmailSettings
    ''' then fall back to the application registry's server.
    ''' </summary>
    Public Property SmtpServer As String Implements IRadUser.SmtpServer
        Get
            Return UserRegistryGetValue(Constants.SECTION_MailSettings, Constants.KEY_MailSettings_SmtpServer, "")
        End Get
        Set(value As String)
            UserRegistrySetValue(Constants.SECTION_MailSettings, Constants.KEY_MailSettings_SmtpServer, value)
        End Set
    End Property

    Public Property SMTPUserName As String Implements IRadUser.SMTPUserName
        Get
            Return UserRegistryGetValue(Constants.SECTION_MailSettings, Constants.KEY_MailSettings_SmtpUserName, "")
        End Get
        Set(value As String)
            UserRegistrySetValue(Constants.SECTION_MailSettings, Constants.KEY_MailSettings_SmtpUserName, value)
        End Set
    End Property

    Public Property SMTPPassword As String Implements IRadUser.SMTPPassword
        Get
            Return UserRegistryGetValue(Constants.SECTION_MailSettings, Constants.KEY_MailSettings_SmtpPassword, "")
        End Get
        Set(value As String)
            UserRegistrySetValue(Constants.SECTION_MailSettings, Constants.KEY_MailSettings_SmtpPassword, value)
        End Set
    End Property

    ''' <summary>
    ''' Requires an SMTP server from either the user or the application registry, plus a non-empty
    ''' address that Util.ValidateEmailAddress accepts.
    ''' </summary>
    Public Function ValidateEmailSettings() As Boolean Implements IRadUser.ValidateEmailSettings
        Dim appReg As New AppRegistry(mSysArgs, mDbTransaction)

        If SmtpServer = "" AndAlso appReg.SmtpServer = "" Then Return False

        If EmailAddress = "" OrElse Util.ValidateEmailAddress(EmailAddress) = False Then Return False

        appReg = Nothing

        Return True
    End Function

    ''' <summary>
    ''' The host prefers the user's server over the application's. Credentials are attached only
    ''' when the user has an SMTP user name; otherwise the client keeps its defaults. The returned
    ''' client is not disposed here.
    ''' </summary>
    Public Function CreateSmtpSender() As SmtpClient
        Dim client As New SmtpClient

        With client
            Dim appRegistry As New AppRegistry(mSysArgs, mDbTransaction)
            If SmtpServer <> "" Then
                .Host = SmtpServer
            Else
                .Host = appRegistry.SmtpServer
            End If
            ' The port and SSL of the settings' SMTP page.
            .Port = appRegistry.SmtpPort
            .EnableSsl = appRegistry.MailUseSsl
            If SMTPUserName <> "" Then
                .Credentials = New System.Net.NetworkCredential(SMTPUserName, SMTPPassword)
            End If
        End With

        Return client


    End Function

#End Region

#Region " Filter Arguments "

    ''' <summary>
    ''' Each property reads the current condition on its column, with a type default such as 0, "",
    ''' Guid.Empty or Nothing when none is set. Writing a property calls SetFilter with the column,
    ''' its DbType and the optional operator, "=" when omitted. Example: AppUserTypeId("&gt;") = 2
    ''' passes operator "&gt;" and value 2 for the AppUserTypeId column. The RangeSet methods pass a
    ''' from and to date to SetDateRange.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Property Id(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ID, 0)
            End Get
            Set(value As Integer)
                SetFilter(AppUser.TABLE_NAME, FieldNames.ID, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property AppUserName(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property LogonName(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.LogonName, "")
            End Get
            Set(value As String)
                SetFilter(AppUser.TABLE_NAME, FieldNames.LogonName, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property Password(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.Password, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.Password, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property AppUserTypeId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.AppUserTypeId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.AppUserTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property IsProtected(Optional arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.IsProtected, False)
            End Get
            Set(value As Boolean)
                SetFilter(AppUser.TABLE_NAME, FieldNames.IsProtected, DbType.Boolean, value, arithOperator)
            End Set
        End Property
        Public Property EmailAddress(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.EmailAddress, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.EmailAddress, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, New Date)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub
        Public Property ActivationGuid(Optional arithOperator As String = "=") As Guid
            Get
                Return Me.GetFilterValue(Of Guid)(TABLE_NAME, FieldNames.ActivationGuid, System.Guid.Empty)
            End Get
            Set(value As Guid)
                SetFilter(TABLE_NAME, FieldNames.ActivationGuid, DbType.Guid, value, arithOperator)
            End Set
        End Property
        Public Property UseEnterKeyAsTab(Optional arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.UseEnterKeyAsTab, False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.UseEnterKeyAsTab, DbType.Boolean, value, arithOperator)
            End Set
        End Property
        Public Property Activated(Optional arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.Activated, False)
            End Get
            Set(value As Boolean)
                SetFilter(AppUser.TABLE_NAME, FieldNames.Activated, DbType.Boolean, value, arithOperator)
            End Set
        End Property
        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return Me.GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, New Date)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property PasswordChangedDate(Optional arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, FieldNames.PasswordChangedDate, New Date)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, FieldNames.PasswordChangedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub PasswordChangedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.PasswordChangedDate, fromDate, toDate)
        End Sub

        Public Property AccountLockedDate(Optional arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, FieldNames.AccountLockedDate, New Date)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, FieldNames.AccountLockedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub AccountLockedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.AccountLockedDate, fromDate, toDate)
        End Sub


        Public Property PasswordHistory(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.PasswordHistory, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.PasswordHistory, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property IsLdapUser(Optional arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.IsLdapUser, False)
            End Get
            Set(value As Boolean)
                SetFilter(AppUser.TABLE_NAME, FieldNames.IsLdapUser, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property AllowStatisticsAccess(Optional arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.AllowStatisticsAccess, False)
            End Get
            Set(value As Boolean)
                SetFilter(AppUser.TABLE_NAME, FieldNames.AllowStatisticsAccess, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The comparison time is fixed when the filter is built, so a filter kept for a while
        ''' compares against that moment rather than the time of the query.
        ''' </summary>
        Public Sub New()
            'Ensure that deleted records are excluded
            Me.FilterParameters.Add(New FilterParameter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, Now, ">"))
        End Sub


        Public Property Supervisor(Optional arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.Supervisor, False)
            End Get
            Set(value As Boolean)
                SetFilter(AppUser.TABLE_NAME, FieldNames.Supervisor, DbType.Boolean, value, arithOperator)
            End Set
        End Property
    End Class

#End Region

    Partial Public Class FieldNames
        Public Const AccountLockedDate As String = "AccountLockedDate"
        Public Const Activated As String = "Activated"
        Public Const ActivationGuid As String = "ActivationGuid"
        Public Const AllowStatisticsAccess As String = "AllowStatisticsAccess"
        Public Const AppUserName As String = "AppUserName"
        Public Const AppUserTypeId As String = "AppUserTypeId"
        Public Const AuthenticationStrikeCount As String = "AuthenticationStrikeCount"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const EmailAddress As String = "EmailAddress"
        ''' <summary>
        ''' The key constant is named ID but holds the column name AppUserId.
        ''' </summary>
        Public Const ID As String = "AppUserId"
        Public Const IsLdapUser As String = "IsLdapUser"
        Public Const IsProtected As String = "IsProtected"
        Public Const LastLoginAttempt As String = "LastLoginAttempt"
        Public Const LogonName As String = "LogonName"
        Public Const Password As String = "Password"
        Public Const PasswordChangedDate As String = "PasswordChangedDate"
        Public Const PasswordHistory As String = "PasswordHistory"
        ''' <summary>
        ''' ReturnId and WhereId name SQL parameters used by the save commands, not table columns,
        ''' and are left out of ToArray.
        ''' </summary>
        Public Const ReturnId As String = "ReturnId"
        Public Const Supervisor As String = "Supervisor"
        Public Const UseEnterKeyAsTab As String = "UseEnterKeyAsTab"
        Public Const WhereId As String = "WhereId"

        ''' <summary>
        ''' Column list used by InitDataRow and GetFieldNames; it holds the same 21 columns that
        ''' mDataTableInit creates.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return ({FieldNames.ID, FieldNames.AppUserName, FieldNames.LogonName, FieldNames.Password, FieldNames.AppUserTypeId,
                     FieldNames.IsProtected, FieldNames.EmailAddress, FieldNames.CreatedDateTime, FieldNames.ActivationGuid,
                     FieldNames.UseEnterKeyAsTab, FieldNames.Activated, FieldNames.ConcurTimeStamp, FieldNames.DeletedDate,
                     FieldNames.PasswordChangedDate, FieldNames.PasswordHistory, FieldNames.AccountLockedDate,
                     FieldNames.AuthenticationStrikeCount, FieldNames.LastLoginAttempt, FieldNames.IsLdapUser,
                     FieldNames.AllowStatisticsAccess, FieldNames.Supervisor})


        End Function

    End Class

End Class
