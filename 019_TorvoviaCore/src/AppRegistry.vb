' Stores application settings as rows of a SQL Server table keyed by a branch name and a key name,
' and wraps each row as an editable business object built on BaseBusinessClass. Each property
' reads or writes one column of a single in-memory DataRow (mDataRow); open methods load that row,
' and for most client types SaveRecord turns it into a parameterised INSERT, or an UPDATE guarded
' by the row's timestamp. For Application and ODBC client types, save, delete, list and fetch
' calls go to mSysArgs.DalvaVanProvider instead of the direct SQL paths. The typed helpers
' (GetValue, GetInt32, SetText, SetBytes and the like) each reopen the row for a branch/key pair
' on this same instance, so every read repositions the object and every write saves it, creating
' the row when it is missing. The many named settings properties are thin calls to those helpers
' with a fixed branch, key and default.
Option Explicit On
Option Infer Off

Imports System.IO
Imports System.Text
Imports System.Configuration
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Drawing.Imaging
Imports System.Drawing
Imports System.Linq
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Microsoft.Practices.EnterpriseLibrary.Common
Imports System.Data.Common
Imports System.Data
Imports Torvovia.Interfaces
Imports Torvovia.Interfaces.Constants
Imports Torvovia.Core.CoreApplication

''' <summary>
''' AppRegistry Class
''' </summary>
''' <remarks>
''' AppRegistry Table
''' </remarks>
<System.Runtime.Serialization.DataContract()> _
Public Class AppRegistry
    Inherits BaseBusinessClass
    Implements IRadAppRegistry
#Region "Class Constants"
    ''' <summary>
    ''' Section name shared by the LDAP settings properties; the key constants that go with it are
    ''' declared further down.
    ''' </summary>
    Public Const SECTION_LDAP As String = "LDAP"
    ''' <summary>
    ''' NewCommon copies this readable name into ClassNameAsWords, which the error message in
    ''' DeleteRecord uses when no ID is given.
    ''' </summary>
    Public Const ClassNameToText As String = "App Registry"
    ''' <summary>
    ''' Schema-qualified table name, also used as the table qualifier in every FilterArguments
    ''' property, so filters and SQL name the same object.
    ''' </summary>
    Public Const TABLE_NAME As String = "[Core].[AppRegistry]"
    Public Const DISPLAY_FIELDNAME As String = "AppRegistryBranchName"
    ''' <summary>
    ''' Column list for ListAsDataTable on non-provider clients; the aliases with spaces become the
    ''' column captions, and ListAsDataTable adds the WHERE text and LIST_SQL_ORDER_BY after it.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT AppRegistryID, AppRegistryBranchName AS [App Registry Branch Name], KeyName AS [Key Name], KeyValue AS [Key Value], XMLValue AS [XML Value], AppImage AS [App Image] FROM [Core].[AppRegistry]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY AppRegistryBranchName"
#End Region
#Region "Service Provider Enums"
    ''' <summary>
    ''' Address resolver chosen in ServiceProviders; stored as its integer value.
    ''' </summary>
    Public Enum AddressResolverProviderIndex
        RoadMap_Unknown = 0
    End Enum
    ''' <summary>
    ''' Map provider chosen in ServiceProviders; stored as its integer value.
    ''' </summary>
    Public Enum MapProviderIndex
        None = 0
    End Enum
#End Region

    Class Branch
    End Class

    ''' <summary>
    ''' Maps a property named in a filter expression to its column. Every name matches its column
    ''' except ID, which maps to AppRegistryID; DISPLAY_FIELDNAME is the AppRegistryBranchName
    ''' property. Any other member, such as UniqueDescription, raises NotSupportedException rather
    ''' than yielding a column that does not exist.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return "AppRegistryID"

            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME

            Case "KeyName"
                Return "KeyName"

            Case "KeyValue"
                Return "KeyValue"

            Case "XMLValue"
                Return "XMLValue"

            Case "CreatedDateTime"
                Return "CreatedDateTime"

            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"

            Case "AppImage"
                Return "AppImage"

            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ' General Section
    Public Const SECTION_General As String = "General"
    ''' <summary>
    ''' Keys in the General section; DatabaseBackupPath, SmtpServer, LogsFolder and CompanyLogo read
    ''' and write them under SECTION_General.
    ''' </summary>
    Public Const KEY_General_CompanyLogo As String = "CompanyLogo"
    Public Const KEY_General_SmtpServer As String = "SmtpServer"
    Public Const KEY_General_SqlBackupPath As String = "SqlBackupPath"
    Public Const KEY_LogsFolder As String = "LogsFolder"

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Joins branch and key as "branch, key". The first length test runs on an empty builder and
    ''' adds nothing, so branch General with key SmtpServer gives "General, SmtpServer"; with an
    ''' empty branch the second test also fails and the result is just the key name.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim tempStr As New StringBuilder

            If tempStr.Length > 0 Then
                tempStr.Append(", ")
            End If
            tempStr.Append(AppRegistryBranchName)

            If tempStr.Length > 0 Then
                tempStr.Append(", ")
            End If
            tempStr.Append(KeyName)


            Return tempStr.ToString
        End Get
    End Property
    ''' <summary>
    ''' Lookups search and display by branch name, while PrimaryKeyFieldName and ValueMember both
    ''' name AppRegistryID, so combo bindings carry the ID as the selected value.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "AppRegistryID"
        End Get
    End Property
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "AppRegistryID"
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

    ''' <summary>
    ''' Reads 0 when the column is NULL, the value that OpenRecord refuses and RecordData treats as
    ''' an unsaved record; the setter stores DBNull for Nothing or DBNull and the value unchanged
    ''' otherwise.
    ''' </summary>
    Public Overrides Property ID() As Object

#Region " Properties "
        Get
            If IsDBNull(mDataRow("AppRegistryID")) Then
                Return 0
            Else
                Return mDataRow("AppRegistryID")
            End If
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("AppRegistryID") = DBNull.Value
            Else
                mDataRow("AppRegistryID") = Value
            End If
        End Set
    End Property
#End Region

    ''' <summary>
    ''' The setter trims, so "  General " is stored as "General" and an all-blank value becomes an
    ''' empty string that ValidateRecord rejects. The getter casts without a NULL test, relying on
    ''' the empty-string default from mDataTableInit.
    ''' </summary>
    <DisplayName("Branch Name"), _
     StringLength(100), _
     Required(ErrorMessage:="Branch Name is required")> _
    Public Property AppRegistryBranchName() As String
#Region " Properties "
        Get
            Return CType(mDataRow(DISPLAY_FIELDNAME), String)
        End Get
        Set(ByVal Value As String)
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Trimmed the same way as the branch name; together the two form the pair that
    ''' ValidateRecordUsingDatabase keeps unique across the table.
    ''' </summary>
    <DisplayName("Key Name"), _
     StringLength(100), _
     Required(ErrorMessage:="Key Name is required")> _
    Public Property KeyName() As String
#Region " Properties "
        Get
            Return CType(mDataRow("KeyName"), String)
        End Get
        Set(ByVal Value As String)
            mDataRow("KeyName") = Trim(Value)
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Holds every scalar setting as text: GetInt32, GetBool and GetDouble parse it, and the Set
    ''' helpers write it with ToString. The 100-character limit matches the nvarchar(100) column
    ''' that CreateDatabaseTable declares.
    ''' </summary>
    <DisplayName("Key Value"), _
     StringLength(100)> _
    Public Property KeyValue() As String
#Region " Properties "
        Get
            Return CType(mDataRow("KeyValue"), String)
        End Get
        Set(ByVal Value As String)
            mDataRow("KeyValue") = Trim(Value)
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Large text slot, ntext in CreateDatabaseTable, used by GetText and SetText for values longer
    ''' than KeyValue allows, such as the base64 company logo. A NULL column reads as an empty
    ''' string, never Nothing.
    ''' </summary>
    <DisplayName("XMLValue"), _
     DataType(DataType.MultilineText)> _
    Public Property XMLValue() As String
#Region " Properties "
        Get
            If IsDBNull(mDataRow("XMLValue")) Then
                Return String.Empty
            Else
                Return CType(mDataRow("XMLValue"), String)
            End If
        End Get
        Set(ByVal Value As String)
            mDataRow("XMLValue") = Trim(Value)
        End Set
    End Property
#End Region


    ''' <summary>
    ''' Binary slot behind GetBytes, SetBytes, GetImage and SetImage; a NULL column reads as
    ''' Nothing.
    ''' </summary>
    <DisplayName("App Image")> _
    Public Property AppImage() As Byte()
#Region " Properties "
        Get
            If IsDBNull(mDataRow("AppImage")) Then
                Return Nothing
            Else
                Return CType(mDataRow("AppImage"), Byte())
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow("AppImage") = Value
        End Set
    End Property
#End Region


    ''' <summary>
    ''' Read-only here because the insert omits this column and the database default getdate()
    ''' supplies it; a NULL column reads as Date.MinValue.
    ''' </summary>
    <DisplayName("Created Date Time"), _
     DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
#Region " Properties "
        Get
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Date.MinValue
            Else
                Return CType(mDataRow("CreatedDateTime"), Date)
            End If
        End Get
    End Property
#End Region

    ''' <summary>
    ''' The row's timestamp as last read, or as returned by the last save; CreateUpdateDbCommand
    ''' sends it back so the UPDATE matches only a row nobody has changed since.
    ''' </summary>
    <DisplayName("Concur Time Stamp"), UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
#Region " Properties "
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Starts an unsaved record: mbIsNew makes SaveRecord insert, OldId 0 clears the update target,
    ''' and the fresh row carries the defaults from mDataTableInit. CreatedDateTime gets the client
    ''' clock here; the insert neither sends it nor reads the server value back, so the in-memory
    ''' time stays the client's until the row is reopened.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        ' Create an empty Data Row
        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = Now
    End Sub

    ''' <summary>
    ''' Keeps every field of the current row but zeroes the ID and marks it new, so the next save
    ''' inserts a copy. Saved with the same branch and key, the copy fails the uniqueness check:
    ''' cloning row 7 ("General", "SmtpServer") counts one match with Id &lt;&gt; 0 and gives
    ''' "Record already exists." unless SkipDbUniquesness is set.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("AppRegistryID") = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull is reported as missing without a query. Anything else goes through CInt, so Nothing
    ''' becomes 0 and a string such as "7" becomes 7, and the lookup is an Id = filter on that
    ''' number.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal Value As Object) As Boolean
        If IsDBNull(Value) Then
            Return False
        Else
            Dim objFilterArgs As New FilterArguments()
            With objFilterArgs
                .ClearFilterParameters()
                .Id("=") = CInt(Value)
            End With
            Return RecordExists(objFilterArgs)
        End If
    End Function

    ''' <summary>
    ''' Builds a blank row from a separate instance's table, made with this instance's system
    ''' arguments and transaction, and passes it with the FieldNames list to the base method; this
    ''' instance's own row is not the template.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim row As DataRow = New AppRegistry(mSysArgs, mDbTransaction).mDataTable.NewRow()
        MyBase.InitDataRow(dataRow, row, FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    ''' <summary>
    ''' Returns the eight column names in the order FieldNames declares, the same list InitDataRow
    ''' uses.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function


    ''' <summary>
    ''' An ID of 0 is refused before any query; CInt also turns Nothing into 0, so that is refused
    ''' too. Other values become an Id = filter for OpenRecordByFilterArguments, whose status
    ''' (OpenOK, OpenNoData and so on) the callers test.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.OpenError, "Unable to open record where Id has not been specified.")
        Else
            Dim objFilterArgs As New FilterArguments()
            With objFilterArgs
                .ClearFilterParameters()
                .Id("=") = CInt(value)
            End With
            Return OpenRecordByFilterArguments(objFilterArgs)
        End If


    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function


    ''' <summary>
    ''' Opens the setting for an exact branch and key with = on both columns. Every Get and Set
    ''' helper starts here and branches on the status: on OpenOK they read the loaded row's
    ''' properties from this instance, on OpenNoData the pair does not exist.
    ''' </summary>
    Public Function OpenRecordByAppRegistryBranchNameKeyName(ByVal appRegistryBranchName As String, ByVal keyName As String) As IMethodResult
        Dim objFilterArgs As New FilterArguments()
        With objFilterArgs
            .ClearFilterParameters()
            .AppRegistryBranchName("=") = appRegistryBranchName
            .KeyName("=") = keyName
        End With
        Return OpenRecordByFilterArguments(objFilterArgs)
    End Function

    Public Function RecordExistsForAppRegistryBranchNameKeyName(ByVal appRegistryBranchName As String, ByVal keyName As String) As Boolean
        Dim objFilterArgs As New FilterArguments()
        With objFilterArgs
            .ClearFilterParameters()
            .AppRegistryBranchName("=") = appRegistryBranchName
            .KeyName("=") = keyName
        End With
        Return RecordExists(objFilterArgs)
    End Function


    ''' <summary>
    ''' Parameterless overload used by SetValue, SetText and SetBytes; it defers to the base class.
    ''' </summary>
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Provider clients hand the whole save to DalvaVanProvider. Other clients validate fields,
    ''' check uniqueness and the timestamp against the database, return early on errors or when
    ''' nothing changed, then run the INSERT or UPDATE, copy back the new ID and timestamp, audit,
    ''' accept the row's changes and optionally broadcast.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim result As New MethodResult

        ' Record Event Action Type
        Dim objEventAction As IObjectEvents.zalbeRexAction

        ' The action is fixed before saving because mbIsNew is cleared at the end of a successful
        ' save; both the audit and the broadcast use Created for a first save and Changed
        ' afterwards.
        If mbIsNew Then
            objEventAction = IObjectEvents.zalbeRexAction.Created
        Else
            objEventAction = IObjectEvents.zalbeRexAction.Changed
        End If


        Dim errors As List(Of IValidateRecordResult)

        ' Application and ODBC clients hand the whole save to DalvaVanProvider and return at
        ' once. The validation, the uniqueness and timestamp checks and the audit below run
        ' only for other client types.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Application, ISystemArguments.ClientTypeIndex.OdbcDatasource
                Dim methodResult As New MethodResult

                ' The provider fills methodResult.ErrorMessage on failure; events go out only
                ' after a successful provider save, with the ID as it stands after that save.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, methodResult.ErrorMessage) Then

                    If broadCastEvents Then
                        Broadcast(objEventAction, ID)
                    End If

                    methodResult.Result = IMethodResult.MethodResultStatus.SaveOK
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.Failed
                End If

                Return methodResult

        End Select

        ' Cleared on each non-provider save and set again only when the command affects no rows,
        ' which for an update means the row no longer exists or its timestamp no longer matches.
        ReOpenRequired = False

        ' Save Record
        ' ---------------
        errors = ValidateRecord()

        ValidateRecordUsingDatabase(errors)

        ' Validation errors come back before any command is built. With no errors and no pending
        ' changes the result is SaveOK with no write, no audit and no broadcast.
        If errors.Count > 0 Then

            Return New MethodResult(errors)

        ElseIf Not HasChanges Then
            Return New MethodResult(IMethodResult.MethodResultStatus.SaveOK)
        End If


        ' Create a Data Command
        Try
            ' Builds the INSERT or UPDATE with all its parameters; the affected-row count from
            ' executing it decides whether the save continues.
            Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

            ' Execute Command
            If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                ' Failed
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.SaveError)
            End If

            ' Only inserts read ReturnId, which the batch fills from SCOPE_IDENTITY(); an update
            ' keeps the ID it already had.
            If mbIsNew Then
                ' Get From Db and use to load Dataset
                mDataRow("AppRegistryID") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
            End If

            ' Both paths read the fresh timestamp back; without it the next update from this
            ' instance would send the old value, match no row and fail.
            mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")

            ' The audit runs before AcceptChanges, while the DataRow still holds both its original
            ' and its proposed values.
            SaveRecordAudit(objEventAction)


            mDataRow.AcceptChanges()

            If broadCastEvents Then
                Broadcast(objEventAction, ID)
            End If

            ' OldId becomes the saved ID because CreateUpdateDbCommand targets @WhereId from
            ' OldId; clearing mbIsNew turns the next save into an update of this row.
            OldId = ID
            mbIsNew = False
            result.Result = IMethodResult.MethodResultStatus.SaveOK

        Catch ex As Exception
            ' Any exception from building or running the command ends here; mbIsNew and OldId keep
            ' their values from before the save, so retrying a new record attempts the insert
            ' again.
            result = New MethodResult("Error Saving App Registry", ex)
        End Try

        Return result

    End Function

    ''' <summary>
    ''' Checked-list saving is not offered for this class; every call raises SystemException.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
        Throw New SystemException("SaveCheckedListData not supported for " & GetTypeName())
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property

    ''' <summary>
    ''' Picks INSERT or UPDATE from mbIsNew, then adds the shared parameters; bIsInsert decides only
    ''' the direction of the timestamp parameter.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef MyDb As Database, ByVal bIsInsert As Boolean) As DbCommand

        Dim sql As New StringBuilder

        Dim myDbCommand As DbCommand = Nothing


        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(MyDb)
        Else
            myDbCommand = CreateUpdateDbCommand(MyDb)
        End If

        SaveRecordDbCommandCreateAddParameters(MyDb, myDbCommand, bIsInsert)

        Return myDbCommand

    End Function


    ''' <summary>
    ''' One batch inserts the four text columns and the image, then reads the new identity and the
    ''' server-set timestamp into output parameters. AppRegistryID and CreatedDateTime are left to
    ''' the identity and the column default; SCOPE_IDENTITY() returns the identity made in this
    ''' batch's scope, not one made by a trigger.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal MyDb As Database) As DbCommand

        Dim sql As New StringBuilder

        sql.Append("INSERT INTO [Core].[AppRegistry](")
        sql.Append(DISPLAY_FIELDNAME)
        sql.Append(", KeyName")
        sql.Append(", KeyValue")
        sql.Append(", XMLValue")
        sql.Append(", AppImage")
        sql.Append(") VALUES(")
        sql.Append(" @AppRegistryBranchName")
        sql.Append(", @KeyName")
        sql.Append(", @KeyValue")
        sql.Append(", @XMLValue")
        sql.Append(", @AppImage")
        sql.Append("); SELECT @ReturnId=SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[AppRegistry]" & "WHERE AppRegistryID=SCOPE_IDENTITY()")

        Dim myDbCommand As DbCommand = MyDb.GetSqlStringCommand(sql.ToString)
        sql = Nothing

        Return myDbCommand

    End Function


    Protected Overrides Function CreateUpdateDbCommand(ByVal MyDb As Database) As DbCommand

        Dim sql As New StringBuilder

        sql.Append("UPDATE [Core].[AppRegistry] SET ")
        sql.Append(SaveRecordUpdateSQLGet())
        sql.Append(" WHERE AppRegistryID = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[AppRegistry]" & " WHERE AppRegistryID=@WhereId")

        Dim myDbCommand As DbCommand = MyDb.GetSqlStringCommand(sql.ToString)
        MyDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        sql = Nothing

        Return myDbCommand

    End Function

    ''' <summary>
    ''' Adds the five column values, then the timestamp and ReturnId parameters that both SQL
    ''' batches use.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef MyDb As Database, ByVal MyDbCommand As DbCommand, ByVal bIsInsert As Boolean)


        MyDb.AddInParameter(MyDbCommand, DISPLAY_FIELDNAME, DbType.AnsiString, AppRegistryBranchName)
        MyDb.AddInParameter(MyDbCommand, "KeyName", DbType.AnsiString, KeyName)
        MyDb.AddInParameter(MyDbCommand, "KeyValue", DbType.AnsiString, KeyValue)
        ' The XMLValue getter turns a NULL column into an empty string, so a record whose XMLValue
        ' was never set sends an empty string here rather than NULL.
        If XMLValue Is Nothing OrElse IsDBNull(XMLValue) Then
            MyDb.AddInParameter(MyDbCommand, "XMLValue", DbType.String, DBNull.Value)
        Else
            MyDb.AddInParameter(MyDbCommand, "XMLValue", DbType.String, XMLValue)
        End If
        ' AppImage does return Nothing for a NULL column, so a record without an image writes NULL
        ' to the image column.
        If AppImage Is Nothing OrElse IsDBNull(AppImage) Then
            MyDb.AddInParameter(MyDbCommand, "AppImage", DbType.Binary, DBNull.Value)
        Else
            MyDb.AddInParameter(MyDbCommand, "AppImage", DbType.Binary, AppImage)
        End If

        ' The cast assumes the command came from a SQL Server database object; another provider's
        ' command would raise InvalidCastException here.
        Dim p As System.Data.SqlClient.SqlParameter
        ' Concurrency TimeStamp
        p = CType(MyDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", System.Data.SqlDbType.Binary, 14)
        ' On insert the timestamp is output only, since the row has none yet; on update it carries
        ' the old value in and the new value out.
        If bIsInsert Then
            ' Concurrency Timestamp
            p.Direction = System.Data.ParameterDirection.Output
        Else
            p.Direction = System.Data.ParameterDirection.InputOutput
            p.Value = ConcurTimeStamp
        End If


        ' Filled by the SELECT at the end of either batch: the new identity after an insert,
        ' @WhereId after an update.
        MyDb.AddOutParameter(MyDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub


    ''' <summary>
    ''' Checks only that branch and key are non-empty; since the setters trim, a value of spaces
    ''' arrives here as an empty string and is reported. Uniqueness and concurrency are left to
    ''' ValidateRecordUsingDatabase.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)
        If String.IsNullOrEmpty(AppRegistryBranchName) Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Branch Name must be specified."))
        End If
        If String.IsNullOrEmpty(KeyName) Then
            errors.Add(New ValidateRecordResult("KeyName", "Key Name must be specified."))
        End If

        Return errors
    End Function

    ''' <summary>
    ''' Adds database-based errors to the list ValidateRecord returned. The uniqueness count is
    ''' skipped only when SkipDbUniquesness is set and the record is new; the timestamp check runs
    ''' in every case.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        If Not (SkipDbUniquesness And IsNew) Then

            ' Check the database to ensure record is unique
            ' ---------------------------------------------
            Dim filterArgs As New FilterArguments()
            filterArgs.AppRegistryBranchName("=") = AppRegistryBranchName
            filterArgs.KeyName("=") = KeyName
            filterArgs.Id("<>") = CInt(ID)      ' Record is Unique if there is none with the same BranchName/KeyName but a different ID.

            Dim sql As String = "SELECT COUNT(AppRegistryID) AS Tally FROM [Core].[AppRegistry] "
            Dim tally As Integer
            Using Db As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql)
                tally = Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, Db, 0)
            End Using

            ' For existing row 7 the filter excludes row 7 itself, giving 0; a new record (ID 0)
            ' whose pair already belongs to row 7 gives 1 and is rejected.
            If tally > 0 Then
                errors.Add(New ValidateRecordResult("AppRegistryID", "Record already exists."))
            End If

        End If


        ' Check that timestamp current for this record
        ' ---------------------------
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If


    End Sub


    ''' <summary>
    ''' Builds an Id = and timestamp = filter from the in-memory values and lets the base overload
    ''' decide whether that row still matches.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(ID)
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function

    ''' <summary>
    ''' Deletes by ID in a fixed order: reject ID 0, hand provider clients to DalvaVanProvider, then
    ''' open the record, check it can be deleted, delete children, run the DELETE, audit and
    ''' broadcast. Each step's failure result is returned as it is, so the status shows which step
    ''' stopped the delete.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, _
                                           ByVal broadCastEvents As Boolean, _
                                           ByVal ignoreWarnings As Boolean) As IMethodResult

        Dim result As IMethodResult
        ' Record Event Action Type
        Dim objEventAction As IObjectEvents.zalbeRexAction = IObjectEvents.zalbeRexAction.Deleted

        ' Equals compares the boxed type as well, so only an Integer 0 is caught here; a Long 0 or
        ' the string "0" goes on, and a Nothing value raises NullReferenceException on the call
        ' itself.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.DeleteError, _
                                    "Unable to delete " & ClassNameAsWords & " & record where AppRegistryID has not been specified.")
        End If

        ' Application and ODBC clients hand the delete to DalvaVanProvider; the checks and the
        ' audit below run only for other client types.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Application, ISystemArguments.ClientTypeIndex.OdbcDatasource
                result = New MethodResult()

                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(objEventAction, value)
                    End If

                    result.Result = IMethodResult.MethodResultStatus.DeleteOK
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failed
                End If

                Return result

        End Select


        Dim objFilterArgs As FilterArguments

        Try

            ' Open Record to see if record Exists
            ' -----------------------------------
            result = OpenRecord(value)
            ' Any status other than OpenOK is returned unchanged, so deleting a missing ID reports
            ' the open status rather than a delete status.
            If result.Result <> IMethodResult.MethodResultStatus.OpenOK Then
                Return result
            End If



            ' Check if Record can be deleted (audit/db referential)
            ' ----------------------------
            result = DeleteRecordOK(value, True)
            ' The check above is called with ignoreWarnings True whatever the caller passed, so at
            ' this point only errors, not warnings, can stop the delete.
            If result.Result <> IMethodResult.MethodResultStatus.DeleteOK Then
                Return result
            End If



            '  Delete all child records
            ' --------------------------
            result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            ' DeleteChildren in this class only returns DeleteOK, so this guard passes unless an
            ' override returns something else.
            If result.Result <> IMethodResult.MethodResultStatus.DeleteOK Then
                Return result
            End If


            '  Now Delete this record
            ' -------------------------
            objFilterArgs = New FilterArguments()
            With objFilterArgs
                .ClearFilterParameters()
                .Id("=") = CInt(value)
            End With

            ' The command comes from the base CreateDeleteDbCommand with an Id = filter; its
            ' affected-row count is not checked, and RecordIsDeleted is set once it runs without
            ' an exception.
            Using objDbCommand As DbCommand = CreateDeleteDbCommand(objFilterArgs)
                Data.ExecuteNonQuery(mSysArgs, mDbTransaction, objDbCommand)
            End Using

            RecordIsDeleted = True

            DeleteRecordAudit()

            If broadCastEvents Then
                Broadcast(objEventAction, value)
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.DeleteOK)

        Catch ex As Exception
            ' SqlExceptions with this error number get a message built for foreign-key
            ' conflicts; any other failure reports the raw exception message.
            If TypeOf ex Is System.Data.SqlClient.SqlException _
                    AndAlso CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            End If
            Return New MethodResult("Error Deleting 'App Registry' Record: " & ex.Message, ex)
        End Try

    End Function


    ''' <summary>
    ''' Provider clients get the provider's verdict with its error and warning text. For other
    ''' clients this method adds no checks of its own: it returns the error result only if
    ''' ErrorMessage already holds text, returns DeleteOK when ignoreWarnings is set, and stops on
    ''' any WarningMessage text.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.DeleteError)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Application, ISystemArguments.ClientTypeIndex.OdbcDatasource
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, _
                                                           result.ErrorMessage, result.WarningMessage, _
                                                           ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.DeleteOK
                Else
                    result.Result = IMethodResult.MethodResultStatus.DeleteError
                End If

                Return result

        End Select

        ' Error occured
        If Len(result.ErrorMessage) > 0 Then
            Return result
            ' Warning..decide what to do
        ElseIf ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.DeleteOK)
        ElseIf Len(result.WarningMessage) > 0 Then
            Return result
        End If

        result.Result = IMethodResult.MethodResultStatus.DeleteOK
        Return result

    End Function
    ''' <summary>
    ''' Passes the base helper a fresh instance made with the system arguments only, without this
    ''' instance's transaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult

        Return DeleteRecordsByIds(New AppRegistry(mSysArgs), ids, broadCastEvents, ignoreWarnings, _
                                  allowEnforcedDelete)

    End Function

    ''' <summary>
    ''' Passes a filter with no conditions, no broadcast and warnings not ignored to the base
    ''' delete-by-filter.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments()
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function


    ''' <summary>
    ''' There are no child tables to clear, so the try block only returns DeleteOK; DeleteRecord
    ''' stops if an override returns anything else.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try

            Return New MethodResult(IMethodResult.MethodResultStatus.DeleteOK)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for App Registry", ex)
        End Try
    End Function


    Public Overloads Function AppRegistrys() As IQueryable(Of AppRegistry)
        Return AppRegistrys(New FilterArguments())
    End Function
    ''' <summary>
    ''' Loads the rows for the filter through DalvaVanProvider and wraps each row in its own
    ''' AppRegistry object.
    ''' </summary>
    Private Overloads Function AppRegistrys(ByVal filterArgs As IFilterArguments) As IQueryable(Of AppRegistry)
        Dim objAppRegistrys As New List(Of AppRegistry)
        Dim objAppRegistry As AppRegistry
        Dim datTable As DataTable

        Dim sqlSELECT As String = "SELECT  AppRegistryID, AppRegistryBranchName, KeyName, KeyValue, XMLValue, CreatedDateTime, ConcurTimeStamp, AppImage FROM [Core].[AppRegistry]"
        Dim sqlWHERE As String = Data.CreateWhereFromArrayList(filterArgs)
        Dim sqlGROUPBY As String = ""


        Try
            ' The SELECT and filter go to DalvaVanProvider whatever the client type, unlike
            ' ListAsDataTable, which builds its own command for non-provider clients.
            datTable = mSysArgs.DalvaVanProvider.ExecuteDataTable(Me, sqlSELECT, filterArgs, sqlGROUPBY)
            For Each datRow As DataRow In datTable.Rows
                ' Each row gets its own instance sharing this instance's system arguments and
                ' transaction.
                objAppRegistry = New AppRegistry(mSysArgs, mDbTransaction)
                objAppRegistry.OpenRecordByDataRow(datRow)
                objAppRegistrys.Add(objAppRegistry)
            Next

            ' ToArray.AsQueryable gives an in-memory query source: LINQ operators run over the
            ' already loaded objects, not as SQL.
            Return objAppRegistrys.ToArray.AsQueryable

        Catch ex As Exception
            Throw ex
        End Try

    End Function


    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments())

    End Function


    ''' <summary>
    ''' Provider clients get the provider's table. Others accept only an empty
    ''' OptionalStringArgument; VB string comparison treats Nothing as equal to "", so Nothing also
    ''' selects the default list, while any other text raises SystemException.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        Dim list As String
        Dim orderBy As String
        Dim groupBy As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Application, ISystemArguments.ClientTypeIndex.OdbcDatasource
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select


        Select Case filterArgs.OptionalStringArgument
            Case ""
                list = LIST_SQL
                orderBy = LIST_SQL_ORDER_BY
                groupBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim sqlWhere As String = Data.CreateWhereFromArrayList(filterArgs)

        ' Data.CreateCommand combines the list SQL, WHERE text, order and group clauses with the
        ' filter's parameters; the command is disposed once the table is read.
        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, list, sqlWhere, orderBy, groupBy)
            ListAsDataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

    End Function


    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments())
    End Function

    ''' <summary>
    ''' Rows for combo boxes: ID, Branch Name and Key Name, ordered by branch then key. The same
    ''' rule as ListAsDataTable applies to OptionalStringArgument: empty or Nothing selects this
    ''' list, anything else raises SystemException.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable

        Dim strSQL As String = ""
        Dim strSortByDefault As String, strGroupBy As String

        Select Case filterArgs.OptionalStringArgument

            Case ""


                strGroupBy = ""
                strSortByDefault = ""

                strSQL = "SELECT " _
                             & " [Core].[AppRegistry].AppRegistryID AS [ID]," _
                             & " [Core].[AppRegistry].AppRegistryBranchName AS [Branch Name]," _
                             & " [Core].[AppRegistry].KeyName AS [Key Name]" _
                             & " FROM [Core].[AppRegistry]"
                strSortByDefault = " ORDER BY" _
                        & " [Core].[AppRegistry].AppRegistryBranchName ASC," _
                        & " [Core].[AppRegistry].KeyName ASC"

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim strWhere As String = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, strSQL, strWhere, strSortByDefault, strGroupBy)


    End Function

    ''' <summary>
    ''' Tests whether the row's branch/key pair also occurs elsewhere in an in-memory table; the two
    ''' column names are mapped through GetMappedFieldNames before the comparison.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim listColumns() As String = {DISPLAY_FIELDNAME, "KeyName"}
        listColumns = GetMappedFieldNames(listColumns)
        Return Data.IsRecordUniqueInDataTable(datTable, row, listColumns)
    End Function


    ''' <summary>
    ''' Default order is branch then key, both ascending; the two-argument overload takes any other
    ''' ORDER BY text.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim sortBy As String = ""
        sortBy = " ORDER BY " _
                & " [Core].[AppRegistry].[AppRegistryBranchName] ASC," _
                & " [Core].[AppRegistry].[KeyName] ASC"
        Return FetchList(filterArgs, sortBy)
    End Function

    ''' <summary>
    ''' A Nothing filter is replaced with an empty one before its OptionalStringArgument is read.
    ''' The selected columns are ID, Branch Name, Key Name, Key Value and Concur Time Stamp.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySQL As String) As Object

        If filterArgs Is Nothing Then filterArgs = New FilterArguments()
        Dim strSQL As String
        Dim strGroupBy As String, strWhere As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                strSQL = "SELECT [Core].[AppRegistry].AppRegistryID AS [ID]," _
                            & " [Core].[AppRegistry].AppRegistryBranchName AS [Branch Name]," _
                            & " [Core].[AppRegistry].KeyName AS [Key Name]," _
                            & " [Core].[AppRegistry].KeyValue AS [Key Value]," _
                            & " [Core].[AppRegistry].ConcurTimeStamp AS [Concur Time Stamp]" _
                            & " FROM [Core].[AppRegistry] "
                strGroupBy = ""

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        strWhere = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, strSQL, strWhere, orderBySQL, strGroupBy)

    End Function


    ''' <summary>
    ''' No named data sets exist for non-provider clients: every fetchName, including an empty one,
    ''' raises SystemException.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Application, ISystemArguments.ClientTypeIndex.OdbcDatasource
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select

        End Select

    End Function

    ''' <summary>
    ''' Mirrors FetchDataSet: provider clients run the operation through DalvaVanProvider; for other
    ''' clients every methodName fails, with errmsg set and False returned.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Application, ISystemArguments.ClientTypeIndex.OdbcDatasource
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select

        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Application, ISystemArguments.ClientTypeIndex.OdbcDatasource
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errmsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errmsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select

        End Select
    End Function


    ''' <summary>
    ''' Same loading as AppRegistrys, but the result is a List and a Nothing filter is passed
    ''' straight to the provider.
    ''' </summary>
    Public Overloads Function ListAsAppRegistrys() As List(Of AppRegistry)
        Return ListAsAppRegistrys(Nothing)
    End Function

    Private Overloads Function ListAsAppRegistrys(ByVal filterArgs As IFilterArguments) As List(Of AppRegistry)
        Dim objAppRegistrys As New List(Of AppRegistry)
        Dim objAppRegistry As AppRegistry
        Dim datTable As DataTable

        Dim sqlSELECT As String = "SELECT  AppRegistryID, AppRegistryBranchName, KeyName, KeyValue, XMLValue, CreatedDateTime, ConcurTimeStamp, AppImage FROM [Core].[AppRegistry]"
        Dim sqlWHERE As String = Data.CreateWhereFromArrayList(filterArgs)
        Dim sqlGROUPBY As String = ""


        Try
            datTable = mSysArgs.DalvaVanProvider.ExecuteDataTable(Me, sqlSELECT, filterArgs, sqlGROUPBY)
            For Each datRow As DataRow In datTable.Rows
                objAppRegistry = New AppRegistry(mSysArgs, mDbTransaction)
                objAppRegistry.OpenRecordByDataRow(datRow)
                objAppRegistrys.Add(objAppRegistry)
            Next

            Return objAppRegistrys

        Catch ex As Exception
            Throw ex
        End Try

    End Function


    ''' <summary>
    ''' Only the two constructors that take system arguments run NewCommon; the parameterless and
    ''' transaction-only ones leave ClassNameAsWords and UsesDeletedDate to the base class.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New()
        NewCommon(sysArgs, Nothing)
    End Sub

    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New()
        NewCommon(sysArgs, transaction)
    End Sub


    ''' <summary>
    ''' After the base setup, sets the readable name used in messages and turns UsesDeletedDate off
    ''' for this table.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = False

    End Sub

    ''' <summary>
    ''' Full-row SELECT without a WHERE clause; its columns appear in the same order as FieldNames
    ''' and mDataTableInit.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT " _
            & " AppRegistryID," _
            & " AppRegistryBranchName," _
            & " KeyName," _
            & " KeyValue," _
            & " XMLValue," _
            & " CreatedDateTime," _
            & " ConcurTimeStamp," _
            & " AppImage" _
            & " FROM [Core].[AppRegistry]"
    End Function

    ''' <summary>
    ''' The getter turns the current row into a dictionary. The setter creates a row if there is
    ''' none, copies the dictionary in, then derives the flags from the ID: AppRegistryID 12 leaves
    ''' OldId 12 and mbIsNew False, so the next save updates row 12, while ID 0 makes it an insert.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))

            If mDataRow Is Nothing Then
                NewData()
            End If

            ' Update the Data Row
            Data.RecordDataToDataRow(value, mDataRow)
            ' Set Flags
            OldId = ID
            mbIsNew = CInt(mDataRow("AppRegistryID")) = 0

        End Set
    End Property


    ''' <summary>
    ''' Defines the in-memory row. ID defaults to 0, the marker of an unsaved record; the three text
    ''' columns default to an empty string so their getters, which cast without a NULL test, read ""
    ''' on a new row; XMLValue and AppImage default to DBNull, matching their nullable database
    ''' columns. CreatedDateTime has no default and is set by AddNew.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable

        With mDataTable
            Dim pf As DataColumn

            pf = New DataColumn("AppRegistryID", GetType(Integer))
            pf.DefaultValue = 0
            .Columns.Add(pf)

            ' Text
            pf = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            pf.DefaultValue = ""
            .Columns.Add(pf)

            ' Text
            pf = New DataColumn("KeyName", GetType(String))
            pf.DefaultValue = ""
            .Columns.Add(pf)

            ' Text
            pf = New DataColumn("KeyValue", GetType(String))
            pf.DefaultValue = ""
            .Columns.Add(pf)

            ' NText
            pf = New DataColumn("XMLValue", GetType(String))
            pf.DefaultValue = DBNull.Value
            .Columns.Add(pf)

            ' Date
            pf = New DataColumn("CreatedDateTime", GetType(Date))
            .Columns.Add(pf)

            ' TimeStamp
            pf = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            pf.DefaultValue = Nothing
            .Columns.Add(pf)

            'image
            pf = New DataColumn("AppImage", GetType(Byte()))
            pf.DefaultValue = DBNull.Value
            .Columns.Add(pf)
        End With
    End Sub


    ' Get List of Branch Names

    Public Function GetListOfBranchNames() As DataTable
        ' Instance shortcut that passes this object's SysArgs to the shared version.
        Return GetListOfBranchNames(SysArgs)
    End Function

    ''' <summary>
    ''' Adds "&lt; Any &gt;" as the first row, so position 0 is never a real branch and callers
    ''' filtering by branch must skip it. Returns Nothing when the query yields no table.
    ''' sysArgs must also implement IDalvaVanbase, or the cast throws. The query runs outside any
    ''' instance transaction.
    ''' </summary>
    Public Shared Function GetListOfBranchNames(ByVal sysArgs As ISystemArguments) As DataTable
        If sysArgs Is Nothing Then Throw New ArgumentNullException("sysArgs")
        Dim myDs As DataSet = Nothing
        Dim sql As String = "SELECT DISTINCT [AppRegistryBranchName]" _
                         & " FROM [Core].[AppRegistry]" _
                         & " ORDER BY [AppRegistryBranchName]"
        ' Runs on the database object directly whatever the client type, not through
        ' DalvaVanProvider.
        myDs = CType(sysArgs, IDalvaVanbase).Db.ExecuteDataSet(CommandType.Text, sql)
        If Not myDs Is Nothing AndAlso myDs.Tables.Count > 0 Then
            Dim datRow As DataRow
            datRow = myDs.Tables(0).NewRow()
            datRow(0) = "< Any >"
            myDs.Tables(0).Rows.InsertAt(datRow, 0)

            Return myDs.Tables(0)
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' On OpenOK returns the loaded row's KeyValue; any other status, an open error included, gives
    ''' szDefault rather than an exception.
    ''' </summary>
    Public Function GetValue(ByVal szBranchName As String, ByVal szKeyName As String, ByVal szDefault As String) As String Implements IRadAppRegistry.GetValue

        If OpenRecordByAppRegistryBranchNameKeyName(szBranchName, szKeyName).Result = IMethodResult.MethodResultStatus.OpenOK Then
            Return KeyValue
        Else
            Return szDefault
        End If

    End Function


    ''' <summary>
    ''' Reads one integer without creating an instance, using a parameterised query on the caller's
    ''' database and transaction. A Nothing branch or key name is sent as an empty string. Any
    ''' exception while building or running the command returns DefaultValue, unlike GetInt32, which
    ''' lets a failed conversion raise.
    ''' </summary>
    Public Shared Function SharedGetInt32(ByRef MyDb As Database, ByRef MyDbTransaction As DbTransaction, ByVal BranchName As String, ByVal KeyName As String, ByVal DefaultValue As Integer) As Integer

        Dim strSql As String = _
            "SELECT KeyValue FROM [Core].[AppRegistry] WHERE AppRegistryBranchName = @BranchName AND KeyName = @KeyName"
        Try
            Using myDbCommand As DbCommand = MyDb.GetSqlStringCommand(strSql)
                MyDb.AddInParameter(myDbCommand, "BranchName", DbType.String, If(BranchName, String.Empty))
                MyDb.AddInParameter(myDbCommand, "KeyName", DbType.String, If(KeyName, String.Empty))
                ' A missing row or a NULL value gives DefaultValue.
                Return Data.ExecuteScalar(Of Integer)(MyDb, MyDbTransaction, myDbCommand, DefaultValue)
            End Using
        Catch
            Return DefaultValue
        End Try

    End Function

    ''' <summary>
    ''' Opens the pair and converts KeyValue with CInt: "50" gives 50, "2.5" rounds to even and
    ''' gives 2, and an empty or non-numeric value raises InvalidCastException. Only a failed open
    ''' returns DefaultValue; a row that exists is never replaced by the default.
    ''' </summary>
    Public Function GetInt32(ByVal BranchName As String, ByVal KeyName As String, ByVal DefaultValue As Integer) As Integer Implements IRadAppRegistry.GetInt32

        If OpenRecordByAppRegistryBranchNameKeyName(BranchName, KeyName).Result = IMethodResult.MethodResultStatus.OpenOK Then
            Return CInt(KeyValue)
        Else
            Return DefaultValue
        End If

    End Function

    ''' <summary>
    ''' Stored as an integer: 0 reads False and any other number True, so "1" and "-1" both give
    ''' True. The Boolean default becomes 1 or 0 for the lookup and CBool turns the result back.
    ''' </summary>
    Public Function GetBool(ByVal BranchName As String, ByVal KeyName As String, ByVal DefaultValue As Boolean) As Boolean Implements IRadAppRegistry.GetBool

        Return CBool(GetInt32(BranchName, KeyName, CInt(IIf(DefaultValue, 1, 0))))

    End Function

    ''' <summary>
    ''' CDbl parses with the current culture and SetDouble writes with Value.ToString in the current
    ''' culture, so a value written with one culture's decimal separator may not parse under
    ''' another.
    ''' </summary>
    Public Function GetDouble(ByVal BranchName As String, ByVal KeyName As String, ByVal DefaultValue As Double) As Double Implements IRadAppRegistry.GetDouble

        If OpenRecordByAppRegistryBranchNameKeyName(BranchName, KeyName).Result = IMethodResult.MethodResultStatus.OpenOK Then
            Return CDbl(KeyValue)
        Else
            Return DefaultValue
        End If

    End Function
    ''' <summary>
    ''' Opens the pair: if found, the loaded row is updated; if absent, AddNew starts a row with
    ''' branch and key filled in; any other open status raises ApplicationException. The value is
    ''' then assigned and saved, and a save result other than SaveOK also raises, carrying the error
    ''' text.
    ''' </summary>
    Public Sub SetValue(ByVal szBranchName As String, ByVal szKeyName As String, ByVal szValue As String) Implements IRadAppRegistry.SetValue

        Dim objMethodResult As IMethodResult = OpenRecordByAppRegistryBranchNameKeyName(szBranchName, szKeyName)
        Select Case objMethodResult.Result
            Case IMethodResult.MethodResultStatus.OpenOK

            Case IMethodResult.MethodResultStatus.OpenNoData
                AddNew()
                AppRegistryBranchName = szBranchName
                KeyName = szKeyName

            Case Else
                Throw New ApplicationException("Error Setting Value '" & szBranchName & "/" & _
                                                szKeyName & "' (Open Error): " & _
                                                objMethodResult.ErrorMessage)
        End Select

        ' Set New Value
        KeyValue = szValue

        ' Save
        objMethodResult = SaveRecord()
        If objMethodResult.Result <> IMethodResult.MethodResultStatus.SaveOK Then
            Throw New ApplicationException("Error Setting Value '" & szBranchName & "/" & _
                                            szKeyName & "': (Save Error)" & objMethodResult.ErrorMessage)
        End If

    End Sub

    ''' <summary>
    ''' Writes the number's text, 50 as "50", which GetInt32 reads back with CInt.
    ''' </summary>
    Public Sub SetInt32(ByVal BranchName As String, ByVal KeyName As String, ByVal Value As Integer) Implements IRadAppRegistry.SetInt32
        SetValue(BranchName, KeyName, Value.ToString)
    End Sub

    ''' <summary>
    ''' Writes "1" for True and "0" for False, the forms GetBool reads back.
    ''' </summary>
    Public Sub SetBool(ByVal BranchName As String, ByVal KeyName As String, ByVal Value As Boolean) Implements IRadAppRegistry.SetBool
        SetValue(BranchName, KeyName, CInt(IIf(Value, 1, 0)).ToString)
    End Sub
    Public Sub SetDouble(ByVal BranchName As String, ByVal KeyName As String, ByVal Value As Double) Implements IRadAppRegistry.SetDouble
        SetValue(BranchName, KeyName, Value.ToString)
    End Sub


    ''' <summary>
    ''' Returns XMLValue of the matched row, already empty for a NULL column; a missing pair or
    ''' failed open also gives an empty string, so callers cannot tell these cases apart.
    ''' </summary>
    Public Function GetText(ByVal szBranchName As String, ByVal szKeyName As String) As String Implements IRadAppRegistry.GetText

        If OpenRecordByAppRegistryBranchNameKeyName(szBranchName, szKeyName).Result = IMethodResult.MethodResultStatus.OpenOK Then
            Return XMLValue
        Else
            Return ""
        End If

    End Function

    ''' <summary>
    ''' Same open-or-create and save steps as SetValue, but writes XMLValue and leaves KeyValue as
    ''' it was; a newly created row keeps the empty KeyValue default.
    ''' </summary>
    Public Sub SetText(ByVal szBranchName As String, ByVal szKeyName As String, ByVal szXMLValue As String) Implements IRadAppRegistry.SetText

        Dim objMethodResult As IMethodResult = OpenRecordByAppRegistryBranchNameKeyName(szBranchName, szKeyName)
        Select Case objMethodResult.Result
            Case IMethodResult.MethodResultStatus.OpenOK

            Case IMethodResult.MethodResultStatus.OpenNoData
                AddNew()
                AppRegistryBranchName = szBranchName
                KeyName = szKeyName

            Case Else
                Throw New ApplicationException("Error Setting Text Value '" & szBranchName & _
                                                "/" & szKeyName & "' (Open Error): " & _
                                                objMethodResult.ErrorMessage)
        End Select

        ' Set New Value
        XMLValue = szXMLValue

        ' Save
        objMethodResult = SaveRecord()
        If objMethodResult.Result <> IMethodResult.MethodResultStatus.SaveOK Then
            Throw New ApplicationException("Error Setting Text Value '" & szBranchName & _
                                            "/" & szKeyName & "' (Save Error): " & _
                                            objMethodResult.ErrorMessage)
        End If


    End Sub

    ''' <summary>
    ''' Reads AppImage and decodes it; a missing row, a NULL column, the one-byte placeholder or
    ''' bytes that are not an image all yield Nothing.
    ''' </summary>
    Public Function GetImage(ByVal szBranchName As String, ByVal szKeyName As String) As Image Implements IRadAppRegistry.GetImage
        Dim newImage As Image = Nothing
        Byte2Image(newImage, GetBytes(szBranchName, szKeyName))
        Return newImage
    End Function

    ''' <summary>
    ''' Encodes the image as PNG and stores it in AppImage. Passing Nothing stores the one-byte
    ''' array {0} from Image2Byte, which GetImage turns back into Nothing.
    ''' </summary>
    Public Sub SetImage(ByVal szBranchName As String, ByVal szKeyName As String, ByVal value As Image) Implements IRadAppRegistry.SetImage
        Dim ByteArr() As Byte = Nothing
        Image2Byte(value, ByteArr)
        SetBytes(szBranchName, szKeyName, ByteArr)
    End Sub

    ''' <summary>
    ''' Raw AppImage bytes for the pair, or Nothing when the open does not return OpenOK or the
    ''' column is NULL.
    ''' </summary>
    Public Function GetBytes(ByVal szBranchName As String, ByVal szKeyName As String) As Byte() Implements IRadAppRegistry.GetBytes
        Dim result As IMethodResult = OpenRecordByAppRegistryBranchNameKeyName(szBranchName, szKeyName)
        If result.Result = IMethodResult.MethodResultStatus.OpenOK Then
            Return AppImage
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Same open-or-create and save steps as SetValue, writing AppImage; Nothing is assigned as
    ''' given.
    ''' </summary>
    Public Sub SetBytes(ByVal szBranchName As String, ByVal szKeyName As String, ByVal value() As Byte) Implements IRadAppRegistry.SetBytes
        Dim result As IMethodResult
        result = OpenRecordByAppRegistryBranchNameKeyName(szBranchName, szKeyName)
        Select Case result.Result
            Case IMethodResult.MethodResultStatus.OpenOK

            Case IMethodResult.MethodResultStatus.OpenNoData
                AddNew()
                AppRegistryBranchName = szBranchName
                KeyName = szKeyName
            Case Else
                Throw New ApplicationException("Error Setting Text Value '" & szBranchName & "/" & szKeyName & "' (Open Error): " & result.ErrorMessage)
        End Select
        AppImage = value
        result = SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.SaveOK Then
            Throw New ApplicationException("Error Setting Text Value '" & szBranchName & "/" & szKeyName & "' (Save Error): " & result.ErrorMessage)
        End If
    End Sub

    ''' <summary>
    ''' Creates the table on its own connection, outside any transaction: switch to the named
    ''' database, create the Core schema when absent, create the table, then add the CreatedDateTime
    ''' default and the clustered primary key. Running it when the table already exists fails at
    ''' CREATE TABLE.
    ''' </summary>
    Public Shared Sub CreateDatabaseTable(ByVal connectString As String, ByVal databaseName As String)
        Dim SqlTable As String = "CREATE TABLE [Core].[AppRegistry] (" _
                              & "[AppRegistryID] [int] IDENTITY(1,1) NOT NULL," _
                              & "[AppRegistryBranchName] [nvarchar] (100) NOT NULL ," _
                              & "[KeyName] [nvarchar] (100) NOT NULL ," _
                              & "[KeyValue] [nvarchar] (100) NOT NULL ," _
                              & "[XMLValue] [ntext] NULL ," _
                              & "[CreatedDateTime] [datetime] NOT NULL ," _
                              & "[ConcurTimeStamp] [timestamp] NOT NULL ," _
                              & "[AppImage] [image] NULL " _
                              & ") ON [PRIMARY] TEXTIMAGE_ON [PRIMARY]"
        Dim SqlAlter As String = "ALTER TABLE [Core].[AppRegistry] ADD " _
                              & "CONSTRAINT [DF_AppRegistry_CreatedDateTime] DEFAULT (getdate()) FOR [CreatedDateTime]," _
                              & "CONSTRAINT [PK_AppRegistry] PRIMARY KEY CLUSTERED(" _
                              & "[AppRegistryID]" _
                              & ")  ON [PRIMARY]"
        Try
            Dim SqlDBConnection As New System.Data.SqlClient.SqlConnection(connectString)
            Using SqlDBConnection
                Dim sqlConn As System.Data.SqlClient.SqlConnection = SqlDBConnection
                sqlConn.Open()
                Dim cmd As System.Data.SqlClient.SqlCommand = sqlConn.CreateCommand()
                ' Doubling each closing bracket keeps the name inside one bracketed identifier, so
                ' a name such as a]b becomes [a]]b].
                cmd.CommandText = "USE [" & Replace(databaseName, "]", "]]") & "]"
                cmd.ExecuteNonQuery()
                ' CREATE SCHEMA must be the only statement in its batch, so it runs through EXEC
                ' inside the existence test.
                cmd.CommandText = "IF SCHEMA_ID(N'Core') IS NULL EXEC(N'CREATE SCHEMA [Core]')"
                cmd.ExecuteNonQuery()
                cmd.CommandText = SqlTable
                cmd.ExecuteNonQuery()
                cmd.CommandText = SqlAlter
                cmd.ExecuteNonQuery()
            End Using

        Catch ex As System.Data.EvaluateException
            Throw ex

        End Try
    End Sub


    ''' <summary>
    ''' Entry assembly name plus "_Data.bak": an entry assembly named Payroll gives
    ''' "Payroll_Data.bak". When the process has no managed entry assembly, GetEntryAssembly returns
    ''' Nothing and this property throws.
    ''' </summary>
    Public Shared ReadOnly Property DefaultBackupFileName() As String
        Get
            Return (System.Reflection.Assembly.GetEntryAssembly.GetName.Name & "_Data.bak")
        End Get
    End Property

    ''' <summary>
    ''' Stored under General/SqlBackupPath in KeyValue, so the path is subject to the 100-character
    ''' KeyValue limit; unset reads as an empty string.
    ''' </summary>
    Public Property DatabaseBackupPath() As String
        Get
            Return GetValue(SECTION_General, KEY_General_SqlBackupPath, "")
        End Get
        Set(ByVal Value As String)
            SetValue(SECTION_General, KEY_General_SqlBackupPath, Value)
        End Set
    End Property


    ''' <summary>
    ''' Does nothing for an empty name. Image.FromFile holds the file open until disposal, and the
    ''' CompanyLogo setter finishes encoding the image before the Using block disposes it.
    ''' </summary>
    Public Sub SetCompanyLogoFromFile(ByVal fileName As String)
        If Not String.IsNullOrEmpty(fileName) Then
            ' Create an image, converts it to a JPEG compressed image, converts it to a string an sends it to the application registry
            ' -----
            Using image As Image = Image.FromFile(fileName)
                CompanyLogo = image
            End Using

        End If
    End Sub


    ' Company Logo (Images) 
    ' ---------------------
    <Obsolete("Instead Use SysArgs.CoreApp.CompanyLogo - base reports use this method. WARNING: AppRegistry branch name on this call is different.")> _
    Public Function GetCompanyLogoAsStream() As System.IO.Stream
        ' Reads the same base64 text the CompanyLogo setter stores in XMLValue and lets Util build
        ' the stream; no stored logo gives Nothing.
        Dim stringValue As String
        stringValue = GetText(SECTION_General, KEY_General_CompanyLogo)
        If Len(stringValue) = 0 Then
            Return Nothing
        Else
            Return Util.ConvertStringToImageStream(stringValue)
        End If
    End Function

    ''' <summary>
    ''' Copies the image into a new Bitmap and saves it as JPEG, which drops transparency and
    ''' reduces quality, then base64-encodes the bytes. Base64 grows data by a third, so 30,000 JPEG
    ''' bytes become 40,000 characters, which is why the logo goes to XMLValue rather than KeyValue.
    ''' </summary>
    Private Shared Function ConvertImageToString(ByVal value As Image) As String

        If value Is Nothing Then
            Return ""
        Else
            Dim result As String = ""
            Using ms As New IO.MemoryStream()
                Using bmpImage As New Bitmap(value)
                    bmpImage.Save(ms, ImageFormat.Jpeg)
                End Using
                ms.Flush()
                ms.Position = 0
                result = Convert.ToBase64String(ms.ToArray)
            End Using
            Return result
        End If

    End Function

    ''' <summary>
    ''' Decodes base64 to bytes and copies the decoded image into a new Bitmap, so the result no
    ''' longer depends on the memory stream disposed before return. Malformed base64 raises
    ''' FormatException from Convert.FromBase64String.
    ''' </summary>
    Private Shared Function ConvertStringToImage(ByVal imageEncodedString As String) As Image

        If String.IsNullOrEmpty(imageEncodedString) Then
            Return Nothing
        Else
            Dim result As Image = Nothing
            Dim decodedImageToBytes As Byte() = Convert.FromBase64String(imageEncodedString)

            Using ms As New IO.MemoryStream(decodedImageToBytes)
                ms.Position = 0     'Move to first byte
                Using streamImage As Image = Image.FromStream(ms)
                    result = New Bitmap(streamImage)
                End Using
            End Using
            Return result
        End If

    End Function

    ''' <summary>
    ''' Base64 JPEG stored in General/CompanyLogo through GetText and SetText. Any decoding failure
    ''' is swallowed and reads as Nothing; setting Nothing stores an empty string, which also reads
    ''' back as Nothing.
    ''' </summary>
    <Obsolete("Instead Use SysArgs.CoreApp.CompanyLogo - base reports use this method. WARNING: AppRegistry branch name on this call is different.")> _
    Public Property CompanyLogo() As Image
        Get
            Dim encodedImage As String = GetText(SECTION_General, KEY_General_CompanyLogo)
            If String.IsNullOrEmpty(encodedImage) Then Return Nothing
            Try
                Return ConvertStringToImage(encodedImage)
            Catch ex As Exception
                '  Fall Through
            End Try
            Return Nothing
        End Get
        Set(ByVal value As Image)

            Dim encodedString As String = ""
            If value IsNot Nothing Then
                encodedString = ConvertImageToString(value)
            End If
            SetText(SECTION_General, KEY_General_CompanyLogo, encodedString)

        End Set
    End Property

    ''' <summary>
    ''' Each settings property from here on opens the row for its pair on this instance on read and
    ''' saves it on write, creating it when missing; the default passed in applies only when no row
    ''' exists.
    ''' </summary>
    Public Property AppMetricsEnabled() As Boolean
        Get
            Return GetBool("AppMetrics", "AppMetricsEnabled", False)
        End Get
        Set(ByVal value As Boolean)
            SetBool("AppMetrics", "AppMetricsEnabled", value)
        End Set
    End Property

    ''' <summary>
    ''' Falls back to 50; the stored key is WriteToDbAfterNRecs, shorter than the property name.
    ''' </summary>
    Public Property WriteToDbAfterNRecordings() As Integer
        Get
            Return GetInt32("AppMetrics", "WriteToDbAfterNRecs", 50)
        End Get
        Set(ByVal value As Integer)
            SetInt32("AppMetrics", "WriteToDbAfterNRecs", value)
        End Set
    End Property

    Public Property KeepRecordingForNDays() As Integer
        Get
            Return GetInt32("AppMetrics", "KeepRecordingForNDays", 30)
        End Get
        Set(ByVal value As Integer)
            SetInt32("AppMetrics", "KeepRecordingForNDays", value)
        End Set
    End Property

    ''' <summary>
    ''' The stored key is UseLinqAsDatasource, which differs from the property name.
    ''' </summary>
    Public Property UseLinqAsSource() As Boolean
        Get
            Return GetBool("DataOrPivotGrid", "UseLinqAsDatasource", False)
        End Get
        Set(ByVal value As Boolean)
            SetBool("DataOrPivotGrid", "UseLinqAsDatasource", value)
        End Set
    End Property


    Public Property UseExporterFactoryMethod() As Boolean
        Get
            Return GetBool("DataOrPivotGrid", "UseExporterFactoryMethod", False)
        End Get
        Set(ByVal value As Boolean)
            SetBool("DataOrPivotGrid", "UseExporterFactoryMethod", value)
        End Set
    End Property


    Private Class Key
        Class AppMetrics
            ' AppMetrics Section
        End Class

        Class DataOrPivotGrid
            ' Data Or Pivot Grid Section
        End Class


        Class ExporterFactory
            ' Exporter Factory Section
        End Class

        Class Ftp
            ' Ftp
        End Class
        Class Security
        End Class

        Class ServiceProviders
            ' Service Providers
        End Class

    End Class

    Public Property ExporterFactoryMaxAttachmentsSizeInMb() As Integer
        Get
            Return GetInt32("ExporterFactory", "MaxAttachmentsSizeInMb", 0)
        End Get
        Set(ByVal value As Integer)
            SetInt32("ExporterFactory", "MaxAttachmentsSizeInMb", value)
        End Set
    End Property

    Public Property RemoveFtpLogItemsOlderThanNDays() As Integer
        Get
            Return GetInt32("Ftp", "RemoveLogItemsOlderThanNDays", 90)
        End Get
        Set(ByVal value As Integer)
            SetInt32("Ftp", "RemoveLogItemsOlderThanNDays", value)
        End Set
    End Property


    ' Torvovia Services Section
    Public Const SECTION_TorvoviaServices As String = "Torvovia.Services"
    ''' <summary>
    ''' Key names under SECTION_TorvoviaServices; the properties from TorvoviaServicesEnabled to
    ''' MailUseSsl each pair one of these with that section.
    ''' </summary>
    Public Const KEY_TorvoviaServices_Enabled As String = "Enabled"
    Public Const KEY_TorvoviaServices_URL As String = "URL"
    Public Const KEY_TorvoviaServices_ConnectionStringName As String = "ConnectionStringName"

    Public Const KEY_TorvoviaServices_UseSendGrid As String = "UseSendGrid"

    Public Const KEY_TorvoviaServices_MailServiceEnabled As String = "MailServiceEnabled"
    Public Const KEY_TorvoviaServices_MailServiceSendInterval As String = "MailServiceSendInterval"
    Public Const KEY_TorvoviaServices_MailServiceSendLimit As String = "MailServiceSendLimit"

    Public Const KEY_TorvoviaServices_MailMonitoringPath As String = "MailMonitoringPath"
    Public Const KEY_TorvoviaServices_MailProcessedXmlPath As String = "ProcessedXmlPath"

    Public Const KEY_TorvoviaServices_SmtpSendingAddress As String = "SmtpSendingAddress"
    Public Const KEY_TorvoviaServices_SmtpPort As String = "SmtpPort"
    Public Const KEY_TorvoviaServices_SmtpPasswordEncryptionRequired As String = "SmtpPasswordEncryptionRequired"
    Public Const KEY_TorvoviaServices_SmtpPassword As String = "SmtpPassword"
    Public Const KEY_TorvoviaServices_SmtpUsername As String = "SmtpUsername"
    Public Const KEY_TorvoviaServices_MailUseSsl As String = "SmtpUsingSsl"

    ''' <summary>
    ''' LDAP key names, read and written under SECTION_LDAP by the LDAP properties.
    ''' </summary>
    Public Const KEY_LDAPDomainNameAndPort As String = "LDAPDomainAndPort"
    Public Const KEY_LDAPAuthenticationEnabled As String = "LDAPAuthenticationEnabled"
    Public Const KEY_LdapPath As String = "LDAPPath"
    Public Const KEY_LdapGroupsPath As String = "GroupsPath"
    Public Const KEY_LDAPUseSecure As String = "LDAPSecure"


    Public Property LDAPAuthenticationEnabled() As Boolean
        Get
            Return GetBool(SECTION_LDAP, KEY_LDAPAuthenticationEnabled, False)
        End Get
        Set(value As Boolean)
            SetBool(SECTION_LDAP, KEY_LDAPAuthenticationEnabled, value)
        End Set
    End Property


    ''' <summary>
    ''' AD Server
    ''' </summary>
    Public Property LdapUsersPath() As String
        Get
            Return GetValue(SECTION_LDAP, KEY_LdapPath, "")
        End Get
        Set(value As String)
            SetValue(SECTION_LDAP, KEY_LdapPath, value)
        End Set
    End Property

    ''' <summary>
    ''' AD Server
    ''' </summary>
    Public Property LdapGroupsPath() As String
        Get
            Return GetValue(SECTION_LDAP, KEY_LdapGroupsPath, "")
        End Get
        Set(value As String)
            SetValue(SECTION_LDAP, KEY_LdapGroupsPath, value)
        End Set
    End Property


    ''' <summary>
    ''' AD Domain Name and port (if separate)
    ''' </summary>
    Public Property LdapDomainNameAndPort() As String
        Get
            Return GetValue(SECTION_LDAP, KEY_LDAPDomainNameAndPort, "")
        End Get
        Set(value As String)
            SetValue(SECTION_LDAP, KEY_LDAPDomainNameAndPort, value)
        End Set
    End Property

    Public Property LDAPUseSecure() As Boolean
        Get
            Return GetBool(SECTION_LDAP, KEY_LDAPUseSecure, False)
        End Get
        Set(value As Boolean)
            SetBool(SECTION_LDAP, KEY_LDAPUseSecure, value)
        End Set
    End Property

    ''' <summary>
    ''' Properties on the shared "Settings" branch must keep distinct key names, because one
    ''' branch/key pair identifies one row.
    ''' </summary>
    Public Property NodePrintEnabled() As Boolean
        Get
            Return GetBool("Settings", "NodePrintEnabled", False)
        End Get
        Set(ByVal value As Boolean)
            SetBool("Settings", "NodePrintEnabled", value)
        End Set
    End Property
    Public Property NodePrintApiUrl() As String
        Get
            Return GetValue("Settings", "NodePrintApiUrl", "https://api.printnode.com")
        End Get
        Set(ByVal value As String)
            SetValue("Settings", "NodePrintApiUrl", value)
        End Set
    End Property

    Public Property NodePrintMasterApiKey() As String
        Get
            Return GetValue("Settings", "NodePrintMasterApiKey", "YOUR_PRINTNODE_MASTER_API_KEY")
        End Get
        Set(value As String)
            SetValue("Settings", "NodePrintMasterApiKey", value)
        End Set
    End Property

    Public Property NodePrintApiKey() As String
        Get
            Return GetValue("Settings", "NodePrintApiKey", String.Empty)
        End Get
        Set(ByVal value As String)
            SetValue("Settings", "NodePrintApiKey", value)
        End Set
    End Property

    Public Property NodePrintChildAccountEmail() As String
        Get
            Return GetValue("Settings", "NodePrintChildAccountEmail", String.Empty)
        End Get
        Set(ByVal value As String)
            SetValue("Settings", "NodePrintChildAccountEmail", value)
        End Set
    End Property

    Public Property NodePrintHostLabels() As Boolean
        Get
            Return GetBool("Settings", "NodePrintHostLabels", True)
        End Get
        Set(ByVal value As Boolean)
            SetBool("Settings", "NodePrintHostLabels", value)
        End Set
    End Property



    ''' <summary>
    ''' Cloud Storage connection string
    ''' </summary>
    Public Property CloudStorageConnectionString() As String
        Get
            ' Uses GetText and SetText, so the value lives in XMLValue without the 100-character
            ' KeyValue limit; unset reads as an empty string.
            Return GetText("Settings", "CloudStorageConnectionString")
        End Get
        Set(ByVal value As String)
            SetText("Settings", "CloudStorageConnectionString", value)
        End Set
    End Property

    ''' <summary>
    ''' Cloud Storage host name URL
    ''' </summary>
    Public Property CloudStorageHostUrl() As String
        Get
            Return GetValue("Settings", "CloudStorageHostUrl", String.Empty)
        End Get
        Set(ByVal value As String)
            SetValue("Settings", "CloudStorageHostUrl", value)
        End Set
    End Property


    ''' <summary>
    ''' Sync Account Email Address (For printnode)
    ''' </summary>
    Public Property NodePrintUriUserName() As String
        Get
            Return GetValue("Settings", "NodePrintUriUserName", String.Empty)
        End Get
        Set(ByVal value As String)
            SetValue("Settings", "NodePrintUriUserName", value)
        End Set
    End Property

    ''' <summary>
    ''' Sync Account Password (For printnode)
    ''' </summary>
    Public Property NodePrintUriPassword() As String
        Get
            Return GetValue("Settings", "NodePrintUriPassword", String.Empty)
        End Get
        Set(ByVal value As String)
            SetValue("Settings", "NodePrintUriPassword", value)
        End Set
    End Property


    Public Property LogsFolder() As String
        Get
            Return GetValue(SECTION_General, KEY_LogsFolder, "")
        End Get
        Set(ByVal Value As String)
            SetValue(SECTION_General, KEY_LogsFolder, Value)
        End Set
    End Property


    Public Property ScaleReportPreview() As Boolean
        Get
            Return GetBool("Settings", "ScaleReportPreview", False)
        End Get
        Set(ByVal Value As Boolean)
            SetBool("Settings", "ScaleReportPreview", Value)
        End Set
    End Property

    Public Property AuditingEnabled() As Boolean
        Get
            Return GetBool("Settings", "AuditingEnabled", False)
        End Get
        Set(ByVal Value As Boolean)
            SetBool("Settings", "AuditingEnabled", Value)
        End Set
    End Property

    Public Property SecurityEnabled() As Boolean
        Get
            Return GetBool("Settings", "SecurityEnabled", True)
        End Get
        Set(ByVal Value As Boolean)
            SetBool("Settings", "SecurityEnabled", Value)
        End Set
    End Property

    ''' <summary>
    ''' Reads under the Security branch, not Settings, and falls back to 2 when that row is missing.
    ''' </summary>
    Public Property SecuritySystemId() As Integer
        Get
            Return GetInt32("Security", "SystemId", 2)
        End Get
        Set(ByVal Value As Integer)
            SetInt32("Security", "SystemId", Value)
        End Set
    End Property

    Public Property TranslationTypeID() As Integer
        Get
            Return GetInt32("Settings", "TranslationTypeID", 0)
        End Get
        Set(ByVal Value As Integer)
            SetInt32("Settings", "TranslationTypeID", Value)
        End Set
    End Property

    Public Property ReportLogoSizeMode() As Integer
        Get
            Return GetInt32("Settings", "ReportLogoSizeMode", 1)
        End Get
        Set(ByVal Value As Integer)
            SetInt32("Settings", "ReportLogoSizeMode", Value)
        End Set
    End Property

    Public Property PasswordComplexity() As Integer
        Get
            Return GetInt32("Settings", "PasswordComplexity", 0)
        End Get
        Set(ByVal Value As Integer)
            SetInt32("Settings", "PasswordComplexity", Value)
        End Set
    End Property

    Public Property PasswordMinimumLength() As Integer
        Get
            Return GetInt32("Settings", "PasswordMinimumLength", 0)
        End Get
        Set(ByVal Value As Integer)
            SetInt32("Settings", "PasswordMinimumLength", Value)
        End Set
    End Property

    Public Property PasswordMinimumAge() As Integer
        Get
            Return GetInt32("Settings", "PasswordMinimumAge", 0)
        End Get
        Set(ByVal Value As Integer)
            SetInt32("Settings", "PasswordMinimumAge", Value)
        End Set
    End Property

    Public Property PasswordMaximumAge() As Integer
        Get
            Return GetInt32("Settings", "PasswordMaximumAge", 0)
        End Get
        Set(ByVal Value As Integer)
            SetInt32("Settings", "PasswordMaximumAge", Value)
        End Set
    End Property

    Public Property AccountLockoutThreshold() As Integer
        Get
            Return GetInt32("Settings", "AccountLockoutThreshold", 0)
        End Get
        Set(ByVal Value As Integer)
            SetInt32("Settings", "AccountLockoutThreshold", Value)
        End Set
    End Property

    Public Property AccountLockoutDuration() As Integer
        Get
            Return GetInt32("Settings", "AccountLockoutDuration", 0)
        End Get
        Set(ByVal Value As Integer)
            SetInt32("Settings", "AccountLockoutDuration", Value)
        End Set
    End Property

    Public Property ApplyPasswordPolicyRetention() As Boolean
        Get
            Return GetBool("Settings", "ApplyPasswordPolicyRetention", False)
        End Get
        Set(ByVal Value As Boolean)
            SetBool("Settings", "ApplyPasswordPolicyRetention", Value)
        End Set
    End Property

    Public Property NumberOfStoredPasswords() As Integer
        Get
            Return GetInt32("Settings", "NumberOfStoredPasswords", 0)
        End Get
        Set(ByVal Value As Integer)
            SetInt32("Settings", "NumberOfStoredPasswords", Value)
        End Set
    End Property

    Public Property PasswordUpdateRequired() As Boolean
        Get
            Return GetBool("Settings", "PasswordUpdateRequired", True)
        End Get
        Set(ByVal Value As Boolean)
            SetBool("Settings", "PasswordUpdateRequired", Value)
        End Set
    End Property
    ''' <summary>
    ''' Public so other code can address the same Settings key; the property below uses a different
    ''' name from the stored key.
    ''' </summary>
    Public Const Key_RememberPasswordVisible As String = "RememberPasswordVisible"
    Public Property RememberPasswordVisibleOnLogon() As Boolean
        Get
            Return GetBool("Settings", Key_RememberPasswordVisible, False)
        End Get
        Set(ByVal Value As Boolean)
            SetBool("Settings", Key_RememberPasswordVisible, Value)
        End Set
    End Property

    ' Sender
    ' ------------------
    Public Const SECTION_Scheduling As String = "Scheduling"
    ''' <summary>
    ''' Sender keys under the Scheduling branch; both values are KeyValue text, so each is limited
    ''' to 100 characters.
    ''' </summary>
    Public Const KEY_Scheduling_SendersEmailAddress As String = "SendersEmail"

    Public Const KEY_Scheduling_SendersEmailPassword As String = "SendersPassword"

    ''' <summary>
    ''' Senders Email Address (When sending scheduled reports)
    ''' </summary>
    ''' <remarks>Used when sending scheduled reports</remarks>
    Public Property SchedulingSendersEmailAddress() As String
        Get
            Return GetValue(SECTION_Scheduling, KEY_Scheduling_SendersEmailAddress, "")
        End Get
        Set(ByVal Value As String)
            SetValue(SECTION_Scheduling, KEY_Scheduling_SendersEmailAddress, Value)
        End Set
    End Property

    ''' <summary>
    ''' Senders Email Password (For scheduling or in general (Password required per server))
    ''' </summary>
    Public Property SchedulingSendersEmailPassword() As String
        Get
            Return GetValue(SECTION_Scheduling, KEY_Scheduling_SendersEmailPassword, "")
        End Get
        Set(ByVal Value As String)
            SetValue(SECTION_Scheduling, KEY_Scheduling_SendersEmailPassword, Value)
        End Set
    End Property

    ''' <summary>
    ''' Smtp Server address
    ''' </summary>
    Public Property SmtpServer() As String
        Get
            Return GetValue(SECTION_General, KEY_General_SmtpServer, "")
        End Get
        Set(ByVal Value As String)
            SetValue(SECTION_General, KEY_General_SmtpServer, Value)
        End Set
    End Property

    Public Property UserEmailRequired() As Boolean
        Get
            Return GetBool("Settings", "UserEmailRequired", False)
        End Get
        Set(ByVal Value As Boolean)
            SetBool("Settings", "UserEmailRequired", Value)
        End Set
    End Property


    ''' <summary>
    ''' Is the Web Services used.
    ''' </summary>
    ''' <remarks>Code will call a web service if 'True'</remarks>
    Public Property TorvoviaServicesEnabled() As Boolean
        Get
            Return GetBool(SECTION_TorvoviaServices, KEY_TorvoviaServices_Enabled, False)
        End Get
        Set(ByVal Value As Boolean)
            SetBool(SECTION_TorvoviaServices, KEY_TorvoviaServices_Enabled, Value)
        End Set
    End Property


    ''' <summary>
    ''' URL to webservice.
    ''' </summary>
    Public Property TorvoviaServicesURL() As String
        Get
            Return GetValue(SECTION_TorvoviaServices, KEY_TorvoviaServices_URL, String.Empty)
        End Get
        Set(ByVal Value As String)
            SetValue(SECTION_TorvoviaServices, KEY_TorvoviaServices_URL, Value)
        End Set
    End Property

    ''' <summary>
    '''  Database to the web service.
    ''' </summary>
    Public Property TorvoviaServicesConnectionStringName() As String
        Get
            Return GetValue(SECTION_TorvoviaServices, KEY_TorvoviaServices_ConnectionStringName, String.Empty)
        End Get
        Set(ByVal Value As String)
            SetValue(SECTION_TorvoviaServices, KEY_TorvoviaServices_ConnectionStringName, Value)
        End Set
    End Property


    Public Property UseSendGrid() As Boolean
        Get
            Return GetBool(SECTION_TorvoviaServices, KEY_TorvoviaServices_UseSendGrid, False)
        End Get
        Set(ByVal Value As Boolean)
            SetBool(SECTION_TorvoviaServices, KEY_TorvoviaServices_UseSendGrid, Value)
        End Set
    End Property
    Public Property MailServiceEnabled() As Boolean
        Get
            Return GetBool(SECTION_TorvoviaServices, KEY_TorvoviaServices_MailServiceEnabled, False)
        End Get
        Set(ByVal Value As Boolean)
            SetBool(SECTION_TorvoviaServices, KEY_TorvoviaServices_MailServiceEnabled, Value)
        End Set
    End Property

    Public Property MailServiceSendInterval() As Integer
        Get
            Return GetInt32(SECTION_TorvoviaServices, KEY_TorvoviaServices_MailServiceSendInterval, 10)
        End Get
        Set(ByVal Value As Integer)
            SetInt32(SECTION_TorvoviaServices, KEY_TorvoviaServices_MailServiceSendInterval, Value)
        End Set
    End Property

    Public Property MailServiceSendLimit() As Integer
        Get
            Return GetInt32(SECTION_TorvoviaServices, KEY_TorvoviaServices_MailServiceSendLimit, 10)
        End Get
        Set(ByVal Value As Integer)
            SetInt32(SECTION_TorvoviaServices, KEY_TorvoviaServices_MailServiceSendLimit, Value)
        End Set
    End Property

    Public Property MailMonitoringPath() As String
        Get
            Return GetValue(SECTION_TorvoviaServices, KEY_TorvoviaServices_MailMonitoringPath, String.Empty)
        End Get
        Set(ByVal Value As String)
            SetValue(SECTION_TorvoviaServices, KEY_TorvoviaServices_MailMonitoringPath, Value)
        End Set
    End Property

    Public Property MailProcessedXmlPath() As String
        Get
            Return GetValue(SECTION_TorvoviaServices, KEY_TorvoviaServices_MailProcessedXmlPath, String.Empty)
        End Get
        Set(ByVal Value As String)
            SetValue(SECTION_TorvoviaServices, KEY_TorvoviaServices_MailProcessedXmlPath, Value)
        End Set
    End Property

    Public Property SmtpSendingAddress() As String
        Get
            Return GetValue(SECTION_TorvoviaServices, KEY_TorvoviaServices_SmtpSendingAddress, String.Empty)
        End Get
        Set(ByVal Value As String)
            SetValue(SECTION_TorvoviaServices, KEY_TorvoviaServices_SmtpSendingAddress, Value)
        End Set
    End Property

    Public Property SmtpPort() As Integer
        Get
            Return GetInt32(SECTION_TorvoviaServices, KEY_TorvoviaServices_SmtpPort, 25)
        End Get
        Set(ByVal Value As Integer)
            SetInt32(SECTION_TorvoviaServices, KEY_TorvoviaServices_SmtpPort, Value)
        End Set
    End Property

    Public Property SmtpPasswordEncryptionRequired() As Boolean
        Get
            Return GetBool(SECTION_TorvoviaServices, KEY_TorvoviaServices_SmtpPasswordEncryptionRequired, True)
        End Get
        Set(ByVal Value As Boolean)
            SetBool(SECTION_TorvoviaServices, KEY_TorvoviaServices_SmtpPasswordEncryptionRequired, Value)
        End Set
    End Property

    ''' <summary>
    ''' The value is written to KeyValue exactly as passed; SmtpPasswordEncryptionRequired is only
    ''' stored by this class and does not change how this property reads or writes.
    ''' </summary>
    Public Property SmtpPassword() As String
        Get
            Return GetValue(SECTION_TorvoviaServices, KEY_TorvoviaServices_SmtpPassword, String.Empty)
        End Get
        Set(ByVal Value As String)
            SetValue(SECTION_TorvoviaServices, KEY_TorvoviaServices_SmtpPassword, Value)
        End Set
    End Property

    Public Property SmtpUserName() As String
        Get
            Return GetValue(SECTION_TorvoviaServices, KEY_TorvoviaServices_SmtpUsername, String.Empty)
        End Get
        Set(ByVal Value As String)
            SetValue(SECTION_TorvoviaServices, KEY_TorvoviaServices_SmtpUsername, Value)
        End Set
    End Property

    Public Property MailUseSsl() As Boolean
        Get
            Return GetBool(SECTION_TorvoviaServices, KEY_TorvoviaServices_MailUseSsl, False)
        End Get
        Set(ByVal Value As Boolean)
            SetBool(SECTION_TorvoviaServices, KEY_TorvoviaServices_MailUseSsl, Value)
        End Set
    End Property


    ''' <summary>
    ''' The enum is stored as its integer through SetInt32; on read the integer is converted back
    ''' without a range check, so a stored 3 yields an enum value with no declared name. The default
    ''' is RoadMap_Unknown, 0.
    ''' </summary>
    Public Property AddressResolverProvider() As AddressResolverProviderIndex
        Get
            Return GetInt32("ServiceProviders", "AddressResolverProviderId", AddressResolverProviderIndex.RoadMap_Unknown)
        End Get
        Set(ByVal Value As AddressResolverProviderIndex)
            SetInt32("ServiceProviders", "AddressResolverProviderId", Value)
        End Set
    End Property

    Public Property AddressResolverProviderKey() As String
        Get
            Return GetValue("ServiceProviders", "AddressResolverProviderKey", String.Empty)
        End Get
        Set(ByVal Value As String)
            SetValue("ServiceProviders", "AddressResolverProviderKey", Value)
        End Set
    End Property

    ''' <summary>
    ''' Same integer storage as AddressResolverProvider, defaulting to None (0).
    ''' </summary>
    Public Property MapProvider() As MapProviderIndex
        Get
            Return GetInt32("ServiceProviders", "MapProviderId", MapProviderIndex.None)
        End Get
        Set(ByVal Value As MapProviderIndex)
            SetInt32("ServiceProviders", "MapProviderId", Value)
        End Set
    End Property

    Public Property MapProviderKey() As String
        Get
            Return GetValue("ServiceProviders", "MapProviderKey", String.Empty)
        End Get
        Set(ByVal Value As String)
            SetValue("ServiceProviders", "MapProviderKey", Value)
        End Set
    End Property

    ''' <summary>
    ''' Map starting location
    ''' </summary>
    Public Property MapStartingLocation() As String
        Get
            Return GetValue("ServiceProviders", "MapStartingLocation", String.Empty)
        End Get
        Set(ByVal Value As String)
            SetValue("ServiceProviders", "MapStartingLocation", Value)
        End Set
    End Property
    ''' <summary>
    ''' Disk Cache Folder
    ''' </summary>
    Public Property MapDiskCacheFolder() As String
        Get
            Return GetValue("ServiceProviders", "MapDiskCacheFolder", String.Empty)
        End Get
        Set(ByVal Value As String)
            SetValue("ServiceProviders", "MapDiskCacheFolder", Value)
        End Set
    End Property

    ''' <summary>
    ''' LINZ holds a selected layerID if LINZ is used as the MapProvider.
    ''' </summary>
    Public Property MapLINZLayerId() As Integer
        Get
            ' Defaults to 0 through MapProviderIndex.None; the stored key is MapLINZLayerNumber.
            Return GetInt32("ServiceProviders", "MapLINZLayerNumber", MapProviderIndex.None)
        End Get
        Set(ByVal Value As Integer)
            SetInt32("ServiceProviders", "MapLINZLayerNumber", Value)
        End Set
    End Property


    ''' <summary>
    ''' Nothing, a one-element array or bytes that cannot be decoded all leave NewImage as Nothing.
    ''' The memory stream is left undisposed because an image loaded with Image.FromStream needs its
    ''' stream open for the image's lifetime.
    ''' </summary>
    Public Shared Sub Byte2Image(ByRef NewImage As Image, ByVal ByteArr() As Byte)
        ' Converts Ole Byte string back to an Image
        '==========
        Try

            If ByteArr Is Nothing Then
                NewImage = Nothing
                Exit Sub
            End If

            ' GetUpperBound(0) is the last index, so the {0} placeholder from Image2Byte, upper
            ' bound 0, is treated as no image.
            If ByteArr.GetUpperBound(0) > 0 Then
                Dim ms As New MemoryStream(ByteArr)
                NewImage = Image.FromStream(ms)
            Else
                NewImage = Nothing
            End If
        Catch ex As Exception
            NewImage = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' PNG-encodes the image into a memory stream and copies the stream into ByteArr. ReDim to
    ''' ms.Length - 1 gives exactly ms.Length elements, so a 1,234-byte PNG fills indices 0 to 1233.
    ''' NewImage is passed ByRef but not replaced.
    ''' </summary>
    Public Shared Sub Image2Byte(ByRef NewImage As Image, ByRef ByteArr() As Byte)
        ' Converts an Image to an Ole Byte string
        '==========
        ' Set before anything else, so a Nothing image leaves the one-byte array {0}. A failure
        ' while saving is passed on to the caller.
        ReDim ByteArr(0)
        If Not NewImage Is Nothing Then

            Dim ms As New MemoryStream()
            'Save to stream
            NewImage.Save(ms, Imaging.ImageFormat.Png)
            ReDim ByteArr(ms.Length - 1)
            ' Saving leaves the position at the end of the stream; without rewinding, Read would
            ' copy nothing.
            ms.Position = 0
            ms.Read(ByteArr, 0, ms.Length)
        End If
    End Sub

    ''' <summary>
    ''' Typed filter conditions for this table. Each property's argument is the comparison operator,
    ''' "=" by default; the setter registers table, column, DbType and value with the base
    ''' SetFilter, and the getter returns the registered value or the given default. Branch, key and
    ''' KeyValue are filtered as AnsiString, XMLValue as String.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

#Region " Filter Methods "


        ''' <summary>
        ''' Id
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "AppRegistryID", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "AppRegistryID", DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public Property AppRegistryBranchName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        Public Property KeyName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "KeyName", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "KeyName", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        Public Property KeyValue(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "KeyValue", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "KeyValue", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        Public Property XMLValue(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "XMLValue", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "XMLValue", DbType.String, Value, arithOperator)
            End Set
        End Property
        Public Property AppImage(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "AppImage", Nothing)
            End Get
            Set(ByVal Value As Byte())
                SetFilter(TABLE_NAME, "AppImage", DbType.Binary, Value, arithOperator)
            End Set
        End Property
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from/to pair on CreatedDateTime through the base SetDateRange instead of a single
        ''' operator.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)

            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)

        End Sub
        ''' <summary>
        ''' IsTimeStampCurrent uses this with "=" to compare the stored binary timestamp.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal Value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, Value, arithOperator)
            End Set
        End Property
#End Region

    End Class

    ''' <summary>
    ''' The eight columns in table order; InitDataRow and GetFieldNames use this list. A new array
    ''' is built on each call, so a caller may change its copy without affecting other callers.
    ''' </summary>
    Public Class FieldNames
        Public Shared Function ToArray() As String()
            Return New String() {
                "AppRegistryID",
                "AppRegistryBranchName",
                "KeyName",
                "KeyValue",
                "XMLValue",
                "CreatedDateTime",
                "ConcurTimeStamp",
                "AppImage"}
        End Function
    End Class
End Class
