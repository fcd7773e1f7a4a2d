' Maps one row of the WebPortalUser table to an object that holds its values in a single DataRow
' (mDataRow), with typed properties that read and write that row's columns. Most data operations
' first check mSysArgs.ClientType: for Winforms and WindowsService clients they hand the work to
' mSysArgs.DalvaVanProvider, and for every other client type they build SQL and run it against mDb
' inside mDbTransaction. A save validates the row, checks the concurrency timestamp, calls
' SaveAspNetUser, then runs an insert or update batch that returns the new id and timestamp.
' mbIsNew and OldId together decide whether a save inserts or updates, and which row an update or
' timestamp check targets. Deletion is soft: it works through DeletedDate, and ReActivateRecord
' clears that date again.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces

<DataContract()> Partial Public Class WebPortalUser
    Inherits BaseBusinessClass

#Region "WebPortalUser Component Constants & Variables"

    ''' <summary>
    ''' Holds the column name "Firstname". It serves as the display and find member, the list sort
    ''' column, the command parameter name and the validation key.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "Firstname" & ""
    Public Const ClassNameToText As String = "Web Portal User"

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Returns only the id and the display column. ListAsDataTable uses it for the empty
    ''' OptionalStringArgument, the only case it supports.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT WebPortalUserId, Firstname As [Firstname] FROM [dbo].[WebPortalUser]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY Firstname"

#End Region

#Region "Override Business Object Framework Methods"


    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New WebPortalUser.FilterArguments()
    End Function


    ''' <summary>
    ''' Maps a property name from a filter expression to its database column. Every name maps to
    ''' itself except AspUserId, whose column is spelled ASPUserId, and ID, which maps to
    ''' WebPortalUserId. Any other name, such as SecurityGroup, throws NotSupportedException, so a
    ''' new column needs a case here before it can be filtered on.
    ''' </summary>
    Public Overloads Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String

        GetPropertysFieldName = ""
        Select Case m.Name

            Case "ID"
                GetPropertysFieldName = "WebPortalUserId"

            Case "SecurityGroupId"
                GetPropertysFieldName = "SecurityGroupId"

            Case "Username"
                GetPropertysFieldName = "Username"

            Case "Password"
                GetPropertysFieldName = "Password"

            Case "AccountStatus"
                GetPropertysFieldName = "AccountStatus"

            ' DISPLAY_FIELDNAME is "Firstname", so this case handles the Firstname property.
            Case DISPLAY_FIELDNAME
                GetPropertysFieldName = DISPLAY_FIELDNAME

            Case "Surname"
                GetPropertysFieldName = "Surname"

            Case "EmailAddress"
                GetPropertysFieldName = "EmailAddress"

            Case "DeletedDate"
                GetPropertysFieldName = "DeletedDate"

            Case "CreatedDateTime"
                GetPropertysFieldName = "CreatedDateTime"

            Case "ConcurTimeStamp"
                GetPropertysFieldName = "ConcurTimeStamp"

            Case "AspUserId"
                GetPropertysFieldName = "ASPUserId"

            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

    End Function


    ''' <summary>
    ''' Returns False, so the framework's generic UI is turned off for this type.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property


    ''' <summary>
    ''' Makes list boxes and debug output show the same text as UniqueDescription, which is the
    ''' first name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription()
    End Function


    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim key As New Text.StringBuilder()

            'Append Data to key
            If key.Length > 0 Then key.Append(", ")
            key.Append(Firstname)

            Return key.ToString

        End Get
    End Property


    ''' <summary>
    ''' Searches run on the first-name column, the same column that DisplayMember and
    ''' LIST_SQL_ORDER_BY use.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "WebPortalUserId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "WebPortalUserId"
        End Get
    End Property


    Public Overrides ReadOnly Property DisplayMember As String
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
            Return MyBase.ObjectHasBeenUpdated()
        End Get
    End Property


    ''' <summary>
    ''' Returns 0 rather than DBNull for a row that has no id yet. Callers such as SecurityGroup and
    ''' OpenRecord therefore treat 0 as "not specified".
    ''' </summary>
    Public Overrides Property ID As Object
        Get
            If IsDBNull(mDataRow("WebPortalUserId")) Then
                Return 0
            Else
                Return mDataRow("WebPortalUserId")
            End If
        End Get
        Set(ByVal value As Object)
            ' Both Nothing and DBNull clear the id to DBNull, so a set followed by a get gives
            ' back 0.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("WebPortalUserId") = System.DBNull.Value
            Else
                mDataRow("WebPortalUserId") = value
            End If
        End Set
    End Property


    ''' <summary>
    ''' Caches the related SecurityGroup object between reads of the SecurityGroup property. It is
    ''' reset to Nothing only when opening the group fails.
    ''' </summary>
    Private _securityGroup As SecurityGroup
    <RadPropertyKey("[dbo].[WebPortalUser]", "SecurityGroupId"),
     Required(ErrorMessage:="Security Group is required"),
     UIHint("DDLSecurityGroups"),
     RadListFilter(True, 0),
     DisplayName("Security Group")>
    Public Property SecurityGroupId() As Integer

        Get
            ' Reads the column with an implicit conversion to Integer, so a DBNull in this column
            ' raises a cast error instead of returning 0.
            Return mDataRow("SecurityGroupId")

        End Get
        Set(ByVal Value As Integer)

            mDataRow("SecurityGroupId") = Value
        End Set

    End Property
    ''' <summary>
    ''' Loads the related group lazily and keeps it in step with SecurityGroupId. For example, if
    ''' the cached group has ID 3 and SecurityGroupId is now 5, the getter reopens the cache with
    ''' OpenRecord(5). A SecurityGroupId of -1 resets it to a blank new group instead.
    ''' </summary>
    Public ReadOnly Property SecurityGroup() As SecurityGroup

        Get

            If _securityGroup Is Nothing Then
                ' The group shares this object's system arguments and transaction, so it reads
                ' data inside the same unit of work.
                _securityGroup = New SecurityGroup(mSysArgs, mDbTransaction)
                _securityGroup.AddNew()
            End If

            With _securityGroup
                If CInt(.ID) <> SecurityGroupId Then
                    If SecurityGroupId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(SecurityGroupId)
                        ' A failed open drops the cache before throwing, so the next read tries
                        ' again rather than returning a group left half open.
                        If result.Result <> IMethodResult.MethodResultStatus.SUCCESS Then
                            _securityGroup = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _securityGroup

        End Get

    End Property
    <RadPropertyKey("[dbo].[WebPortalUser]", "Username"),
     DataAnnotations.Required(ErrorMessage:="Username is required"),
     StringLength(50),
     DisplayName("Username")>
    Public Property Username() As String

        Get
            Return mDataRow("Username")

        End Get
        Set(ByVal Value As String)

            ' Every string setter trims its value, so padded input such as " bob " is stored and
            ' compared as "bob".
            mDataRow("Username") = Trim(Value)
        End Set

    End Property
    <RadPropertyKey("[dbo].[WebPortalUser]", "Password"),
    DataAnnotations.Required(ErrorMessage:="Password is required"),
     DataType(DataType.Password),
     StringLength(50),
     DisplayName("Password")>
    Public Property Password() As String

        Get
            Return mDataRow("Password")

        End Get
        Set(ByVal Value As String)

            mDataRow("Password") = Trim(Value)
        End Set

    End Property
    ''' <summary>
    ''' The checkbox hint matches the boolean column. AddNew sets it to True, and FetchList shows it
    ''' as Enabled or Disabled.
    ''' </summary>
    <RadPropertyKey("[dbo].[WebPortalUser]", "AccountStatus"),
     UIHint("CheckBox"),
     DisplayName("Account Status")>
    Public Property AccountStatus() As Boolean

        Get
            Return mDataRow("AccountStatus")

        End Get
        Set(ByVal Value As Boolean)

            mDataRow("AccountStatus") = Value
        End Set

    End Property
    <RadPropertyKey("[dbo].[WebPortalUser]", "Firstname"),
     StringLength(50),
     DataAnnotations.Required(ErrorMessage:="Firstname is required"),
     DisplayName("Firstname")>
    Public Property Firstname() As String

        Get
            ' Reads and writes through DISPLAY_FIELDNAME, which is the Firstname column.
            Return mDataRow(DISPLAY_FIELDNAME)

        End Get
        Set(ByVal Value As String)

            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set

    End Property
    <RadPropertyKey("[dbo].[WebPortalUser]", "Surname"),
    DataAnnotations.Required(ErrorMessage:="Surname is required"),
    StringLength(50),
    DisplayName("Surname")>
    Public Property Surname() As String

        Get
            Return mDataRow("Surname")

        End Get
        Set(ByVal Value As String)

            mDataRow("Surname") = Trim(Value)
        End Set

    End Property
    <RadPropertyKey("[dbo].[WebPortalUser]", "EmailAddress"),
    DataAnnotations.Required(ErrorMessage:="Email Address is required"),
    StringLength(100),
    DataAnnotations.DataTypeAttribute(DataAnnotations.DataType.EmailAddress),
     DisplayName("Email Address")>
    Public Property EmailAddress() As String

        Get
            Return mDataRow("EmailAddress")

        End Get
        Set(ByVal Value As String)

            mDataRow("EmailAddress") = Trim(Value)
        End Set

    End Property
    <RadPropertyKey("[dbo].[WebPortalUser]", "DeletedDate"),
     DisplayFormat(DataFormatString:="{0:dd/MM/yy}"),
     DisplayName("Deleted Date")> _
    Public Property DeletedDate As Date
        Get
            ' Reads with an implicit conversion to Date, so the column is expected to be non-null.
            ' AddNew fills it with EmptyDateValue for that reason.
            Return mDataRow("DeletedDate")
        End Get
        Set(Value As Date)
            ' Date.MinValue, which is what Nothing gives for a Date, is stored as EmptyDateValue.
            ' RecordIsDeleted follows the value, so setting any other date, such as today's, marks
            ' the object deleted, and setting EmptyDateValue revives it.
            If Value = Date.MinValue Then Value = EmptyDateValue
            Me.RecordIsDeleted = (Value <> EmptyDateValue)
            mDataRow("DeletedDate") = Value
        End Set
    End Property
    <RadPropertyKey("[dbo].[WebPortalUser]", "CreatedDateTime"),
     DisplayFormat(DataFormatString:="{0:dd/MM/yy}"),
     DisplayName("Created Date Time")>
    Public ReadOnly Property CreatedDateTime() As Date

        Get
            ' A DBNull column comes back as Nothing, which for Date is Date.MinValue.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return mDataRow("CreatedDateTime")
            End If
        End Get

    End Property
    ''' <summary>
    ''' Holds the row-version bytes used for optimistic concurrency. The save batches fill this
    ''' value, and the update's WHERE clause and IsTimeStampCurrent compare against it.
    ''' </summary>
    <RadPropertyKey("[dbo].[WebPortalUser]", "ConcurTimeStamp"),
     UIHint("HiddenInput"),
     DisplayName("Concur Time Stamp")>
    Public Overrides Property ConcurTimeStamp() As Byte()

        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return mDataRow("ConcurTimeStamp")
            End If
        End Get
        Set(ByVal Value As Byte())

            mDataRow("ConcurTimeStamp") = Value
        End Set

    End Property
    <RadPropertyKey("[dbo].[WebPortalUser]", "ASPUserId"),
     DisplayName("ASPUser")>
    Public Property AspUserId As Guid
        Get
            ' A missing or DBNull value becomes Nothing, which for Guid is Guid.Empty. The setter
            ' writes any Guid, Guid.Empty included, as a value and not as DBNull.
            Dim obj = mDataRow("ASPUserId")
            If obj Is Nothing OrElse IsDBNull(obj) Then Return Nothing
            Return DirectCast(obj, Guid)
        End Get
        Set(value As Guid)
            mDataRow("ASPUserId") = value
        End Set
    End Property


    ''' <summary>
    ''' Must replace mDataRow before the column writes below, because the old row may hold another
    ''' record's values. CreatedDateTime is set locally here but is not in the INSERT column list.
    ''' </summary>
    Public Overrides Sub AddNew()
        Me.mbIsNew = True
        Me.OldId = 0
        RecordIsDeleted = False
        Me.mDataRow = Me.CreateDataRow
        mDataRow("CreatedDateTime") = DateTime.Now
        mDataRow("DeletedDate") = EmptyDateValue
        ' Assigned through the property, so a new user starts enabled.
        AccountStatus = True
    End Sub

    ''' <summary>
    ''' Keeps every column value from the current row but marks it new with id 0 and OldId 0. The
    ''' next SaveRecord therefore inserts a copy rather than updating the source row.
    ''' </summary>
    Public Overrides Sub Clone()
        Me.mbIsNew = True
        Me.OldId = 0
        mDataRow("WebPortalUserId") = 0
    End Sub


    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function


    Public Overrides Function RecordExists(ByVal value As Object) As Boolean

        ' A DBNull id cannot match a row, so the database is not queried for it.
        If IsDBNull(value) Then
            Return False
        Else
            Dim fltArg As New WebPortalUser.FilterArguments()
            With fltArg
                .ClearFilterParameters()
                .Id = value
                Return RecordExists(fltArg)
            End With
        End If

    End Function


    ''' <summary>
    ''' Gets a blank row with the right schema from a throwaway instance's table, then lets the base
    ''' overload fill the caller's row for the listed fields.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim newRow As DataRow = New WebPortalUser(mSysArgs, mDbTransaction).mDataTable.NewRow()
        Me.InitDataRow(dataRow, newRow, WebPortalUser.FieldNames.ToArray())
    End Sub


    ''' <summary>
    ''' Returns the id as Integer, the type of the WebPortalUserId key.
    ''' </summary>
    Public Overloads Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function


    Public Overrides Function GetFieldNames() As String()
        Return WebPortalUser.FieldNames.ToArray()
    End Function

    ''' <summary>
    ''' An id that converts to 0 is refused before any query runs. CType(Nothing, Integer) is also
    ''' 0, so Nothing fails the same way.
    ''' </summary>
    Public Overrides Function OpenRecord(value As Object) As IMethodResult

        'Check if Id has been specified
        If CType(value, Integer) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.FAILED, "Unable to open record where Id has not been specified.")
        End If

        'Open Record
        Dim fltArg As New WebPortalUser.FilterArguments
        With fltArg
            .ClearFilterParameters()
            .Id = value
            Return Me.OpenRecordByFilterArguments(fltArg)
        End With

    End Function


    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult

        Return MyBase.OpenRecordByFilterArguments(filterArgs)

    End Function


    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function


    ''' <summary>
    ''' Winforms and WindowsService clients skip local validation and let the provider save the
    ''' object. Every other client validates, checks the timestamp, saves the linked ASP.NET user
    ''' and then writes the row.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

        'Delcare Save Result
        Dim saveResult As IMethodResult = New MethodResult

        'Validate Record
        Dim rsAction As IObjectEvents.zalbeRexAction = If(Me.mbIsNew, IObjectEvents.zalbeRexAction.AddNew, IObjectEvents.zalbeRexAction.Modify)
        Dim errs As List(Of IValidateRecordResult)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Winforms, ISystemArguments.ClientTypeIndex.WindowsService

                Dim methodRslt As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, methodRslt.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(rsAction, ID)
                    methodRslt.Result = IMethodResult.MethodResultStatus.SUCCESS
                Else
                    methodRslt.Result = IMethodResult.MethodResultStatus.FailedToSaveOnServer
                End If
                Return methodRslt
        End Select

        ' Cleared here and set again only when the write hits no row, so after any call the flag
        ' reflects this save alone.
        Me.ReOpenRequired = False 'Set this to flase before validation is executed
        errs = Me.ValidateRecord
        ' Adds a concurrency error to the same list when the stored timestamp no longer matches,
        ' so field errors and the stale-record error come back together.
        ValidateRecordUsingDatabase(errs)
        If errs.Count > 0 Then

            Return New MethodResult(errs)

        Else

            ' A valid record with no pending changes returns success without touching the database
            ' or calling SaveAspNetUser.
            If Not Me.HasChanges Then

                Return New MethodResult(IMethodResult.MethodResultStatus.SUCCESS)

            Else
                ' Runs before the row command is built. A non-success result stops the save before
                ' the WebPortalUser row is written.
                saveResult = SaveAspNetUser()
                If saveResult.Result <> IMethodResult.MethodResultStatus.SUCCESS Then
                    Return saveResult
                End If
                'Update/Save Record
                Try
                    ' mbIsNew picks between the INSERT and UPDATE batches and also picks the
                    ' timestamp parameter direction.
                    Dim cmd As System.Data.Common.DbCommand = Me.SaveRecordDbCommandCreate(mDb, Me.mbIsNew)
                    Dim rowsAffected As Integer = ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
                    ' For an update, zero rows means no row matched both OldId and the supplied
                    ' timestamp, because the update's WHERE clause requires both.
                    If rowsAffected = 0 Then
                        'Flag that a ReOpenRecord must be performed since the underlying record may have been updated by another user
                        Me.ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyFailure)
                    Else

                        'Set new Id and TimeStamp
                        If Me.mbIsNew Then mDataRow("WebPortalUserId") = CType(mDb.GetParameterValue(cmd, "ReturnId"), Integer)
                        ' ReturnId and ConcurTimeStamp are output parameters filled by the
                        ' trailing SELECT of each batch. Copying them back means the next update
                        ' targets the right id and sends the current timestamp.
                        If FieldNames.ConcurTimeStamp.Length > 0 Then
                            mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(cmd, "ConcurTimeStamp")
                        End If

                        'Save Record Audit
                        SaveRecordAudit(rsAction)

                        'Accept Changes
                        mDataRow.AcceptChanges()
                        ' Broadcasting happens only after AcceptChanges, so listeners that reload
                        ' this object see a settled row.
                        If broadCastEvents Then Broadcast(rsAction, ID)
                        'Make Record Current
                        Me.OldId = ID
                        ' After a save the object is no longer new, and OldId holds the saved id.
                        ' A second SaveRecord will therefore issue an UPDATE with WhereId set to
                        ' this id.
                        Me.mbIsNew = False

                        saveResult.Result = IMethodResult.MethodResultStatus.SUCCESS

                    End If

                Catch ex As Exception
                    ' Any exception during the write, including a failed cast of ReturnId, comes
                    ' back as a failed MethodResult instead of propagating.
                    saveResult = New MethodResult("Error Saving Web Portal User", ex)
                End Try

                Return saveResult

            End If

        End If

    End Function
    ''' <summary>
    ''' Client types hand the whole checked and unchecked set to the provider. Other client types
    ''' walk the checked values and then the unchecked values, and stop at the first add or delete
    ''' that fails.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String,
                                     ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object,
                                     optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.Winforms, ISystemArguments.ClientTypeIndex.WindowsService

                Dim methodRslt As New MethodResult

                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, methodRslt.ErrorMessage) Then
                    methodRslt.Result = IMethodResult.MethodResultStatus.SUCCESS
                Else
                    methodRslt.Result = IMethodResult.MethodResultStatus.FailedToSaveOnServer
                End If
                Return methodRslt

            Case Else

                ' Converted to Integer, so a parentId that cannot be converted throws before any
                ' row is touched.
                Dim parent_Id As Integer = parentId
                Dim fltArgs As New WebPortalUser.FilterArguments()

                With fltArgs
                    For i As Integer = 0 To checkedValues.Length - 1
                        Dim checkedId As Integer = checkedValues(i)
                        .ClearFilterParameters()
                        If Not Me.RecordExists(fltArgs) Then
                            'Record does not exist, so Add it
                            Me.AddNew()
                            ' Saves without broadcasting, so one change event is not raised per
                            ' checked item.
                            Dim saveResult As IMethodResult = Me.SaveRecord(False)
                            If saveResult.Result <> IMethodResult.MethodResultStatus.SUCCESS Then
                                Return saveResult
                            End If
                        End If
                    Next

                    'un-checked values
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        Dim unCheckedId As Integer = unCheckedValues(i)
                        .ClearFilterParameters()
                        ' Each unchecked id is matched on its own WebPortalUserId, and only
                        ' existing rows are passed to the delete.
                        .Id = unCheckedId
                        If Me.RecordExists(fltArgs) Then
                            'Record exists, so delete it
                            Me.EnforceDelete = True
                            Dim deleteRecordResult As IMethodResult = Me.DeleteRecordsByFilterArguments(fltArgs, False, True)
                            If deleteRecordResult.Result <> IMethodResult.MethodResultStatus.SUCCESS Then
                                Return deleteRecordResult
                            End If
                        End If
                    Next
                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.SUCCESS)

        End Select
    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property

    ''' <summary>
    ''' The choice between insert and update follows mbIsNew, while the parameter directions follow
    ''' bIsInsert. SaveRecord passes mbIsNew for both, which keeps them in step.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand

        Dim dbCmd As System.Data.Common.DbCommand

        If Me.mbIsNew Then
            dbCmd = Me.CreateInsertDbCommand(myDb)
        Else
            dbCmd = Me.CreateUpdateDbCommand(myDb)
        End If
        Me.SaveRecordDbCommandCreateAddParameters(myDb, dbCmd, bIsInsert)
        Return dbCmd

    End Function


    ''' <summary>
    ''' Inserts the writable columns. WebPortalUserId, CreatedDateTime and ConcurTimeStamp are not
    ''' in the list, so the database supplies them.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand

        Dim strSQL As New Text.StringBuilder()


        strSQL.Append("INSERT INTO [dbo].[WebPortalUser](")
        strSQL.Append("SecurityGroupId")
        strSQL.Append(", Username")
        strSQL.Append(", Password")
        strSQL.Append(", AccountStatus")
        strSQL.Append(", Firstname")
        strSQL.Append(", Surname")
        strSQL.Append(", EmailAddress")
        strSQL.Append(", DeletedDate")
        strSQL.Append(", ASPUserId")
        strSQL.Append(") VALUES(")
        strSQL.Append(" @SecurityGroupId")
        strSQL.Append(", @Username")
        strSQL.Append(", @Password")
        strSQL.Append(", @AccountStatus")
        strSQL.Append(", @Firstname")
        strSQL.Append(", @Surname")
        strSQL.Append(", @EmailAddress")
        strSQL.Append(", @DeletedDate")
        strSQL.Append(", @ASPUserId")
        ' SCOPE_IDENTITY() returns the identity created in this batch's scope, so the id read back
        ' belongs to this insert. The same SELECT returns that row's freshly generated timestamp.
        strSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM" &
        " [dbo].[WebPortalUser] WHERE WebPortalUserId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(strSQL.ToString)

    End Function


    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand

        Dim strSQL As New Text.StringBuilder()


        strSQL.Append("UPDATE [dbo].[WebPortalUser] SET ")
        ' The SET clause comes from the base class SaveRecordUpdateSQLGet. Its parameter names
        ' have to match those added in SaveRecordDbCommandCreateAddParameters.
        strSQL.Append(Me.SaveRecordUpdateSQLGet)
        ' Matching on both id and timestamp is what makes a concurrent edit update zero rows,
        ' which SaveRecord then reports as ConcurrencyFailure.
        strSQL.Append(" WHERE WebPortalUserId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        strSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo]." &
       "[WebPortalUser] WHERE WebPortalUserId=@WhereId")
        Dim cmd As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(strSQL.ToString())
        ' WhereId uses OldId, the id the row was loaded or saved under, rather than the current ID
        ' column.
        myDb.AddInParameter(cmd, "WhereId", DbType.Int32, Me.OldId)

        Return cmd

    End Function


    ''' <summary>
    ''' Adds one input parameter for each column that the insert or update names, using the same
    ''' names as the SQL placeholders.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)

        myDb.AddInParameter(myDbCommand, "SecurityGroupId", DbType.Int32, Me.SecurityGroupId)
        myDb.AddInParameter(myDbCommand, "Username", DbType.String, Me.Username)
        myDb.AddInParameter(myDbCommand, "Password", DbType.String, Me.Password)
        myDb.AddInParameter(myDbCommand, "AccountStatus", DbType.Boolean, Me.AccountStatus)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, Me.Firstname)
        myDb.AddInParameter(myDbCommand, "Surname", DbType.String, Me.Surname)
        myDb.AddInParameter(myDbCommand, "EmailAddress", DbType.String, Me.EmailAddress)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
        myDb.AddInParameter(myDbCommand, "ASPUserId", DbType.Guid, Me.AspUserId)
        ' Added as a SqlParameter, so the command has to be a SqlCommand or the DirectCast throws
        ' InvalidCastException. An insert only receives the new timestamp. An update also sends
        ' the current timestamp for the WHERE comparison.
        Dim p As System.Data.SqlClient.SqlParameter = DirectCast(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            p.Direction = ParameterDirection.Output
        Else
            p.Direction = ParameterDirection.InputOutput
            p.Value = Me.ConcurTimeStamp
        End If
        ' Filled by the batch's trailing SELECT, either with SCOPE_IDENTITY() or with WhereId.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub


    ''' <summary>
    ''' Only performs the checks written here. Lengths from StringLength and the email format are
    ''' left to the data annotations. A SecurityGroupId of 0 counts as missing, and an empty or null
    ''' string fails each required text field.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)

        If SecurityGroupId = 0 Then
            errors.Add(New ValidateRecordResult("SecurityGroupId", "Security Group must be specified."))
        End If
        If String.IsNullOrEmpty(Username) Then
            errors.Add(New ValidateRecordResult("Username", "Username must be specified."))
        End If
        If String.IsNullOrEmpty(Password) Then
            errors.Add(New ValidateRecordResult("Password", "Password must be specified."))
        End If
        If String.IsNullOrEmpty(Firstname) Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Firstname must be specified."))
        End If
        If String.IsNullOrEmpty(Surname) Then
            errors.Add(New ValidateRecordResult("Surname", "Surname must be specified."))
        End If
        If String.IsNullOrEmpty(EmailAddress) Then
            errors.Add(New ValidateRecordResult("EmailAddress", "Email Address must be specified."))
        End If
        Return errors

    End Function

    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' Overridable so a subclass can add more database-backed checks to the same error list that
    ''' SaveRecord returns.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If

    End Sub


    ''' <summary>
    ''' With no timestamp field configured, a record always counts as current. Otherwise the check
    ''' compares the stored row under OldId with the timestamp this object holds.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean

        If FieldNames.ConcurTimeStamp.Length = 0 Then
            Return True
        Else
            Dim fltArg As New WebPortalUser.FilterArguments
            With fltArg
                .ClearFilterParameters()
                .Id = OldId
                .ConcurTimeStamp = ConcurTimeStamp
                Return IsTimeStampCurrent(fltArg)
            End With
        End If

    End Function


    ''' <summary>
    ''' Only a boxed Integer 0 matches Equals(0), so a boxed Long 0 goes on to OpenRecord. A value
    ''' of Nothing throws here. Client types hand the delete to the provider together with the
    ''' EnforceDelete flag.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.FAILED, "Unable to delete " & Me.ClassNameAsWords & " & record" & " where WebPortalUserId has not been specified.")
        End If

        Dim rslt As IMethodResult

        'Check if request is being done by the client
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Winforms, ISystemArguments.ClientTypeIndex.WindowsService

                rslt = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, rslt.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    rslt.Result = IMethodResult.MethodResultStatus.SUCCESS
                Else
                    rslt.Result = IMethodResult.MethodResultStatus.FailedToSaveOnServer
                End If

                Return rslt

        End Select

        Try
            'Check if Id has been specified
            rslt = OpenRecord(value)

            ' The check runs as (opened AndAlso DeletedDate earlier than server date) And Not
            ' EnforceDelete. A row whose DeletedDate already lies in the past is treated as
            ' deleted and reported as success. EnforceDelete forces the delete to run anyway.
            If rslt.Result = IMethodResult.MethodResultStatus.SUCCESS AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then Return New MethodResult(IMethodResult.MethodResultStatus.SUCCESS)

            'Check if record has been opened OK
            If rslt.Result <> IMethodResult.MethodResultStatus.SUCCESS Then Return rslt

            'Check if record can be deleted
            rslt = Me.DeleteRecordOK(value, True)
            ' Called with ignoreWarnings True, so only errors block here. The caller's
            ' ignoreWarnings is passed on to DeleteChildren only.
            If rslt.Result <> IMethodResult.MethodResultStatus.SUCCESS Then Return rslt

            'delete child records
            rslt = Me.DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
            If rslt.Result <> IMethodResult.MethodResultStatus.SUCCESS Then Return rslt

            'Update Record with Deleted Date
            Dim fltArgs As New FilterArguments()
            With fltArgs
                .ClearFilterParameters()
                .Id = value
                ' The command built by the base CreateDeleteDbCommand runs inside this object's
                ' transaction. Its row count is not checked.
                Using cmd As System.Data.Common.DbCommand = Me.CreateDeleteDbCommand(fltArgs)
                    ExecuteNonQuery(mSysArgs, Me.mDbTransaction, cmd)
                End Using
            End With


            'Update Records Current State
            Me.RecordIsDeleted = True

            'Save Audit Record
            Me.DeleteRecordAudit()

            'Broadcast Event
            If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
            rslt = New MethodResult(IMethodResult.MethodResultStatus.SUCCESS)

        Catch ex As Exception
            ' SQL Server error 547 gets the shared foreign-key message from CoreApplication. Every
            ' other exception gets this class's own delete message.
            If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                rslt = New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            Else
                rslt = New MethodResult("Error Deleting 'Web Portal User' Record: " & ex.Message, ex)
            End If
        End Try

        Return rslt

    End Function

    ''' <summary>
    ''' Client types ask the provider, which fills the error and warning messages. On the server,
    ''' existing errors are checked first, then ignoreWarnings returns success, then existing
    ''' warnings. No check in this method adds a message itself.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        Dim rslt As New MethodResult(IMethodResult.MethodResultStatus.FAILED)

        'Check if request is being done by the client
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Winforms, ISystemArguments.ClientTypeIndex.WindowsService
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, rslt.ErrorMessage, rslt.WarningMessage, ignoreWarnings) Then
                    rslt.Result = IMethodResult.MethodResultStatus.SUCCESS
                Else
                    rslt.Result = IMethodResult.MethodResultStatus.FAILED
                End If
                Return rslt
        End Select

        Dim strClassName As String = Me.ClassNameAsWords

        'Check if Errors have already been raised
        If Len(rslt.ErrorMessage) > 0 Then Return rslt

        'Check if warnings have been ignored
        If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.SUCCESS)

        'Check if Warnings have already been raised
        If Len(rslt.WarningMessage) > 0 Then Return rslt

        'Specify Record can be Deleted
        rslt.Result = IMethodResult.MethodResultStatus.SUCCESS

        Return rslt
    End Function


    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' Hands a separate instance to the base overload, built from mSysArgs alone, with no
        ' transaction.
        Return DeleteRecordsByIds(New WebPortalUser(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult

        Dim fltArgs As New FilterArguments()
        ' A fresh filter with no conditions added targets every row. It does not broadcast and
        ' does not ignore warnings.
        Return DeleteRecordsByFilterArguments(fltArgs, False, False)

    End Function


    ''' <summary>
    ''' WebPortalUser has no child records to remove, so this returns success. DeleteRecord still
    ''' calls it so the delete order stays the same as in other business objects.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        Dim rslt As IMethodResult

        Try

            rslt = New MethodResult(IMethodResult.MethodResultStatus.SUCCESS)

        Catch ex As System.Exception
            rslt = New MethodResult("Error deleting child records for Web Portal User", ex)
        End Try

        Return rslt

    End Function

#End Region

#Region "Delete Records By 'WebPortalUserId'"

    ''' <summary>
    ''' A fresh filter keeps whatever parameters its constructor sets. Only when EnforceDelete is on
    ''' are those cleared, leaving just the condition the caller adds.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As WebPortalUser.FilterArguments
        Dim fltArgs As New WebPortalUser.FilterArguments
        If EnforceDelete Then fltArgs.ClearFilterParameters()
        Return fltArgs
    End Function


    Public Function DeleteRecordsBySecurityGroupId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim fltArgs As FilterArguments = GetDeleteFilterArguments()
        fltArgs.SecurityGroupId = value
        Return DeleteRecordsByFilterArguments(fltArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Deletes every web portal user linked to the given ASP.NET user id, through the same filter
    ''' path as the SecurityGroupId variant.
    ''' </summary>
    Public Function DeleteRecordsByAspUserId(ByVal value As System.Guid, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim fltArgs As FilterArguments = GetDeleteFilterArguments()
        fltArgs.AspUserId = value
        Return DeleteRecordsByFilterArguments(fltArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function


#End Region

#Region "Re-Activate: When Record is Deleted"

    ''' <summary>
    ''' Does nothing when no DeletedDate field is configured. The work runs on a separate instance
    ''' so this object's row is left alone. Any open or save failure is thrown as
    ''' ApplicationException.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If FieldNames.DeletedDate.Length = 0 Then Exit Sub

        Dim original As New WebPortalUser(mSysArgs, mDbTransaction)
        Dim rslt As IMethodResult = original.OpenRecord(value)
        If rslt.Result <> IMethodResult.MethodResultStatus.SUCCESS Then Throw New ApplicationException(rslt.ErrorMessage)

        'Save Current Deleted Date
        Dim date_deleted As Date = original.DeletedDate.AddMinutes(-1)

        'Reactivate Record
        original.DeletedDate = EmptyDateValue

        rslt = original.SaveRecord()
        If rslt.Result <> IMethodResult.MethodResultStatus.SUCCESS Then Throw New ApplicationException(rslt.ErrorMessage)

        'ReActivate Child Records
        ReActivateChildRecords(value, date_deleted)

    End Sub


    ''' <summary>
    ''' Left empty because WebPortalUser has no child records to reactivate.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

    End Sub



#End Region

#Region "WebPortalUsers"

    ''' <summary>
    ''' ' Returns Collection of All 'Web Portal Users' Records
    ''' </summary>
    Public Function WebPortalUsers() As IQueryable(Of WebPortalUser)
        ' A new filter with no conditions added, so the result depends only on the FilterArguments
        ' defaults.
        Return WebPortalUsers(New WebPortalUser.FilterArguments())
    End Function
    ''' <summary>
    ''' ' Returns Collection of All 'Web Portal Users' Records
    ''' </summary>
    ''' <param name="filterArgs">Filter to be applied to DataTable</param>
    Private Function WebPortalUsers(filterArgs As IFilterArguments) As IQueryable(Of WebPortalUser)

        Dim list As New List(Of WebPortalUser)
        Dim dt As DataTable
        ' Selects every column, so OpenRecordByDataRow can fill each object completely.
        Dim sql As String = "SELECT  WebPortalUserId, SecurityGroupId, Username, Password, AccountStatus, Firstname, Surname, EmailAddress, DeletedDate, CreatedDateTime, ConcurTimeStamp, ASPUserId FROM [dbo].[WebPortalUser]"
        Dim orderBy As String = String.Empty
        Using cmd As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBy)
            dt = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        For Each row As DataRow In dt.Rows
            ' Each object shares this instance's system arguments and transaction, so later saves
            ' on those objects run in the same unit of work.
            Dim obj As New WebPortalUser(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(row)
            list.Add(obj)
        Next
        ' The list is loaded in full first. AsQueryable over the array then runs any further LINQ
        ' operators in memory, not as SQL.
        Return list.ToArray.AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New WebPortalUser.FilterArguments())
    End Function

    ''' <summary>
    ''' Client types fetch the list from the provider. On the server only the empty
    ''' OptionalStringArgument is accepted. Because VB string comparison treats Nothing as equal to
    ''' "", a Nothing argument is accepted too.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        'Check if request is being done is running on server
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Winforms, ISystemArguments.ClientTypeIndex.WindowsService
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select


        'Is running on Server
        Dim sql As String
        Dim orderBy As String
        Dim groupBy As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sql = LIST_SQL
                orderBy = LIST_SQL_ORDER_BY
                groupBy = ""

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' The WHERE clause is built from the filter's parameters and passed to CreateCommand with
        ' the SELECT, ORDER BY and GROUP BY parts.
        Dim where As String = Data.CreateWhereFromArrayList(filterArgs)

        Using cmd As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql, where, orderBy, groupBy)
            Return ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

    End Function

    ''' <summary>
    ''' Starts from an empty array, lets GetMappedFieldNames fill in the fields that must be unique,
    ''' and then checks the row against the other rows in the table.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean

        Dim mappedFields(-1) As String
        mappedFields = GetMappedFieldNames(mappedFields)


        Return IsRecordUniqueInDataTable(datTable, row, mappedFields)

    End Function

    ''' <summary>
    ''' ' Returns DataTable of All 'Web Portal Users' Records
    ''' </summary>
    ''' <param name="filterArgs">Filter to be applied to DataTable</param>
    ''' <remarks></remarks>
    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object

        Dim orderBySQL As String = String.Empty
        Return FetchList(filterArgs, orderBySQL)


    End Function


    ''' <summary>
    ''' A Nothing filter is replaced with a default one. The list joins the security group for its
    ''' description and left-joins aspnet_Membership, so users without a membership row still
    ''' appear.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object

        Const SQL_WITH_SECURITY_GROUP_DESC As String = "SELECT [dbo].[WebPortalUser].WebPortalUserId AS [ID], [dbo].[SecurityGroup].SecurityGroupId, [dbo].[SecurityGroup].SecurityGroupDescription AS [Security Group], [dbo].[WebPortalUser].Username AS [Username], [dbo].[WebPortalUser].AccountStatus AS [Account Status], [dbo].[WebPortalUser].Firstname AS [Firstname], [dbo].[WebPortalUser].Surname AS [Surname], [dbo].[WebPortalUser].EmailAddress AS [Email Address], [dbo].[WebPortalUser].DeletedDate AS [Deleted Date], [dbo].[WebPortalUser].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[WebPortalUser]  INNER JOIN dbo.[SecurityGroup] ON [dbo].[WebPortalUser].[SecurityGroupId] = dbo.[SecurityGroup].[SecurityGroupId]"

        If IsNothing(filterArgs) Then filterArgs = New WebPortalUser.FilterArguments()

        Dim strSQL As String
        Dim strGroupBy As String
        Select Case filterArgs.OptionalStringArgument

            Case ""
                strSQL = SQL_WITH_SECURITY_GROUP_DESC
                strGroupBy = ""
                ' A LastLoginDate equal to CreateDate means the user has not logged in since the
                ' account was created, so it shows as NULL. IsLockedOut falls back to 0 when there
                ' is no membership row.
                strSQL = "SELECT [dbo].[WebPortalUser].WebPortalUserId AS [ID], " & "[dbo].[WebPortalUser].Username AS [Username], " & "[dbo].[WebPortalUser].Firstname AS [Firstname], " & "[dbo].[WebPortalUser].Surname AS [Surname], " & "[dbo].[WebPortalUser].EmailAddress AS [Email Address], [dbo].[SecurityGroup].SecurityGroupId, [dbo].[SecurityGroup].SecurityGroupDescription AS [Security Group], CASE WHEN [dbo].[WebPortalUser].AccountStatus = 0 THEN 'Disabled' ELSE 'Enabled' END AS [Account Status], CASE WHEN aspnet_Membership.LastLoginDate = aspnet_Membership.CreateDate THEN NULL ELSE aspnet_Membership.LastLoginDate END AS LastLoginDate, ISNULL(aspnet_Membership.IsLockedOut, 0) AS IsLockedOut, " & "[dbo].[WebPortalUser].DeletedDate AS [Deleted Date], [dbo].[WebPortalUser].ConcurTimeStamp AS [Concur Time Stamp] " & "FROM [dbo].[WebPortalUser] " & "INNER JOIN dbo.[SecurityGroup] ON [dbo].[WebPortalUser].[SecurityGroupId] = dbo.[SecurityGroup].[SecurityGroupId] " &
                      "LEFT OUTER JOIN aspnet_Membership ON WebPortalUser.ASPUserId = aspnet_Membership.UserId"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        ' Any OptionalStringArgument other than empty has already thrown, so strSQL and strGroupBy
        ' are always set when this line is reached.
        Dim strWhere As String = Data.CreateWhereFromArrayList(filterArgs)

        Dim dt = FetchList(filterArgs, strSQL, strWhere, orderBySql, strGroupBy)
        For Each row As DataRow In CType(dt, DataTable).Rows
            If Not IsDBNull(row("LastLoginDate")) Then
                ' The membership dates are read as UTC and converted to server local time. For
                ' example, 10:00 UTC on a server two hours ahead becomes 12:00.
                row("LastLoginDate") = DateTime.SpecifyKind(row("LastLoginDate"), DateTimeKind.Utc).ToLocalTime
            End If
        Next
        Return dt

    End Function


    ''' <summary>
    ''' Client types ask the provider. On the server no fetch names are defined, so every name
    ''' throws SystemException.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet

        'Check if request is being done by the client
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Winforms, ISystemArguments.ClientTypeIndex.WindowsService
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name)
                End Select
        End Select

    End Function


    ''' <summary>
    ''' On the server no method names are defined, so the call returns False and errmsg names the
    ''' method and the type.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        'Check if request is being done by the client
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Winforms, ISystemArguments.ClientTypeIndex.WindowsService
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType().Name
                        Return False
                End Select
        End Select

    End Function
    ''' <summary>
    ''' This DataSet overload works the same way: client types go to the provider, and on the server
    ''' any name fails with errMsg set.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean

        'Check if request is being done by the client
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Winforms, ISystemArguments.ClientTypeIndex.WindowsService
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name
                        Return False
                End Select
        End Select

    End Function


    Public Function ListAsWebPortalUsers() As List(Of WebPortalUser)
        ' Passes Nothing as the filter, so CreateCommand receives no filter arguments.
        Return ListAsWebPortalUsers(Nothing)
    End Function
    ''' <summary>
    ''' Populates data from the database
    ''' </summary>
    ''' <param name="filterArgs">Filter to be applied to DataTable</param>
    Private Function ListAsWebPortalUsers(filterArgs As IFilterArguments) As List(Of WebPortalUser)

        Dim list As New List(Of WebPortalUser)
        Dim dt As DataTable
        Dim sql As String = "SELECT  WebPortalUserId, SecurityGroupId, Username, Password, AccountStatus, Firstname, Surname, EmailAddress, DeletedDate, CreatedDateTime, ConcurTimeStamp, ASPUserId FROM [dbo].[WebPortalUser]"
        Dim orderBy As String = String.Empty
        Using cmd As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBy)
            dt = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        For Each row As DataRow In dt.Rows
            Dim obj As New WebPortalUser(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(row)
            list.Add(obj)
        Next
        Return list
    End Function

#Region "'WebPortalUser' Records By 'SecurityGroupId'"

    ''' <summary>
    ''' ' Returns Collection of All 'Web Portal Users' Records where SecurityGroupId=SecurityGroupId
    ''' </summary>
    ''' <param name="value">SecurityGroupId</param>
    ''' <param name="deletedDate">Record active unless deleted before this Date</param>
    Public Function WebPortalUsersBySecurityGroupId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of WebPortalUser)
        Dim fltArgs As New WebPortalUser.FilterArguments()
        ' Uses >= on DeletedDate together with the group id, so only users not deleted before
        ' deletedDate come back. The same pair of conditions is built by the DataTable, List,
        ' combo and count variants below.
        fltArgs.DeletedDate(">=") = deletedDate
        fltArgs.SecurityGroupId = value
        Return WebPortalUsers(fltArgs)
    End Function

    ''' <summary>
    ''' ' Returns DataTable of All 'Web Portal Users' Records where SecurityGroupId=SecurityGroupId
    ''' </summary>
    ''' <param name="value">SecurityGroupId</param>
    ''' <param name="deletedDate">Record active unless deleted before this Date</param>
    Public Function ListAsDataTableBySecurityGroupId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim fltArgs As New WebPortalUser.FilterArguments()
        fltArgs.DeletedDate(">=") = deletedDate
        fltArgs.SecurityGroupId = value
        Return Me.ListAsDataTable(fltArgs)
    End Function

    ''' <summary>
    ''' Returns collection of records where SecurityGroupId = value
    ''' </summary>
    ''' <param name="value">SecurityGroupId</param>
    ''' <param name="deletedDate">Record active unless deleted before this Date</param>
    Public Function ListAsWebPortalUsersBySecurityGroupId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of WebPortalUser)
        Dim fltArgs As New WebPortalUser.FilterArguments()
        fltArgs.DeletedDate(">=") = deletedDate
        fltArgs.SecurityGroupId = value
        Return ListAsWebPortalUsers(fltArgs)
    End Function


    ''' <summary>
    ''' Returns a table of records without the 'Deleted' ones
    ''' </summary>
    ''' <param name="value">SecurityGroupId</param>
    ''' <param name="deletedDate">Record active unless deleted before this Date</param>
    Public Function FetchListForComboControlBySecurityGroupId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim fltArgs As New WebPortalUser.FilterArguments()
        fltArgs.DeletedDate(">=") = deletedDate
        fltArgs.SecurityGroupId = value
        Return FetchListForComboControl(fltArgs)
    End Function

#End Region

#Region "'WebPortalUser' Records By 'DeletedDate'"

    ''' <summary>
    ''' ' Returns Collection of All 'Web Portal Users' Records where DeletedDate=DeletedDate
    ''' </summary>
    ''' <param name="value">DeletedDate</param>
    Public Function WebPortalUsersByDeletedDate(ByVal value As Date) As IQueryable(Of WebPortalUser)
        Dim fltArgs As New WebPortalUser.FilterArguments()
        ' Filters with >= rather than equality, so it returns rows whose DeletedDate is on or
        ' after value.
        fltArgs.DeletedDate(">=") = value
        Return WebPortalUsers(fltArgs)
    End Function

    ''' <summary>
    ''' ' Returns DataTable of All 'Web Portal Users' Records where DeletedDate=DeletedDate
    ''' </summary>
    ''' <param name="value">DeletedDate</param>
    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim fltArgs As New WebPortalUser.FilterArguments()
        fltArgs.DeletedDate(">=") = value
        Return Me.ListAsDataTable(fltArgs)
    End Function

    ''' <summary>
    ''' Returns collection of records where DeletedDate = value
    ''' </summary>
    ''' <param name="value">DeletedDate</param>
    Public Function ListAsWebPortalUsersByDeletedDate(ByVal value As DateTime) As List(Of WebPortalUser)
        Dim fltArgs As New WebPortalUser.FilterArguments()
        fltArgs.DeletedDate(">=") = value
        Return ListAsWebPortalUsers(fltArgs)
    End Function


    ''' <summary>
    ''' Returns a table of records without the 'Deleted' ones
    ''' </summary>
    ''' <param name="value">DeletedDate</param>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim fltArgs As New WebPortalUser.FilterArguments()
        fltArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(fltArgs)
    End Function

#End Region

#End Region

#Region "Record Count"


    ''' <summary>
    ''' Counts through the base RecordCount with the same DeletedDate &gt;= and SecurityGroupId
    ''' conditions as the list methods.
    ''' </summary>
    Public Function RecordCountBySecurityGroupId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim fltArgs As New WebPortalUser.FilterArguments()
        fltArgs.DeletedDate(">=") = deletedDate
        fltArgs.SecurityGroupId = value
        Return MyBase.RecordCount(fltArgs)
    End Function


    ''' <summary>
    ''' Counts rows whose DeletedDate is on or after value.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim fltArgs As New WebPortalUser.FilterArguments()
        fltArgs.DeletedDate(">=") = value
        Return MyBase.RecordCount(fltArgs)
    End Function

#End Region

#Region "Construction & Initialisation"


    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' ClassNameAsWords feeds the text of the error messages in DeleteRecord and SecurityGroup.
    ''' UsesDeletedDate turns on the soft-delete handling that DeletedDate and ReActivateRecord rely
    ''' on.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True
    End Sub

#End Region

End Class
