' Maps rows of the [Core].[ObjectSecurityGroup] table onto one business object: a DataRow holds
' the current record, and the property accessors read and write its columns. Opening, saving,
' deleting and listing run in one of two ways. For the ClientService and NoService client types
' the call goes straight to mSysArgs.DalvaVanProvider. Otherwise the class builds its own SQL and
' runs it on mDb inside mDbTransaction. Saving relies on mbIsNew, OldId and the ConcurTimeStamp
' column: together they choose between insert and update and let a stale copy be detected. The
' nested FilterArguments class builds the WHERE conditions that almost every query method passes
' to the base class.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Interfaces

<DataContract>
Partial Public Class ObjectSecurityGroup
    Inherits BaseBusinessClass
#Region "Class Constants"
    ''' <summary>
    ''' NewCommon copies this text into ClassNameAsWords, and DeleteRecord puts that into its "not
    ''' specified" message.
    ''' </summary>
    Public Shared ReadOnly Property ClassNameToText As String = "Object Security Group"
    ''' <summary>
    ''' The CreateInsertDbCommand, CreateUpdateDbCommand and GetOpenRecordSelect methods write this
    ''' table name out in full in their SQL rather than using this constant.
    ''' </summary>
    Public Const TABLE_NAME As String = "[Core].[ObjectSecurityGroup]"
    ''' <summary>
    ''' One name serves as the column name, the property name, the SQL parameter name and the filter
    ''' key, so renaming it touches all of them at once.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "ObjectSecurityGroupName"
    ''' <summary>
    ''' The alias makes the grid column header read "Object Security Group Name" in the local
    ''' ListAsDataTable result.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT ObjectSecurityGroupId, ObjectSecurityGroupName AS [Object Security Group Name] FROM [Core].[ObjectSecurityGroup]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ObjectSecurityGroupName"
#End Region

#Region "Constants"

    ''' <summary>
    ''' Turns a member used in a filter expression into its column name. For example, a member named
    ''' "ID" gives "ObjectSecurityGroupId", and "ObjectSecurityGroupName" maps to itself.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As Reflection.MemberInfo) As String
        Dim fieldName As String
        Select Case m.Name
            Case "ID" : fieldName = "ObjectSecurityGroupId"
            Case DISPLAY_FIELDNAME : fieldName = DISPLAY_FIELDNAME
            Case "CreatedDateTime" : fieldName = "CreatedDateTime"
            Case "ConcurTimeStamp" : fieldName = "ConcurTimeStamp"
            Case "DeletedDate" : fieldName = "DeletedDate"

            ' Any other property throws, so a filter expression can use only these five members.
            Case Else : Throw New NotSupportedException($"Using the property '{m.Name}' in filter expressions is not supported.")
        End Select
        Return fieldName
    End Function
#End Region ' Constants

#Region "Properties"

    ''' <summary>
    ''' When True, the insert writes the current ID explicitly, between IDENTITY_INSERT ON and OFF,
    ''' instead of taking a generated identity.
    ''' </summary>
    Public Property IdentityInsertOn As Boolean 'set to true to save a record with specified ID

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Returns only the group name, so two groups that share a name produce the same text here and
    ''' in ToString.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim sb As New System.Text.StringBuilder()
            If sb.Length > 0 Then
                sb.Append(", ")
            End If
            sb.Append(Me.ObjectSecurityGroupName)
            Return sb.ToString()
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "ObjectSecurityGroupId"
        End Get
    End Property
    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "ObjectSecurityGroupId"
        End Get
    End Property
    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property
    Public Overrides ReadOnly Property TableName As String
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
    ''' Reads a DBNull key as 0, which matches the column default of 0 for new rows. OpenRecord and
    ''' DeleteRecord treat 0 as "no record". Assigning Nothing or DBNull stores DBNull.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("ObjectSecurityGroupId")) Then Return 0
            Return mDataRow("ObjectSecurityGroupId")
        End Get
        Set(value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("ObjectSecurityGroupId") = DBNull.Value
            Else
                mDataRow("ObjectSecurityGroupId") = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The 50-character limit is declared only as an attribute. ValidateRecord checks that the name
    ''' is present but does not check its length.
    ''' </summary>
    <DisplayName("Name")>
    <StringLength(50)>
    <Required(ErrorMessage:="Name is required")>
    Public Property ObjectSecurityGroupName As String
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal Value As String)
            ' Stores the trimmed value, so " Admins " is saved as "Admins". The VB Trim function
            ' turns Nothing into "", which ValidateRecord then reports as missing.
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' A DBNull value comes back as Nothing, which is Date.MinValue. The insert SQL never sends
    ''' this column, so after a save the stored value is whatever the database supplies.
    ''' </summary>
    <DisplayName("Created Date Time")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime As Date
        Get
            If IsDBNull(mDataRow("CreatedDateTime")) Then Return Nothing
            Return mDataRow("CreatedDateTime")
        End Get
    End Property

    ''' <summary>
    ''' The row version used for optimistic concurrency. It is compared in the update WHERE clause
    ''' and read back after every successful insert or update.
    ''' </summary>
    <DisplayName("Concur Time Stamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing
            Return mDataRow("ConcurTimeStamp")
        End Get
        Set(ByVal Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property

    <DisplayName("Deleted Date")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate As Date
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal Value As Date)
            ' A date of Nothing becomes EmptyDateValue. Any other date marks the record as deleted
            ' through RecordIsDeleted, so assigning EmptyDateValue restores the record.
            If Value = Nothing Then Value = EmptyDateValue
            RecordIsDeleted = (Value <> EmptyDateValue)
            mDataRow("DeletedDate") = Value
        End Set
    End Property

#End Region ' Columns

#Region "Child Tables"

    ''' <summary>
    ''' Runs a fresh query on every access, in this object's transaction, and returns a new list
    ''' each time. Cache the result when you need it more than once.
    ''' </summary>
    Public ReadOnly Property AppUserGroupToObjectSecurityGroups As List(Of AppUserGroupToObjectSecurityGroup)
        Get
            Dim oData As New AppUserGroupToObjectSecurityGroup(mSysArgs, mDbTransaction)
            Return oData.ListAsAppUserGroupToObjectSecurityGroupsByObjectSecurityGroupId(CInt(ID))
        End Get
    End Property


#End Region ' Child Tables

#Region "Addnew Open Save"

    ''' <summary>
    ''' Marks the object as new and sets OldId to 0, so the next SaveRecord takes the insert path.
    ''' </summary>
    Public Overrides Sub AddNew()
        'set-up a "New" row

        'set the global flags
        mbIsNew = True
        OldId = 0

        Me.RecordIsDeleted = False

        'create a blank data row 
        mDataRow = CreateDataRow()

        'set any columns that cannot be Null (unless specified)
        mDataRow("CreatedDateTime") = DateTime.Now
        ' CreatedDateTime has no column default in mDataTableInit, so it is set here from the
        ' local clock. DeletedDate starts as "not deleted".
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps all current column values but clears the key, so the next save inserts a copy. The
    ''' copy gets a new identity, or gets the ID given when IdentityInsertOn is set.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("ObjectSecurityGroupId") = 0
    End Sub

    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' A DBNull value answers False without querying. Any other value must convert with CInt, and
    ''' it is looked up by Id alone after the filters are cleared.
    ''' </summary>
    Public Overrides Function RecordExists(Value As Object) As Boolean
        If IsDBNull(Value) Then Return False

        Dim args As New FilterArguments()
        With args
            .ClearFilterParameters()
            .Id() = CInt(Value)
        End With
        Return RecordExists(args)
    End Function

    ''' <summary>
    ''' Uses a fresh instance's empty table as the template row for the base InitDataRow, together
    ''' with the five column names from FieldNames.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim newRow = New ObjectSecurityGroup(mSysArgs, mDbTransaction).mDataTable.NewRow()
        MyBase.InitDataRow(dataRow, newRow, FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    Public Overrides Function OpenRecord(value As Object) As IMethodResult
        ' CInt(Nothing) is also 0, so an empty or missing key is reported as NoRecordFound without
        ' touching the database.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.NoRecordFound, "Unable to open record where Id has not been specified.")
        End If

        Dim args As New FilterArguments()
        With args
            .ClearFilterParameters()
            .Id() = CInt(value)
        End With
        Return OpenRecordByFilterArguments(args)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Matches the name exactly with the "=" operator. The setter trims the name on save but this
    ''' lookup does not trim it, so a value with spaces around it will not match.
    ''' </summary>
    Public Function OpenRecordByObjectSecurityGroupName(objectSecurityGroupName As String) As IMethodResult
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .ObjectSecurityGroupName() = objectSecurityGroupName
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Function RecordExistsForObjectSecurityGroupName(objectSecurityGroupName As String) As Boolean
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .ObjectSecurityGroupName() = objectSecurityGroupName
        End With
        Return RecordExists(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Remote client types hand the whole save to DalvaVanProvider and return at once.
    ''' Validation, the timestamp check, the audit and the ID and timestamp read-back run only
    ''' on the local path. Validation errors are returned before the HasChanges test, so an
    ''' unchanged record with a stale timestamp still reports a concurrency error.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult

        Dim saveResult As IMethodResult

        ' The action is chosen from mbIsNew before any work is done. Both paths pass it to
        ' Broadcast, and the local path also passes it to SaveRecordAudit.
        Dim ev As IObjectEvents.zalbeRexAction
        Dim updateResult As New MethodResult

        'Select whether the record is new or being updated
        If mbIsNew Then
            ev = IObjectEvents.zalbeRexAction.Created
        Else
            ev = IObjectEvents.zalbeRexAction.Updated
        End If

        ' For these client types the provider does the whole save. The value returned is Ok or
        ' Failed, never NoChanges or a list of validation errors.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientService, ISystemArguments.ClientTypeIndex.NoService
                Dim methodResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, methodResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(ev, ID)
                    End If
                    methodResult.Result = IMethodResult.MethodResultStatus.Ok
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return methodResult
        End Select

        ' Cleared at the start of every local save, so a True value always refers to the most
        ' recent attempt.
        ReOpenRequired = False

        'Validate the record
        Dim validateResult As List(Of IValidateRecordResult) = Me.ValidateRecord()

        ' Adds its errors to the same list as ValidateRecord. The name check passes ID so that the
        ' record's own row is not counted as a duplicate.
        ValidateRecordUsingDatabase(validateResult)

        If validateResult.Count > 0 Then
            Return New MethodResult(validateResult)
        End If

        ' Only an object whose row has pending edits goes on to the database. A save right after
        ' opening or AcceptChanges returns OK without running a command.
        If HasChanges = False Then
            Return New MethodResult(IMethodResult.MethodResultStatus.OK)
        End If

        'Save Changes
        Try
            Using myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                ' A count of 0 means nothing was written. For an update this happens when the
                ' timestamp or OldId no longer matches the row. ReOpenRequired tells the caller to
                ' reload before trying again.
                If ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                    ReOpenRequired = True
                    saveResult = New MethodResult(IMethodResult.MethodResultStatus.NoChanges)
                    Return saveResult
                End If

                If mbIsNew Then
                    ' Only inserts read the key back. For an update ReturnId just echoes @WhereId,
                    ' and the row already holds that value.
                    mDataRow("ObjectSecurityGroupId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                End If
                ' Both inserts and updates refresh the timestamp. Without it the next update of
                ' this object would match no row and report NoChanges.
                mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")

                ' The audit runs before AcceptChanges, so it can still see the row's original and
                ' changed values.
                SaveRecordAudit(ev)

                'save changes to the DataRow
                mDataRow.AcceptChanges()

                'notify that this record has changed
                If broadCastEvents Then Broadcast(ev, ID)

                'post-save updates
                OldId = ID

                'we are no longer newly created
                mbIsNew = False

                'Return success message
                updateResult.Result = IMethodResult.MethodResultStatus.OK
            End Using

        Catch ex As Exception
            ' Exceptions are caught and returned as a failed MethodResult rather than thrown. Any
            ' steps already done inside the Using block, such as the ID read-back, stay in the
            ' DataRow.
            updateResult = New MethodResult("Error Saving Object Security Group", ex)
        End Try

        Return updateResult

    End Function

    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        ' Throws for every call, whatever the client type.
        Throw New System.SystemException($"SaveCheckedListData not supported for {Me.GetTypeName}")
    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef MyDb As Database, bIsInsert As Boolean) As DbCommand
        Dim myDbCommand As DbCommand = Nothing
        Dim sSQL As New StringBuilder()

        ' The branch uses mbIsNew, not the bIsInsert argument. SaveRecord passes mbIsNew for both,
        ' so they agree on that path.
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand
        Dim sSQL As New StringBuilder()
        Dim SqlCmd As DbCommand

        ' IDENTITY_INSERT must be ON in the same batch before an explicit key can be inserted, and
        ' it is turned OFF again at the end of the batch.
        If IdentityInsertOn Then
            sSQL.AppendLine("SET IDENTITY_INSERT [Core].[ObjectSecurityGroup] ON;")
        End If

        sSQL.Append("INSERT INTO [Core].[ObjectSecurityGroup](")
        If IdentityInsertOn Then
            sSQL.Append("ObjectSecurityGroupId,")
        End If
        sSQL.Append(DISPLAY_FIELDNAME)
        'User defined fields
        sSQL.Append(", DeletedDate")
        sSQL.Append(") VALUES(")
        If IdentityInsertOn Then
            sSQL.Append(" @WhereId,")
        End If
        sSQL.Append(" @ObjectSecurityGroupName")
        'User defined fields
        sSQL.Append(", @DeletedDate")
        If IdentityInsertOn Then
            ' With an explicit key the read-back looks up @WhereId itself, because SCOPE_IDENTITY
            ' returns no new value for a row inserted this way.
            sSQL.Append("); SELECT @ReturnId = @WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[ObjectSecurityGroup] WHERE ObjectSecurityGroupId= @WhereId")
            sSQL.AppendLine(" ; SET IDENTITY_INSERT [Core].[ObjectSecurityGroup] OFF;")
        Else
            ' SCOPE_IDENTITY returns the identity created by this batch, so the trigger-free read
            ' of ConcurTimeStamp targets the row just inserted.
            sSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[ObjectSecurityGroup] WHERE ObjectSecurityGroupId= SCOPE_IDENTITY()")
        End If

        SqlCmd = myDb.GetSqlStringCommand(sSQL.ToString)

        If IdentityInsertOn Then
            ' Binds the current ID, which the caller must have set before saving. Clone, for
            ' example, resets it to 0.
            myDb.AddInParameter(SqlCmd, "@WhereId", DbType.Int32, ID)
        End If

        Return SqlCmd
    End Function

    Protected Overrides Function CreateUpdateDbCommand(MyDb As Database) As DbCommand
        Dim sSQL As New StringBuilder()
        Dim SqlCmd As DbCommand

        sSQL.Append("UPDATE [Core].[ObjectSecurityGroup] SET ")
        sSQL.Append(SaveRecordUpdateSQLGet)
        ' Matching on both key and timestamp makes a concurrent edit show up as zero rows affected
        ' rather than an overwrite.
        sSQL.Append(" WHERE ObjectSecurityGroupId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[ObjectSecurityGroup] WHERE ObjectSecurityGroupId=@WhereId")

        SqlCmd = MyDb.GetSqlStringCommand(sSQL.ToString())
        ' Uses OldId, the key the row was opened or last saved under, not the current ID. This
        ' lets an update target the stored row even if ID was changed in memory.
        MyDb.AddInParameter(SqlCmd, "WhereId", DbType.Int32, OldId)
        sSQL = Nothing
        Return SqlCmd
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef MyDb As Database, MyDbCommand As DbCommand, bIsInsert As Boolean)
        ' The name is sent as DbType.AnsiString, a non-Unicode type, while the FilterArguments
        ' name filter uses DbType.String.
        MyDb.AddInParameter(MyDbCommand, DISPLAY_FIELDNAME, DbType.AnsiString, Me.ObjectSecurityGroupName)
        'User defined fields
        MyDb.AddInParameter(MyDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)

        ''Concurrency
        '    'add the Concurrency timestamp parameter
        Dim sqlParameter As System.Data.SqlClient.SqlParameter = DirectCast(MyDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' An insert only receives the new timestamp. An update sends the loaded timestamp for the
        ' WHERE comparison and receives the new one through the same parameter.
        If bIsInsert Then
            sqlParameter.Direction = ParameterDirection.Output
        Else
            sqlParameter.Direction = ParameterDirection.InputOutput
            sqlParameter.Value = Me.ConcurTimeStamp
        End If
        '    'add the ID as an extra Output parameter
        MyDb.AddOutParameter(MyDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim result As New List(Of IValidateRecordResult)
        ' String.IsNullOrEmpty catches an empty name. A name of only spaces was already trimmed to
        ' "" by the setter.
        If String.IsNullOrEmpty(ObjectSecurityGroupName) Then
            result.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Name must be specified."))
        End If
        Return result
    End Function

    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        ' The message asks the user to check deleted records, so a deleted row that holds the same
        ' name can still block a new one.
        If ValueAlreadyExists(DISPLAY_FIELDNAME, DbType.String, Me.ObjectSecurityGroupName, ID) Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Name already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If
        ' For an unchanged record this still adds an error, because the save returns the
        ' validation errors before it checks HasChanges.
        If IsTimeStampCurrent() = False Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' Looks up the record by current ID and loaded timestamp. The base overload then decides
    ''' whether that pair still exists.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id() = CInt(Me.ID)
            .ConcurTimeStamp() = Me.ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function

#End Region ' Addnew Open Save

#Region "Delete"

    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Dim ev As IObjectEvents.zalbeRexAction = IObjectEvents.zalbeRexAction.Deleted

        ' Equals(0) matches a boxed Integer zero only. A zero of another numeric type, such as a
        ' Long, does not match here.
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.NoRecordFound, $"Unable to delete { ClassNameAsWords } record where ObjectSecurityGroupId has not been specified.")

        ' The provider does both the delete check and the delete itself. Broadcast runs only when
        ' it reports success.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientService, ISystemArguments.ClientTypeIndex.NoService
                Dim methodResult As New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, methodResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(ev, value)
                    End If
                    methodResult.Result = IMethodResult.MethodResultStatus.Ok
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return methodResult
        End Select

        Try
            Dim myResult As IMethodResult = OpenRecord(value)

            ' A record whose DeletedDate is before the server date counts as already deleted and
            ' returns Ok without any work. Setting EnforceDelete bypasses this and deletes the row
            ' again.
            If myResult.Result = IMethodResult.MethodResultStatus.Ok AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                'Already deleted
                Return New MethodResult(IMethodResult.MethodResultStatus.Ok)
            End If

            If myResult.Result <> IMethodResult.MethodResultStatus.Ok Then
                Return myResult
            End If

            ' Passes True for ignoreWarnings whatever the caller gave, so warnings never stop this
            ' path. Only an error result does.
            myResult = DeleteRecordOK(value, True)
            If myResult.Result <> IMethodResult.MethodResultStatus.Ok Then
                Return myResult
            End If

            'delete linked tables
            myResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)

            ' Child rows are removed before the parent delete runs. If any child delete fails, the
            ' parent row is left in place.
            If myResult.Result <> IMethodResult.MethodResultStatus.Ok Then
                Return myResult
            End If

            'Delete the record itself
            Dim filterArgs As New FilterArguments()
            With filterArgs
                .ClearFilterParameters()
                .Id() = CInt(value)
            End With

            ' CreateDeleteDbCommand builds the command from filterArgs, which holds only the Id
            ' filter. Whether rows are removed or marked deleted depends on that base method.
            Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
            End Using
            ' Set after the command runs, whatever count ExecuteNonQuery returns.
            RecordIsDeleted = True

            DeleteRecordAudit()

            'notify that this record has changed
            If broadCastEvents Then Broadcast(ev, value)

            Return New MethodResult(IMethodResult.MethodResultStatus.Ok)
        Catch ex As Exception
            If TypeOf ex Is System.Data.SqlClient.SqlException Then
                ' SQL Server error 547 is a constraint conflict, such as rows in another table
                ' that still reference this group. It is turned into the shared foreign-key
                ' message.
                If DirectCast(ex, System.Data.SqlClient.SqlException).Number = 547 Then Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            End If
            Return New MethodResult($"Error Deleting 'Object Security Group' Record: {ex.Message}", ex)
        End Try


    End Function

    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult

        ' The result starts as NoRecordFound. The local path below sets it to Ok only after the
        ' error and warning checks.
        Dim deleteResult As New MethodResult(IMethodResult.MethodResultStatus.NoRecordFound)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientService, ISystemArguments.ClientTypeIndex.NoService
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, deleteResult.ErrorMessage, deleteResult.WarningMessage, ignoreWarnings) Then
                    deleteResult.Result = IMethodResult.MethodResultStatus.Ok
                Else
                    deleteResult.Result = IMethodResult.MethodResultStatus.NoRecordFound
                End If
                Return deleteResult
        End Select

        ' The checks run in a fixed order: errors block the delete first, then ignoreWarnings
        ' allows it, then warnings block it.
        If Len(deleteResult.ErrorMessage) > 0 Then Return deleteResult

        If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Ok)

        If Len(deleteResult.WarningMessage) > 0 Then Return deleteResult

        deleteResult.Result = IMethodResult.MethodResultStatus.Ok
        Return deleteResult

    End Function

    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' The helper instance is built with mSysArgs only and no transaction, unlike the other
        ' helpers here.
        Return DeleteRecordsByIds(New ObjectSecurityGroup(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim args As New FilterArguments
        ' A fresh FilterArguments still holds the default DeletedDate > now condition from its
        ' constructor, so only rows that match it are targeted.
        Return DeleteRecordsByFilterArguments(args, False, False)
    End Function

    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try
            Dim oData As AppUserGroupToObjectSecurityGroup
            ' Link rows to user groups are removed first, and the same EnforceDelete setting is
            ' passed on to that delete.
            oData = New AppUserGroupToObjectSecurityGroup(mSysArgs, mDbTransaction) With {.EnforceDelete = Me.EnforceDelete}
            Dim result As IMethodResult = oData.DeleteRecordsByObjectSecurityGroupId(CInt(value), broadCastEvents, ignoreWarnings)
            If result.Result <> IMethodResult.MethodResultStatus.Ok Then
                Return result
            End If

            ' Reached only when the link delete succeeded. The security items of the group are
            ' removed second.
            Dim oData2 As ObjectSecurityMap
            oData2 = New ObjectSecurityMap(mSysArgs, mDbTransaction) With {.EnforceDelete = Me.EnforceDelete}
            Dim result2 As IMethodResult = oData2.DeleteRecordsByObjectSecurityGroupId(CInt(value), broadCastEvents, ignoreWarnings)
            If result2.Result <> IMethodResult.MethodResultStatus.Ok Then
                Return result2
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Ok)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Object Security Group", ex)
        End Try
    End Function

#End Region ' Delete

#Region "Object Retrieval"

    Public Function ObjectSecurityGroups() As IQueryable(Of ObjectSecurityGroup)
        ' Passes a new FilterArguments, so the default DeletedDate condition applies.
        Return ObjectSecurityGroups(New FilterArguments())
    End Function

    ''' <summary>
    ''' Reads always go through DalvaVanProvider, whatever the client type. Each row becomes its
    ''' own instance sharing this object's arguments and transaction. The result is an in-memory
    ''' queryable, so LINQ on it runs over the loaded list, not as SQL.
    ''' </summary>
    Private Function ObjectSecurityGroups(filterArgs As IFilterArguments) As IQueryable(Of ObjectSecurityGroup)
        Dim oDataObjects As New List(Of ObjectSecurityGroup)()
        ' Reads the same five columns that mDataTableInit defines, so OpenRecordByDataRow can fill
        ' each new instance.
        Dim sSQL As String = "SELECT  ObjectSecurityGroupId, ObjectSecurityGroupName, CreatedDateTime, ConcurTimeStamp, DeletedDate FROM [Core].[ObjectSecurityGroup]"
        Dim sWhere As String = CreateWhereFromArrayList(filterArgs)
        Dim sOrderBy As String = ""
        Try
            Dim datTable As DataTable = mSysArgs.DalvaVanProvider.ExecuteDataTable(Me, sSQL, filterArgs, sOrderBy)
            For Each dr As DataRow In datTable.Rows
                ' Every row gets its own object, opened from that row and sharing this object's
                ' arguments and transaction.
                Dim data As New ObjectSecurityGroup(mSysArgs, mDbTransaction)
                data.OpenRecordByDataRow(dr)
                oDataObjects.Add(data)
            Next
            Return oDataObjects.ToArray.AsQueryable

        Catch ex As Exception
            Throw ex
        End Try

    End Function

#End Region ' Object Retrieval

#Region "DataTable Retrieval"

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments())
    End Function

    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientService, ISystemArguments.ClientTypeIndex.NoService
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        Dim sSQL As String
        Dim sOrderBy As String
        Dim sGroupBy As String

        ' Only an empty OptionalStringArgument is supported. Any other value throws before any SQL
        ' is built.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' Selects only the key and the aliased name, ordered by name.
                sSQL = LIST_SQL
                sOrderBy = LIST_SQL_ORDER_BY
                sGroupBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim sWhere As String = CreateWhereFromArrayList(filterArgs)

        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sWhere, sOrderBy, sGroupBy)
            Return ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments())
    End Function

    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable

        Dim sSQL As String = ""

        Dim sOrderBy As String
        Dim sGroupBy As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sGroupBy = ""
                sOrderBy = ""
                ' The ID and Name aliases are the column names that the combo control reads, and
                ' the order by name is fixed.
                sSQL = "SELECT  [Core].[ObjectSecurityGroup].ObjectSecurityGroupId AS [ID], [Core].[ObjectSecurityGroup].ObjectSecurityGroupName AS [Name] FROM [Core].[ObjectSecurityGroup]"
                sOrderBy = " ORDER BY [Core].[ObjectSecurityGroup].ObjectSecurityGroupName ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim sWhere As String = CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, sSQL, sWhere, sOrderBy, sGroupBy)

    End Function

    ''' <summary>
    ''' Two rows count as duplicates when their names match. No other column is compared.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim keys() As String = {DISPLAY_FIELDNAME}
        Return IsRecordUniqueInDataTable(datTable, row, keys)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim sOrderBy As String = ""
        sOrderBy = " ORDER BY  [Core].[ObjectSecurityGroup].[ObjectSecurityGroupName] ASC"
        Return FetchList(filterArgs, sOrderBy)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySQL As String) As Object
        ' A Nothing filter becomes a fresh FilterArguments, which brings in the default
        ' DeletedDate condition.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments()
        Dim sSQL As String
        Dim sGroupBy As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sGroupBy = ""
                ' Item Count counts ObjectSecurityMap rows for the group. User Count counts
                ' user-to-user-group memberships reached through the group's links, so a user in
                ' two linked user groups is counted twice.
                sSQL = "SELECT ObjectSecurityGroupId AS ID, ObjectSecurityGroupName AS Name, (SELECT COUNT(ObjectSecurityId) AS Tally FROM Core.ObjectSecurityMap WHERE (ObjectSecurityGroupId = Core.ObjectSecurityGroup.ObjectSecurityGroupId)) AS [Item Count], (SELECT COUNT(Core.AppUserToAppUserGroup.AppUserId) AS Tally2 FROM Core.AppUserGroupToObjectSecurityGroup INNER JOIN Core.AppUserToAppUserGroup ON Core.AppUserGroupToObjectSecurityGroup.AppUserGroupId = Core.AppUserToAppUserGroup.AppUserGroupId WHERE (Core.AppUserGroupToObjectSecurityGroup.ObjectSecurityGroupId = Core.ObjectSecurityGroup.ObjectSecurityGroupId)) AS [User Count], ConcurTimeStamp AS [Concur Time Stamp], DeletedDate AS [Deleted Date] FROM Core.ObjectSecurityGroup"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim sWhere As String = CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sSQL, sWhere, orderBySQL, sGroupBy)
    End Function

    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientService, ISystemArguments.ClientTypeIndex.NoService
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select

        Select Case fetchName
        End Select

        ' The local path supports no fetch names, so every local call throws.
        Throw New SystemException($"FetchName = {fetchName} is not supported for {Me.GetType().Name}")

    End Function

    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientService, ISystemArguments.ClientTypeIndex.NoService
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select

        Select Case methodName
        End Select

        ' The local path supports no method names, so it always fills errmsg and returns False.
        errmsg = $"MethodName = {methodName} is not supported for {Me.GetType().Name}"
        Return False
    End Function

    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientService, ISystemArguments.ClientTypeIndex.NoService
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errmsg)
        End Select

        Select Case fetchName
        End Select

        errmsg = $"FetchName = {fetchName} is not supported for {Me.GetType().Name}"
        Return False
    End Function

#End Region ' DataTable Retrieval

#Region "ListAs List"

    Public Function ListAsObjectSecurityGroups() As List(Of ObjectSecurityGroup)
        ' Passes Nothing rather than a FilterArguments, so the default DeletedDate condition from
        ' the FilterArguments constructor is not added.
        Return ListAsObjectSecurityGroups(Nothing)
    End Function

    Private Function ListAsObjectSecurityGroups(filterArgs As IFilterArguments) As List(Of ObjectSecurityGroup)
        Dim oDataObjects As New List(Of ObjectSecurityGroup)()
        ' The provider runs this SQL for every client type. The row-to-object step matches that of
        ' ObjectSecurityGroups, but this method returns a List, not a queryable.
        Dim sSQL As String = "SELECT  ObjectSecurityGroupId, ObjectSecurityGroupName, CreatedDateTime, ConcurTimeStamp, DeletedDate FROM [Core].[ObjectSecurityGroup]"
        Dim sWhere As String = CreateWhereFromArrayList(filterArgs)
        Dim sOrderBy As String = ""
        Try
            Dim datTable As DataTable = mSysArgs.DalvaVanProvider.ExecuteDataTable(Me, sSQL, filterArgs, sOrderBy)
            For Each dr As DataRow In datTable.Rows
                Dim data As New ObjectSecurityGroup(mSysArgs, mDbTransaction)
                data.OpenRecordByDataRow(dr)
                oDataObjects.Add(data)
            Next
            Return oDataObjects
        Catch ex As Exception
            Throw ex
        End Try

    End Function

#End Region ' ListAs List

#Region "List By"

#Region "Unique Values"

#End Region ' Unique Values

#Region "Linked Data"

#End Region ' Linked Data

#Region "Date range"

    ''' <summary>
    ''' Builds a "&gt;=" filter on DeletedDate without calling ClearFilterParameters. The same
    ''' pattern is used by the DataTable, list, combo and count variants below.
    ''' </summary>
    Public Function ObjectSecurityGroupsByDeletedDate(Value As Date) As IQueryable(Of ObjectSecurityGroup)
        Dim args As New FilterArguments
        With args
            .DeletedDate(">=") = Value
        End With
        Return ObjectSecurityGroups(args)
    End Function

    ''' <summary>
    ''' This and the following DeletedDate helpers differ only in which reader the filter is given
    ''' to: DataTable, object list, combo list or record count.
    ''' </summary>
    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function

#End Region ' Date range

#Region "ListAs List Of Object Type"

    Public Function ListAsObjectSecurityGroupsByDeletedDate(value As Date) As List(Of ObjectSecurityGroup)
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsObjectSecurityGroups(filterArgs)
    End Function

#End Region ' ListAs List Of Object Type

#Region "FetchListForComboControl"

    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region ' FetchListForComboControl

#Region "RecordCount"

    Public Function RecordCountByDeletedDate(value As Date) As Integer
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return RecordCount(filterArgs)
    End Function

#End Region ' RecordCount

#End Region ' List By

#Region "Sub Class"

#Region "FilterArguments"

    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Sub New()
            ' Every new instance starts with DeletedDate > Now, taken when the instance is
            ' created. Call ClearFilterParameters first, as the Id and name lookups do, to search
            ' without it.
            FilterParameters.Add(New FilterParameter(TABLE_NAME, "DeletedDate", DbType.DateTime, Now(), ">"))
        End Sub

        ''' <summary>
        ''' Each property sets one condition on a column of TABLE_NAME with the given operator,
        ''' which defaults to "=". The getter returns the filter value, or 0, "", MinValue or
        ''' Nothing when none is set.
        ''' </summary>
        Public Property Id(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ObjectSecurityGroupId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "ObjectSecurityGroupId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ObjectSecurityGroupName(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from/to range on CreatedDateTime. DeletedDateRangeSet below does the same for
        ''' DeletedDate.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

    End Class

#End Region ' FilterArguments

#Region "FieldNames"

    Public Class FieldNames

        ''' <summary>
        ''' Lists the same five columns, in the same order, as mDataTableInit and the SELECT
        ''' statements. InitDataRow and GetFieldNames depend on it.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {"ObjectSecurityGroupId",
                                 DISPLAY_FIELDNAME,
                                 "CreatedDateTime",
                                 "ConcurTimeStamp",
                                 "DeletedDate"
                                }
        End Function

    End Class

#End Region ' FieldNames

#End Region ' Sub Class

#Region "Special Fields"

    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            ' Exposes the current row as a dictionary for transport. The setter below rebuilds the
            ' object's state from one.
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            ' Makes sure a row exists before the dictionary values are copied in.
            If mDataRow Is Nothing Then NewData()
            RecordDataToDataRow(value, mDataRow)
            OldId = ID
            ' A dictionary key of 0 marks the object as new, so it will be inserted. Any other key
            ' makes the next save an update of that ID, because OldId was set on the line above.
            mbIsNew = CInt(mDataRow("ObjectSecurityGroupId")) = 0

            ' Derived again from DeletedDate, using the same rule as the DeletedDate setter.
            RecordIsDeleted = (DeletedDate <> EmptyDateValue)
        End Set
    End Property

#End Region ' Special Fields

#Region "DataObject constructors"

    ''' <summary>
    ''' Does not call NewCommon, so mSysArgs, ClassNameAsWords and UsesDeletedDate are left as the
    ''' base class sets them.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub New(sysArgs As ISystemArguments)
        NewCommon(sysArgs, Nothing)
    End Sub

    ''' <summary>
    ''' Runs the base constructor only and skips NewCommon, just like the parameterless constructor.
    ''' </summary>
    Public Sub New(transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
        NewCommon(sysArgs, transaction)
    End Sub

    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText()
        ' Tells the base class that this table marks deletions with DeletedDate.
        UsesDeletedDate = True
    End Sub

#End Region ' DataObject constructors


    ''' <summary>
    ''' Uses the same column list as the list readers, so an opened record fills every column that
    ''' mDataTableInit defines.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  ObjectSecurityGroupId, ObjectSecurityGroupName, CreatedDateTime, ConcurTimeStamp, DeletedDate FROM [Core].[ObjectSecurityGroup]"
    End Function

    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable()
        With mDataTable
            ' The default of 0 lets ID and RecordData treat a fresh row as new.
            .Columns.Add(New DataColumn("ObjectSecurityGroupId", GetType(Integer)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn(DISPLAY_FIELDNAME, GetType(String)) With {.DefaultValue = ""})
            ' No default here, which is why AddNew sets CreatedDateTime itself.
            .Columns.Add(New DataColumn("CreatedDateTime", GetType(Date)))
            .Columns.Add(New DataColumn("ConcurTimeStamp", GetType(Byte())) With {.DefaultValue = DBNull.Value})
            ' A new row starts with EmptyDateValue, the value the DeletedDate setter reads as "not
            ' deleted".
            .Columns.Add(New DataColumn("DeletedDate", GetType(Date)) With {.DefaultValue = EmptyDateValue})
        End With
    End Sub

#Region " Business Methods "

    ''' <summary>
    ''' Copies every security item of one group into another by saving a copy of each. It returns
    ''' False with errMsg set, or True when all copies are saved.
    ''' </summary>
    Public Function CopyItemsToAnotherGroup(sourceSecurityGroupId As Integer, destinationSecurityGroupId As Integer, ByRef errMsg As String) As Boolean

        If sourceSecurityGroupId = 0 Then
            errMsg = "Source Security Group not specified."
            Return False
        End If

        If destinationSecurityGroupId = 0 Then
            errMsg = "Destination Security Group not specified."
            Return False
        End If

        ' The two IDs must be non-zero and different. These checks run before any database access.
        If sourceSecurityGroupId = destinationSecurityGroupId Then
            errMsg = "Unable to copy security items to the same group."
            Return False
        End If

        ' Loads all source items through ObjectSecurityMap in this object's transaction, so the
        ' copies are written in that same transaction.
        Dim items = New ObjectSecurityMap(mSysArgs, mDbTransaction).ListAsObjectSecurityMapsByObjectSecurityGroupId(sourceSecurityGroupId)

        For Each i In items
            ' Clone is called before the group is changed, so each save creates a new item instead
            ' of moving the source item.
            i.Clone()
            i.ObjectSecurityGroupId = destinationSecurityGroupId
            ' Saves without broadcasting events. The first failure ends the loop, and items saved
            ' before it are not undone here.
            Dim saveResult As IMethodResult = i.SaveRecord(False)
            If saveResult.Result <> IMethodResult.MethodResultStatus.Ok Then
                errMsg = "Unable to copy a security item to the destination group."
                Return False
            End If
        Next

        Return True

    End Function

#End Region

End Class
