' Stores per-user settings in [Core].[AppUserRegistry], where each row is found by an app user id,
' a branch name and a key name. Every property reads and writes one DataRow, mDataRow, so opening,
' validating and saving all work on that shared row. A save runs ValidateRecord and a database
' check for duplicates and for a stale timestamp, then an INSERT or a timestamp-guarded UPDATE
' built here. For the RadDesktop and RadWebSite client types, saves, deletes and several list
' calls go to mSysArgs.DalvaVanProvider instead. The Get/Set helpers open or create the row for a
' user/branch/key triple, and the nested FilterArguments class builds the column filters every
' lookup uses.
Option Strict On
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Runtime.Serialization

Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Microsoft.VisualBasic
Imports System.Runtime.CompilerServices

Imports Torvovia.Interfaces


<DataContract()>
Partial Public Class AppUserRegistry
    Inherits BaseBusinessClass
#Region "Class Constants"
    ''' <summary>
    ''' Caption for this class; NewCommon copies it into ClassNameAsWords, which DeleteRecord puts
    ''' into its "not specified" fault message.
    ''' </summary>
    Public Shared ReadOnly Property ClassNameToText As String = "App User Registry"
    ''' <summary>
    ''' Fully qualified table name, used by TableName and by every FilterArguments property, so
    ''' filters are always qualified with this table.
    ''' </summary>
    Public Const TABLE_NAME As String = "[Core].[AppUserRegistry]"
    ''' <summary>
    ''' Serves as the column name, the FindMember and DisplayMember value, and the filter column for
    ''' BranchName, so renaming the column means changing only this constant.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "BranchName"
    ''' <summary>
    ''' Column aliases contain spaces, so these are display headings for ListAsDataTable grids
    ''' rather than names the object's properties can bind to.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT AppUserRegistryId, AppUserId AS [App User Id], BranchName AS [Branch Name], KeyName AS [Key Name], KeyValue AS [Key Value], XMLValue AS [XML Value] FROM [Core].[AppUserRegistry]"
    ''' <summary>
    ''' The leading space lets this clause be appended straight after the SELECT and any WHERE text
    ''' without running the words together.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY BranchName"
#End Region

    ''' <summary>
    ''' Turns a property into its table column for filter expressions. For example, a member named
    ''' "ID" maps to AppUserRegistryId and "BranchName" matches DISPLAY_FIELDNAME. Any property not
    ''' listed throws NotSupportedException instead of returning a guess.
    ''' </summary>
    Public Overloads Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Dim lStr As String
        Select Case m.Name
            Case "ID" : lStr = "AppUserRegistryId"
            Case "AppUserId" : lStr = "AppUserId"
            Case DISPLAY_FIELDNAME : lStr = DISPLAY_FIELDNAME
            Case "KeyName" : lStr = "KeyName"
            Case "KeyValue" : lStr = "KeyValue"
            Case "XMLValue" : lStr = "XMLValue"
            Case "ConcurTimeStamp" : lStr = "ConcurTimeStamp"
            Case "CreatedDateTime" : lStr = "CreatedDateTime"


            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
        Return lStr
    End Function


    ''' <summary>
    ''' Returns the same text as UniqueDescription, so lists and debuggers show the user, branch and
    ''' key.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Joins the user description, branch and key. The first Length check sees an empty builder, so
    ''' no leading comma is written; users "Smith", branch "Grid" and key "Width" give "Smith, Grid,
    ''' Width". Reading this property triggers the AppUser lazy load below, which can throw if the
    ''' user record cannot be opened.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sbName As New System.Text.StringBuilder


            If sbName.Length > 0 Then sbName.Append(", ")
            sbName.Append(AppUser.UniqueDescription)
            If sbName.Length > 0 Then sbName.Append(", ")
            sbName.Append(BranchName)
            If sbName.Length > 0 Then sbName.Append(", ")
            sbName.Append(KeyName)

            Return sbName.ToString()
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "AppUserRegistryId"
        End Get
    End Property
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "AppUserRegistryId"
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
#Region "start Torvovia.Interfaces.IDataObject implementation"
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated()
        End Get
    End Property

    ''' <summary>
    ''' Backed by the AppUserRegistryId column. A DBNull id reads as 0, which is the value
    ''' OpenRecord, RecordData and DeleteRecord treat as "not yet saved or not specified".
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("AppUserRegistryId")) Then Return 0 Else Return mDataRow("AppUserRegistryId")
        End Get
        Set(ByVal Value As Object)
            ' Both Nothing and DBNull are stored as DBNull, so the getter above then reports 0.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("AppUserRegistryId") = DBNull.Value
            Else
                mDataRow("AppUserRegistryId") = Value
            End If
        End Set
    End Property
#End Region

    <DisplayName("App User")>
    <Required(ErrorMessage:="App User is required")>
    <UIHint("DDLAppUsers")>
    Public Property AppUserId As Integer
        Get
            ' CInt of the raw cell; a new row holds the column default 0, which ValidateRecord
            ' rejects.
            Return CInt(mDataRow("AppUserId"))
        End Get
        Set(ByVal Value As Integer)
            mDataRow("AppUserId") = Value
        End Set
    End Property

    ''' <summary>
    ''' Cached AppUser for the AppUser property; it is re-pointed or reopened whenever AppUserId
    ''' changes.
    ''' </summary>
    Private mAppUser As AppUser
    ''' <summary>
    ''' Loads the related AppUser on demand and reuses it while its ID still equals AppUserId. For
    ''' example, a cache holding user 3 with AppUserId now 5 reopens record 5. An AppUserId of -1
    ''' gives a blank new AppUser instead of a lookup.
    ''' </summary>
    Public ReadOnly Property AppUser() As AppUser
        Get
            ' In a single-line If the colon keeps AddNew inside the Then branch, so a fresh
            ' AppUser starts blank only when the cache was empty.
            If mAppUser Is Nothing Then mAppUser = New AppUser(mSysArgs, mDbTransaction) : mAppUser.AddNew()
            With mAppUser
                If CInt(.ID) <> AppUserId Then
                    If AppUserId = -1 Then
                        .AddNew()
                    Else
                        Dim myResult As IMethodResult = .OpenRecord(AppUserId)
                        ' On a failed open the cache is cleared before throwing, so the next read
                        ' retries from scratch instead of reusing a half-loaded user.
                        If myResult.Result <> IMethodResult.MethodResultStatus.Good Then
                            mAppUser = Nothing
                            Throw New ApplicationException("Unable to open Torvovia.Core.AppUser record. " & myResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return mAppUser
        End Get
    End Property

    <DisplayName("Branch Name")>
    <Required(ErrorMessage:="Branch Name is required")>
    <StringLength(50)>
    Public Property BranchName As String
        Get
            ' CStr relies on the column default "" for new rows; the value comes back already
            ' trimmed by the setter.
            Return CStr(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal Value As String)
            ' Microsoft.VisualBasic Trim turns Nothing into "" and "  Grid " into "Grid", so a
            ' blank-only name is stored as "" and then fails ValidateRecord.
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

    <DisplayName("Key Name")>
    <Required(ErrorMessage:="Key Name is required")>
    <StringLength(100)>
    Public Property KeyName As String
        Get
            ' Part of the user/branch/key triple that ValidateRecordUsingDatabase keeps unique.
            Return CStr(mDataRow("KeyName"))
        End Get
        Set(ByVal Value As String)
            mDataRow("KeyName") = Trim(Value)
        End Set
    End Property
    <DisplayName("Key Value")>
    <StringLength(100)>
    Public Property KeyValue As String
        Get
            Return CStr(mDataRow("KeyValue"))
        End Get
        Set(ByVal Value As String)
            ' Holds the text that GetValue, GetBool, GetDouble and GetInt32 convert, and that the
            ' typed setters write as strings.
            mDataRow("KeyValue") = Trim(Value)
        End Set
    End Property

    <DisplayName("XMLValue")>
    <DataType(DataType.MultilineText)>
    Public Property XMLValue As String
        Get
            ' The column defaults to DBNull, so a row never given XML text reads as "". GetText
            ' returns this for found rows.
            If IsDBNull(mDataRow("XMLValue")) Then Return "" Else Return CStr(mDataRow("XMLValue"))
        End Get
        Set(ByVal Value As String)
            ' Trim stores "" rather than DBNull when Nothing is assigned.
            mDataRow("XMLValue") = Trim(Value)
        End Set
    End Property
    <DisplayName("Concur Time Stamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            ' Returns Nothing for rows not yet saved; SaveRecord writes the database's timestamp
            ' back here after each successful insert or update.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing Else Return CType(mDataRow("ConcurTimeStamp"), Byte())
        End Get
        Set(ByVal Value As Byte())
            ' Normally set only by loading or saving; an UPDATE succeeds only when this value
            ' still matches the stored one.
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property
    <DisplayName("Created Date Time")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime As Date
        Get
            ' Returning Nothing from a Date property yields the default Date value rather than a
            ' null.
            If IsDBNull(mDataRow("CreatedDateTime")) Then Return Nothing
            Return CDate(mDataRow("CreatedDateTime"))
        End Get
    End Property
    ''' <summary>
    ''' Starts a blank insert: replaces mDataRow with a fresh row from CreateDataRow, clears
    ''' deletion and OldId state, and marks the object new so the next save takes the INSERT path.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        ' Local time stamp for the in-memory row; CreateInsertDbCommand does not list
        ' CreatedDateTime, so this value is not sent by the insert.
        mDataRow("CreatedDateTime") = DateTime.Now()

    End Sub
    ''' <summary>
    ''' Keeps every field of the current row but zeroes the id and flags it new, so the next save
    ''' inserts a copy. The copied ConcurTimeStamp is not sent, because inserts make that parameter
    ''' output only.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("AppUserRegistryId") = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function
    ''' <summary>
    ''' DBNull means no record. Any other value is converted with CInt and checked through an Id "="
    ''' filter on the base RecordExists.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal Value As Object) As Boolean

        If IsDBNull(Value) Then
            Return False
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = CInt(Value)
            End With
            Return RecordExists(filterArgs)
        End If

    End Function

    ''' <summary>
    ''' A throwaway AppUserRegistry sharing this instance's arguments and transaction supplies a
    ''' blank row shaped like this table. The base method receives that row and FieldNames.ToArray
    ''' to initialise the caller's row.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim newDataRow As DataRow = New AppUserRegistry(mSysArgs, mDbTransaction).mDataTable.NewRow()
        MyBase.InitDataRow(dataRow, newDataRow, FieldNames.ToArray())
    End Sub

    ''' <summary>
    ''' Typed wrapper that fixes the id type to Integer for the base code lookup.
    ''' </summary>
    Public Overloads Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function
    ''' <summary>
    ''' Same ordered list as FieldNames.ToArray, which follows the column order of mDataTableInit.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function
    ''' <summary>
    ''' Opens the AppUserRegistry record with the given Id from the AppUserRegistry table.
    ''' </summary>
    ''' <param name="Value">Primary Unique Index</param>
    ''' <returns>IMethodResult</returns>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' Id 0 is refused before any query, for example OpenRecord(0) returns a Fault result. CInt
        ' also means a non-numeric value throws rather than returning a result.
        If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.Fault, "Unable to open record where Id has not been specified.")
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function
    ''' <summary>
    ''' Loads the row for one user, branch and key. ValidateRecordUsingDatabase keeps this triple
    ''' unique, so at most one row should match. Every Get and Set helper depends on this lookup.
    ''' </summary>
    Public Function OpenRecordByAppUserIdBranchNameKeyName(ByVal appUserId As Integer, ByVal branchName As String, ByVal keyName As String) As IMethodResult
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .AppUserId("=") = appUserId
            .BranchName("=") = branchName
            .KeyName("=") = keyName
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function
    ''' <summary>
    ''' Same three equality filters as the open above, but only reports whether a match exists and
    ''' leaves the current row untouched.
    ''' </summary>
    Public Function RecordExistsForAppUserIdBranchNameKeyName(ByVal appUserId As Integer, ByVal branchName As String, ByVal keyName As String) As Boolean
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .AppUserId("=") = appUserId
            .BranchName("=") = branchName
            .KeyName("=") = keyName
        End With
        Return RecordExists(filterArgs)
    End Function
    ''' <summary>
    ''' Saves the current Group record.  If the record is new (mbnew then a new AppUserRegistry record is created otherwise the
    ''' existing record is overwritten.  Most table fields are saved by this function (use overriding method
    ''' if you wish to save specific fields only).  Warning updating existing records will fail if ConcurTimeStamp value in is 
    ''' Record is not the same as that on file (concurrency control)
    ''' </summary>
    ''' <returns>IMethodResult</returns>
    ''' <remarks>Use ValidateRecord() and GetValidationErrorsAsHtml to return any validation errors.</remarks>
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Saves the current Group record.  If the record is new (mbnew then a new AppUserRegistry record is created otherwise the
    ''' existing record is overwritten.  Most table fields are saved by this function (use overriding method
    ''' if you wish to save specific fields only).  Warning updating existing records will fail if ConcurTimeStamp value in is 
    ''' Record is not the same as that on file (concurrency control)
    ''' </summary>
    ''' <returns>IMethodResult</returns>
    ''' <remarks>Use ValidateRecord() and GetValidationErrorsAsHtml to return any validation errors.</remarks>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        ' myMethodResult is reused only by the database path; the provider path builds its own
        ' result r.
        Dim myResult As IMethodResult
        Dim myMethodResult As New MethodResult
        ' The action is captured before saving because a successful insert flips mbIsNew to False.
        ' Audit and broadcast therefore still see AddNew for a first save.
        Dim action As IObjectEvents.zalbeRexAction = If(mbIsNew, IObjectEvents.zalbeRexAction.AddNew, IObjectEvents.zalbeRexAction.Update)

        ' RadDesktop and RadWebSite clients hand the whole save to DalvaVanProvider, which skips
        ' the local validation, change check and SQL below.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadDesktop,
                 ISystemArguments.ClientTypeIndex.RadWebSite
                Dim r As New MethodResult
                ' The provider's Boolean alone decides Good or ProviderFault; events are broadcast
                ' only on success and only when asked.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, r.ErrorMessage) = True Then
                    If broadCastEvents = True Then
                        Broadcast(action, ID)
                    End If
                    r.Result = IMethodResult.MethodResultStatus.Good
                Else
                    r.Result = IMethodResult.MethodResultStatus.ProviderFault
                End If
                myResult = r

            Case Else
                ' Cleared on every attempt and set again only by a zero-row update, so it reflects
                ' the latest save.
                ReOpenRequired = False
                'Get a list of any validation errors
                Dim lvalidationErrors As List(Of IValidateRecordResult) = ValidateRecord()
                ' The database check appends to the same list, so duplicate-key and
                ' stale-timestamp errors are reported together with field errors in one result.
                ValidateRecordUsingDatabase(lvalidationErrors)
                If lvalidationErrors.Count > 0 Then
                    myResult = New MethodResult(lvalidationErrors)
                    Exit Select
                End If

                ' An unchanged object returns Good without touching the database, although
                ' validation above has already queried it.
                If HasChanges() = False Then
                    myResult = New MethodResult(IMethodResult.MethodResultStatus.Good)
                Else
                    Try
                        Dim MyCommand As System.Data.Common.DbCommand
                        ' Builds an INSERT or an UPDATE from mbIsNew and attaches every value and
                        ' output parameter before execution.
                        MyCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                        Dim rows As Integer = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, MyCommand)
                        ' The UPDATE's WHERE includes the loaded timestamp, so zero rows means the
                        ' row changed or vanished since it was read. ReOpenRequired tells the
                        ' caller to reload before retrying.
                        If rows = 0 Then
                            ReOpenRequired = True
                            ' We have had no rows affected, meaning a concurrency (time stamp) failure.
                            myResult = New MethodResult(IMethodResult.MethodResultStatus.Concurrency)
                            Exit Select
                        End If

                        'Set the ID returned by MyDB.Execute.
                        If mbIsNew = True Then
                            ' Only inserts need the id, which the INSERT batch returns through
                            ' ReturnId using SCOPE_IDENTITY.
                            mDataRow("AppUserRegistryId") = CInt(mDb.GetParameterValue(MyCommand, "ReturnId"))
                        End If

                        ' Storing the refreshed timestamp lets the next UPDATE from this instance
                        ' match the row it just wrote.
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(MyCommand, "ConcurTimeStamp")

                        SaveRecordAudit(action)

                        ' Runs after the id and timestamp are written back, so those values become
                        ' the row's accepted originals instead of pending changes.
                        mDataRow.AcceptChanges()

                        If broadCastEvents = True Then
                            Broadcast(action, ID)
                        End If
                        ' OldId feeds the @WhereId parameter, so the next update targets the row
                        ' just saved; mbIsNew is cleared so that update is not another insert.
                        OldId = ID
                        mbIsNew = False
                        myMethodResult.Result = IMethodResult.MethodResultStatus.Good
                    Catch ex As System.Exception
                        ' Any exception in the database path becomes an error result rather than
                        ' propagating; ReOpenRequired stays False in that case.
                        myMethodResult = New MethodResult("Error Saving App User Registry", ex)
                    End Try
                    myResult = myMethodResult
                End If

        End Select


        Return myResult

    End Function
    ''' <summary>
    ''' Always throws SystemException, so checked-list saving cannot be used with this type.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Throw New SystemException("SaveCheckedListData not supported for " & GetTypeName())
    End Function
    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property

    ''' <summary>
    ''' The INSERT or UPDATE choice follows mbIsNew, while parameter directions follow bIsInsert;
    ''' SaveRecord passes mbIsNew, so both agree on that path.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef MyDb As Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        'Create the DbCommand as required
        'SaveRecordDbCommandCreate calls SaveRecordDbCommandCreateAddParameters
        Dim MyCommand As System.Data.Common.DbCommand = Nothing

        Dim SqlString As New System.Text.StringBuilder

        'Decide on whether in insert or update is required
        If mbIsNew = True Then
            MyCommand = CreateInsertDbCommand(MyDb)
        Else
            MyCommand = CreateUpdateDbCommand(MyDb)
        End If

        SaveRecordDbCommandCreateAddParameters(MyDb, MyCommand, bIsInsert)


        Return MyCommand
    End Function

    ''' <summary>
    ''' Inserts the editable columns only; the id, timestamp and created time are left to the
    ''' database. The trailing SELECT reads the new identity and its timestamp into the ReturnId and
    ''' ConcurTimeStamp output parameters in the same batch.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal MyDb As Database) As System.Data.Common.DbCommand
        Dim MyCommand As System.Data.Common.DbCommand
        Dim SqlString As New System.Text.StringBuilder
        SqlString.Append("INSERT INTO [Core].[AppUserRegistry](")
        SqlString.Append("AppUserId")
        SqlString.Append(", BranchName")
        SqlString.Append(", KeyName")
        SqlString.Append(", KeyValue")
        SqlString.Append(", XMLValue")
        SqlString.Append(") VALUES(")
        SqlString.Append(" @AppUserId")
        SqlString.Append(", @BranchName")
        SqlString.Append(", @KeyName")
        SqlString.Append(", @KeyValue")
        SqlString.Append(", @XMLValue")
        SqlString.Append("); SELECT @ReturnId=SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[AppUserRegistry]WHERE AppUserRegistryId=SCOPE_IDENTITY()")

        MyCommand = MyDb.GetSqlStringCommand(SqlString.ToString)
        SqlString = Nothing
        Return MyCommand

    End Function
    ''' <summary>
    ''' The SET list comes from SaveRecordUpdateSQLGet. The WHERE pairs the id with the loaded
    ''' timestamp for optimistic concurrency, and the trailing SELECT returns the id and the new
    ''' timestamp through the same output parameters an insert uses.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal MyDb As Database) As System.Data.Common.DbCommand
        Dim MyCommand As System.Data.Common.DbCommand
        Dim SqlString As New System.Text.StringBuilder
        SqlString.Append("UPDATE [Core].[AppUserRegistry] SET ")
        SqlString.Append(SaveRecordUpdateSQLGet())
        SqlString.Append(" WHERE AppUserRegistryId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        SqlString.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[AppUserRegistry] WHERE AppUserRegistryId=@WhereId")
        MyCommand = MyDb.GetSqlStringCommand(SqlString.ToString)

        'AddInParameters for the Where clause
        MyDb.AddInParameter(MyCommand, "WhereId", DbType.Int32, OldId)
        SqlString = Nothing

        Return MyCommand
    End Function
    ''' <summary>
    ''' Parameter names must match the @ names in the INSERT and UPDATE text built above. BranchName
    ''' uses DISPLAY_FIELDNAME, which is why that constant has to stay equal to the column name.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef MyDb As Database, ByVal MyDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        'Go through data adding values to the parameters, these values will be
        'Used when the database string is executed.
        MyDb.AddInParameter(MyDbCommand, "AppUserId", DbType.Int32, AppUserId)
        MyDb.AddInParameter(MyDbCommand, DISPLAY_FIELDNAME, DbType.AnsiString, BranchName)
        MyDb.AddInParameter(MyDbCommand, "KeyName", DbType.AnsiString, KeyName)
        MyDb.AddInParameter(MyDbCommand, "KeyValue", DbType.AnsiString, KeyValue)
        ' Sends DBNull when no XML text is held, otherwise the string as Unicode DbType.String,
        ' unlike the Ansi parameters above.
        If XMLValue Is Nothing OrElse IsDBNull(XMLValue) Then
            MyDb.AddInParameter(MyDbCommand, "XMLValue", DbType.String, DBNull.Value)
        Else
            MyDb.AddInParameter(MyDbCommand, "XMLValue", DbType.String, XMLValue)
        End If

        'As we want the database to bump the concurrency number
        'wee need to add it as an output....
        Dim dbparamConcurTimeStamp As System.Data.SqlClient.SqlParameter = CType(MyDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", System.Data.SqlDbType.Binary, 14)
        If bIsInsert = True Then
            ' Inserts only receive the timestamp, so a cloned row's old timestamp is never sent.
            dbparamConcurTimeStamp.Direction = ParameterDirection.Output


        Else
            ' Updates both send the loaded timestamp for the WHERE match and receive the new one
            ' from the trailing SELECT.
            dbparamConcurTimeStamp.Direction = ParameterDirection.InputOutput

            dbparamConcurTimeStamp.Value = ConcurTimeStamp
        End If

        ' Filled by both statement kinds: SCOPE_IDENTITY on insert and @WhereId on update.
        MyDb.AddOutParameter(MyDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Checks only required fields held in memory. Because setters trim, a branch of "   " becomes
    ''' "" and fails here. Duplicate and timestamp checks are left to ValidateRecordUsingDatabase.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        'Validates the existing data in the data row
        'Returns a list of any validation errors found
        Dim validationErrors As New List(Of IValidateRecordResult)
        If AppUserId = 0 Then
            validationErrors.Add(New ValidateRecordResult("AppUserId", "App User must be specified."))
        End If
        If String.IsNullOrEmpty(BranchName) Then
            validationErrors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Branch Name must be specified."))
        End If
        If String.IsNullOrEmpty(KeyName) Then
            validationErrors.Add(New ValidateRecordResult("KeyName", "Key Name must be specified."))
        End If
        Return validationErrors
    End Function
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ' The uniqueness query is skipped only when SkipDbUniquesness is set and the record is
        ' new. Existing records are always checked, and so are new ones when the flag is off.
        If Not (SkipDbUniquesness And IsNew) Then
            'A call to the Database is required to check uniqueness
            Dim filterArgs As New FilterArguments
            filterArgs.AppUserId("=") = AppUserId
            filterArgs.BranchName("=") = BranchName
            filterArgs.KeyName("=") = KeyName
            ' The default Id property with "<>" excludes this row itself, so saving an unchanged
            ' key on record 12 does not count record 12 as a duplicate. A new row with id 0 is
            ' compared against all rows.
            filterArgs("<>") = CInt(ID)

            Dim countSql As String = "SELECT COUNT(AppUserRegistryId) AS Tally FROM [Core].[AppUserRegistry] "

            Dim count As Integer
            Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, countSql)
                ' Falls back to 0 when the scalar yields no value, which counts as no duplicate.
                count = Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, dbCommand, 0)
            End Using
            ' The error is keyed to AppUserRegistryId rather than to one of the three key fields.
            If count > 0 Then errors.Add(New ValidateRecordResult("AppUserRegistryId", "Record already exists."))

        End If

        ' Ensure record has not been modified since it was loaded/retreived,  
        If Not IsTimeStampCurrent() Then
            ' Runs whether or not the uniqueness check was skipped, so a stale timestamp blocks
            ' saving either way.
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If

    End Sub

    ''' <summary>
    ''' Matches on both the current id and the timestamp held in the row; the base overload
    ''' receiving these filters gives the answer.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(ID)
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function

    ''' <summary>
    ''' Deletes the row from the table matching the given Id, after deleting any child records.
    ''' </summary>
    ''' <returns>IMethodResult</returns>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Delete is the action passed to Broadcast on both client paths.
        Dim action As IObjectEvents.zalbeRexAction = IObjectEvents.zalbeRexAction.Delete
        ' Equals compares against a boxed Integer 0, so an Integer id of 0 is refused before any
        ' work.
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.Fault, "Unable to delete " & ClassNameAsWords & " & record where AppUserRegistryId has not been specified.")
        Dim myMethodResult As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadDesktop,
                ISystemArguments.ClientTypeIndex.RadWebSite
                Dim rv As New MethodResult
                ' Provider clients delegate the whole delete, passing EnforceDelete and
                ' ignoreWarnings; only the Boolean result picks Good or ProviderFault.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, rv.ErrorMessage) = True Then
                    If broadCastEvents = True Then
                        Broadcast(action, value)
                    End If
                    rv.Result = IMethodResult.MethodResultStatus.Good
                Else
                    rv.Result = IMethodResult.MethodResultStatus.ProviderFault
                End If
                myMethodResult = rv

            Case Else


                Try
                    ' Opening first means an unknown id returns the open failure before any checks
                    ' or SQL run, and it loads this instance with the row being deleted.
                    myMethodResult = OpenRecord(value)
                    If myMethodResult.Result <> IMethodResult.MethodResultStatus.Good Then Return myMethodResult
                    ' True is passed for ignoreWarnings here regardless of the caller's flag, so
                    ' on this path only error messages can stop the delete.
                    myMethodResult = DeleteRecordOK(value, True)
                    If myMethodResult.Result <> IMethodResult.MethodResultStatus.Good Then Return myMethodResult
                    myMethodResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If myMethodResult.Result <> IMethodResult.MethodResultStatus.Good Then Return myMethodResult

                    Dim filterArgs As New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id("=") = CInt(value)
                    End With
                    ' Deletes by an Id "=" filter on the single row; the Using block disposes the
                    ' command afterwards.
                    Using dbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                        Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
                    End Using

                    ' Set only after the DELETE has run, then audited and optionally broadcast in
                    ' that order.
                    RecordIsDeleted = True

                    DeleteRecordAudit()

                    If broadCastEvents = True Then
                        Broadcast(action, value)
                    End If
                    myMethodResult = New MethodResult(IMethodResult.MethodResultStatus.Good)
                Catch ex As Exception
                    'If an error was trapped the please return as a ForeignKeyConstraintError?
                    If TypeOf ex Is SqlClient.SqlException Then
                        ' SQL Server error 547 is a constraint conflict, so it is reported through
                        ' the application's foreign-key message; other errors get the generic text
                        ' with the exception attached.
                        If DirectCast(ex, SqlClient.SqlException).Number = 547 Then
                            myMethodResult = New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                            Return myMethodResult
                        End If
                    End If
                    myMethodResult = New MethodResult("Error Deleting 'App User Registry' Record: " & ex.Message, ex)
                End Try
        End Select

        Return myMethodResult

    End Function
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult


        ' Starts as Fault so provider clients get Fault when their check returns False.
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.Fault)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadDesktop,
                ISystemArguments.ClientTypeIndex.RadWebSite


                ' The provider fills in the outcome for RadDesktop and RadWebSite clients; the
                ' result's message fields are passed to it.
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Good
                Else
                    result.Result = IMethodResult.MethodResultStatus.Fault
                End If
                Return result


            Case Else
                ' On other clients no database check runs. The answer depends only on this
                ' result's message fields and ignoreWarnings, and ignoreWarnings True returns a
                ' new Good result at once.
                If Len(result.ErrorMessage) > 0 Then Return result
                If ignoreWarnings = True Then Return New MethodResult(IMethodResult.MethodResultStatus.Good) Else If Len(result.WarningMessage) > 0 Then Return result


        End Select
        ' Reached only by the non-provider path when no message stopped it earlier.
        result.Result = IMethodResult.MethodResultStatus.Good
        Return result

    End Function

    ''' <summary>
    ''' Deletes 1 or more records in the table which matches the id list in Ids().
    ''' </summary>
    ''' <returns>IMethodResult</returns>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' A fresh instance built from the system arguments alone, without this instance's
        ' transaction, is passed to the base bulk-delete overload.
        Return DeleteRecordsByIds(New AppUserRegistry(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function
    Public Overrides Function DeleteAllRecords() As IMethodResult

        Dim filterArgs As New FilterArguments
        ' An empty filter set targets the whole table; events are not broadcast and warnings are
        ' not ignored.
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)

    End Function

    ''' <summary>
    ''' The Try block only builds a Good result, so DeleteRecord continues straight to deleting the
    ''' row itself.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        Try

            Return New MethodResult(IMethodResult.MethodResultStatus.Good)

        Catch ex As System.Exception
            Return New MethodResult("Error deleting child records for App User Registry", ex)
        End Try

    End Function
    ''' <summary>
    ''' Removes every registry row for one user through an AppUserId "=" filter handled by the base
    ''' bulk delete.
    ''' </summary>
    Public Function DeleteRecordsByAppUserId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As New FilterArguments
        filterArgs.AppUserId("=") = value

        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)


    End Function
    ''' <summary>
    ''' Returns every row as objects, using an empty filter.
    ''' </summary>
    Public Function AppUserRegistrys() As IQueryable(Of AppUserRegistry)
        Return AppUserRegistrys(New AppUserRegistry.FilterArguments)
    End Function
    ''' <summary>
    ''' Each row becomes its own instance that shares this one's system arguments and
    ''' transaction. Rows are fetched through DalvaVanProvider whatever the client type.
    ''' </summary>
    Private Function AppUserRegistrys(ByVal filterArgs As IFilterArguments) As IQueryable(Of AppUserRegistry)
        ' Each instance is filled by OpenRecordByDataRow from one result row, so later saves on it
        ' run as updates of that row.
        Dim _registers As New List(Of AppUserRegistry)

        Dim SqlString As String = "SELECT " &
            " AppUserRegistryId, AppUserId, BranchName, KeyName, KeyValue, " &
            "XMLValue, ConcurTimeStamp, CreatedDateTime " &
                        "FROM [Core].[AppUserRegistry]"
        Dim whereSql As String = Data.CreateWhereFromArrayList(filterArgs)
        Dim ListSqlOrderBy As String = ""
        Try
            ' The SELECT text, filters and an empty ORDER BY go to the provider, so row order is
            ' whatever the provider returns.
            Dim datTable As DataTable = mSysArgs.DalvaVanProvider.ExecuteDataTable(Me, SqlString, filterArgs, ListSqlOrderBy)
            For Each row As DataRow In datTable.Rows
                Dim newAppUserRegistry As New AppUserRegistry(mSysArgs, mDbTransaction)
                newAppUserRegistry.OpenRecordByDataRow(row)
                _registers.Add(newAppUserRegistry)
            Next

            ' AsQueryable over an array means LINQ operators run in memory on rows already loaded,
            ' not as further SQL.
            Return _registers.ToArray.AsQueryable

        Catch ex As Exception
            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' Unfiltered list for grids, ordered by branch name.
    ''' </summary>
    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return ListAsDataTable(New AppUserRegistry.FilterArguments)
    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        'This function returns simple data table
        'for UI controls

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadDesktop,
                ISystemArguments.ClientTypeIndex.RadWebSite
                ' Provider clients get their table from DalvaVanProvider, and the SQL below is
                ' built only for other client types.
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

        End Select

        Dim SqlString As String
        Dim ListSqlOrderBy As String
        Dim SqlStringPrepend As String

        ' Only an empty OptionalStringArgument is supported; any named variant throws rather than
        ' falling back to the default list.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                SqlString = LIST_SQL
                ListSqlOrderBy = LIST_SQL_ORDER_BY
                SqlStringPrepend = ""

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        'Create filter/order by
        Dim whereSql As String
        whereSql = Data.CreateWhereFromArrayList(filterArgs)


        ' The command combines the LIST_SQL select, the generated WHERE, the BranchName ordering
        ' and an empty prepend.
        Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction,
                                                          filterArgs,
                                                          SqlString,
                                                          whereSql,
                                                          ListSqlOrderBy,
                                                          SqlStringPrepend)
            Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using
    End Function
    ''' <summary>
    ''' Unfiltered combo-box source with ID plus readable user, branch and key columns.
    ''' </summary>
    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New AppUserRegistry.FilterArguments)
    End Function
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Dim SqlString As String = ""

        Dim ListSqlOrderBy As String
        Dim SqlStringPrepend As String


        Select Case filterArgs.OptionalStringArgument
            Case ""
                SqlStringPrepend = ""
                ListSqlOrderBy = ""

                ' LEFT OUTER JOIN keeps registry rows whose user is missing; their App User column
                ' comes back NULL instead of dropping the row.
                SqlString = "SELECT  [Core].[AppUserRegistry].AppUserRegistryId AS [ID], AppUser.AppUserName AS [App User], [Core].[AppUserRegistry].BranchName AS [Branch Name], [Core].[AppUserRegistry].KeyName AS [Key Name] FROM [Core].[AppUserRegistry]  LEFT OUTER JOIN [Core].[AppUser] AS AppUser ON [Core].[AppUserRegistry].AppUserId = AppUser.AppUserId"


                ' Orders by user name, then branch, then key, so a user's settings sit together in
                ' the combo.
                ListSqlOrderBy = " ORDER BY AppUser.AppUserName ASC, [Core].[AppUserRegistry].BranchName ASC, [Core].[AppUserRegistry].KeyName ASC"

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        'Create filter/order by
        Dim whereSql As String
        whereSql = Data.CreateWhereFromArrayList(filterArgs)

        ' The base overload receives the assembled SELECT, WHERE, ORDER BY and prepend text.
        Return Me.FetchListForComboControl(filterArgs, SqlString, whereSql, ListSqlOrderBy, SqlStringPrepend)
    End Function

    ''' <summary>
    ''' Uses the same three key columns the database uniqueness check uses, so a row counts as
    ''' unique in memory under the same rule.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As System.Data.DataTable, ByVal row As System.Data.DataRow) As Boolean
        Dim keyFieldNames() As String = {"AppUserId", DISPLAY_FIELDNAME, "KeyName"}
        Return Data.IsRecordUniqueInDataTable(datTable, row, keyFieldNames)
    End Function


    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim ListSqlOrderBy As String = ""

        ListSqlOrderBy = " ORDER BY  AppUser.[AppUserName] ASC, [Core].[AppUserRegistry].[BranchName] ASC, [Core].[AppUserRegistry].[KeyName] ASC"
        ListSqlOrderBy = " ORDER BY  [Core].AppUser.[AppUserName] ASC, [Core].[AppUserRegistry].[BranchName] ASC, [Core].[AppUserRegistry].[KeyName] ASC"

        ' The ordering passed on sorts by user name, branch and key, using the [Core].AppUser
        ' table name that the INNER JOIN below refers to.
        Return FetchList(filterArgs, ListSqlOrderBy)


    End Function
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySQL As String) As Object
        'Note if the filters argument supplied contains values which
        'match to fields in this table then the appropriate
        'query is delivered, otherwise an error is returned
        'eg Can deliver a AppUserRegistry based on the AppUser it is associated with

        If filterArgs Is Nothing = True Then filterArgs = New AppUserRegistry.FilterArguments()


        ' A Nothing filter is replaced above with an empty FilterArguments, so callers can ask for
        ' every row.
        Dim SqlString As String
        Dim SqlStringPrepend As String = ""

        ' Only the default empty OptionalStringArgument is supported; the INNER JOIN drops
        ' registry rows whose AppUserId has no matching AppUser.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                SqlString = "SELECT [Core].[AppUserRegistry].AppUserRegistryId AS [ID], [AppUser].AppUserId, [AppUser].AppUserName AS [App User], [Core].[AppUserRegistry].BranchName AS [Branch Name], [Core].[AppUserRegistry].KeyName AS [Key Name], [Core].[AppUserRegistry].KeyValue AS [Key Value], [Core].[AppUserRegistry].XMLValue AS [XMLValue], [Core].[AppUserRegistry].ConcurTimeStamp AS [Concur Time Stamp] FROM [Core].[AppUserRegistry]  INNER JOIN Core.[AppUser] ON [Core].[AppUserRegistry].[AppUserId] = Core.[AppUser].[AppUserId]"

                SqlStringPrepend = ""
                SqlString = "SELECT [Core].[AppUserRegistry].AppUserRegistryId AS [ID], [Core].[AppUser].AppUserId, [Core].[AppUser].AppUserName AS [App User], [Core].[AppUserRegistry].BranchName AS [Branch Name], [Core].[AppUserRegistry].KeyName AS [Key Name], [Core].[AppUserRegistry].KeyValue AS [Key Value], [Core].[AppUserRegistry].XMLValue AS [XMLValue], [Core].[AppUserRegistry].ConcurTimeStamp AS [Concur Time Stamp] FROM [Core].[AppUserRegistry]  INNER JOIN Core.[AppUser] ON [Core].[AppUserRegistry].[AppUserId] = [Core].[AppUser].[AppUserId]"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        'Create filter/order by
        Dim whereSql As String
        whereSql = Data.CreateWhereFromArrayList(filterArgs)


        ' The caller's orderBySQL is used as given, so callers of this overload choose their own
        ' ordering.
        Return FetchList(filterArgs, SqlString, whereSql, orderBySQL, SqlStringPrepend)

    End Function
    ''' <summary>
    ''' Provider clients delegate named fetches. For other clients the inner Select has only Case
    ''' Else, so every fetchName throws SystemException.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadDesktop,
                ISystemArguments.ClientTypeIndex.RadWebSite
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
                End Select
        End Select


    End Function
    ''' <summary>
    ''' For other clients every methodName is rejected: errmsg names it and the call returns False
    ''' rather than throwing.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadDesktop,
                ISystemArguments.ClientTypeIndex.RadWebSite
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName

                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
                        Return False
                End Select
        End Select

    End Function
    ''' <summary>
    ''' Same pattern as the string overload: only provider clients handle a DataSet operation, and
    ''' all others get False with errmsg set.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadDesktop,
                ISystemArguments.ClientTypeIndex.RadWebSite
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errmsg)
            Case Else
                Select Case fetchName

                    Case Else
                        errmsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                        Return False
                End Select
        End Select

    End Function

    ''' <summary>
    ''' Passes Nothing as the filter arguments and returns a List rather than the IQueryable that
    ''' AppUserRegistrys gives.
    ''' </summary>
    Public Function ListAsAppUserRegistrys() As List(Of AppUserRegistry)
        Return Me.ListAsAppUserRegistrys(Nothing)
    End Function
    Private Function ListAsAppUserRegistrys(ByVal filterArgs As IFilterArguments) As List(Of AppUserRegistry)
        Dim _registers As New List(Of AppUserRegistry)

        Dim SqlString As String = "SELECT " &
            " AppUserRegistryId, AppUserId, BranchName, KeyName, KeyValue, " &
            "XMLValue, ConcurTimeStamp, CreatedDateTime " &
                        "FROM [Core].[AppUserRegistry]"
        Dim whereSql As String = Data.CreateWhereFromArrayList(filterArgs)
        Dim ListSqlOrderBy As String = ""
        Try
            ' Like AppUserRegistrys, rows are always fetched through DalvaVanProvider with an
            ' empty ORDER BY, whatever the client type.
            Dim datTable As DataTable = mSysArgs.DalvaVanProvider.ExecuteDataTable(Me, SqlString, filterArgs, ListSqlOrderBy)
            For Each row As DataRow In datTable.Rows
                Dim newAppUserRegistry As New AppUserRegistry(mSysArgs, mDbTransaction)
                newAppUserRegistry.OpenRecordByDataRow(row)
                _registers.Add(newAppUserRegistry)
            Next

            Return _registers

        Catch ex As Exception
            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' The ByAppUserId helpers below each set one AppUserId "=" filter and pass it to the matching
    ''' list, table, combo or count method.
    ''' </summary>
    Public Function AppUserRegistrysByAppUserId(ByVal Value As Integer) As IQueryable(Of AppUserRegistry)
        Dim filterArgs As New AppUserRegistry.FilterArguments
        filterArgs.AppUserId("=") = Value
        Return AppUserRegistrys(filterArgs)
    End Function
    Public Function ListAsDataTableByAppUserId(ByVal value As Integer) As System.Data.DataTable
        Dim filterArgs As New AppUserRegistry.FilterArguments
        filterArgs.AppUserId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsAppUserRegistrysByAppUserId(ByVal value As Integer) As List(Of AppUserRegistry)
        Dim filterArgs As New AppUserRegistry.FilterArguments
        filterArgs.AppUserId("=") = value
        Return ListAsAppUserRegistrys(filterArgs)
    End Function
    Public Function FetchListForComboControlByAppUserId(ByVal value As Integer) As System.Data.DataTable
        Dim filterArgs As New AppUserRegistry.FilterArguments
        filterArgs.AppUserId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
    Public Function RecordCountByAppUserId(ByVal value As Integer) As Integer
        Dim filterArgs As New AppUserRegistry.FilterArguments
        filterArgs.AppUserId("=") = value
        Return RecordCount(filterArgs)
    End Function


    ''' <summary>
    ''' Only the two overloads that take sysArgs run NewCommon; these two go straight to the base
    ''' constructors, so ClassNameAsWords and UsesDeletedDate are not set by this class for them.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal sysArgs As ISystemArguments)
        Me.NewCommon(sysArgs, Nothing)
    End Sub
    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub
    Public Sub New(ByVal sysArgs As ISystemArguments, transaction As DbTransaction)
        Me.NewCommon(sysArgs, transaction)
    End Sub
    ''' <summary>
    ''' After the base set-up, gives delete messages their caption and turns off deleted-date
    ''' handling for this type.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText()
        UsesDeletedDate = False
    End Sub

#Region "```````````````` Standard Module Support Functions `````````````````"
    ''' <summary>
    ''' Column order matches mDataTableInit and FieldNames.ToArray. No WHERE is included here;
    ''' filters are added by the open methods that use this text.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        'Create and return the SELECT clause to be used when retreiving date
        'for this object
        Return "SELECT " &
            " AppUserRegistryId, AppUserId, BranchName, KeyName, KeyValue, " &
            "XMLValue, ConcurTimeStamp, CreatedDateTime " &
                        "FROM [Core].[AppUserRegistry]"

    End Function
#End Region


    ''' <summary>
    ''' The getter flattens mDataRow into a dictionary; the setter copies one back into the row.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            'Initialise dataRow of dataSet if required
            If mDataRow Is Nothing = True Then Me.NewData()
            Data.RecordDataToDataRow(value, mDataRow)
            ' OldId and mbIsNew are derived from the incoming id. A dictionary with
            ' AppUserRegistryId 12 gives OldId 12 and an update on save, while id 0 marks the
            ' object new and saves as an insert.
            OldId = Me.ID
            mbIsNew = CInt(mDataRow("AppUserRegistryId")) = 0

        End Set
    End Property
    ''' <summary>
    ''' Defines the in-memory schema that every property reads and writes; column names must match
    ''' the SQL column lists in this class.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        'Populate the columns collection of the datatable for this table
        mDataTable = New DataTable

        With mDataTable
            Dim c As DataColumn
            'Populate columns
            c = New DataColumn("AppUserRegistryId", GetType(System.Int32)) : c.DefaultValue = 0 : .Columns.Add(c)
            c = New DataColumn("AppUserId", GetType(System.Int32)) : c.DefaultValue = 0 : .Columns.Add(c)
            c = New DataColumn(DISPLAY_FIELDNAME, GetType(System.String)) : c.DefaultValue = "" : .Columns.Add(c)
            c = New DataColumn("KeyName", GetType(System.String)) : c.DefaultValue = "" : .Columns.Add(c)
            c = New DataColumn("KeyValue", GetType(System.String)) : c.DefaultValue = "" : .Columns.Add(c)
            ' XMLValue and the timestamp default to DBNull, which their getters map to "" and
            ' Nothing.
            c = New DataColumn("XMLValue", GetType(System.String)) : c.DefaultValue = DBNull.Value : .Columns.Add(c)
            c = New DataColumn("ConcurTimeStamp", GetType(System.Byte())) : c.DefaultValue = DBNull.Value : .Columns.Add(c)
            ' No default here, so a new row's CreatedDateTime stays DBNull until AddNew stamps it.
            c = New DataColumn("CreatedDateTime", GetType(System.DateTime)) : .Columns.Add(c)
        End With
    End Sub
#Region "end Torvovia.Interfaces.IDataObject implementation"
#End Region
#Region "block extends App User Registry item in Core module"

    ''' <summary>
    ''' Opens the row for the triple into this instance and returns its KeyValue. Any non-Good open
    ''' result, including not found, gives szDefault.
    ''' </summary>
    Public Function GetValue(ByVal lUserId As Integer, ByVal szBranchName As String, ByVal szKeyName As String, ByVal szDefault As String) As String
        If Me.OpenRecordByAppUserIdBranchNameKeyName(lUserId, szBranchName, szKeyName).Result = IMethodResult.MethodResultStatus.Good Then
            Return Me.KeyValue
        Else
            Return szDefault
        End If
    End Function
    Public Function GetBool(ByVal lUserId As Integer, ByVal szBranchName As String, ByVal szKeyName As String, ByVal bDefault As Boolean) As Boolean
        If Me.OpenRecordByAppUserIdBranchNameKeyName(lUserId, szBranchName, szKeyName).Result = IMethodResult.MethodResultStatus.Good Then
            ' CBool turns "True" or "False", as written by SetBool, back into a Boolean; "" or
            ' other text throws InvalidCastException.
            Return CBool(Me.KeyValue)
        Else
            Return bDefault
        End If
    End Function
    Public Function GetDouble(ByVal lUserId As Integer, ByVal szBranchName As String, ByVal szKeyName As String, ByVal dblDefault As Double) As Double
        If Me.OpenRecordByAppUserIdBranchNameKeyName(lUserId, szBranchName, szKeyName).Result = IMethodResult.MethodResultStatus.Good Then
            ' CDbl parses with the current culture, the same culture Double.ToString in SetDouble
            ' writes with.
            Return CDbl(KeyValue)
        Else
            Return dblDefault
        End If
    End Function
    Public Function GetInt32(ByVal lUserId As Integer, ByVal szBranchName As String, ByVal szKeyName As String, ByVal nDefault As Integer) As Integer
        If Me.OpenRecordByAppUserIdBranchNameKeyName(lUserId, szBranchName, szKeyName).Result = IMethodResult.MethodResultStatus.Good Then
            ' CInt("42") gives 42; non-numeric text such as "" throws InvalidCastException rather
            ' than returning nDefault.
            Return CInt(KeyValue)
        Else
            Return nDefault
        End If
    End Function
    ''' <summary>
    ''' Upserts one setting. An id equal to Integer 0 is ignored silently; otherwise an existing row
    ''' is reused or a new row is started with the three key fields. Only KeyValue is changed before
    ''' saving.
    ''' </summary>
    Public Sub SetValue(ByVal nAppUserId As Object, ByVal szBranchName As String, ByVal szKeyName As String, ByVal szValue As String)
        If nAppUserId.Equals(0) Then Exit Sub
        Dim myResult As IMethodResult

        myResult = OpenRecordByAppUserIdBranchNameKeyName(CInt(nAppUserId), szBranchName, szKeyName)
        Select Case myResult.Result
            Case IMethodResult.MethodResultStatus.Good
                ' Ok we can now save the record.
            Case IMethodResult.MethodResultStatus.OpenRecordFailedToFindRecord
                ' Only the not-found status leads to an insert; any other failure throws below, so
                ' a database error is never turned into a new row.
                Me.AddNew()
                Me.AppUserId = CInt(nAppUserId)
                Me.BranchName = szBranchName
                Me.KeyName = szKeyName
            Case Else
                Throw New ApplicationException("Error Setting Registry Value (Open Record Failed): " & myResult.ErrorMessage)
        End Select
        Me.KeyValue = szValue
        ' This save runs the usual validation, so a duplicate triple or stale timestamp becomes
        ' the ApplicationException below.
        myResult = Me.SaveRecord()
        If myResult.Result <> IMethodResult.MethodResultStatus.Good Then
            Throw New ApplicationException("Error Saving Registry Value in Branch '" & szBranchName & "/" & szKeyName & "' : " & myResult.ErrorMessage)
        End If
    End Sub
    ''' <summary>
    ''' The typed setters store their value as text; Boolean.ToString gives "True" or "False", which
    ''' GetBool reads back with CBool.
    ''' </summary>
    Public Sub SetBool(ByVal nAppUserId As Integer, ByVal szBranchName As String, ByVal szKeyName As String, ByVal Value As Boolean)
        Me.SetValue(nAppUserId, szBranchName, szKeyName, Value.ToString)
    End Sub
    Public Sub SetDouble(ByVal nAppUserId As Integer, ByVal szBranchName As String, ByVal szKeyName As String, ByVal Value As Double)
        Me.SetValue(nAppUserId, szBranchName, szKeyName, Value.ToString)
    End Sub
    Public Sub SetInt32(ByVal nAppUserId As Integer, ByVal szBranchName As String, ByVal szKeyName As String, ByVal Value As Integer)
        Me.SetValue(nAppUserId, szBranchName, szKeyName, Value.ToString)

    End Sub
    ''' <summary>
    ''' Reads the XMLValue column rather than KeyValue, so text written by SetText is separate from
    ''' values written by SetValue under the same key.
    ''' </summary>
    Public Function GetText(ByVal nAppUserId As Integer, ByVal szBranchName As String, ByVal szKeyName As String) As String
        If Me.OpenRecordByAppUserIdBranchNameKeyName(nAppUserId, szBranchName, szKeyName).Result = IMethodResult.MethodResultStatus.Good Then
            Return Me.XMLValue
        Else
            Return ""
        End If
    End Function
    ''' <summary>
    ''' Same upsert as SetValue but for XMLValue. A row created here keeps KeyValue at its ""
    ''' default, and an id of 0 is skipped silently.
    ''' </summary>
    Public Sub SetText(ByVal nAppUserId As Integer, ByVal szBranchName As String, ByVal szKeyName As String, ByVal szXMLValue As String)
        If nAppUserId = 0 Then Exit Sub
        Dim myResult As IMethodResult

        myResult = OpenRecordByAppUserIdBranchNameKeyName(nAppUserId, szBranchName, szKeyName)
        Select Case myResult.Result
            Case IMethodResult.MethodResultStatus.Good
                ' Ok we can now save the record.
            Case IMethodResult.MethodResultStatus.OpenRecordFailedToFindRecord
                Me.AddNew()
                Me.AppUserId = nAppUserId
                Me.BranchName = szBranchName
                Me.KeyName = szKeyName
            Case Else
                Throw New ApplicationException("Error Saving Registry Text, Failed to Open Record: " & myResult.ErrorMessage)
        End Select

        Me.XMLValue = szXMLValue
        myResult = Me.SaveRecord()
        If myResult.Result <> IMethodResult.MethodResultStatus.Good Then
            Throw New ApplicationException("Error Saving Registry Text: " & myResult.ErrorMessage)
        End If
    End Sub
#End Region


    ''' <summary>
    ''' Each property records one column filter through SetFilter, with TABLE_NAME, the column, its
    ''' DbType and an operator; the getters read the stored value back with a default.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments


        ''' <summary>
        ''' Declared Default, so filterArgs("&lt;&gt;") = 5 sets an Id filter, which is how
        ''' ValidateRecordUsingDatabase excludes the current row.
        ''' </summary>
        Default Public Overloads Property Id(ByVal arithOperator As String) As Integer
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "AppUserRegistryId", DbType.Int32, Value, arithOperator)

            End Set
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "AppUserRegistryId", 0)
            End Get
        End Property
        Public Property [AppUserId](Optional ByVal arithOperator As String = "=") As Integer
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "AppUserId", DbType.Int32, Value, arithOperator)

            End Set
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "AppUserId", 0)
            End Get
        End Property
        ''' <summary>
        ''' Filters on the column named by DISPLAY_FIELDNAME, the same column the BranchName
        ''' property uses.
        ''' </summary>
        Public Property [BranchName](Optional ByVal arithOperator As String = "=") As String
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, Value, arithOperator)

            End Set
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
        End Property
        Public Property [KeyName](Optional ByVal arithOperator As String = "=") As String
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "KeyName", DbType.AnsiString, Value, arithOperator)

            End Set
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "KeyName", "")
            End Get
        End Property
        Public Property [KeyValue](Optional ByVal arithOperator As String = "=") As String
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "KeyValue", DbType.AnsiString, Value, arithOperator)

            End Set
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "KeyValue", "")
            End Get
        End Property
        ''' <summary>
        ''' Uses Unicode DbType.String to match how the XMLValue save parameter is sent.
        ''' </summary>
        Public Property [XmlValue](Optional ByVal arithOperator As String = "=") As String
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "XMLValue", DbType.String, Value, arithOperator)

            End Set
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "XMLValue", "")
            End Get
        End Property
        ''' <summary>
        ''' IsTimeStampCurrent uses this with "=" to compare the stored timestamp against the one
        ''' held in memory.
        ''' </summary>
        Public Property [ConcurTimeStamp](Optional ByVal arithOperator As String = "=") As Byte()
            Set(ByVal Value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, Value, arithOperator)

            End Set
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
        End Property
        Public Property [CreatedDateTime](Optional ByVal arithOperator As String = "=") As Date
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, Value, arithOperator)

            End Set
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
        End Property
        ''' <summary>
        ''' SetDateRange filters CreatedDateTime between the two dates; how the bounds apply is
        ''' decided by the base class.
        ''' </summary>
        Public Overloads Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            'Assuming it is possible due to the table fields setup then the follwoing set/get should
            'provide comparison capability for min/max 
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' The setter ignores its value and the getter returns Nothing, matching UsesDeletedDate
        ''' being False for this class.
        ''' </summary>
        Public Property [DeletedDate](Optional ByVal arithOperator As String = "=") As Date
            Set(ByVal Value As Date)
            End Set
            Get
                Return Nothing
            End Get
        End Property
    End Class
    Partial Public Class FieldNames
        Public Const AppUserId As String = "AppUserId"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const KeyName As String = "KeyName"
        Public Const KeyValue As String = "KeyValue"
        Public Const XMLValue As String = "XMLValue"
        ''' <summary>
        ''' Order matches the columns in mDataTableInit; InitDataRow and GetFieldNames both use this
        ''' list.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {"AppUserRegistryId", AppUserId, "BranchName", KeyName, KeyValue, XMLValue, ConcurTimeStamp, CreatedDateTime}
        End Function
    End Class

End Class
