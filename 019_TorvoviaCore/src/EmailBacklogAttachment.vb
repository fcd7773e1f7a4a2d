' Maps one row of the [Core].[EmailBacklogAttachment] table, an attachment path linked to an
' EmailBacklog record, onto an in-memory DataRow (mDataRow) and handles its insert, update, soft
' delete, reactivation and list queries. Typed properties read and write mDataRow. SaveRecord
' validates, runs the SQL built by CreateInsertDbCommand or CreateUpdateDbCommand, and reads back
' the new id and ConcurTimeStamp for optimistic concurrency. OldId, mbIsNew and RecordIsDeleted
' are shared state that AddNew, Clone, RecordData and SaveRecord keep in step. For ModernWeb and
' ZalbeRexMVC clients, most saves, deletes and lists go to mSysArgs.DalvaVanProvider and skip the
' local SQL. The nested FilterArguments class feeds typed column filters into every query.
Option Strict On
Imports Torvovia.Interfaces
Imports System.Linq.Expressions
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.Data

<DataContract()>
Partial Public Class EmailBacklogAttachment
Inherits BaseBusinessClass
#Region "Class Constants"
    ''' <summary>
    ''' NewCommon copies this text into ClassNameAsWords, so it shows up in the delete error
    ''' messages and the delete-check result.
    ''' </summary>
    Public Const ClassNameToText As String = "Email Backlog Attachment"
Public Const TABLE_NAME As String = "[Core].[EmailBacklogAttachment]"
''' <summary>
''' This single constant names the EmailBacklogId column in the DataTable, the INSERT column list,
''' the SQL parameter, the filter key and DisplayMember. Changing it changes all of them at once.
''' </summary>
Public Const DISPLAY_FIELDNAME As String = "EmailBacklogId"
''' <summary>
''' Column aliases with spaces become grid headers. ListAsDataTable gives this SQL,
''' LIST_SQL_ORDER_BY and the WHERE text built from the filter to Data.CreateCommand.
''' </summary>
Private Const LIST_SQL As String = "SELECT EmailBacklogAttachmentId, EmailBacklogId AS [Email Backlog Id], AttachmentPath AS [Attachment Path] FROM [Core].[EmailBacklogAttachment]"
Private Const LIST_SQL_ORDER_BY As String = " ORDER BY EmailBacklogId"
#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Hands base-class routines the nested FilterArguments type, so every filter they create
    ''' starts with the default DeletedDate parameter that its constructor adds.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments()
    End Function

    ''' <summary>
    ''' Turns the member named in a filter expression into its column name. For example, a member
    ''' named "ID" maps to "EmailBacklogAttachmentId" and "AttachmentPath" maps to itself. Any other
    ''' member, such as the EmailBacklog navigation property, throws NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return "EmailBacklogAttachmentId"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "AttachmentPath"
                Return "AttachmentPath"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"

        End Select
        Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Function

#End Region

#Region "Public Properties"

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

#End Region

#Region "Base Object Overriden Functions"

#Region "Identifying Properties"
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Built only from EmailBacklogId, so an EmailBacklogId of 42 gives "42". Every attachment of
    ''' the same backlog gives the same text, and ToString returns this value.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim bld As New StringBuilder
            If bld.Length > 0 Then
                bld.Append(", ")
            End If
            bld.Append(Me.EmailBacklogId.ToString)
            Return bld.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember As String
        Get
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' PrimaryKeyFieldName and ValueMember both return the id column, so bound lists carry
    ''' EmailBacklogAttachmentId as their value while DisplayMember shows EmailBacklogId.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return FieldNames.EmailBacklogAttachmentId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return FieldNames.EmailBacklogAttachmentId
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
    ''' The getter turns a DBNull id into 0, the same value a new row holds by its column default.
    ''' Callers such as RecordData and OpenRecord treat 0 as "no record yet". The setter stores
    ''' DBNull for both Nothing and DBNull.
    ''' </summary>
    Public Overrides Property ID As Object
        Get
            If IsDBNull(mDataRow("EmailBacklogAttachmentId")) Then
                Return 0
            Else
                Return mDataRow("EmailBacklogAttachmentId")
            End If
        End Get
        Set(value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("EmailBacklogAttachmentId") = DBNull.Value
            Else
                mDataRow("EmailBacklogAttachmentId") = value
            End If
        End Set
    End Property
#End Region

#Region "Field Properties"
    <DisplayName("Email Backlog"), RadPropertyKey("[Core].[EmailBacklogAttachment]", "EmailBacklogId")>
    <Required(ErrorMessage:="Email Backlog is required")>
    <UIHint("DDLEmailBacklogs")>
    <RadListFilter(True, 0)>
    Public Property EmailBacklogId As Integer
        Get
            ' CInt on a DBNull cell would throw. The column default of 0 keeps rows from AddNew
            ' readable before a backlog is chosen.
            Return CInt(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = value
        End Set
    End Property

    ''' <summary>
    ''' Cached parent instance, kept between reads of EmailBacklog and reopened only when
    ''' EmailBacklogId changes.
    ''' </summary>
    Private _emailBacklog As EmailBacklog
    ''' <summary>
    ''' Opens the parent lazily and shares this record's sysArgs and transaction. For example, with
    ''' EmailBacklogId = 5 and a cached parent whose ID is 3, the cache is reopened on record 5.
    ''' When the ids already match, nothing is read from the database.
    ''' </summary>
    Public ReadOnly Property EmailBacklog As EmailBacklog
        Get
            If _emailBacklog Is Nothing Then
                _emailBacklog = New EmailBacklog(mSysArgs, mDbTransaction)
                _emailBacklog.AddNew()
            End If

            With _emailBacklog
                If CInt(.ID) <> Me.EmailBacklogId Then
                    ' An EmailBacklogId of -1 resets the cached parent to a blank new record
                    ' instead of trying to open one.
                    If Me.EmailBacklogId = -1 Then
                        .AddNew()
                    Else
                        Dim mr As IMethodResult = .OpenRecord(Me.EmailBacklogId)
                        If mr.Result <> IMethodResult.MethodResultStatus.OK Then
                            ' Clearing the cache before throwing makes the next read start again
                            ' from a fresh instance rather than a half-loaded one.
                            _emailBacklog = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords &
                                                           " record. " & mr.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _emailBacklog
        End Get
    End Property

    <DisplayName("Attachment Path"), RadPropertyKey("[Core].[EmailBacklogAttachment]", "AttachmentPath")>
    <Required(ErrorMessage:="Attachment Path is required")>
    <DataType(DataType.MultilineText)>
    Public Property AttachmentPath As String
        Get
            Return CStr(mDataRow("AttachmentPath"))
        End Get
        Set(value As String)
            ' The value is trimmed before storing, so "  report.pdf " is saved as "report.pdf".
            ' The required check in ValidateRecord then sees the trimmed text.
            mDataRow("AttachmentPath") = Trim(value)
        End Set
    End Property

    <DisplayName("Deleted Date"), RadPropertyKey("[Core].[EmailBacklogAttachment]", "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate As DateTime
        Get
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(value As DateTime)
            ' Nothing for a DateTime is DateTime.MinValue, so an unset date is stored as
            ' EmptyDateValue. RecordIsDeleted then becomes False, and any other date sets it to
            ' True.
            If value = Nothing Then
                value = Torvovia.Interfaces.Constants.EmptyDateValue
            End If
            Me.RecordIsDeleted = value <> Torvovia.Interfaces.Constants.EmptyDateValue
            mDataRow("DeletedDate") = value
        End Set
    End Property

    <DisplayName("Created Date Time"), RadPropertyKey("[Core].[EmailBacklogAttachment]", "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime As DateTime
        Get
            ' The CreatedDateTime column has no default, so a row that did not come from AddNew or
            ' the database can hold DBNull here. That case reads as DateTime.MinValue.
            If (IsDBNull(mDataRow("CreatedDateTime"))) Then
                Return DateTime.MinValue
            Else
                Return CDate(mDataRow("CreatedDateTime"))
            End If
        End Get
    End Property

    <DisplayName("Concur Time Stamp"), RadPropertyKey("[Core].[EmailBacklogAttachment]", "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            ' The stamp is Nothing for a row not yet saved. After a save it holds the value read
            ' back from the database, which the next UPDATE sends for its WHERE comparison.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

#End Region

#Region "Data Access: Add, Open, Save"

    ''' <summary>
    ''' Starts a fresh unsaved record. mbIsNew makes the next save an INSERT, and OldId 0 means
    ''' there is no row to update yet.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        Me.RecordIsDeleted = False
        mDataRow = CreateDataRow()
        ' CreatedDateTime is set from the local clock here. The INSERT does not send it and the
        ' save does not read it back, so the in-memory value stays the local time until the record
        ' is reopened.
        mDataRow("CreatedDateTime") = DateTime.Now
        mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every field value but zeros the id and marks the record new, so the next SaveRecord
    ''' inserts a copy. The INSERT treats the stamp as output only, so the copied stamp is ignored.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow(FieldNames.EmailBacklogAttachmentId) = 0
    End Sub

    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull returns False without a query. Any other value is converted with CInt and checked as
    ''' an id through the filter overload.
    ''' </summary>
    Public Overrides Function RecordExists(value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(value)
        End With
        Return Me.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' A blank row from a new instance's table serves as the template. The base overload receives
    ''' both rows and the column list from FieldNames.ToArray.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim newDataRow As DataRow = New EmailBacklogAttachment(mSysArgs, mDbTransaction).mDataTable.NewRow
        Me.InitDataRow(dataRow, newDataRow, FieldNames.ToArray)
    End Sub

    Public Overloads Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function

    ''' <summary>
    ''' CInt(Nothing) is 0, so a missing id and an id of 0 both give Fail without touching the
    ''' database. A DBNull value throws in CInt.
    ''' </summary>
    Public Overrides Function OpenRecord(value As Object) As IMethodResult
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Fail,
                                    "Unable to open record where Id has not been specified.")
        End If
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(value)
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' A procedure that inserts or updates this Record into the database if it is
    ''' valid.
    ''' </summary>
    ''' <param name="broadCastEvents">If set to <c>true</c> broadcast events; otherwise, <c>false</c>.</param>
    ''' <remarks>
    ''' It uses the SaveRecordDbCommandCreate, which is overrideable to create the SQL command.
    ''' This means that you can perform complex cascading updates, or audit trail data logging
    ''' at a lower level by overriding SaveRecordDbCommandCreate with a specialised one.
    ''' </remarks>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        ' The action is chosen from mbIsNew before anything else runs, because both the web path
        ' and the local path need it for broadcasting, and the local path also needs it for the
        ' audit.
        Dim saveMethodResult As New MethodResult
        Dim action As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            action = IObjectEvents.zalbeRexAction.NewRecord
        Else
            action = IObjectEvents.zalbeRexAction.UpdateRecord
        End If
        ' Web clients hand the whole save to DalvaVanProvider and skip the local validation,
        ' timestamp check and audit. Any provider failure is reported as DoesNotExist, with the
        ' provider's message.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ModernWeb, ISystemArguments.ClientTypeIndex.ZalbeRexMVC
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) Then
                    If broadCastEvents Then Me.Broadcast(action, Me.ID)
                    result.Result = IMethodResult.MethodResultStatus.OK
                Else
                    result.Result = IMethodResult.MethodResultStatus.DoesNotExist
                End If
                Return result

        End Select

        ' The order matters: field rules run first, then the timestamp check against the database.
        ' All errors are returned together and nothing is written.
        Dim validationErrors As List(Of IValidateRecordResult)
        Me.ReOpenRequired = False
        validationErrors = Me.ValidateRecord()
        Me.ValidateRecordUsingDatabase(validationErrors)
        'If there are validation errors, save them in the MethodResult object and return it
        If validationErrors.Count > 0 Then
            Return New MethodResult(validationErrors)
        End If

        ' An unchanged record returns OK without a database call, an audit entry or a broadcast.
        If Not Me.HasChanges Then
            Return New MethodResult(IMethodResult.MethodResultStatus.OK)
        End If

        'Passed OK validation, then update the record in the database
        'in a Try...Catch statement, returning an error result if it was not OK
        Try
            Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
            ' Zero affected rows means the UPDATE's WHERE found no row with this OldId and stamp,
            ' because another save changed or removed it. ReOpenRequired tells the caller to
            ' reload before trying again.
            If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                Me.ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.Concurrency)
            End If
            If Me.mbIsNew Then
                ' Only an INSERT needs the id read back. It comes from the ReturnId output that
                ' the SCOPE_IDENTITY batch fills.
                Me.mDataRow("EmailBacklogAttachmentId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
            End If

            If FieldNames.ConcurTimeStamp.Length > 0 Then
                ' The fresh stamp is copied in so the next update compares against what is now in
                ' the database. Without it, the next save would report a concurrency conflict.
                Me.mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
            End If

            'Record the save in the audit trail
            Me.SaveRecordAudit(action)

            'Change values in datarow to latest ones
            Me.mDataRow.AcceptChanges()

            ' The broadcast, the OldId update and the clearing of mbIsNew run only after the audit
            ' and AcceptChanges have succeeded. A failure in either leaves the record still marked
            ' new or pending.
            If broadCastEvents Then Me.Broadcast(action, Me.ID)
            ' OldId must follow the saved id, because CreateUpdateDbCommand uses it as @WhereId on
            ' the next save.
            Me.OldId = Me.ID
            Me.mbIsNew = False
            saveMethodResult.Result = IMethodResult.MethodResultStatus.OK
        Catch ex As Exception
            ' Any exception from building or running the command is wrapped in a failed
            ' MethodResult instead of being thrown.
            saveMethodResult = New MethodResult("Error Saving Email Backlog Attachment", ex)
        End Try

        Return saveMethodResult
    End Function

    ''' <summary>
    ''' For local clients, each checked value leads to AddNew and SaveRecord(False) when
    ''' RecordExists finds no match for the filter. Each unchecked id that exists is deleted with
    ''' warnings ignored and no broadcast.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object,
                                                  checkedValues As Object(), unCheckedValues As Object(), optionalArgument As Object) As IMethodResult

        Select Case mSysArgs.ClientType
            ' Web clients hand the whole update to DalvaVanProvider. A refusal is reported as
            ' DoesNotExist, with the provider's message.
            Case ISystemArguments.ClientTypeIndex.ModernWeb, ISystemArguments.ClientTypeIndex.ZalbeRexMVC
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId,
                                                                checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
                    result.Result = IMethodResult.MethodResultStatus.OK
                Else
                    result.Result = IMethodResult.MethodResultStatus.DoesNotExist
                End If
                Return result

        End Select

        Dim childTypeId As Integer = CInt(parentId)
        Dim filterArgs As New FilterArguments
        With filterArgs
            Dim newRecordId As Integer
            Dim i As Integer

            'If using checked values then insert content links where required
            For i = 0 To checkedValues.Length - 1
                newRecordId = CInt(checkedValues(i))

                .ClearFilterParameters()

                If Not Me.RecordExists(filterArgs) Then
                    Me.AddNew()
                    ' The loop stops at the first failed save and returns its result. Records
                    ' already saved earlier in the loop stay saved.
                    Dim sr As IMethodResult = Me.SaveRecord(False)
                    If sr.Result <> IMethodResult.MethodResultStatus.OK Then
                        Return sr
                    End If
                End If
            Next
            Dim result As IMethodResult
            'Delete Checklist Rows that have not been ticked
            For i = 0 To unCheckedValues.Length - 1
                newRecordId = CInt(unCheckedValues(i))

                .ClearFilterParameters()
                .Id = newRecordId

                If Me.RecordExists(filterArgs) Then
                    ' EnforceDelete stays True on this instance after the loop. That later changes
                    ' how DeleteRecord treats soft-deleted rows and how GetDeleteFilterArguments
                    ' builds its filter.
                    Me.EnforceDelete = True
                    result = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
                    If result.Result <> IMethodResult.MethodResultStatus.OK Then
                        Return result
                    End If
                End If
            Next
        End With
        Return New MethodResult(IMethodResult.MethodResultStatus.OK)
    End Function


    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' A function that runs the correct insert or update stored procedure.
    ''' </summary>
    ''' <param name="myDb">My database instance.</param>
    ''' <param name="bIsInsert">If set to <c>true</c> must indicate that it is performing an insert.</param>
    ''' <returns>It returns the DbCommand instance to save, which can then be used by derived classes.</returns>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, bIsInsert As Boolean) As System.Data.Common.DbCommand
        ' The SQL is chosen from mbIsNew while the parameters follow bIsInsert. SaveRecord passes
        ' mbIsNew for both, so they agree on that path.
        Dim myDbCommand As DbCommand
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As System.Data.Common.DbCommand
        Dim sql As New StringBuilder
        sql.Append("INSERT INTO [Core].[EmailBacklogAttachment](")
        sql.Append(DISPLAY_FIELDNAME)
        sql.Append(", " & FieldNames.AttachmentPath)
        sql.Append(", " & FieldNames.DeletedDate)
        sql.Append(") VALUES(")
        sql.Append(" @EmailBacklogId")
        sql.Append(", @AttachmentPath")
        sql.Append(", @DeletedDate")
        ' The trailing SELECT runs in the same batch, so SCOPE_IDENTITY refers to this insert. It
        ' fills @ReturnId and @ConcurTimeStamp from the row just created.
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[EmailBacklogAttachment] WHERE EmailBacklogAttachmentId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sql.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As System.Data.Common.DbCommand
        Dim sql As New StringBuilder
        sql.Append("UPDATE [Core].[EmailBacklogAttachment] SET ")
        sql.Append(Me.SaveRecordUpdateSQLGet)
        ' Matching on both id and stamp is what makes a stale update affect zero rows. SaveRecord
        ' turns that into a Concurrency result.
        sql.Append(" WHERE EmailBacklogAttachmentId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[EmailBacklogAttachment] WHERE EmailBacklogAttachmentId=@WhereId")
        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sql.ToString)
        ' @WhereId is OldId, the id the record was loaded or last saved with, rather than the
        ' current ID value.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, Me.OldId)
        Return myDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, myDbCommand As DbCommand, bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, Me.EmailBacklogId)
        myDb.AddInParameter(myDbCommand, "AttachmentPath", DbType.String, Me.AttachmentPath)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
        ' The cast needs a SqlClient command. Another provider's command would throw
        ' InvalidCastException here.
        With CType(myDbCommand, SqlClient.SqlCommand)
            Dim paramConcur As SqlClient.SqlParameter = .Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
            ' On insert the stamp is output only, because the database creates it. On update it
            ' goes in for the WHERE comparison and comes back with the new value.
            If bIsInsert Then
                paramConcur.Direction = ParameterDirection.Output
            Else
                paramConcur.Direction = ParameterDirection.InputOutput
                paramConcur.Value = Me.ConcurTimeStamp
            End If
        End With
        ' ReturnId is filled by both SQL batches. SaveRecord reads it only after an insert.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

#End Region

#Region "Validation Functions"

    ''' <summary>
    ''' This function is used to validate record
    ''' information before it is written to or update of
    ''' the database. 
    ''' <example>
    '''   <code>Me.ValidateError.add("FieldName","Error description")</code>
    ''' </example>
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        ' EmailBacklogId 0, the column default, fails with a message on the EmailBacklogId field.
        ' An empty AttachmentPath fails with a message on AttachmentPath.
        Dim errors As New List(Of IValidateRecordResult)

        If Me.EmailBacklogId = 0 Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Email Backlog must be specified."))
        End If
        If String.IsNullOrEmpty(Me.AttachmentPath) Then
            errors.Add(New ValidateRecordResult("AttachmentPath", "Attachment Path must be specified."))
        End If

        Return errors
    End Function

    ''' <summary>
    ''' A subroutine that validates this instance, using the database if necessary.
    ''' </summary>
    ''' <param name="errors">Pass in the validation errors that have cumulated so far.</param>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        ' A stale stamp is added to the same error list as field errors, so the caller gets both
        ' kinds in one MethodResult.
        If Not Me.IsTimeStampCurrent() Then errors.Add(New ValidateRecordResult("ConcurTimeStamp", Me.ConcurrencyErrorMessage))
    End Sub

    ''' <summary>
    ''' The check uses OldId with the in-memory stamp, which is the same pair that the UPDATE's
    ''' WHERE clause will compare.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(OldId)
            .ConcurTimeStamp = ConcurTimeStamp
        End With
        Return Me.IsTimeStampCurrent(filterArgs)
    End Function

#End Region

#Region "Delete Functions"

    ''' <summary>
    ''' The standard function called by users, to delete a record,
    ''' checking permissions, integrity and if ok, deleting it.
    ''' </summary>
    ''' <param name="value">The Id of the record to delete.</param>
    ''' <param name="broadCastEvents">If set to <c>true</c> broadcast events; otherwise, <c>false</c>.</param>
    ''' <param name="ignoreWarnings">If set to <c>true</c> ignore warnings.</param>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Dim mr As IMethodResult
        ' Equals(0) matches a boxed Integer 0 and returns Fail before any provider or database
        ' call.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to delete " &
                                    Me.ClassNameAsWords & " & record where EmailBacklogAttachmentId has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ModernWeb, ISystemArguments.ClientTypeIndex.ZalbeRexMVC
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
                    If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.DeleteRecord, value)
                    result.Result = IMethodResult.MethodResultStatus.OK
                Else
                    result.Result = IMethodResult.MethodResultStatus.DoesNotExist
                End If
                Return result

        End Select

        Try
            ' The record is opened into this instance so that the DeletedDate checked next belongs
            ' to the row being deleted.
            mr = Me.OpenRecord(value)

            ' A row whose DeletedDate is earlier than the server date returns OK without running
            ' the DELETE, unless EnforceDelete is set.
            If mr.Result = IMethodResult.MethodResultStatus.OK AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not Me.EnforceDelete Then
                Return New MethodResult(IMethodResult.MethodResultStatus.OK)
            End If

            If mr.Result <> IMethodResult.MethodResultStatus.OK Then Return mr

            ' The steps run in order: delete check, then children, then the row itself. The first
            ' non-OK result stops the delete with nothing removed from this table.
            mr = Me.DeleteRecordOK(value, True)
            If mr.Result <> IMethodResult.MethodResultStatus.OK Then Return mr

            mr = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If mr.Result <> IMethodResult.MethodResultStatus.OK Then Return mr

            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id = CInt(value)

                Using myDbCommand As DbCommand = Me.CreateDeleteDbCommand(filterArgs)
                    Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                End Using

            End With
            ' RecordIsDeleted and the audit are set only after the DELETE command has run without
            ' an exception.
            Me.RecordIsDeleted = True
            Me.DeleteRecordAudit()

            If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.DeleteRecord, value)

            Return New MethodResult(IMethodResult.MethodResultStatus.OK)
        Catch ex As Exception
            If TypeOf ex Is SqlClient.SqlException Then
                ' Only a SqlException with this Number gets the foreign-key message. Every
                ' other exception gets the generic message below.
                If (CType(ex, SqlClient.SqlException).Number = 547) Then
                    Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                End If
            End If
            Return New MethodResult("Error Deleting 'Email Backlog Attachment' Record: " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' a Function to check if record can be deleted, returns a MethodResult object which is <c>true</c>
    ''' if they can, or <c>IMethodResult.Fail</c> otherwise.
    ''' </summary>
    ''' <param name="value">The Id of record to be deleted.</param>
    ''' <returns><c>true</c> if they can be deleted, <c>IMethodResult.Fail</c></returns>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        ' The result starts as Fail. For web clients the provider fills its error and warning
        ' messages and decides OK or Fail.
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.Fail)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ModernWeb, ISystemArguments.ClientTypeIndex.ZalbeRexMVC
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.OK
                Else
                    result.Result = IMethodResult.MethodResultStatus.Fail
                End If
                Return result

        End Select

        ' For local clients an error message blocks the delete. ignoreWarnings then short-circuits
        ' to OK, and only after that does a warning message block it.
        Dim reqdFor As String = Me.ClassNameAsWords
        If Len(result.ErrorMessage) > 0 Then Return result
        If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.OK)
        If Len(result.WarningMessage) > 0 Then Return result
        result.Result = IMethodResult.MethodResultStatus.OK
        Return result
    End Function

    ''' <summary>
    ''' A procedure that deletes the records in the specified array.
    ''' </summary>
    ''' <param name="ids">An array of Record Ids to delete.</param>
    ''' <param name="broadCastEvents">If set to <c>true</c> broadcast events.</param>
    ''' <param name="ignoreWarnings">If set to <c>true</c> ignore any warnings.</param>
    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' Passes a fresh instance, built from mSysArgs alone, to the base overload together with
        ' the ids and flags.
        Return DeleteRecordsByIds(New EmailBacklogAttachment(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Deletes all records.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' The filter holds only the default DeletedDate parameter from the FilterArguments
        ' constructor. The delete runs without broadcasts and without ignoring warnings.
        Dim filterArgs As New FilterArguments
        Return Me.DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' Deletes any child records this record may have.
    ''' </summary>
    ''' <param name="value">The object to be deleted.</param>
    Protected  Overrides Function DeleteChildren(value As Object, broadcastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult


        ' Nothing here deletes child rows, so the result is always OK.
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.OK)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Email Backlog Attachment", ex)
        End Try

    End Function

    ''' <summary>
    ''' When EnforceDelete is set, ClearFilterParameters runs on the new filter before callers add
    ''' their own criteria.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    ''' <summary>
    ''' Deletes by parent: the backlog id is added to the filter from GetDeleteFilterArguments and
    ''' passed to the base delete-by-filter.
    ''' </summary>
    Public Function DeleteRecordsByEmailBacklogId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.EmailBacklogId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

#End Region

#Region "DeleReactivation Functions"
    ''' <summary>
    ''' A separate instance opens and re-saves the row, so this instance's fields and state are left
    ''' unchanged. A failed open or save throws ApplicationException with the result's message.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)
        ' used to test whether object can be reactivated
        If "DeletedDate".Length = 0 Then Exit Sub

        Dim child2 = New EmailBacklogAttachment(mSysArgs, mDbTransaction)
        Dim mr As IMethodResult = child2.OpenRecord(value)
        If mr.Result <> IMethodResult.MethodResultStatus.OK Then Throw New ApplicationException(mr.ErrorMessage)
        ' The cut-off is read before DeletedDate is cleared. A row deleted at 10:30 passes 10:29
        ' to ReActivateChildRecords.
        Dim originalDeletedDate As DateTime = child2.DeletedDate.AddMinutes(-1)
        child2.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        mr = child2.SaveRecord()
        If mr.Result <> IMethodResult.MethodResultStatus.OK Then Throw New ApplicationException(mr.ErrorMessage)

        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    ''' <summary>
    ''' A procedure that reactivates the child records. This should be overridden
    ''' as appropriate for child tables.
    ''' </summary>
    ''' <param name="value">The record object to re-active.</param>
    ''' <param name="originalDeletedDate">The original deleted date.</param>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As DateTime)

    End Sub

#End Region

#Region "Access Query Routine"

    ''' <summary>
    ''' Runs with a new FilterArguments, so only its default DeletedDate parameter applies.
    ''' </summary>
    Public Function EmailBacklogAttachments() As IQueryable(Of EmailBacklogAttachment)
        Return Me.EmailBacklogAttachments(New FilterArguments)
    End Function

    ''' <summary>
    ''' Each result row becomes its own instance through OpenRecordByDataRow, sharing this record's
    ''' sysArgs and transaction.
    ''' </summary>
    Private Function EmailBacklogAttachments(filterArgs As IFilterArguments) As IQueryable(Of EmailBacklogAttachment)
        Dim datObjects As New List(Of EmailBacklogAttachment)
        Dim datTable As DataTable
        Dim datObject As EmailBacklogAttachment
        Dim selectSQL As String = "SELECT  EmailBacklogAttachmentId, EmailBacklogId, AttachmentPath, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [Core].[EmailBacklogAttachment]"
        Dim sortBy As String = String.Empty

        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs,
                                                            selectSQL, sortBy)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each dataRow As DataRow In datTable.Rows
            datObject = New EmailBacklogAttachment(mSysArgs, mDbTransaction)
            datObject.OpenRecordByDataRow(dataRow)
            datObjects.Add(datObject)
        Next

        ' The list is already loaded, so LINQ applied to the returned IQueryable runs in memory,
        ' not as SQL.
        Return datObjects.ToArray.AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return Me.ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' Web clients get the provider's table. Locally, only an empty OptionalStringArgument is
    ''' accepted and any other value throws SystemException.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Dim listSql As String
        Dim listOrderBySql As String
        Dim listWhereSQL As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ModernWeb, ISystemArguments.ClientTypeIndex.ZalbeRexMVC
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        Select Case filterArgs.OptionalStringArgument
            Case ""
                listSql = LIST_SQL
                listOrderBySql = LIST_SQL_ORDER_BY
                listWhereSQL = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim listQueryWhere As String
        listQueryWhere = Data.CreateWhereFromArrayList(filterArgs)

        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs,
            listSql, listQueryWhere, listOrderBySql, listWhereSQL)
            Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
    End Function
    Public Overrides Function FetchListForComboControl() As DataTable
        Return Me.FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' The LEFT OUTER JOIN keeps an attachment in the list even with no matching backlog, and its
    ''' display column is then empty. Rows sort by the backlog's FromAddress. No web delegation
    ''' happens here.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        Dim listSql As String
        Dim listOrderBySql As String
        Dim listWhereSQL As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                listWhereSQL = ""
                listOrderBySql = ""
                listSql = "SELECT  [Core].[EmailBacklogAttachment].EmailBacklogAttachmentId As [ID], [Core].[EmailBacklog].FromAddress AS [Email Backlog] FROM [Core].[EmailBacklogAttachment]  LEFT OUTER JOIN [Core].[EmailBacklog] ON [Core].[EmailBacklogAttachment].EmailBacklogId = [Core].[EmailBacklog].EmailBacklogId"
                listOrderBySql = " ORDER BY Core.EmailBacklog.FromAddress ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim listQueryWhere As String
        listQueryWhere = Data.CreateWhereFromArrayList(filterArgs)

        Return Me.FetchListForComboControl(filterArgs, listSql, listQueryWhere, listOrderBySql, listWhereSQL)
    End Function
           
    ''' <summary>
    ''' The uniqueness test uses the columns returned by GetMappedFieldNames, which starts from an
    ''' empty array.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        'Test if the value is already in the list
        Dim mappedFieldNames(-1) As String
        mappedFieldNames = GetMappedFieldNames(mappedFieldNames)
        Return Data.IsRecordUniqueInDataTable(datTable, row, mappedFieldNames)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        ' Returns the list as an object, by default the complete dataset.
        Dim orderBySql As String = String.Empty
        Return Me.FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' The INNER JOIN drops attachments whose EmailBacklogId has no backlog row. A filterArgs of
    ''' Nothing is replaced with a new filter carrying the default DeletedDate parameter.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object

        ' Returns the list as an object, by default the complete dataset.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments
        Dim listSql As String
        Dim listOrderBySql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                listSql = "SELECT [Core].[EmailBacklogAttachment].EmailBacklogAttachmentId AS [ID], [Core].[EmailBacklog].EmailBacklogId, [Core].[EmailBacklog].FromAddress AS [Email Backlog], [Core].[EmailBacklogAttachment].AttachmentPath AS [Attachment Path], [Core].[EmailBacklogAttachment].DeletedDate AS [Deleted Date], [Core].[EmailBacklogAttachment].ConcurTimeStamp AS [Concur Time Stamp] FROM [Core].[EmailBacklogAttachment]  INNER JOIN Core.[EmailBacklog] ON [Core].[EmailBacklogAttachment].[EmailBacklogId] = Core.[EmailBacklog].[EmailBacklogId]"
                listOrderBySql = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim listQueryWhere As String
        listQueryWhere = Data.CreateWhereFromArrayList(filterArgs)

        ' The caller's orderBySql and this method's empty listOrderBySql are both passed on to the
        ' base FetchList.
        Return Me.FetchList(filterArgs, listSql, listQueryWhere, orderBySql, listOrderBySql)
    End Function

    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ModernWeb, ISystemArguments.ClientTypeIndex.ZalbeRexMVC
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select


        ' For local clients every fetchName throws SystemException, because no data sets are
        ' defined for this class.
        Select Case fetchName
            Case Else
                Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ModernWeb, ISystemArguments.ClientTypeIndex.ZalbeRexMVC
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select

        ' For local clients every methodName returns False and sets errmsg to a not-supported
        ' message.
        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ModernWeb, ISystemArguments.ClientTypeIndex.ZalbeRexMVC
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select


        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Passes Nothing as the filter, so no column criteria are added here.
    ''' </summary>
    Public Function ListAsEmailBacklogAttachments() As List(Of EmailBacklogAttachment)
        Return Me.ListAsEmailBacklogAttachments(Nothing)
    End Function

    Private Function ListAsEmailBacklogAttachments(filterArgs As IFilterArguments) As List(Of EmailBacklogAttachment)
        Dim datObjects As New List(Of EmailBacklogAttachment)
        Dim datTable As DataTable
        Dim datObject As EmailBacklogAttachment
        Dim selectSQL As String = "SELECT  EmailBacklogAttachmentId, EmailBacklogId, AttachmentPath, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [Core].[EmailBacklogAttachment]"
        Dim sortBy As String = String.Empty

        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs,
                                                            selectSQL, sortBy)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each dataRow As DataRow In datTable.Rows
            datObject = New EmailBacklogAttachment(mSysArgs, mDbTransaction)
            datObject.OpenRecordByDataRow(dataRow)
            datObjects.Add(datObject)
        Next
        Return datObjects
    End Function

    ''' <summary>
    ''' Combines two criteria: EmailBacklogId equals value, and DeletedDate is at or after
    ''' deletedDate. For example, (7, today) returns backlog 7's rows whose DeletedDate is today or
    ''' later. The sibling ByEmailBacklogId methods build the same filter for other result shapes.
    ''' </summary>
    Public Function EmailBacklogAttachmentsByEmailBacklogId(value As Integer, deletedDate As DateTime) As IQueryable(Of EmailBacklogAttachment)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.EmailBacklogId = value
        Return Me.EmailBacklogAttachments(filterArgs)
    End Function

    Public Overloads Function ListAsDataTableByEmailBacklogId(ByVal value As Integer, deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.EmailBacklogId = value
        Return Me.ListAsDataTable(filterArgs)
    End Function

    Public Overloads Function ListAsEmailBacklogAttachmentsByEmailBacklogId(value As Integer, deletedDate As DateTime) As List(Of EmailBacklogAttachment)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.EmailBacklogId = value
        Return Me.ListAsEmailBacklogAttachments(filterArgs)
    End Function

    Public Overloads Function FetchListForComboControlByEmailBacklogId(value As Integer, deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.EmailBacklogId = value
        Return Me.FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Filters on DeletedDate being at or after value only. The other ByDeletedDate methods build
    ''' the same filter.
    ''' </summary>
    Public Function EmailBacklogAttachmentsByDeletedDate(value As DateTime) As IQueryable(Of EmailBacklogAttachment)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.EmailBacklogAttachments(filterArgs)
    End Function

    Public Overloads Function ListAsDataTableByDeletedDate(value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.ListAsDataTable(filterArgs)
    End Function

    Public Overloads Function ListAsEmailBacklogAttachmentsByDeletedDate(value As DateTime) As List(Of EmailBacklogAttachment)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.ListAsEmailBacklogAttachments(filterArgs)
    End Function

    Public Overloads Function FetchListForComboControlByDeletedDate(value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Counts with the same two criteria as the ByEmailBacklogId list methods, through the base
    ''' RecordCount.
    ''' </summary>
    Public Overloads Function RecordCountByEmailBacklogId(ByVal value As Integer, deletedDate As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.EmailBacklogId = value
        Return RecordCount(filterArgs)
    End Function

    Public Overloads Function RecordCountByDeletedDate(value As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Each property writes a filter keyed by this table and column through SetFilter.
    ''' Data.CreateWhereFromArrayList and Data.CreateCommand read those filters when building
    ''' queries.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' The optional operator applies only when setting, for example Id("&gt;") = 10. The getter
        ''' ignores it and returns 0 when no id filter is set.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "EmailBacklogAttachmentId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "EmailBacklogAttachmentId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property EmailBacklogId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property AttachmentPath(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "AttachmentPath", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "AttachmentPath", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from-to range on DeletedDate through SetDateRange, instead of a single
        ''' comparison.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every new filter, including the ones used for save checks and deletes, starts with this
        ''' default DeletedDate parameter.
        ''' </summary>
        Public Sub New()
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub
    End Class

    ''' <summary>
    ''' ToArray lists the columns in the same order as mDataTableInit. GetFieldNames and InitDataRow
    ''' both use it.
    ''' </summary>
    Public Class FieldNames
        Public Shared Function ToArray() As String()
            Return {"EmailBacklogAttachmentId", "EmailBacklogId", AttachmentPath, DeletedDate,
                    CreatedDateTime, ConcurTimeStamp}
        End Function

        Public Const EmailBacklogAttachmentId As String = "EmailBacklogAttachmentId"
        Public Const EmailBacklogId As String = "EmailBacklogId"
        Public Const AttachmentPath As String = "AttachmentPath"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
    End Class

#End Region

#Region "Initialisation"

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(sysArgs As Interfaces.ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(sysArgs As Interfaces.ISystemArguments, transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Sets the wording used in messages and marks the class as using DeletedDate soft deletes.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As Interfaces.ISystemArguments, transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' Lists the same six columns as mDataTableInit, so a row opened from this SELECT fills every
    ''' property.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  EmailBacklogAttachmentId, EmailBacklogId, AttachmentPath, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [Core].[EmailBacklogAttachment]"
    End Function
#End Region

#Region "Data Table Initialization"

    ''' <summary>
    ''' The getter copies mDataRow into a dictionary. The setter loads a dictionary into the row and
    ''' then rebuilds the state the row cannot hold itself.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(newDictionary As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(newDictionary, mDataRow)
            ' OldId is reset to the loaded id so the next UPDATE targets that row. An id of 0
            ' marks the record new, so the next save inserts it.
            Me.OldId = Me.ID

            ' As the data row does not have a method reporting its newness state, need to set it here.
            mbIsNew = CInt(mDataRow("EmailBacklogAttachmentId")) = 0
            ' Set the record delete state, as this is a flag set when record is marked as deleted.
            RecordIsDeleted = DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue
        End Set
    End Property

    ''' <summary>
    ''' The column defaults set the state of a blank record: id 0 (new), EmailBacklogId 0 (fails
    ''' validation until set), an empty AttachmentPath and DeletedDate at EmptyDateValue (not
    ''' deleted).
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim col As DataColumn
            col = New DataColumn("EmailBacklogAttachmentId", GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn(DISPLAY_FIELDNAME, GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn("AttachmentPath", GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn("DeletedDate", GetType(DateTime))
            col.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(col)

            ' No default is given, so only AddNew or a database read fills this column. The
            ' CreatedDateTime getter covers the DBNull case.
            col = New DataColumn("CreatedDateTime", GetType(DateTime))
            .Columns.Add(col)

            col = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)

        End With
    End Sub

#End Region

#End Region

End Class
