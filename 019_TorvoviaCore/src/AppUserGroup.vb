' Stores and queries application user groups in [Core].[AppUserGroup], keeping the current record
' in a single DataRow (mDataRow) that the column properties read and write. Opening, listing and
' validation build FilterArguments, whose constructor adds a condition that DeletedDate is later
' than now; several callers call ClearFilterParameters before setting their own filters. Saving
' runs ValidateRecord and then ValidateRecordUsingDatabase. It then executes an insert, or an
' update guarded by the timestamp, built by SaveRecordDbCommandCreate, and reads back the new id
' and ConcurTimeStamp. In the database branch, deleting opens the record, checks dependants with
' DeleteRecordOK, deletes children and then removes the row. For the non-database client types,
' saving, deleting, listing and the generic operations go to DalvaVanProvider instead of SQL.
Option Strict On
Option Explicit On
Option Infer Off
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.Common
Imports Torvovia.Interfaces

#Region "Security Descriptor"
''' <summary>
''' App User Group
''' AppUserGroup
''' </summary>
''' <remarks></remarks>
'''<rad Name="AppUserGroup">
'''  <Options Name="" Type="SecurityDescriptor">
'''    <Properties>
'''      <Add Name="All Access Allowed - Admin"/> 
'''      <Add Name="Super User Only Master File"/> 
'''    </Properties>
'''  </Options>
'''  <Options Name="Access" Type="User">
'''    <Properties>
'''      <Add Name="Allow Access" Value="False"/>   
'''      <Add Name="All Access Allowed - Admin" value="True"/> 
'''      <Add Name="Super User Only Master File" Value="True"/> 
'''    </Properties>
'''  </Options>
'''  <Options Name="Access" Type="HierarchyGroup">
'''    <Properties>
'''      <Add Name="Group 1" AssignProperty="Allow Access" Value="False"/>   
'''      <Add Name="Group 1" AssignProperty="All Access Allowed - Admin" value="True"/> 
'''      <Add Name="Group 1" AssignProperty="Super User Only Master File" value="True"/> 
'''    </Properties>
'''  </Options>
'''</rad>
#End Region 'Security Descriptions:

<System.Runtime.Serialization.DataContract()> _
Partial Public Class AppUserGroup
    Inherits BaseBusinessClass
    ''' <summary>
    ''' When set, inserts put the caller's ID into the identity column instead of letting SQL Server
    ''' assign one; only CreateInsertDbCommand reads it.
    ''' </summary>
    Private _IdentityInsertOn As Boolean
#Region "Class Constants"
    Public Const ClassNameToText As String = "App User Group"
    Public Const TABLE_NAME As String = "[Core].[AppUserGroup]"
    Public Const DISPLAY_FIELDNAME As String = "AppUserGroupName"
    ''' <summary>
    ''' Display list query used by ListAsDataTable; the alias gives the grid a readable header.
    ''' LIST_SQL_ORDER_BY is kept separate so the WHERE clause built from the filter can be passed
    ''' between the two.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT AppUserGroupId, AppUserGroupName AS [App User Group Name] FROM [Core].[AppUserGroup]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY AppUserGroupName"
#End Region


#Region "Public Public Shared Methods"

    ''' <summary>
    ''' Maps a property reflected from a filter expression to its database column. Most names pass
    ''' through unchanged, but ID becomes AppUserGroupId and LdapSamAccountName becomes
    ''' LDAPSamAccountName. Any other member, for example AppUserGroupToObjectSecurityGroups, raises
    ''' NotSupportedException instead of producing an unknown column.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name()
            Case "ID"
                Return "AppUserGroupId"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "LdapSamAccountName"
                Return "LDAPSamAccountName"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function 'GetPropertysFieldName

#End Region 'Public Public Shared Methods

#Region "Public Mutable Properties"

    Public Property IdentityInsertOn() As Boolean
        Get
            Return Me._IdentityInsertOn
        End Get
        Set(value As Boolean)
            Me._IdentityInsertOn = value
        End Set
    End Property

#End Region 'Public Properties

#Region "Public Properties"
    ''' <summary>
    ''' Delegates to UniqueDescription, so string conversion and the unique description always
    ''' agree.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            ' The first separator check sees an empty builder, so the text starts with the name. A
            ' comma follows only when the name is non-empty. A group named Admins gives "Admins, "
            ' followed by the short-date form of DeletedDate, while an empty name gives the date
            ' alone.
            Dim sb As New StringBuilder
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(Me.AppUserGroupName)
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(Me.DeletedDate.ToShortDateString)
            Return sb.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "AppUserGroupId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "AppUserGroupId"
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
    ''' A DBNull key reads as 0, so callers that CInt the ID, such as OpenRecord and
    ''' IsTimeStampCurrent, get 0 instead of an InvalidCastException. Setting Nothing or DBNull
    ''' stores DBNull.
    ''' </summary>
    Public Overrides Property ID As Object
        Get
            If IsDBNull(mDataRow("AppUserGroupId")) Then
                Return 0
            Else
                Return mDataRow("AppUserGroupId")
            End If
        End Get
        Set(value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("AppUserGroupId") = DBNull.Value
            Else
                mDataRow("AppUserGroupId") = value
            End If
        End Set
    End Property


    ''' <summary>
    ''' The value is trimmed on write, so "  Admins " is stored as "Admins"; that trimmed form is
    ''' what ValidateRecord and the uniqueness check compare. The 50-character limit is only
    ''' declared by the attribute, not enforced in this setter.
    ''' </summary>
    <DisplayName("Name")>
    <StringLength(50)>
    <Required(ErrorMessage:="Name is required")>
    Public Property AppUserGroupName() As String
        Get
            Return CStr(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal Value As String)
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property


    ''' <summary>
    ''' Stamped by AddNew and read from loads. It is not among the columns the insert lists or the
    ''' parameters SaveRecordDbCommandCreateAddParameters adds. A DBNull column comes back as
    ''' Nothing, i.e. DateTime.MinValue.
    ''' </summary>
    <DisplayName("Created Date Time")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return CDate(mDataRow("CreatedDateTime"))
            End If

        End Get
    End Property

    ''' <summary>
    ''' Holds the row version read back after each save. It is the value compared by the update's
    ''' WHERE clause and by IsTimeStampCurrent; a DBNull column reads as Nothing.
    ''' </summary>
    <DisplayName("Concur Time Stamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing Else Return CType(mDataRow("ConcurTimeStamp"), Byte())
        End Get
        Set(ByVal Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property


    <DisplayName("Deleted Date")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As DateTime
        Get
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(ByVal Value As DateTime)

            ' Nothing (DateTime.MinValue) is normalised to EmptyDateValue, and RecordIsDeleted is
            ' recomputed on every set. Assigning EmptyDateValue therefore restores the record,
            ' while any other date marks it deleted.
            If Value = Nothing Then Value = Constants.EmptyDateValue
            Me.RecordIsDeleted = Not Value = Constants.EmptyDateValue
            mDataRow("DeletedDate") = Value

        End Set
    End Property


    ''' <summary>
    ''' Trimmed on write like the name; OpenRecordByLdapSamAccountName matches on this column.
    ''' </summary>
    <DisplayName("LDAPSam Account Name")>
    <RadPropertyKey("[Core].[AppUserGroup]", "LDAPSamAccountName")>
    <StringLength(20)>
    Public Property LdapSamAccountName() As String
        Get
            Return CStr(mDataRow("LDAPSamAccountName"))
        End Get
        Set(ByVal Value As String)
            mDataRow("LDAPSamAccountName") = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Builds a new AppUserGroupToObjectSecurityGroup helper on this object's system arguments and
    ''' transaction, and lists by this record's ID on every read; nothing is cached here.
    ''' </summary>
    Public ReadOnly Property AppUserGroupToObjectSecurityGroups() As List(Of AppUserGroupToObjectSecurityGroup)
        Get
            Dim ls As New AppUserGroupToObjectSecurityGroup(mSysArgs, mDbTransaction)
            Return ls.ListAsAppUserGroupToObjectSecurityGroupsByAppUserGroupId(CInt(Me.ID))
        End Get
    End Property


#End Region 'Public Properties

#Region "Public Methods"

    ''' <summary>
    ''' Starts an unsaved record. The fresh row takes the defaults from mDataTableInit,
    ''' CreatedDateTime gets the local time, and DeletedDate is set to EmptyDateValue so the group
    ''' counts as not deleted. OldId 0 means nothing has been stored yet.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        Me.OldId = 0
        Me.RecordIsDeleted = False
        mDataRow = Me.CreateDataRow() ' dataRow
        mDataRow("CreatedDateTime") = DateTime.Now()
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Turns the loaded record into an unsaved copy by zeroing the key and OldId. ConcurTimeStamp
    ''' and the other columns stay, but the next save takes the insert path, where the timestamp
    ''' parameter is output only.
    ''' </summary>
    Public Overrides Sub Clone()
        'Allows the user to clone the current record
        Me.mbIsNew = True
        Me.OldId = 0
        mDataRow("AppUserGroupId") = 0 ' Alters current data row
        'Leaves the remainder of the data row intact as a basis for the new data row
    End Sub

    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    Public Overrides Function RecordExists(Value As Object) As Boolean
        ' DBNull means there is no id, so no query is made. Otherwise the value goes through CInt,
        ' so a non-numeric value throws instead of returning False.
        If IsDBNull(Value) Then Return False
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .Id("=") = CInt(Value)
            Return Me.RecordExists(args)
        End With
    End Function

    ''' <summary>
    ''' Creates a throwaway AppUserGroup only to get a blank row with this class's schema and
    ''' defaults. That row, the caller's row and the FieldNames list go to the base method.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim row As System.Data.DataRow = New AppUserGroup(mSysArgs, Me.mDbTransaction).mDataTable.NewRow
        MyBase.InitDataRow(dataRow, row, FieldNames.ToArray)
    End Sub

    Public Overloads Function GetIdByCode(ByVal value As String) As Integer
        ' Base generic lookup with Integer as the key type.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    Public Overrides Function OpenRecord(ByVal value As [Object]) As IMethodResult

        ' An id of 0 is refused without any query; otherwise the group is opened through an
        ' id-equals filter. CInt means a non-numeric value throws instead of failing.
        If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")

        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .Id("=") = CInt(value)
            Return Me.OpenRecordByFilterArguments(args)
        End With

    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens record (if found) using filters : LDAP Sam Account Name
    ''' </summary>
    ''' <param name="ldapSamAccountName">LDAP Sam Account Name</param>
    ''' <returns>MethodResult.Cancelled if record not found or if
    ''' multiple records are identified by the filter.  Otherwise MethodResult.Success</returns>
    ''' <remarks></remarks>
    Public Function OpenRecordByLdapSamAccountName(ByVal ldapSamAccountName As String) As IMethodResult
        Dim args As New FilterArguments()
        With args
            .ClearFilterParameters()
            .LdapSamAccountName("=") = ldapSamAccountName
            ' EmptyDateValue is the value AddNew and the DeletedDate setter treat as not deleted,
            ' so only live groups can match this account name.
            .DeletedDate("=") = Constants.EmptyDateValue 'must always have delete date
        End With
        Return Me.OpenRecordByFilterArguments(args)
    End Function

    ''' <summary>
    ''' Opens record (if found) using filters : App User Group Name, Deleted Date
    ''' </summary>
    ''' <param name="appUserGroupName">App User Group Name</param>
    ''' <param name="deletedDate">Deleted Date</param>
    ''' <returns>MethodResult.Cancelled if record not found or if
    ''' multiple records are identified by the filter.  Otherwise MethodResult.Success</returns>
    ''' <remarks></remarks>
    Public Function OpenRecordByAppUserGroupNameDeletedDate(ByVal appUserGroupName As String, ByVal deletedDate As DateTime) As IMethodResult
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .AppUserGroupName("=") = appUserGroupName
            ' The deleted date comes from the caller instead of being fixed to EmptyDateValue. The
            ' same name and date pair that the uniqueness check uses therefore picks out the
            ' record.
            .DeletedDate("=") = deletedDate
        End With
        Return Me.OpenRecordByFilterArguments(args)
    End Function

    ''' <summary>
    ''' Checks record (if found) using filters : Name, Deleted Date
    ''' </summary>
    ''' <param name="appUserGroupName">Name</param>
    ''' <param name="deletedDate">Deleted Date</param>
    ''' <returns>True if record found otherwise False
    ''' </returns>
    ''' <remarks></remarks>
    Public Function RecordExistsForAppUserGroupNameDeletedDate(ByVal appUserGroupName As String, ByVal deletedDate As DateTime) As Boolean
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .AppUserGroupName("=") = appUserGroupName
            ' Same filter pair as OpenRecordByAppUserGroupNameDeletedDate, answered through
            ' RecordExists.
            .DeletedDate("=") = deletedDate
        End With
        Return Me.RecordExists(args)
    End Function


    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim result As New MethodResult
        Dim softAction As IObjectEvents.zalbeRexAction
        ' The action is decided before saving because mbIsNew is cleared after a successful
        ' insert. Deciding it later would make a new record broadcast and audit as an update.
        If mbIsNew Then softAction = IObjectEvents.zalbeRexAction.Add Else softAction = IObjectEvents.zalbeRexAction.Update
        Select Case mSysArgs.ClientType
            ' Non-database clients hand the whole save to DalvaVanProvider, which fills the error
            ' message. Validation, the change check and concurrency handling below do not run for
            ' them.
            Case ISystemArguments.ClientTypeIndex.WebNonDatabase, ISystemArguments.ClientTypeIndex.WinNonDatabase
                Dim res As New MethodResult
                If Me.mSysArgs.DalvaVanProvider.SaveRecordData(Me, res.ErrorMessage) Then
                    If broadCastEvents Then Me.Broadcast(softAction, Me.ID)
                    res.Result = IMethodResult.MethodResultStatus.Success
                Else
                    res.Result = IMethodResult.MethodResultStatus.[Error]
                End If
                Return res

            Case Else
                ' Cleared up front, so only a concurrency failure in this call leaves it set.
                Me.ReOpenRequired = False

                ' Field rules run first and database rules append to the same list, so the caller
                ' sees every problem at once. Any entry stops the save before SQL is built.
                Dim errs As List(Of IValidateRecordResult) = Me.ValidateRecord
                Me.ValidateRecordUsingDatabase(errs)
                If errs.Count > 0 Then
                    Return New MethodResult(errs)
                Else
                    ' Returning Success here also skips auditing, broadcasting and the OldId and
                    ' mbIsNew updates.
                    If Not HasChanges() Then Return New MethodResult(IMethodResult.MethodResultStatus.Success) 'no changes so nothing to save!
                    Try
                        Dim myDbCommand As DbCommand = Me.SaveRecordDbCommandCreate(mDb, Me.mbIsNew)

                        'Execute the command:
                        If (Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0) Then
                            ' A zero row count means the update's WHERE on id and ConcurTimeStamp
                            ' found no row, because another save changed or removed it after it
                            ' was read. ReOpenRequired tells the caller to reload before retrying.
                            Me.ReOpenRequired = True
                            'Concurrency Error - no record updated
                            Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
                        Else
                            ' Only inserts read ReturnId back into the key. On an update the SQL
                            ' echoes @WhereId, the original id.
                            If Me.mbIsNew Then Me.mDataRow("AppUserGroupId") = CInt(Me.mDb.GetParameterValue(myDbCommand, "ReturnId"))

                            'Obtain the value of the concurrency field from the stored Procedure
                            mDataRow("ConcurTimeStamp") = Me.mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")

                            ' The audit runs before AcceptChanges, while the DataRow still holds
                            ' both its original and proposed versions.
                            Me.SaveRecordAudit(softAction)
                            mDataRow.AcceptChanges()

                            If broadCastEvents Then Me.Broadcast(softAction, Me.ID)
                            ' OldId now holds the saved key, so the next update's WHERE targets
                            ' this row. Clearing mbIsNew sends later saves down the update path.
                            OldId = ID
                            mbIsNew = False
                            result.Result = IMethodResult.MethodResultStatus.Success
                        End If
                    Catch e As Exception
                        ' Any exception becomes an error result instead of propagating. Steps
                        ' after the failing one, such as clearing mbIsNew, do not run.
                        result = New MethodResult("Error Saving App User Group", e)
                    End Try
                    Return result
                End If
        End Select
    End Function '/ Save Record - Update or Add a record

    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        ' Checked-list saving is not handled by this class, so every call throws SystemException.
        Throw New SystemException("SaveCheckedListData not supported for " & GetTypeName())
    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges

        End Get
    End Property

#End Region 'Public Methods

#Region "Functions for just this Class"

    ''' <summary>
    ''' Chooses insert or update from mbIsNew, then adds the shared value parameters. bIsInsert only
    ''' decides the direction of the timestamp parameter; SaveRecord passes mbIsNew for it, so the
    ''' two agree.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef MyDb As Database, ByVal bIsInsert As Boolean) As DbCommand

        Dim MyDbCommand As DbCommand = Nothing
        Dim sbSQLCommand As New StringBuilder
        If Me.mbIsNew Then
            'Configure an Insert command
            MyDbCommand = CreateInsertDbCommand(MyDb)
        Else
            'Configure an Update command:
            'Construct the SQL Update Statement using a reusable procedure:
            MyDbCommand = CreateUpdateDbCommand(MyDb)
        End If
        'INSERT//UPDATE: Add Parameters:
        SaveRecordDbCommandCreateAddParameters(MyDb, MyDbCommand, bIsInsert)

        'Return the IDbCommand to the caller:
        Return MyDbCommand

    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        'Set to Insert

        Dim strSQL As New StringBuilder
        ' SQL Server accepts an explicit value in an identity column only while IDENTITY_INSERT is
        ' on for the table. It is switched on at the start of the batch and off again at the end.
        If IdentityInsertOn Then
            strSQL.AppendLine("SET IDENTITY_INSERT [Core].[AppUserGroup] ON;")
        End If
        strSQL.Append("INSERT INTO [Core].[AppUserGroup](")
        If IdentityInsertOn Then strSQL.Append("AppUserGroupId,")

        strSQL.Append(DISPLAY_FIELDNAME)
        strSQL.Append(", DeletedDate")
        strSQL.Append(", LDAPSamAccountName")
        strSQL.Append(") VALUES(")
        If IdentityInsertOn Then strSQL.Append(" @WhereId,")
        strSQL.Append(" @AppUserGroupName")
        strSQL.Append(", @DeletedDate")
        strSQL.Append(", @LDAPSamAccountName")
        If IdentityInsertOn Then
            ' With a supplied key, the new row is located and returned through @WhereId instead of
            ' SCOPE_IDENTITY().
            strSQL.Append("); SELECT @ReturnId = @WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[AppUserGroup] WHERE AppUserGroupId= @WhereId")
            strSQL.AppendLine(" ; SET IDENTITY_INSERT [Core].[AppUserGroup] OFF;")
        Else
            strSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[AppUserGroup] WHERE AppUserGroupId= SCOPE_IDENTITY()")
        End If

        'Set the command text (stored procedure name or SQL statement)
        Dim MyDbCommand As DbCommand = myDb.GetSqlStringCommand(strSQL.ToString)
        If IdentityInsertOn Then
            ' @WhereId exists only when the key is supplied, and carries the current ID set before
            ' saving.
            myDb.AddInParameter(MyDbCommand, "@WhereId", DbType.Int32, Me.ID)
        End If
        Return MyDbCommand

    End Function 'CreateInsertDbCommand

    Protected Overrides Function CreateUpdateDbCommand(ByVal MyDb As Database) As DbCommand

        Dim sbSQL As New StringBuilder()
        sbSQL.Append("UPDATE [Core].[AppUserGroup] SET ")
        sbSQL.Append(Me.SaveRecordUpdateSQLGet()) 'also see Case Statement
        ' Matching both the id and the loaded timestamp means a row changed by another save
        ' matches nothing, and SaveRecord reports a concurrency error. The trailing SELECT returns
        ' the fresh timestamp.
        sbSQL.Append(" WHERE AppUserGroupId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sbSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[AppUserGroup] WHERE AppUserGroupId=@WhereId")
        Dim MyDbCommand As DbCommand = MyDb.GetSqlStringCommand(sbSQL.ToString)

        ' OldId rather than ID locates the stored row: it is the key captured at load or at the
        ' last save.
        MyDb.AddInParameter(MyDbCommand, "WhereId", DbType.Int32, Me.OldId) 'Original Id
        sbSQL = Nothing

        Return MyDbCommand

    End Function

    ''' <summary>
    ''' Parameters shared by insert and update, named to match the placeholders in both statements.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef MyDb As Database, ByVal MyDbCommand As DbCommand, bIsInsert As Boolean)
        MyDb.AddInParameter(MyDbCommand, DISPLAY_FIELDNAME, DbType.String, Me.AppUserGroupName) 'NVARCHAR
        MyDb.AddInParameter(MyDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
        MyDb.AddInParameter(MyDbCommand, "LDAPSamAccountName", DbType.String, LdapSamAccountName)

        'important only to specify size for BINARY Parameters
        Dim Parm As System.Data.SqlClient.SqlParameter = CType(MyDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' On insert the server generates the timestamp, so the parameter is output only. On update
        ' it is input/output: it carries the loaded value into the WHERE clause and brings the new
        ' value back. The binary size of 14 is set explicitly.
        If bIsInsert Then
            'On insert the 'ConcurTimeStamp will be returned by the Database Server
            Parm.Direction = ParameterDirection.Output
        Else
            'On an update the 'ConcurTimeStamp will be returned and passed to the Database Server
            Parm.Direction = ParameterDirection.InputOutput
            Parm.Value = Me.ConcurTimeStamp
        End If

        'Add a Parameter used in Inserts for SCOPE_IDENTITY()
        MyDb.AddOutParameter(MyDbCommand, "ReturnId", DbType.Int32, 4)


    End Sub

    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)

        ' Only checks that a name is present; the length limits are declared by attributes.
        ' SaveRecord calls this before ValidateRecordUsingDatabase.
        If String.IsNullOrEmpty(AppUserGroupName) Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Name must be specified."))

        'add any violations rules for the record property validations

        Return errors
    End Function 'ValidateRecord

    ''' <summary>
    ''' Validates the record using the database (generally executed before attempting a record Save)
    ''' </summary>
    ''' <param name="errors">List to add any errors that fail
    ''' compliance to the record rules</param>
    ''' <remarks></remarks>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        'Add any validate rules for the record property validations that need a database call to confirm such as checking a Unique value 
        If Not (Me.SkipDbUniquesness And Me.IsNew) Then

            ' The uniqueness check is skipped only when SkipDbUniquesness and IsNew are both true;
            ' an existing record is always rechecked. It counts other rows with the same name and
            ' DeletedDate. Two live groups named Admins conflict, but a deleted Admins with a
            ' different DeletedDate does not block a live one.
            Dim filterArgs As New FilterArguments
            'example of checking a unique field, generally the record name:         
            filterArgs.AppUserGroupName("=") = Me.AppUserGroupName
            filterArgs.DeletedDate("=") = Me.DeletedDate
            ' Default Id property with "<>". For a new record ID is 0, so no stored row is
            ' excluded.
            filterArgs("<>") = CInt(Me.ID) 'exclude record being checked

            Dim strSQL As String
            strSQL = "SELECT COUNT(AppUserGroupId) AS Tally FROM [Core].[AppUserGroup] "
            Dim tally As Integer
            Using MyDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, strSQL)

                'Obtain the tally:
                tally = Data.ExecuteScalar(Of Integer)(Me.mSysArgs, mDbTransaction, MyDbCommand, 0)
            End Using

            If tally > 0 Then
                errors.Add(New ValidateRecordResult("AppUserGroupId", "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If

        End If

        'Now check the ConcurTimeStamp is OK:
        If Me.IsTimeStampCurrent = False Then
            ' The timestamp check runs even when uniqueness is skipped, so a stale edit shows up
            ' as a validation error before the update is attempted.
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If

    End Sub 'ValidateRecordUsingDatabase

    ''' <summary>
    ''' Asks the base for a row with this id and the loaded ConcurTimeStamp. Because each save reads
    ''' a new stored timestamp back, a save made elsewhere after loading stops this one from
    ''' matching.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(Me.ID)
            .ConcurTimeStamp("=") = Me.ConcurTimeStamp
        End With
        Return MyBase.IsTimeStampCurrent(filterArgs)
    End Function

    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim softAction As IObjectEvents.zalbeRexAction = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Delete
        ' A boxed Integer 0 is refused at once. Other zero forms reach OpenRecord, which also
        ' refuses an id of 0.
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " record where AppUserGroupId has not been specified.")
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebNonDatabase, ISystemArguments.ClientTypeIndex.WinNonDatabase
                Dim res As New MethodResult
                If Me.mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, res.ErrorMessage) Then
                    If broadCastEvents Then Me.Broadcast(softAction, value)
                    res.Result = IMethodResult.MethodResultStatus.Success
                Else
                    res.Result = IMethodResult.MethodResultStatus.[Error]
                End If
                Return res

            Case Else
                Try
                    'Still perform record open as, if unsuccessful, it may mean the record does not even exist
                    'Additionally, the checks here are based on the index fields within the record
                    Dim result As IMethodResult = Me.OpenRecord(value)
                    ' Opening loads the row into this object and confirms it exists. If the group
                    ' is already soft-deleted (DeletedDate before the server date) and
                    ' EnforceDelete is off, the call succeeds without changing anything. And binds
                    ' tighter than AndAlso, so this reads Success AndAlso (earlier date And not
                    ' enforced).
                    If result.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < Me.mSysArgs.GetServerDate(mDbTransaction) And Me.EnforceDelete = False Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If

                    ' Dependants are checked with warnings ignored, whatever the caller passed.
                    ' Only errors, such as linked security-group rows, stop the delete.
                    result = Me.DeleteRecordOK(value, True)

                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If

                    'Now delete any children
                    result = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)

                    ' DeleteChildren has already run at this point; any failure there returns
                    ' before the parent row is touched.
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If

                    'ok, delete me now!
                    Dim args As New FilterArguments
                    ' The delete filter is rebuilt from value and turned into a statement by
                    ' CreateDeleteDbCommand.
                    With args
                        .ClearFilterParameters()
                        .Id("=") = CInt(value)
                    End With

                    Using myDbCommand As DbCommand = CreateDeleteDbCommand(args)
                        Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                    End Using

                    ' RecordIsDeleted is set on this object only after the statement ran, and the
                    ' audit follows.
                    Me.RecordIsDeleted = True

                    Me.DeleteRecordAudit()

                    If broadCastEvents Then Me.Broadcast(softAction, value)
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                Catch db As System.Exception
                    ' SQL Server error 547 is a constraint conflict, such as another table still
                    ' referencing this group. It gets a message from CoreApplication; any other
                    ' failure gets the generic message.
                    If TypeOf db Is SqlClient.SqlException AndAlso DirectCast(db, SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(db.Message), db)
                    End If
                    Return New MethodResult("Error Deleting 'App User Group' Record: " & db.Message, db)
                End Try

        End Select '/ Delete Record

    End Function

    ''' <summary>
    ''' Determine if the Delete operation can be performed for the given record value.
    ''' The DeleteRecordOK procedure is called by the Business layer prior to any request to delete
    ''' the given record.
    ''' </summary>
    ''' <param name="value">Id of the record to be deleted</param>
    ''' <returns>MethodResult.Success if OK to delete</returns>
    ''' <remarks>Warnings can be specified, although on an automated delete based on user selection records this
    ''' can cause skipping even though a warning can occur</remarks>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        ' results starts as Failed, so returning it unchanged signals refusal.
        Dim results As New MethodResult(IMethodResult.MethodResultStatus.Failed)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebNonDatabase, ISystemArguments.ClientTypeIndex.WinNonDatabase
                If Me.mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, results.ErrorMessage, results.WarningMessage, ignoreWarnings) Then
                    results.Result = Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    results.Result = Interfaces.IMethodResult.MethodResultStatus.Failed
                End If
                Return results

            Case Else
                Dim Count As Integer '  tally field value

                'Check for dependants in the AppUserGroupToObjectSecurityGroup table that can Restrict the deletion:
                Count = 0
                Dim aoi As New AppUserGroupToObjectSecurityGroup(mSysArgs, mDbTransaction)
                ' Counts AppUserGroupToObjectSecurityGroup rows that reference this group. For
                ' example, 3 linked rows add "App User Group is currently assigned to 3 App User
                ' Group To Object Security Group record(s), cannot delete", and the method returns
                ' Failed.
                Count = aoi.RecordCountByAppUserGroupId(CInt(value))

                'Other Dependant Tables can be checked here:


                If Count > 0 Then results.ErrorMessage &= "App User Group is currently assigned to " & CStr(Count) & " App User Group To Object Security Group record(s), cannot delete" & vbCrLf


                ' Errors always block. ignoreWarnings then short-circuits to Success; without it,
                ' any warning returns the still-Failed result, and otherwise the result becomes
                ' Success.
                If Len(results.ErrorMessage) > 0 Then
                    Return results
                ElseIf ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                ElseIf Len(results.WarningMessage) > 0 Then
                    Return results
                Else
                    results.Result = IMethodResult.MethodResultStatus.Success
                    Return results
                End If
        End Select

    End Function '/AppUserGroup: Delete Record OK before deleting




    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' Hands the base overload a fresh AppUserGroup built from mSysArgs alone, without this
        ' object's transaction.
        Return DeleteRecordsByIds(New AppUserGroup(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments()
        ' The filter holds only the constructor's DeletedDate condition. Events are not broadcast
        ' and warnings are not ignored.
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' Deletes any child records for the given record
    ''' </summary>
    ''' <param name="value">Id of this record</param>
    ''' <returns>MethodResult.Success unless error encountered</returns>
    ''' <remarks></remarks>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        ' All child handling belongs to the base DeleteChildRequest. Exceptions become an error
        ' result, so DeleteRecord stops before removing the parent row.
        Try
            Dim result As IMethodResult = MyBase.DeleteChildRequest(value, broadCastEvents, ignoreWarnings)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch e As Exception
            Return New MethodResult("Error deleting child records for App User Group", e)
        End Try
    End Function

#End Region 'Functions for just this Class

#Region "Functions for this Class and those that Inherit from it(use Overridable)"

    Public Function AppUserGroups() As IQueryable(Of AppUserGroup)
        Return AppUserGroups(New FilterArguments())
    End Function
    ''' <summary>
    ''' Reads through DalvaVanProvider for every client type and turns each row into its own
    ''' AppUserGroup that shares this object's system arguments and transaction. The array is
    ''' exposed as IQueryable, so any further LINQ runs in memory.
    ''' </summary>
    Private Function AppUserGroups(ByVal filterArgs As IFilterArguments) As IQueryable(Of AppUserGroup)
        ''Get a row sql string:
        Dim myAppUserGroup As AppUserGroup
        Dim mylist As New List(Of AppUserGroup)
        Dim dt As DataTable
        Dim strSQL As String = "SELECT  AppUserGroupId, AppUserGroupName, CreatedDateTime, ConcurTimeStamp, DeletedDate, LDAPSamAccountName FROM [Core].[AppUserGroup]"
        Dim strWhere As String = Data.CreateWhereFromArrayList(filterArgs)
        'configure the sort order for you:
        Dim strOrderBy As String = ""
        Try

            'Obtain the dataset:
            dt = Me.mSysArgs.DalvaVanProvider.ExecuteDataTable(Me, strSQL, filterArgs, strOrderBy)
            For Each row As System.Data.DataRow In dt.Rows
                myAppUserGroup = New AppUserGroup(Me.mSysArgs, Me.mDbTransaction)
                myAppUserGroup.OpenRecordByDataRow(row)
                mylist.Add(myAppUserGroup)
            Next
            Return mylist.ToArray.AsQueryable
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return ListAsDataTable(New FilterArguments())
    End Function
    ''' <summary>
    ''' Only the default OptionalStringArgument "" is recognised, and anything else throws. The
    ''' query is LIST_SQL, then the filter's WHERE, then LIST_SQL_ORDER_BY, giving AppUserGroupId
    ''' and [App User Group Name] sorted by name.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable

        'Dataset: This is for non-application standard fields
        Dim datTable As System.Data.DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebNonDatabase, ISystemArguments.ClientTypeIndex.WinNonDatabase
                datTable = Me.mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Dim strSQL As String
                Dim strSQLOrderBy As String
                Dim strOrderField As String

                Select Case filterArgs.OptionalStringArgument ' Text field
                    Case ""
                        strSQL = LIST_SQL
                        strSQLOrderBy = LIST_SQL_ORDER_BY
                        strOrderField = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                Dim strWhere As String = Data.CreateWhereFromArrayList(filterArgs)
                'configure the sort order for you:
                Using MyDbCommand As DbCommand = Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, strSQL, strWhere, strSQLOrderBy, strOrderField)
                    'Obtain the datTable:
                    datTable = Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, MyDbCommand)
                End Using
        End Select
        Return datTable

    End Function 'ListAsDataTable

    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New FilterArguments())
    End Function
    ''' <summary>
    ''' Returns ID and Name columns sorted by name. The base overload receives the select, WHERE and
    ''' ORDER BY separately; only the default OptionalStringArgument is accepted.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As System.Data.DataTable

        Dim strSQL As String = ""
        Dim strSQLOrderBy As String
        Dim strSQLSelection As String

        Select Case filterArgs.OptionalStringArgument
            Case "" ' Normally used for Combo controls or List and pick controls etc:
                strSQLSelection = ""
                strSQLOrderBy = ""
                strSQL = "SELECT  [Core].[AppUserGroup].AppUserGroupId AS [ID], [Core].[AppUserGroup].AppUserGroupName AS [Name] FROM [Core].[AppUserGroup]"
                strSQLOrderBy = " ORDER BY [Core].[AppUserGroup].AppUserGroupName ASC" 'set sort order based on existing field
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim strWhere As String = Data.CreateWhereFromArrayList(filterArgs)

        'Obtain the dataset from the underlying method
        Return FetchListForComboControl(filterArgs, strSQL, strWhere, strSQLOrderBy, strSQLSelection)

    End Function

    ''' <summary>
    ''' Client-side uniqueness uses the same name plus DeletedDate pair as
    ''' ValidateRecordUsingDatabase. A row with the same name but a different deleted date still
    ''' counts as unique.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim fieldNames() As String = {DISPLAY_FIELDNAME, "DeletedDate"}
        Return Data.IsRecordUniqueInDataTable(datTable, row, fieldNames)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As [Object]

        'Used for the standard List control
        Dim strOrderBy As String = ""
        ' The default list order is group name ascending.
        strOrderBy = " ORDER BY  [Core].[AppUserGroup].[AppUserGroupName] ASC"
        Return FetchList(filterArgs, strOrderBy)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySQL As String) As [Object]

        'Used for the standard List control
        If filterArgs Is Nothing Then filterArgs = New FilterArguments()
        Dim strWhere As String
        Dim strSQLSelection As String = ""
        Dim strSQL As String

        Select Case filterArgs.OptionalStringArgument
            Case "" ' Normally used for List Controls

                strSQLSelection = ""

                'NOTE: The 'AS' phrase within the SQL is used to aid data binding
                strSQL = "SELECT AppUserGroupId AS ID, AppUserGroupName AS Name, ConcurTimeStamp AS [Concur Time Stamp], DeletedDate AS [Deleted Date], (SELECT COUNT(AppUserId) AS Tally FROM Core.AppUserToAppUserGroup WHERE (AppUserGroupId = Core.AppUserGroup.AppUserGroupId)) AS [User Count], [Core].[AppUserGroup].LDAPSamAccountName AS [LDAPSam Account Name] FROM Core.AppUserGroup"


            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        strWhere = Data.CreateWhereFromArrayList(filterArgs)
        'Obtain the dataset from the underlying method
        Return MyBase.FetchList(filterArgs, strSQL, strWhere, orderBySQL, strSQLSelection)

    End Function 'FetchList

    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        ' Non-database clients defer entirely to the provider. Database clients have no named
        ' datasets yet, so any fetchName throws.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebNonDatabase, ISystemArguments.ClientTypeIndex.WinNonDatabase
                Return Me.mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else
                Select Case fetchName

                    'Include your own datasets that you require here

                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        ' For database clients every methodName is unsupported: errmsg is filled and False is
        ' returned instead of throwing, unlike FetchDataSet.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebNonDatabase, ISystemArguments.ClientTypeIndex.WinNonDatabase
                Return Me.mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    'Include your own user defined update / delete / check / modify database procedures here:
                    'E.g: Specific Updates, deletes or other required operations:

                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errmsg As String) As Boolean
        ' Same pattern as the string overload, keyed on fetchName.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebNonDatabase, ISystemArguments.ClientTypeIndex.WinNonDatabase
                Return Me.mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errmsg)

            Case Else
                Select Case fetchName


                    Case Else
                        errmsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function


    Public Function ListAsAppUserGroups() As List(Of AppUserGroup)
        Return ListAsAppUserGroups(Nothing)
    End Function
    ''' <summary>
    ''' Same row-to-object loop as AppUserGroups, but returns the List itself. The public overload
    ''' passes Nothing as the filter, which reaches the provider as is.
    ''' </summary>
    Private Function ListAsAppUserGroups(ByVal filterArgs As IFilterArguments) As List(Of AppUserGroup)
        ''Get a row sql string:
        Dim myAppUserGroup As AppUserGroup
        Dim mylist As New List(Of AppUserGroup)
        Dim dt As DataTable
        Dim strSQL As String = "SELECT  AppUserGroupId, AppUserGroupName, CreatedDateTime, ConcurTimeStamp, DeletedDate, LDAPSamAccountName FROM [Core].[AppUserGroup]"
        Dim strWhere As String = Data.CreateWhereFromArrayList(filterArgs)
        'configure the sort order for you:
        Dim strOrderBy As String = ""
        Try

            'Obtain the dataset:
            dt = Me.mSysArgs.DalvaVanProvider.ExecuteDataTable(Me, strSQL, filterArgs, strOrderBy)
            For Each row As System.Data.DataRow In dt.Rows
                myAppUserGroup = New AppUserGroup(Me.mSysArgs, Me.mDbTransaction)
                myAppUserGroup.OpenRecordByDataRow(row)
                mylist.Add(myAppUserGroup)
            Next
            Return mylist
        Catch ex As Exception
            Throw ex
        End Try
    End Function


    ''' <summary>
    ''' Each ByDeletedDate helper sets DeletedDate &gt;= value on a new FilterArguments (which
    ''' already carries its constructor condition) and delegates. Passing today's date asks for
    ''' groups whose deleted date is today or later.
    ''' </summary>
    Public Function AppUserGroupsByDeletedDate(ByVal Value As DateTime) As IQueryable(Of AppUserGroup)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = Value
        Return AppUserGroups(filterArgs)
    End Function
    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsAppUserGroupsByDeletedDate(ByVal value As DateTime) As List(Of AppUserGroup)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsAppUserGroups(filterArgs)
    End Function
    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.RecordCount(filterArgs)
    End Function


#End Region 'Functions for this Class and those that Inherit from it(use Overridable)

#Region "Methods Overiding MyBase"
    ''' <summary>
    ''' The parameterless and transaction-only constructors do not call NewCommon, so
    ''' ClassNameAsWords and UsesDeletedDate keep the base defaults.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        NewCommon(sysArgs, Nothing)

    End Sub

    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        Me.NewCommon(sysArgs, transaction)
    End Sub
    ''' <summary>
    ''' Shared setup for the constructors that take ISystemArguments. After the base wiring, it sets
    ''' the class name used in messages such as DeleteRecord's and switches on UsesDeletedDate.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)

        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True

    End Sub


    Public Overrides Function GetOpenRecordSelect() As String
        ' The column list must stay in step with mDataTableInit and FieldNames.ToArray, because
        ' loaded rows are read by these column names.
        Return "SELECT  AppUserGroupId, AppUserGroupName, CreatedDateTime, ConcurTimeStamp, DeletedDate, LDAPSamAccountName FROM [Core].[AppUserGroup]"
    End Function

    ''' <summary>
    ''' The getter converts the row to a dictionary. The setter creates a row when none exists and
    ''' copies the values in. It then rebuilds the state flags: OldId from ID, new when the id is 0,
    ''' deleted when DeletedDate differs from EmptyDateValue.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(Me.mDataRow)
        End Get
        Set(ByVal Value As Dictionary(Of Object, Object))
            If Me.mDataRow Is Nothing Then Me.NewData()

            Data.RecordDataToDataRow(Value, Me.mDataRow)
            OldId = ID
            mbIsNew = CInt(mDataRow("AppUserGroupId")) = 0
            RecordIsDeleted = Not DeletedDate = Constants.EmptyDateValue

        End Set
    End Property

    ''' <summary>
    ''' Defines the schema mDataRow uses, with defaults that make a blank row a new, undeleted
    ''' group: id 0, empty name and LDAP name, DBNull timestamp, DeletedDate EmptyDateValue.
    ''' CreatedDateTime has no default, so it stays DBNull until AddNew or a load sets it.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        'Initialize the DataTable structure:
        mDataTable = New System.Data.DataTable
        With mDataTable

            Dim dc As System.Data.DataColumn
            dc = New System.Data.DataColumn("AppUserGroupId", GetType(System.Int32))
            dc.DefaultValue = 0
            .Columns.Add(dc)

            dc = New System.Data.DataColumn(DISPLAY_FIELDNAME, GetType(System.String))
            dc.DefaultValue = ""
            .Columns.Add(dc)

            dc = New System.Data.DataColumn("CreatedDateTime", GetType(System.DateTime))
            .Columns.Add(dc)


            dc = New System.Data.DataColumn("ConcurTimeStamp", GetType(System.Byte()))
            dc.DefaultValue = DBNull.Value
            .Columns.Add(dc)

            dc = New System.Data.DataColumn("DeletedDate", GetType(System.DateTime))
            dc.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(dc)

            dc = New System.Data.DataColumn("LDAPSamAccountName", GetType(System.String))
            dc.DefaultValue = ""
            .Columns.Add(dc)
        End With
    End Sub

#End Region 'Methods Overiding MyBase


#Region "FilterArguments"

    ''' <summary>
    ''' Typed filter builder. Each property setter adds a condition on [Core].[AppUserGroup] through
    ''' SetFilter with the given operator, e.g. args.AppUserGroupName("=") = "Admins".
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Each instance starts with DeletedDate &gt; the time of construction, so a plain new
        ''' FilterArguments selects only groups whose deleted date lies after that moment.
        ''' </summary>
        Public Sub New()
            'Add special filter, such as Delete Date, if needed.
            Me.FilterParameters.Add(New FilterParameter(TABLE_NAME, "DeletedDate", DbType.DateTime, Now(), ">"))
        End Sub

        ''' <summary>
        ''' Default property, so filterArgs("&lt;&gt;") = 5 sets an AppUserGroupId &lt;&gt; 5
        ''' condition. The getter ignores the operator.
        ''' </summary>
        Default Public Property Id(ByVal arithOperator As String) As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "AppUserGroupId", Nothing)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(TABLE_NAME, "AppUserGroupId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property AppUserGroupName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(value As DateTime)
                Me.SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The range helpers delegate to the base SetDateRange for their column.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            Me.SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub


        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return Me.GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                Me.SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(value As DateTime)
                Me.SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            Me.SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property LdapSamAccountName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "LDAPSamAccountName", "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(TABLE_NAME, "LDAPSamAccountName", DbType.String, value, arithOperator)
            End Set
        End Property

    End Class

#End Region 'FilterArguments

#Region "FieldNames"

    Partial Public Class FieldNames
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const LdapSamAccountName As String = "LdapSamAccountName"

        ''' <summary>
        ''' Gives the key and name literally and the rest through the constants, in the same column
        ''' order as mDataTableInit and GetOpenRecordSelect.
        ''' </summary>
        Public Shared Function ToArray() As [String]()
            Return New [String]() {"AppUserGroupId", "AppUserGroupName", CreatedDateTime, ConcurTimeStamp, DeletedDate, LdapSamAccountName}
        End Function

    End Class

#End Region 'FieldNames

End Class
