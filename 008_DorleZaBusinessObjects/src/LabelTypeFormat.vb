Option Infer On

Imports Torvovia.Interfaces
Imports System.Runtime.Serialization
Imports Torvovia.Core
Imports System.Text
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.RegistryWrappers

''' <summary>
''' Data object for one row of the LabelTypeFormat table, held in mDataRow. Remote client types
''' delegate every operation to DalvaVanProvider. Local saves use SQL with a ConcurTimeStamp check,
''' and deletion is soft, through DeletedDate.
''' </summary>
<DataContract()> Public Class LabelTypeFormat
    Inherits BaseBusinessClass

    Public Const DISPLAY_FIELDNAME As String = NameOf(LabelTypeFormatDescription)

    Public SkipDbUniquesness As Boolean

    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' The aliased column supplies the grid header text.
    ''' </summary>
    Private Const LIST_SQL As String =
        "SELECT LabelTypeFormatId, LabelTypeFormatDescription As [Label Type Format Description] " &
        "FROM [dbo].[LabelTypeFormat]"
    ''' <summary>
    ''' This is appended after the WHERE clause, hence the leading space.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY LabelTypeFormatDescription"

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Maps properties used in filter expressions to column names. Any property without a case
    ''' throws NotSupportedException, so a new filterable property needs a case here.
    ''' </summary>
    Public Shared Shadows Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case NameOf(ID)
                Return FieldNames.LabelTypeFormatId
            Case NameOf(LabelTypeFormatDescription)
                Return FieldNames.LabelTypeFormatDescription
            Case NameOf(DeletedDate)
                Return FieldNames.DeletedDate
            Case NameOf(CreatedDateTime)
                Return FieldNames.CreatedDateTime
            Case NameOf(ConcurTimeStamp)
                Return FieldNames.ConcurTimeStamp
            Case Else
                Throw New NotSupportedException($"Using the property '{m.Name}' in filter expressions is not supported.")
        End Select
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return Me.UniqueDescription()
    End Function

    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            With New StringBuilder()
                'Specify fields which form description text that uniquely identifies the record
                If .Length > 0 Then .Append(", ")
                .Append(LabelTypeFormatDescription)
                Return .ToString
            End With
        End Get
    End Property
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME 'Same as DisplayMember
        End Get
    End Property
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "LabelTypeFormatId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "LabelTypeFormatId"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Const TABLE_NAME As String = "[dbo].[LabelTypeFormat]"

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

    Public Overrides Property ID() As Object
        Get
            ' A null id reads as 0. Zero marks an unsaved record: OpenRecord rejects it, and
            ' RecordData sets mbIsNew from it.
            If IsDBNull(mDataRow("LabelTypeFormatId")) Then Return 0
            Return mDataRow("LabelTypeFormatId")
        End Get
        Set(Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("LabelTypeFormatId") = DBNull.Value
            Else
                mDataRow("LabelTypeFormatId") = Value
            End If
        End Set
    End Property

    <DisplayName("Description"), RadPropertyKey(TABLE_NAME, "LabelTypeFormatDescription")>
    <Required(ErrorMessage:="Description is required")>
    <StringLength(50)>
    Public Property LabelTypeFormatDescription As String
        Get
            ' The column defaults to an empty string, so a new row reads as "" rather than failing
            ' on a null.
            Return CStr(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(Value as String)
            ' The value is stored trimmed, so leading or trailing spaces never make a description
            ' distinct for the uniqueness check. Trim of Nothing gives an empty string, which
            ' ValidateRecord rejects.
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

    <DisplayName("Deleted Date"), RadPropertyKey(TABLE_NAME, "DeletedDate"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(Value As Date)
            ' Nothing becomes EmptyDateValue, so the column never holds null. RecordIsDeleted
            ' follows the value: setting a real date soft-deletes the record, and setting
            ' EmptyDateValue reactivates it.
            If Value = Nothing Then Value = EmptyDateValue 'Do not want null value in database:
            RecordIsDeleted = Value <> EmptyDateValue
            mDataRow("DeletedDate") = Value
        End Set
    End Property

    <DisplayName("Created Date Time"), RadPropertyKey(TABLE_NAME, "CreatedDateTime"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' A null comes back as Nothing, which for Date is Date.MinValue.
            If IsDBNull(mDataRow("CreatedDateTime")) Then Return Nothing 'This value is legitimately null (Not blank, zero, or empty)
            Return mDataRow("CreatedDateTime")
        End Get
    End Property

    <DisplayName("Concur Time Stamp"), RadPropertyKey(TABLE_NAME, "ConcurTimeStamp"), UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing 'This value is legitimately null (Not blank, zero, or empty)
            Return mDataRow("ConcurTimeStamp")
        End Get
        Set(value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

    ''' <summary>
    ''' A new row replaces the current one. The id default of 0 and DeletedDate of EmptyDateValue
    ''' make it an unsaved, live record, and OldId 0 means no stored row is behind it.
    ''' </summary>
    Public Overrides Sub AddNew()
        Me.mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = EmptyDateValue
    End Sub

    ''' <summary>
    ''' Every field value is kept and only the keys are reset, so the next SaveRecord inserts a
    ''' copy. The uniqueness check rejects the copy until its description is changed.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("LabelTypeFormatId") = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function
    ''' <summary>
    ''' DBNull counts as not found. Any other value goes through CInt, so a non-numeric value
    ''' throws.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        'Do a database search for the record and return true if it exists
        'Otherwise return false
        If IsDBNull(value) Then
            Return False
        End If
        Dim filterArg As New FilterArguments
        With filterArg
            .ClearFilterParameters()
            .Id = CInt(value)
        End With
        Return Me.RecordExists(filterArg)
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' A fresh instance supplies an empty row with this class's schema and column defaults as
        ' the template for InitDataRow.
        Dim datRow As DataRow = New LabelTypeFormat(Me.msysArgs, mDbTransaction).mDataTable.NewRow
        MyBase.InitDataRow(dataRow, datRow, FieldNames.ToArray)
    End Sub
    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        'Open a record and populate the corresponding mDataTable 
        'with the correct record based on the identifier "value".  
        'Open the record where the LabelTypeFormatId = value
        'Return an error if the record is not found.
        'Individual OpenRecord methods only take the primary key fields
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to open record where Id has not been specified.")
        End If
        Dim filterArg As New FilterArguments
        With filterArg
            .ClearFilterParameters()
            .Id = CInt(value)
        End With
        Return Me.OpenRecordByFilterArguments(filterArg)
    End Function
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult

        Return MyBase.OpenRecordByFilterArguments(filterArgs)

    End Function
    Function OpenRecordByLabelTypeFormatDescription(ByVal labelTypeFormatDescription As System.String) As IMethodResult
        'Open a record only if the description is unique
        Dim filterArg As New FilterArguments
        With filterArg
            .ClearFilterParameters()
            .LabelTypeFormatDescription = labelTypeFormatDescription
        End With
        Return Me.OpenRecordByFilterArguments(filterArg)
    End Function

    Public Function RecordExistsForLabelTypeFormatDescription(ByVal labelTypeFormatDescription As System.String) As Boolean
        Dim filterArg As New FilterArguments
        With filterArg
            .ClearFilterParameters()
            .LabelTypeFormatDescription = labelTypeFormatDescription
        End With
        Return Me.RecordExists(filterArg)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord() 'Call overridden base method
    End Function
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim mr As IMethodResult = New MethodResult
        Dim rsa As IObjectEvents.zalbeRexAction

        If mbIsNew Then
            rsa = IObjectEvents.zalbeRexAction.Insert
        Else
            rsa = IObjectEvents.zalbeRexAction.Update
        End If

        'Check for any errors or missing required fields:
        'Return results in a generic List(of IValidateRecordResult), 
        'In the MethodResult constructor output the errors to a bullet listed errormessage:

        Dim errorList As List(Of IValidateRecordResult)
        Select Case Me.msysArgs.ClientType
            ' Remote client types hand the whole save to DalvaVanProvider. This branch does no
            ' local validation, audit, or id and timestamp copy-back, and it broadcasts events
            ' only on success.
            Case ISystemArguments.ClientTypeIndex.AzureApi, ISystemArguments.ClientTypeIndex.FreshApiTestStub
                Dim saveResult As New MethodResult
                With saveResult
                    If Me.msysArgs.DalvaVanProvider.SaveRecordData(Me, .ErrorMessage) Then
                        If broadCastEvents Then Broadcast(rsa, Me.ID)
                        .Result = IMethodResult.MethodResultStatus.Success
                    Else
                        .Result = IMethodResult.MethodResultStatus.FailureDatabaseUpdate
                    End If
                End With
                Return saveResult

            Case Else
                ' Errors from ValidateRecord and from the database checks are gathered before
                ' returning, so the caller sees them all at once. Validation runs even when
                ' nothing has changed. Only after that does an unchanged record return success
                ' without touching the database.
                ReOpenRequired = False
                errorList = ValidateRecord()
                ValidateRecordUsingDatabase(errorList)
                If errorList.Count > 0 Then  'Required fields are missing:
                    Return New MethodResult( errorList)
                End If
                'otherwise:
                If Not HasChanges Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                Try
                    Dim myDbCommand As Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' Zero rows affected is treated as a lost update: no row had this id and
                    ' timestamp. ReOpenRequired tells the caller the loaded copy is stale and must
                    ' be reloaded before another save.
                    If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.FailureLostSynchronisation)
                    End If
                    ' The new id and timestamp are copied into the row before AcceptChanges, so
                    ' the row is left unmodified and holds the server values. Without this the
                    ' next update would send the old timestamp and match no row.
                    ' FieldNames.ConcurTimeStamp is a non-empty constant, so the timestamp copy
                    ' always runs.
                    If mbIsNew Then mDataRow("LabelTypeFormatId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                    If FieldNames.ConcurTimeStamp.Length > 0 Then mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                    SaveRecordAudit(rsa)
                    mDataRow.AcceptChanges()
                    If broadCastEvents Then Broadcast(rsa, Me.ID)
                    'Update new id in case it is used to open a new record:
                    Me.OldId = Me.ID
                    ' OldId was set to the saved id just above, so the next update targets this
                    ' row. Clearing mbIsNew makes the next save an UPDATE instead of a second
                    ' INSERT.
                    Me.mbIsNew = False
                    mr.Result = IMethodResult.MethodResultStatus.Success
                Catch ex As Exception
                    mr = New MethodResult("Error Saving Label Type Format", ex)
                End Try
                Return mr
        End Select

    End Function

    ''' <summary>
    ''' Remote client types hand the whole request to DalvaVanProvider. Locally, each checked value
    ''' gets a new saved record when none exists, and each unchecked value is hard-deleted. The loop
    ''' stops at the first failure, and rows already saved in this call stay saved.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Select Case Me.msysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AzureApi, ISystemArguments.ClientTypeIndex.FreshApiTestStub
                Dim saveResult As New MethodResult
                With saveResult
                    If Me.msysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, .ErrorMessage) Then
                        .Result = IMethodResult.MethodResultStatus.Success
                    Else
                        .Result = IMethodResult.MethodResultStatus.FailureDatabaseUpdate
                    End If
                End With
                Return saveResult
            Case Else
                'Intercept the request to insert or delete the sub data and process the relevant checked list saving
                Dim parentRecordId As System.Int32 = CInt(parentId) '(Can be ID of parent data row this control is on.  If the control is on the parent data row, the ID may be zero):

                'Note: - normal database delete or insert code is handled by the base class. 
                'checked values to be inserted into the child table, return failure if there is a problem saving one of them:
                Dim filterArg As New FilterArguments
                For i As Integer = 0 To checkedValues.Length - 1
                    Dim BrandSizeId As Integer = CInt(checkedValues(i))

                    With filterArg
                        .ClearFilterParameters()
                    End With

                    'If the record does not already exist then create a new child record:
                    If Not RecordExists(filterArg) Then
                        AddNew()
                        Dim saveResult As IMethodResult = SaveRecord(False)
                        If saveResult.Result <> IMethodResult.MethodResultStatus.Success Then Return saveResult
                    End If
                Next
                'unchecked values to be deleted to the child table, return failure if there is a problem saving one of them:
                For i As Integer = 0 To unCheckedValues.Length - 1
                    Dim BrandSizeId As Integer = CInt(unCheckedValues(i))
                    With filterArg
                        .ClearFilterParameters()
                        .Id = BrandSizeId
                    End With

                    'If the record exists then delete it (Bypass soft delete process if there is one):
                    If RecordExists(filterArg) Then
                        ' EnforceDelete stays True on this instance after the call. A later
                        ' DeleteRecord on the same instance therefore also skips the
                        ' already-deleted shortcut.
                        EnforceDelete = True
                        Dim deleteResult As IMethodResult = DeleteRecordsByFilterArguments(filterArg, False, True)
                        If deleteResult.Result <> IMethodResult.MethodResultStatus.Success Then Return deleteResult
                    End If
                Next
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select

    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The SQL statement is chosen by mbIsNew, while the parameters are chosen by bIsInsert.
    ''' SaveRecord passes mbIsNew for both, and they must agree, or the timestamp parameter
    ''' direction will not match the statement.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, bIsInsert As Boolean) As System.Data.Common.DbCommand
        If mbIsNew Then
            SaveRecordDbCommandCreate = CreateInsertDbCommand(myDb)
        Else
            SaveRecordDbCommandCreate = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, SaveRecordDbCommandCreate, bIsInsert)
    End Function

    Protected Overrides Function CreateInsertDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sb As New StringBuilder()

        ' The insert writes only the description and DeletedDate. The stored id, CreatedDateTime
        ' and ConcurTimeStamp come from the database, not from the in-memory row.
        sb.Append("INSERT INTO [dbo].[LabelTypeFormat](")
        sb.Append(DISPLAY_FIELDNAME)
        sb.Append(", DeletedDate")
        sb.Append(") VALUES(")
        sb.Append(" @LabelTypeFormatDescription")
        sb.Append(", @DeletedDate")
        ' This runs as one batch. SCOPE_IDENTITY() returns the identity made by this INSERT in
        ' this scope, and the same SELECT reads the server-generated ConcurTimeStamp into output
        ' parameters for SaveRecord to copy back.
        sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[LabelTypeFormat] WHERE LabelTypeFormatId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sb.ToString())
    End Function

    Protected Overrides Function CreateUpdateDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sb As New StringBuilder()

        sb.Append("UPDATE [dbo].[LabelTypeFormat] SET ")
        sb.Append(Me.SaveRecordUpdateSQLGet)
        ' The timestamp in the WHERE clause gives optimistic concurrency. If another user saved
        ' the row after it was loaded, ConcurTimeStamp differs and no row is updated, and
        ' SaveRecord then reports FailureLostSynchronisation. The key comes from OldId, which is
        ' the id the row was loaded or last saved with.
        sb.Append(" WHERE LabelTypeFormatId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' The trailing SELECT writes the new ConcurTimeStamp into the InputOutput parameter, so
        ' the next save compares against the value the server now holds. ReturnId is just the
        ' unchanged id.
        sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[LabelTypeFormat] WHERE LabelTypeFormatId=@WhereId")

        Dim command As Common.DbCommand = myDb.GetSqlStringCommand(sb.ToString())
        ' The WHERE key is OldId, the id the row was loaded or last saved with.
        myDb.AddInParameter(command, "WhereId", DbType.Int32, Me.OldId)

        Return command
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)

        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, LabelTypeFormatDescription)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)

        Dim sqlparam As System.Data.SqlClient.SqlParameter

        ' This cast requires the command to be a SqlCommand; any other provider fails here with
        ' InvalidCastException.
        sqlparam = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.
                Add("@ConcurTimeStamp", System.Data.SqlDbType.Binary, 14)
        ' On insert the timestamp is only an output, because the row has none yet. On update it
        ' goes in for the WHERE comparison and comes back holding the new value.
        If bIsInsert Then
            sqlparam.Direction = ParameterDirection.Output
        Else
            sqlparam.Direction = ParameterDirection.InputOutput
            sqlparam.Value = ConcurTimeStamp
        End If
        ' Both statements fill this: with the new identity on insert, and with the unchanged id on
        ' update.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        'Verify that all required fields have been assigned a value.
        'Return a list of columns with invalid fields.
        'Return an empty list if there are no errors:
        'Use System constants for error handling, or raise your own list of error messages and
        'any other reasons why the record cannot be saved.

        Dim errorList As New List(Of IValidateRecordResult)
        If String.IsNullOrEmpty(Me.LabelTypeFormatDescription) Then
            errorList.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        End If

        'Return list of columns with errors and error messages:
        Return errorList
    End Function

    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        Dim filterArg As New FilterArguments

        'Verify that the description is unique
        With filterArg
            .ClearFilterParameters()
            .LabelTypeFormatDescription = Me.LabelTypeFormatDescription
            ' Excluding the record's own id means re-saving an unchanged description is not
            ' counted as a duplicate. A new record has ID 0, so every other row with the same
            ' description counts.
            .Id("<>") = CInt(Me.ID)
        End With

        If Me.RecordCount(filterArg) > 0 Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Description already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If
        If Not IsTimeStampCurrent() Then errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
    End Sub
    Public Overrides Function IsTimeStampCurrent() As Boolean
        'Do a database search for the record and return true if the timestamps match
        'Otherwise return false
        '(Return true if there is no timestamp)
        If FieldNames.ConcurTimeStamp.Length = 0 Then
            'No concur timestamp is required to be checked in this class:
            Return True
        End If
        Dim filterArg As New FilterArguments
        With filterArg
            .ClearFilterParameters()
            .Id = CInt(Me.OldId)
            .ConcurTimeStamp = Me.ConcurTimeStamp
        End With
        Return Me.IsTimeStampCurrent(filterArg)
    End Function

    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        'Delete the record by LabelTypeFormatId.

        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to delete " & ClassNameAsWords & " record where LabelTypeFormatId has not been specified.")
        End If
        Dim mr As IMethodResult
        Select Case Me.msysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AzureApi, ISystemArguments.ClientTypeIndex.FreshApiTestStub
                mr = New MethodResult
                If Me.msysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, mr.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    mr.Result = IMethodResult.MethodResultStatus.Success
                Else
                    mr.Result = IMethodResult.MethodResultStatus.FailureDatabaseUpdate
                End If
                Return mr
            Case Else
                Try
                    'Perform referential integrity checks by calling the DeleteRecordOK method which should be called by all the ancestor classes
                    mr = Me.OpenRecord(value)
                    ' A record whose DeletedDate is earlier than the server's current time is
                    ' taken as already deleted and reported as success, unless EnforceDelete is
                    ' set. The comparison uses the server's clock, not the client's.
                    If mr.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < Me.msysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    If mr.Result <> IMethodResult.MethodResultStatus.Success Then Return mr
                    mr = DeleteRecordOK(value, True) 'Don't ignore warnings
                    If mr.Result <> IMethodResult.MethodResultStatus.Success Then Return mr 'Return any warning from the early dependent record check at start of call stack
                    mr = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If mr.Result <> IMethodResult.MethodResultStatus.Success Then Return mr

                    'Use filter arguments instance to create the where clause:
                    Dim filterArg As New FilterArguments()
                    With filterArg
                        .ClearFilterParameters()
                        .Id = CInt(value)
                    End With

                    Using myDbCommand As Common.DbCommand = CreateDeleteDbCommand(filterArg)
                        Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                    End Using
                    RecordIsDeleted = True
                    'Log the deleted record:
                    DeleteRecordAudit()
                    'Notify the application that an delete event has occurred:
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                Catch ex As Exception
                    'Use standard error message for FK violation (Database records can't be locked in Azure) :
                    If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    End If
                    Return New MethodResult("Error Deleting '" & ClassNameToText & "' Record: " & ex.Message, ex)
                End Try
        End Select
    End Function

    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        'Check whether it's ok to delete this record.  Return True if 0k.
        Dim mr As New MethodResult(IMethodResult.MethodResultStatus.Failure)
        Select Case Me.msysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AzureApi, ISystemArguments.ClientTypeIndex.FreshApiTestStub
                If Me.msysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, mr.ErrorMessage, mr.WarningMessage, ignoreWarnings) Then
                    mr.Result = IMethodResult.MethodResultStatus.Success
                Else
                    mr.Result = IMethodResult.MethodResultStatus.Failure
                End If
                Return mr
            Case Else
                With mr
                    Dim sClassNameAsWords As String = ClassNameAsWords

                    If Len(.ErrorMessage) > 0 Then
                        'Fatal error, exit immediately:
                        Return mr
                    End If

                    'Assertion: No error messages

                    If ignoreWarnings Then
                        'User does not want to know about:
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If
                    If Len(.WarningMessage) > 0 Then
                        Return mr
                    End If

                    .Result = IMethodResult.MethodResultStatus.Success
                    Return mr
                End With
        End Select


    End Function

    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New LabelTypeFormat(Me.msysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments
        ' A new FilterArguments already carries the default DeletedDate parameter from its
        ' constructor. The delete therefore covers the rows that default matches, not necessarily
        ' every row.
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)

    End Function

    ''' <summary>
    ''' Returns success without touching any other table, because this class deletes no child
    ''' records.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        'Delete the child records by the corresponding key in the child table, for the deleted record.

        Try
            'DO NOT call super class, return success instead:
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)


        Catch ex As Exception
            'Return message:
            Return New MethodResult("Error deleting child records for Label Type Format", ex)
        End Try

    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        If EnforceDelete Then filterArgs.ClearFilterParameters()
        Return filterArgs
    End Function
    Public Overrides Sub ReActivateRecord(value As Object)
        ' This routine does a database search by key(s) specified by value and resets the Deleted Date to the empty date value
        If FieldNames.DeletedDate.Length = 0 Then Return

        ' A separate instance does the reopen and save, so this object's own loaded row is left as
        ' it was. Failures are thrown as ApplicationException rather than returned.
        Dim dataObject As New LabelTypeFormat(Me.msysArgs, mDbTransaction)
        Dim mr As IMethodResult = dataObject.OpenRecord(value)
        If mr.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(mr.ErrorMessage)
        End If
        ' This must be read before the next line resets DeletedDate. The cut-off handed to
        ' ReActivateChildRecords is one minute before the stored deletion time; for example,
        ' deleted at 14:30 gives 14:29.
        Dim lastDeletedDate As Date = dataObject.DeletedDate.AddMinutes(-1)
        dataObject.DeletedDate = EmptyDateValue
        mr = dataObject.SaveRecord()
        If mr.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(mr.ErrorMessage)
        End If

        ReActivateChildRecords(value, lastDeletedDate)

    End Sub

    ''' <summary>
    ''' This class has no child records to restore, so the body is empty.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
    End Sub


#Region "Descendent specific collection of records"


    ''' <summary>
    ''' The rows come from a new FilterArguments, so its default DeletedDate parameter applies.
    ''' </summary>
    Public Function LabelTypeFormats() As IQueryable(Of LabelTypeFormat)
        Return LabelTypeFormats(New FilterArguments)
    End Function

    Private Function LabelTypeFormats(filterArgs As IFilterArguments) As IQueryable(Of LabelTypeFormat)
        Dim dataObjects As New List(Of LabelTypeFormat)
        Dim datTable As DataTable
        Dim dataObj As LabelTypeFormat

        Const selectSQL As String = "SELECT  " &
            "LabelTypeFormatId, LabelTypeFormatDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp " &
            "FROM [dbo].[LabelTypeFormat]"
        ' With no ORDER BY, rows come back in whatever order the database returns them.
        Const orderBySql As String = ""

        Using myDbCommand As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSQL, orderBySql)
            datTable = Data.ExecuteDataTable(msysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each row As DataRow In datTable.Rows
            dataObj = New LabelTypeFormat(Me.msysArgs, mDbTransaction)
            dataObj.OpenRecordByDataRow(row)
            dataObjects.Add(dataObj)
        Next

        ' The rows are already loaded into a list, so the IQueryable runs over that array in
        ' memory. Further LINQ operators do not reach SQL.
        Return dataObjects.ToArray.AsQueryable
    End Function

    ''' <summary>
    ''' WARNING: This method can cause an out of memory error. Use the IQueryable(Of LabelTypeFormat) version instead if possible.
    ''' </summary>
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' WARNING: This method can cause an out of memory error. Use the IQueryable(Of LabelTypeFormat) version instead if possible.
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns></returns>
    Public Overrides Overloads Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        'called by FetchList to get a list of records formatted for List/Grid view
        Select Case Me.msysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AzureApi, ISystemArguments.ClientTypeIndex.FreshApiTestStub
                Return Me.msysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Dim selectSQL, orderBySql, groupBySQL As String
                ' Only an empty OptionalStringArgument is supported; any other value throws.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        selectSQL = LIST_SQL
                        orderBySql = LIST_SQL_ORDER_BY
                        groupBySQL = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                'Add filter parameters to where clause:
                Dim whereSQL As String = Data.CreateWhereFromArrayList(filterArgs)
                Using myDbCommand As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSQL, whereSQL, orderBySql, groupBySQL)
                    Return Data.ExecuteDataTable(msysArgs, mDbTransaction, myDbCommand)
                End Using
        End Select
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        ' Used when calling FetchList for a control which is not on the browse screen. 

        Return FetchListForComboControl(New FilterArguments)

    End Function

    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        'This is a FetchList which returns only the ID and Description field whose names are correct even if  
        'fieldnames are mapped since the control does not call GetFieldNames 
        'Field name for ID and Description and sqlOrderBy are "hard coded" in case the field names are remapped so do not change:

        Dim sqlOrderBy As String
        Dim sqlSelect As String
        Dim groupByClause As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupByClause = ""
                sqlSelect =
            "SELECT  [dbo].[LabelTypeFormat].LabelTypeFormatId As [ID], [dbo].[LabelTypeFormat].LabelTypeFormatDescription AS [Description]" &
            " FROM [dbo].[LabelTypeFormat]"
                sqlOrderBy = " ORDER BY [dbo].[LabelTypeFormat].LabelTypeFormatDescription ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim sqlWhere As String = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sqlSelect, sqlWhere, sqlOrderBy, groupByClause)

    End Function
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        'Test to see if a Unique Record (not necessarily the clone source record) exists in the datatable
        'Return true if no record already exists 
        'row contains values from the new record.  
        '(Include all fields which make the record unique.  Leave out the Id field):
        Dim listFields() As String = {DISPLAY_FIELDNAME}
        ' The field names go through the mapping so the check still finds the columns if they are
        ' remapped.
        listFields = GetMappedFieldNames(listFields)
        Return Data.IsRecordUniqueInDataTable(datTable, row, listFields)

    End Function
    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim sOrderBySql As String = String.Empty
        Return FetchList(filterArgs, sOrderBySql)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
        'Override that returns only the id, description, deleted date and timestamp fields

        If filterArgs Is Nothing Then filterArgs = New FilterArguments

        Dim sqlSelect, sqlGroupBy As String


        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlSelect = "SELECT [dbo].[LabelTypeFormat].LabelTypeFormatId AS [ID], [dbo].[LabelTypeFormat].LabelTypeFormatDescription AS [Description], " &
        "[dbo].[LabelTypeFormat].DeletedDate AS [Deleted Date], [dbo].[LabelTypeFormat].ConcurTimeStamp AS [Concur Time Stamp] " &
        "FROM [dbo].[LabelTypeFormat] "
                sqlGroupBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim whereSQL As String = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs,sqlSelect, whereSQL, orderBySql, sqlGroupBy)
    End Function

    ''' <summary>
    ''' Locally every fetchName throws; only remote client types can return a data set.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
        Select Case Me.msysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AzureApi, ISystemArguments.ClientTypeIndex.FreshApiTestStub
                Return Me.msysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Locally no method name is supported: errmsg is set and False is returned.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        If Me.msysArgs.ClientType = ISystemArguments.ClientTypeIndex.AzureApi Or Me.msysArgs.ClientType = ISystemArguments.ClientTypeIndex.FreshApiTestStub Then
            Return Me.msysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End If
        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
        End Select
        Return False
    End Function

    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
        'Pass Dataset for all datasets being saved
        If Me.msysArgs.ClientType = ISystemArguments.ClientTypeIndex.AzureApi Or Me.msysArgs.ClientType = ISystemArguments.ClientTypeIndex.FreshApiTestStub Then
            Return Me.msysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End If
        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
        End Select
        Return False

    End Function

    Public Function ListAsLabelTypeFormats() As List(Of LabelTypeFormat)
        ' This passes Nothing instead of a new FilterArguments. Unlike LabelTypeFormats(), the
        ' default DeletedDate parameter added by the FilterArguments constructor is not part of
        ' this call.
        Return ListAsLabelTypeFormats(Nothing)
    End Function
    Private Function ListAsLabelTypeFormats(ByVal filterArgs As IFilterArguments) As List(Of LabelTypeFormat)
        Dim datObject As LabelTypeFormat
        Dim datObjects As New List(Of LabelTypeFormat)
        Const SELECT_SQL As String = "SELECT  " &
                        "LabelTypeFormatId, LabelTypeFormatDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp " &
                        "FROM [dbo].[LabelTypeFormat]"
        Dim ORDER_BY_SQL As String = String.Empty

        Dim datTable As DataTable
        Using myDbCommand As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, SELECT_SQL, ORDER_BY_SQL)
            datTable = Data.ExecuteDataTable(msysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each dataRow As DataRow In datTable.Rows
            datObject = New LabelTypeFormat(Me.msysArgs, mDbTransaction) 'Create a new object instance
            datObject.OpenRecordByDataRow(dataRow)
            datObjects.Add(datObject)
        Next
        Return datObjects
    End Function


    ''' <summary>
    ''' Return LabelTypeFormat records with a DeletedDate greater than or equal to the value supplied. 
    ''' </summary>
    ''' <param name="value">LabelTypeFormat DeletedDate to include in filter</param>
    ''' <returns>IQueryable(Of LabelTypeFormat)</returns>
    Public Function LabelTypeFormatsByDeletedDate(value As Date) As IQueryable(Of LabelTypeFormat)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return LabelTypeFormats(filterArgs)
    End Function

    ''' <summary>
    ''' Return LabelTypeFormat records with a DeletedDate greater than or equal to the value supplied.
    ''' WARNING: This method can cause an out of memory error. Use the IQueryable(Of LabelTypeFormat) version instead if possible.
    ''' </summary>
    '''<param name="value">LabelTypeFormat DeletedDate to include in filter</param>
    ''' <returns>DataTable</returns>
    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Return LabelTypeFormat records with a DeletedDate greater than or equal to the value supplied.
    ''' WARNING: This method can cause an out of memory error. Use the IQueryable(Of LabelTypeFormat) version instead if possible.
    ''' </summary>
    ''' <param name="value">LabelTypeFormat DeletedDate to include in filter</param>
    ''' <returns>List(Of LabelTypeFormat)</returns>
    Public Function ListAsLabelTypeFormatsByDeletedDate(value As Date) As List(Of LabelTypeFormat)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsLabelTypeFormats(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(value As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

#End Region

#Region "New Data object"


    Public Sub New()
        MyBase.New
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


    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        'Code common to all contructor paths
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        GetOpenRecordSelect = "SELECT  " &
            "LabelTypeFormatId, LabelTypeFormatDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp " &
            "FROM [dbo].[LabelTypeFormat]"
    End Function

    Public Overrides Property RecordData As Generic.Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As System.Collections.Generic.Dictionary(Of Object, Object))
            'Copy the information in the supplied dictionary object to the properties in this instance
            'If there is no datarow create a new empty instance
            If mDataRow Is Nothing Then NewData()
            ' The dictionary values overwrite the row. The new-record and deleted flags are then
            ' recomputed from the copied id and DeletedDate, so they always follow the data
            ' supplied.
            Data.RecordDataToDataRow(value, mDataRow)
            'Check for a new record state:
            Me.OldId = ID
            ' An id of 0 in the supplied data makes the next save an INSERT.
            mbIsNew = CInt(mDataRow("LabelTypeFormatId")) = 0
            Me.RecordIsDeleted = DeletedDate <> EmptyDateValue
        End Set

    End Property

    ''' <summary>
    ''' Column names must match FieldNames and the select lists, because loaded rows and command
    ''' parameters are matched by name. The defaults are: id 0 marks a new record, description "",
    ''' and DeletedDate EmptyDateValue for a live record. CreatedDateTime has no default and stays
    ''' null until set.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        'Create a new empty data table with the correct schema

        mDataTable = New DataTable() 'Class level datatable is returned from BaseBusinessClass.

        With mDataTable
            'Add columns to match database columns
            Dim datColumn As DataColumn
            datColumn = New DataColumn("LabelTypeFormatId", GetType(System.Int32))
            datColumn.DefaultValue = 0
            .Columns.Add(datColumn)
            datColumn = New DataColumn(DISPLAY_FIELDNAME, GetType(System.String))
            datColumn.DefaultValue = ""
            .Columns.Add(datColumn)

            datColumn = New DataColumn("DeletedDate", GetType(System.DateTime))
            datColumn.DefaultValue = EmptyDateValue
            .Columns.Add(datColumn)

            datColumn = New DataColumn("CreatedDateTime", GetType(System.DateTime))
            .Columns.Add(datColumn)

            datColumn = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            datColumn.DefaultValue = Nothing
            .Columns.Add(datColumn)
        End With
    End Sub
#End Region


    ''' <summary>
    ''' Fetch a list for the combo control of the label type formats enabled in the settings
    ''' </summary>
    ''' <param name="value">Minimum deleted date to include in filter</param>
    ''' <returns>ID and Description columns</returns>
    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable

        ' StandardLabel is always offered, and every other format is added only when its option is
        ' on. The ids are matched against LabelTypeFormatId, so table ids must equal the enum
        ' values. For example, with pickers and customer labels switched on, the list is {1, 2,
        ' 4}.
        Dim validLabelTypeFormatIds As New List(Of Int32) From {LabelTypeFormat.LabelTypeFormatIndex.StandardLabel}

        Dim appRegistry As AppRegistryWraper = Registry.AppReg(msysArgs)
        If appRegistry.EnablePickers Then
            validLabelTypeFormatIds.Add(LabelTypeFormat.LabelTypeFormatIndex.PreprintedLabel)
        End If
        If appRegistry.EnableTcpIpPrinting Then
            validLabelTypeFormatIds.Add(LabelTypeFormat.LabelTypeFormatIndex.FixedLabel)
        End If
        If appRegistry.PrintCustomerLabels Then
            validLabelTypeFormatIds.Add(LabelTypeFormat.LabelTypeFormatIndex.CustomerLabel)
        End If
        If appRegistry.InnerLabelPrintingEnabled Then
            validLabelTypeFormatIds.Add(LabelTypeFormat.LabelTypeFormatIndex.InnerLabel)
        End If

        Dim filterArgs As New FilterArguments()
        ' A row must have a DeletedDate on or after value as well as an id in the list.
        filterArgs.DeletedDate(">=") = value
        filterArgs.Ids("=") = validLabelTypeFormatIds
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Const ClassNameToText As String = "Label Type Format"

    ''' <summary>
    ''' The values are implicit, from Undefined = 0 to InnerLabel = 5, and are used as
    ''' LabelTypeFormatId values. Inserting or reordering members changes which rows the combo list
    ''' offers.
    ''' </summary>
    Public Enum LabelTypeFormatIndex
        Undefined
        StandardLabel
        PreprintedLabel
        FixedLabel
        CustomerLabel
        InnerLabel
    End Enum

    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Sub New()
            ' Every instance starts with a default DeletedDate parameter on this table before any
            ' other filter is set.
            MyBase.AddDefaultDeletedDateParameter(LabelTypeFormat.TABLE_NAME, FieldNames.DeletedDate)
        End Sub

        Public Overloads WriteOnly Property Ids(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.LabelTypeFormatId, DbType.Int32, value, arithOperator, "LabelTypeFormatIds", "LabelTypeFormatIds")
            End Set
        End Property

        Public Overloads Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.LabelTypeFormatId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.LabelTypeFormatId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Overloads Property LabelTypeFormatDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Overloads Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date      ' Note the order of arguments in called procedure.
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Overloads Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date      ' Note the order of arguments in called procedure.
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        Public Overloads Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()       ' Note the order of arguments in called procedure.
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Field names, prefixed if mixed in with parent table name 
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' Id and LabelTypeFormatId name the same column.
        ''' </summary>
        Public Const Id As String = "LabelTypeFormatId"
        Public Const LabelTypeFormatId As String = "LabelTypeFormatId"
        Public Const LabelTypeFormatDescription As String = "LabelTypeFormatDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const OpenRecordSelect As String = "SELECT  " &
            "LabelTypeFormatId, LabelTypeFormatDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp " &
            "FROM [dbo].[LabelTypeFormat]"

        ''' <summary>
        ''' This must list every column created in mDataTableInit, because both InitDataRow and
        ''' GetFieldNames use it.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {
                LabelTypeFormatId, LabelTypeFormatDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp
            }
        End Function

    End Class


End Class
