' Maps one row of the PaymentPoolCostMode table onto a business object held in mDataRow. A nested
' FieldNames class names the columns, and a nested FilterArguments class builds the filters used
' for lookups, lists, counts and deletes. A local save validates first: the description is
' required, no other row may have the same description, and the timestamp must be current. It then
' runs an INSERT, or an UPDATE guarded by ConcurTimeStamp, and copies the new id and timestamp
' back into the row before auditing and broadcasting. OldId and mbIsNew are shared state: AddNew,
' Clone and the RecordData setter set them, and a successful save moves OldId to the saved ID so
' the next UPDATE targets the right row.
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Interfaces
Imports Torvovia.Core
''' <summary>
''' Data object for PaymentPoolCostMode rows. Local clients run SQL through mDb, optionally inside
''' mDbTransaction. UIWinForm and UIWebService clients route saves, deletes, lists and fetches
''' through DalvaVanProvider. A DeletedDate of EmptyDateValue marks a record as active.
''' </summary>
<DataContract>
Public Class PaymentPoolCostMode
    Inherits BaseBusinessClass
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Runs for every constructor through the base class. UsesDeletedDate switches this type to
    ''' soft deletion through the DeletedDate column.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    Public SkipDbUniquesness As Boolean

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments()
    End Function

    ''' <summary>
    ''' Translates a property name used in a filter expression into its column name. For example, a
    ''' member named ID resolves to PaymentPoolCostModeId. Any property outside the five listed
    ''' cases throws NotSupportedException rather than producing a filter on an unknown column.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID" : Return FieldNames.Id
            Case DISPLAY_FIELDNAME : Return FieldNames.PaymentPoolCostModeDescription
            Case "DeletedDate" : Return FieldNames.DeletedDate
            Case "CreatedDateTime" : Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp" : Return FieldNames.ConcurTimeStamp

            Case Else : Throw New NotSupportedException($"Using the property '{m.Name}' in filter expressions is not supported.")
        End Select
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    Public Const DISPLAY_FIELDNAME As String = "PaymentPoolCostModeDescription"
    Public Const ClassNameToText As String = "Payment Pool Cost Mode"  'Must match what ends up in ClassNamesAsWords and what the clients sees.
    Public Const TABLE_NAME As String = "[dbo].[PaymentPoolCostMode]"

    Public Overrides Function [ToString]() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' The builder starts empty, so the separator is skipped and the result is just the trimmed
    ''' description. With a description of "Pooled", both ToString and UniqueDescription return
    ''' "Pooled".
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim descriptionBuilder As New System.Text.StringBuilder
            If descriptionBuilder.Length > 0 Then descriptionBuilder.Append(", ")
            descriptionBuilder.Append(PaymentPoolCostModeDescription)
            Return descriptionBuilder.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' Both the primary key and the value member resolve to the same column that ID reads and
    ''' writes.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return FieldNames.PaymentPoolCostModeId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return FieldNames.PaymentPoolCostModeId
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

#Region " Public Properties - Record Fields "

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
    ''' A DBNull key reads as 0, which is the value OpenRecord rejects and the value the RecordData
    ''' setter uses to decide that a record is new.
    ''' </summary>
    Public Overrides Property ID As Object
        Get
            If IsDBNull(mDataRow("PaymentPoolCostModeId")) = True Then Return 0
            Return mDataRow("PaymentPoolCostModeId")
        End Get
        Set(Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) = True Then
                mDataRow("PaymentPoolCostModeId") = DBNull.Value
            Else
                mDataRow("PaymentPoolCostModeId") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The setter trims its input, so "  Pooled " is stored as "Pooled". A value of only spaces
    ''' becomes an empty string, which ValidateRecord then reports as missing.
    ''' </summary>
    <DisplayName("Description")>
    <RadPropertyKey(TABLE_NAME, FieldNames.PaymentPoolCostModeDescription)>
    <StringLength(50)>
    <Required(ErrorMessage:="Description is required")>
    Public Property PaymentPoolCostModeDescription As String
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(value As String)
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' The setter keeps RecordIsDeleted in step with the stored date.
    ''' </summary>
    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate As Date
        Get
            Return mDataRow(FieldNames.DeletedDate)
        End Get
        Set(value As Date)
            ' Assigning Nothing, which is the default Date, is stored as EmptyDateValue. As a
            ' result, RecordIsDeleted becomes False and the record counts as active.
            If value.Equals(#12:00:00 AM#) Then value = EmptyDateValue
            RecordIsDeleted = Not (value.Equals(EmptyDateValue))
            mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property

    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime As Date
        Get
            ' New rows get DateTime.Now from AddNew, but the CreatedDateTime column has no default
            ' in mDataTableInit. A row created any other way can therefore hold DBNull, which
            ' reads here as the default Date.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then Return #12:00:00 AM#
            Return mDataRow(FieldNames.CreatedDateTime)
        End Get
    End Property

    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then Return Nothing
            Return mDataRow(FieldNames.ConcurTimeStamp)
        End Get
        Set(value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

    Public Class FieldNames
        Public Const Id = "PaymentPoolCostModeId" 'Easier to pass this around as a string
        Public Const PaymentPoolCostModeId = "PaymentPoolCostModeId"
        Public Const PaymentPoolCostModeDescription = "PaymentPoolCostModeDescription"
        Public Const DeletedDate = "DeletedDate"
        Public Const CreatedDateTime = "CreatedDateTime"
        Public Const ConcurTimeStamp = "ConcurTimeStamp"
        ''' <summary>
        ''' Selects the same five columns, in the same order, that ToArray returns.
        ''' GetOpenRecordSelect hands this statement to the base class for opening single records.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PaymentPoolCostModeId, PaymentPoolCostModeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PaymentPoolCostMode]"
        Public Shared Function ToArray() As String()
            Return {FieldNames.PaymentPoolCostModeId,
                    FieldNames.PaymentPoolCostModeDescription,
                    FieldNames.DeletedDate,
                    FieldNames.CreatedDateTime,
                    FieldNames.ConcurTimeStamp}
        End Function
    End Class

#End Region

#Region " Public Methods - Record Handling and Maintenance "

    ''' <summary>
    ''' Replaces mDataRow with a fresh row, so any values previously held are dropped. OldId is
    ''' reset to 0 so that no update or timestamp check targets an earlier record.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow(FieldNames.CreatedDateTime) = DateTime.Now
        mDataRow(FieldNames.DeletedDate) = EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every field except the key. Setting the id to 0 together with mbIsNew makes the next
    ''' SaveRecord issue an INSERT, so the copy gets a new identity instead of overwriting the
    ''' source row.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow(FieldNames.PaymentPoolCostModeId) = 0
    End Sub

    Public Overloads Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull returns False without querying. Any other value becomes an equality filter on the
    ''' key, added on top of the default DeletedDate parameter that the FilterArguments constructor
    ''' adds.
    ''' </summary>
    Public Overloads Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = value
            Return Me.RecordExists(filterArgs)
        End With
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' Uses a new row from a fresh instance's table as the template. That row carries the
        ' column defaults from mDataTableInit, and InitDataRow copies it into dataRow across the
        ' columns listed in FieldNames.
        InitDataRow(dataRow, New PaymentPoolCostMode(mSysArgs, mDbTransaction).mDataTable.NewRow(), FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function

    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' CInt turns Nothing into 0, so a missing id also gets this validation error. A value that
        ' cannot be converted to Integer throws instead.
        If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.ValidationError, "Unable to open record where Id has not been specified.")
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = value
            Return Me.OpenRecordByFilterArguments(filterArgs)
        End With
    End Function

    Public Overloads Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ' >> Start: ID Lookup <<
    Public Function OpenRecordByPaymentPoolCostModeDescription(ByVal paymentPoolCostModeDescription As String) As IMethodResult
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .PaymentPoolCostModeDescription("=") = paymentPoolCostModeDescription
            Return Me.OpenRecordByFilterArguments(filterArgs)
        End With
    End Function

    Public Function RecordExistsForPaymentPoolCostModeDescription(ByVal paymentPoolCostModeDescription As String) As Boolean
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .PaymentPoolCostModeDescription("=") = paymentPoolCostModeDescription
        End With
        Return RecordExists(filterArgs)
    End Function
    ' >> End: ID Lookup <<

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' The action is chosen from mbIsNew before anything runs, so the audit and the broadcast
    ''' report ADDNEW or UPDATE according to the state at entry. This holds even though mbIsNew is
    ''' cleared later on success.
    ''' </summary>
    Public Overloads Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim result As New MethodResult
        Dim action As IObjectEvents.zalbeRexAction = Nothing
        If mbIsNew Then
            action = IObjectEvents.zalbeRexAction.ADDNEW
        Else
            action = IObjectEvents.zalbeRexAction.UPDATE
        End If
        ' Desktop and web-service clients hand the whole save to DalvaVanProvider and return at
        ' once. No local validation, SQL or audit runs for them, and ID is broadcast only on
        ' success.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.UIWebService, ISystemArguments.ClientTypeIndex.UIWinForm
                Dim saveResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, saveResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(action, ID)
                    saveResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    saveResult.Result = IMethodResult.MethodResultStatus.Fail
                End If
                Return saveResult
        End Select
        ' Cleared on every local attempt and set again only when the UPDATE matches no row. This
        ' lets callers know when they must reload before retrying.
        Me.ReOpenRequired = False
        'Validate Record
        Dim validateResults As List(Of IValidateRecordResult) = Me.ValidateRecord()
        Me.ValidateRecordUsingDatabase(validateResults)
        ' Validation failures return before any SQL runs. The row is left unchanged, and OldId and
        ' mbIsNew are not touched.
        If validateResults.Count > 0 Then Return New MethodResult(validateResults)

        ' With no pending changes, this reports Success without touching the database. That means
        ' no audit and no broadcast happen.
        If Not Me.HasChanges Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If

        Try
            ' mbIsNew decides both the statement and the parameter directions: INSERT with an
            ' output timestamp, or UPDATE with an input/output timestamp.
            Dim dbCommand As System.Data.Common.DbCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)

            ' Zero affected rows means the UPDATE's WHERE clause found no row with id OldId whose
            ' ConcurTimeStamp still matches. Typically another writer changed the row in the
            ' meantime, so this is reported as a concurrency error.
            If (ExecuteNonQuery(mSysArgs, Me.mDbTransaction, dbCommand) = 0) Then
                Me.ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
            Else
                'Update New Id If Applicable
                If mbIsNew Then mDataRow(FieldNames.PaymentPoolCostModeId) = CInt(mDb.GetParameterValue(dbCommand, "ReturnId"))

                'Update New Timestamp Field in DataRow
                If FieldNames.ConcurTimeStamp.Length > 0 Then mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(dbCommand, "ConcurTimeStamp")

                'Record Audit
                Me.SaveRecordAudit(action)

                ' Update datarow original with current value
                mDataRow.AcceptChanges()

                ' Broadcasts after the new id has been written into the row, so listeners of an
                ' ADDNEW receive the real identity, not 0.
                If broadCastEvents Then Broadcast(action, ID)

                'Primary Key Changes Logic
                Me.OldId = ID
                mbIsNew = False

                result.Result = IMethodResult.MethodResultStatus.Success
            End If

        Catch ex As Exception
            ' Any exception, including a conversion failure on ReturnId, is wrapped into a failed
            ' result. In that case mbIsNew and OldId keep their values from before the save.
            result = New MethodResult("Error Saving Payment Pool Cost Mode", ex)
        End Try

        Return result
    End Function

    ''' <summary>
    ''' In the local path, processing stops at the first failing save or delete and returns that
    ''' result. Changes already made by earlier iterations are not undone here.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.UIWebService, ISystemArguments.ClientTypeIndex.UIWinForm
                Dim saveResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, saveResult.ErrorMessage) Then
                    saveResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    saveResult.Result = IMethodResult.MethodResultStatus.Fail
                End If
                Return saveResult
        End Select

        Dim parentRecordId As Integer = CInt(parentId)
        Dim filterArgs As New FilterArguments()
        With filterArgs
            For i As Integer = 0 To checkedValues.Length - 1
                Dim childTableId As Integer = CInt(checkedValues(i))
                .ClearFilterParameters()
                If RecordExists(filterArgs) = False Then
                    Me.AddNew()
                    Dim result As IMethodResult = Me.SaveRecord(False)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If
                End If
            Next
            ' Each unchecked id that still exists is removed through
            ' DeleteRecordsByFilterArguments, with EnforceDelete set to True. EnforceDelete stays
            ' True on this instance after the loop ends.
            For i As Integer = 0 To unCheckedValues.Length - 1
                Dim childTableId As Integer = CInt(unCheckedValues(i))
                .ClearFilterParameters()
                .Id("=") = childTableId
                If RecordExists(filterArgs) = True Then
                    Me.EnforceDelete = True
                    Dim result As IMethodResult = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
                End If
            Next
        End With
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function
    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The choice of statement follows mbIsNew, while the parameter directions follow bIsInsert.
    ''' SaveRecord passes mbIsNew for both, so the two agree on that path.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim myDbCommand As System.Data.Common.DbCommand
        If mbIsNew = True Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sqlStatement As New System.Text.StringBuilder
        sqlStatement.Append("INSERT INTO [dbo].[PaymentPoolCostMode](")
        sqlStatement.Append(FieldNames.PaymentPoolCostModeDescription)
        sqlStatement.Append(", DeletedDate")
        sqlStatement.Append(") VALUES(")
        sqlStatement.Append(" @PaymentPoolCostModeDescription")
        sqlStatement.Append(", @DeletedDate")
        ' The same batch returns the new identity and the timestamp that the database assigned to
        ' the inserted row. Both come back through the @ReturnId and @ConcurTimeStamp output
        ' parameters. CreatedDateTime is not inserted, so the database supplies the stored value.
        sqlStatement.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PaymentPoolCostMode] WHERE PaymentPoolCostModeId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sqlStatement.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sqlStatement As New System.Text.StringBuilder
        sqlStatement.Append("UPDATE [dbo].[PaymentPoolCostMode] SET ")
        sqlStatement.Append(Me.SaveRecordUpdateSQLGet)
        ' Matching on both the key and the timestamp makes the UPDATE a no-op when the stored row
        ' version has changed. SaveRecord detects that case from a zero row count.
        sqlStatement.Append(" WHERE PaymentPoolCostModeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' Reads back the row's current timestamp after the update so the in-memory row can be
        ' refreshed. @ReturnId is simply echoed from @WhereId, because the key does not change on
        ' update.
        sqlStatement.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PaymentPoolCostMode] WHERE PaymentPoolCostModeId=@WhereId")
        Dim myDbCommand = myDb.GetSqlStringCommand(sqlStatement.ToString)
        ' The WHERE clause uses OldId, not ID, so the update finds the stored row by the key it
        ' had when the record was opened or last saved.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, FieldNames.PaymentPoolCostModeDescription, DbType.String, PaymentPoolCostModeDescription)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
        ' The direct cast requires the command to be a SqlClient command. Any other provider's
        ' command would throw InvalidCastException here.
        Dim p As System.Data.SqlClient.SqlParameter = DirectCast(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert = True Then
            p.Direction = ParameterDirection.Output
        Else
            ' On update, the timestamp read with the record is sent in so the WHERE clause can
            ' compare it, and the refreshed value comes back through the same parameter.
            p.Direction = ParameterDirection.InputOutput : p.Value = ConcurTimeStamp
        End If
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Checks only what can be decided without the database. A description that was all spaces has
    ''' already been trimmed to "" by the setter, so it fails this check too.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)
        'Check that Mandatory Fields have Been Captured 
        If String.IsNullOrEmpty(PaymentPoolCostModeDescription) Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        Return errors
    End Function

    ''' <summary>
    ''' Counts other rows with the same description, excluding this record's own id. For example,
    ''' editing record 7 with description "X" when record 12 also has "X" gives a count of 1, so an
    ''' error is added. A new record has ID 0, so every other match counts as a duplicate.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .PaymentPoolCostModeDescription("=") = Me.PaymentPoolCostModeDescription
            .Id("<>") = ID
            If Me.RecordCount(filterArgs) > 0 Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Description already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End With

        If (Me.IsTimeStampCurrent = False) Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' Looks up the stored row by OldId and the in-memory timestamp. The base overload decides
    ''' whether they still match, and a mismatch becomes a ConcurrencyErrorMessage entry during
    ''' validation.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True           'No Timestamp Field
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = OldId
            .ConcurTimeStamp = ConcurTimeStamp
            Return IsTimeStampCurrent(filterArgs)
        End With
    End Function

    Public Overrides Function DeleteRecord(ByVal value As Object, broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Equals on the boxed argument is type-sensitive, so this guard matches an Integer 0. The
        ' OpenRecord call further down converts with CInt.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.ValidationError, "Unable to delete " & Me.ClassNameAsWords & " & record where PaymentPoolCostModeId has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.UIWebService, ISystemArguments.ClientTypeIndex.UIWinForm
                Dim saveResult As New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, saveResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.DELETE, value)
                    saveResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    saveResult.Result = IMethodResult.MethodResultStatus.Fail
                End If
                Return saveResult
        End Select

        ' The local delete follows this order: open the record, skip it if already deleted, run
        ' DeleteRecordOK, delete children, run the base delete command, then audit and broadcast.
        ' Each step that fails returns its result before the next step runs.
        Try

            Dim deleteResult As IMethodResult = OpenRecord(value)

            'Check if trying to delete an already deleted record. User can only delete/modify deleted record if the record has been re-activated 
            If deleteResult.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)

            If (deleteResult.Result <> IMethodResult.MethodResultStatus.Success) Then Return deleteResult

            deleteResult = Me.DeleteRecordOK(value, True)
            If (deleteResult.Result <> IMethodResult.MethodResultStatus.Success) Then Return deleteResult

            deleteResult = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If (deleteResult.Result <> IMethodResult.MethodResultStatus.Success) Then Return deleteResult

            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id = value
                ' The command comes from the base class and is built from a filter on this id. The
                ' number of affected rows is not checked, so reaching this point counts as
                ' success.
                Using myDbCommand = Me.CreateDeleteDbCommand(filterArgs)
                    ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                End Using
            End With

            Me.RecordIsDeleted = True
            'Record Audit
            Me.DeleteRecordAudit()
            If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.DELETE, value)
        Catch e As Exception
            If TypeOf e Is System.Data.SqlClient.SqlException Then
                ' A SqlException with this error number is reported through
                ' CreateForeignKeyConstraintErrorMessage. Every other exception, SQL or not, is
                ' reported with its raw message below.
                If CType(e, System.Data.SqlClient.SqlException).Number = 547 Then
                    Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(e.Message), e)
                End If
            End If
            Return New MethodResult("Error Deleting 'Payment Pool Cost Mode' Record: " & e.Message, e)
        End Try

        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

    ''' <summary>
    ''' Remote clients get the provider's verdict, with error and warning messages copied into the
    ''' result. Locally the checks run in this order: any error message stops the delete,
    ''' ignoreWarnings allows it, and then any warning stops it.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.ValidationError)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.UIWebService, ISystemArguments.ClientTypeIndex.UIWinForm
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.ValidationError
                End If
                Return result
        End Select

        Dim bizClassDesc As String = Me.ClassNameAsWords
        If Len(result.ErrorMessage) > 0 Then
            Return result   'No need to do any further testing
        ElseIf ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        ElseIf Len(result.WarningMessage) > 0 Then
            Return result
        End If

        result.Result = IMethodResult.MethodResultStatus.Success
        Return result
    End Function

    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' Hands the base routine a fresh instance built from mSysArgs alone, along with the ids
        ' and flags.
        Return DeleteRecordsByIds(New PaymentPoolCostMode(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Uses a FilterArguments with no conditions beyond its constructor's default DeletedDate
    ''' parameter. Broadcasting is off and warnings are not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments
        Return Me.DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        Try

        Catch e As Exception
            Return New MethodResult("Error deleting child records for Payment Pool Cost Mode", e)
        End Try

        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments

        'Check if re-activating a del record or deleting a record. If re-activate then remove the deleted filter condition.
        If EnforceDelete = True Then
            filterArgs.ClearFilterParameters()
        End If

        Return filterArgs
    End Function

    ''' <summary>
    ''' Works on a separate instance, so this object's own row is left unchanged. Any failure to
    ''' open or save throws InvalidOperationException with the result's message.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If "DeletedDate".Length = 0 Then Exit Sub       'No DeletedDate field. Logic and Field should be removed in the generation process
        Dim objPaymentPoolCostMode As New PaymentPoolCostMode(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = objPaymentPoolCostMode.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New InvalidOperationException(result.ErrorMessage)

        'Make a note of the deletedDate so that we can compare with children Deleted Date
        Dim originalDeletedDate As DateTime = objPaymentPoolCostMode.DeletedDate.AddMinutes(-1)
        objPaymentPoolCostMode.DeletedDate = EmptyDateValue
        result = objPaymentPoolCostMode.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New InvalidOperationException(result.ErrorMessage)

        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    ''' <summary>
    ''' No child types are reactivated for this class, so reactivation affects only the record
    ''' itself.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, originalDeletedDate As Date)
    End Sub

#End Region

#Region " Public Methods - Data Query "

    Public Function PaymentPoolCostModes() As IQueryable(Of PaymentPoolCostMode)
        Return Me.PaymentPoolCostModes(New FilterArguments)
    End Function

    ''' <summary>
    ''' Runs the full five-column select with the given filter and no ordering, then wraps each
    ''' returned row in its own instance. Each instance shares this object's mSysArgs and
    ''' mDbTransaction.
    ''' </summary>
    Private Function PaymentPoolCostModes(ByVal filterArgs As IFilterArguments) As IQueryable(Of PaymentPoolCostMode)
        Dim dataTable As DataTable
        Dim object1 As PaymentPoolCostMode
        Dim objectList As New List(Of PaymentPoolCostMode)
        Dim fromSql As String = "SELECT  PaymentPoolCostModeId, PaymentPoolCostModeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PaymentPoolCostMode]"
        Dim orderBySql As String = String.Empty
        Using myDbCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, fromSql, orderBySql)
            dataTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each dataRow As DataRow In dataTable.Rows
            object1 = New PaymentPoolCostMode(mSysArgs, mDbTransaction)
            object1.OpenRecordByDataRow(dataRow)
            objectList.Add(object1)
        Next
        Return objectList.ToArray.AsQueryable

    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' Remote clients get the provider's table directly. Locally, only an empty
    ''' OptionalStringArgument is accepted; Nothing also matches, because VB compares Nothing equal
    ''' to "". Any other value throws NotImplementedException.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.UIWinForm, ISystemArguments.ClientTypeIndex.UIWebService
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        Dim fromSql As String
        Dim orderBySql As String
        Dim restOfSql As String
        Select Case filterArgs.OptionalStringArgument
            Case "" : fromSql = LIST_SQL : orderBySql = LIST_SQL_ORDER_BY : restOfSql = ""
            Case Else : Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim whereSql As String = CreateWhereFromArrayList(filterArgs)
        Dim dataTable As DataTable
        Using myDbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, fromSql, whereSql, orderBySql, restOfSql)
            dataTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        Return dataTable
    End Function

    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Unlike the other list methods, this has no remote branch, so the query is always built
    ''' locally. It produces two columns, ID and Description, ordered by description ascending. Only
    ''' an empty OptionalStringArgument is accepted.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As System.Data.DataTable
        Dim fromSql As String
        Dim orderBySql As String
        Dim restOfSql As String
        Select Case filterArgs.OptionalStringArgument
            Case "" : restOfSql = "" : orderBySql = ""
                fromSql = "SELECT  [dbo].[PaymentPoolCostMode].PaymentPoolCostModeId As [ID], [dbo].[PaymentPoolCostMode].PaymentPoolCostModeDescription AS [Description] FROM [dbo].[PaymentPoolCostMode]"
                orderBySql = " ORDER BY [dbo].[PaymentPoolCostMode].PaymentPoolCostModeDescription ASC"
            Case Else : Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim whereSql As String = CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, fromSql, whereSql, orderBySql, restOfSql)
    End Function

    ''' <summary>
    ''' Uniqueness in a fetched table is judged on the description alone. GetMappedFieldNames
    ''' translates the column name into whatever name the table actually uses before the comparison.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As System.Data.DataTable, row As System.Data.DataRow) As Boolean
        Dim fieldNamesCheck As String() = {FieldNames.PaymentPoolCostModeDescription}
        fieldNamesCheck = GetMappedFieldNames(fieldNamesCheck)
        Return IsRecordUniqueInDataTable(datTable, row, fieldNamesCheck)
    End Function

    ''' <summary>
    ''' The one-argument overload passes an empty order-by, so the result comes back in whatever
    ''' order the query returns rows.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim sortDataTableWith As String = String.Empty
        Return Me.FetchList(filterArgs, sortDataTableWith)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
        ' A missing filter becomes a default FilterArguments, which still carries the
        ' constructor's default DeletedDate parameter. The aliased columns such as [Deleted Date]
        ' are the names that callers of the returned object see.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments
        Dim fromSql As String
        Dim sortDataTableWith As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                fromSql = "SELECT [dbo].[PaymentPoolCostMode].PaymentPoolCostModeId AS [ID], [dbo].[PaymentPoolCostMode].PaymentPoolCostModeDescription AS [Description], [dbo].[PaymentPoolCostMode].DeletedDate AS [Deleted Date], [dbo].[PaymentPoolCostMode].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[PaymentPoolCostMode] "
                sortDataTableWith = ""
            Case Else : Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim whereSql = CreateWhereFromArrayList(filterArgs)
        Return Me.FetchList(filterArgs, fromSql, whereSql, orderBySql, sortDataTableWith)
    End Function

    ''' <summary>
    ''' The local path supports no fetch names at all. Every call from a non-remote client throws
    ''' NotImplementedException.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.UIWinForm, ISystemArguments.ClientTypeIndex.UIWebService
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select
        Select Case fetchName
            Case Else : Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.UIWinForm, ISystemArguments.ClientTypeIndex.UIWebService
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select

        ' The local path supports no operations. It always fills errmsg and returns False.
        Select Case methodName
            Case Else : errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
        End Select
        Return False
    End Function

    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.UIWinForm, ISystemArguments.ClientTypeIndex.UIWebService
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select

        Select Case fetchName
            Case Else : errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
        End Select
        Return False
    End Function

    Public Function ListAsPaymentPoolCostModes() As List(Of PaymentPoolCostMode)
        ' Passes Nothing as the filter, unlike PaymentPoolCostModes(), which passes a new
        ' FilterArguments. As a result, the default DeletedDate parameter from the FilterArguments
        ' constructor is not supplied here.
        Return ListAsPaymentPoolCostModes(Nothing)
    End Function

    Private Function ListAsPaymentPoolCostModes(ByVal filterArgs As IFilterArguments) As List(Of PaymentPoolCostMode)
        Dim dataTable As DataTable
        Dim object1 As PaymentPoolCostMode
        Dim objectList As New List(Of PaymentPoolCostMode)
        Dim fromSql As String = "SELECT  PaymentPoolCostModeId, PaymentPoolCostModeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PaymentPoolCostMode]"
        Dim orderBySql As String = String.Empty
        Using myDbCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, fromSql, orderBySql)
            dataTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each dataRow As DataRow In dataTable.Rows
            object1 = New PaymentPoolCostMode(mSysArgs, mDbTransaction)
            object1.OpenRecordByDataRow(dataRow)
            objectList.Add(object1)
        Next
        Return objectList
    End Function

    ''' <summary>
    ''' Only the requested properties are fetched by the base class. Each row is then opened into
    ''' its own instance, so properties left out of propertyList take whatever the row provides.
    ''' </summary>
    Public Function ListAsPaymentPoolCostModesWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of PaymentPoolCostMode)
        Dim objectList As New List(Of PaymentPoolCostMode)
        Dim dataTable As DataTable = MyBase.FetchListWithProperties(filterArgs, propertyList)
        Dim dPaymentPoolCostMode As PaymentPoolCostMode
        For Each dataRow As DataRow In dataTable.Rows
            dPaymentPoolCostMode = New PaymentPoolCostMode(mSysArgs, mDbTransaction)
            dPaymentPoolCostMode.OpenRecordByDataRow(dataRow)
            objectList.Add(dPaymentPoolCostMode)
        Next
        Return objectList
    End Function

    ''' <summary>
    ''' Each DeletedDate-based helper sets a "&gt;=" condition on a fresh FilterArguments. Given 1
    ''' March, it matches rows deleted on or after that moment, subject to how the base class
    ''' combines this with the constructor's default DeletedDate parameter.
    ''' </summary>
    Public Function PaymentPoolCostModesByDeletedDate(ByVal value As DateTime) As IQueryable(Of PaymentPoolCostMode)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return PaymentPoolCostModes(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPaymentPoolCostModesByDeletedDate(ByVal value As DateTime) As List(Of PaymentPoolCostMode)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsPaymentPoolCostModes(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    ''' <summary>
    ''' The getter and the setter share the column-name keys that DataRowToRecordData and
    ''' RecordDataToDataRow use.
    ''' </summary>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then NewData()
            RecordDataToDataRow(value, mDataRow)
            ' Aligns OldId with the incoming key so a following UPDATE targets that row. A key of
            ' 0 marks the record as new, so the next save inserts it; a DeletedDate other than
            ' EmptyDateValue marks it deleted.
            OldId = ID
            mbIsNew = CInt(mDataRow(FieldNames.PaymentPoolCostModeId)) = 0
            RecordIsDeleted = Not (DeletedDate.Equals(EmptyDateValue))
        End Set
    End Property

#End Region

#Region " Public Methods - Filter Arguments "

    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Every filter built from this class starts with the base class's default DeletedDate
        ''' parameter on this table. That includes the filters used by saves, deletes and lookups in
        ''' this file.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub

        ''' <summary>
        ''' The operator is stored with the value, so Id("&lt;&gt;") = 7 yields a not-equal
        ''' condition. The getter returns 0 when no Id condition is set.
        ''' </summary>
        Public Property Id(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PaymentPoolCostModeId, 0)
            End Get
            Set(Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PaymentPoolCostModeId, DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public Property PaymentPoolCostModeDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(Value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property DeletedDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from-to condition on DeletedDate through the base SetDateRange, as an alternative
        ''' to the single-operator setter above.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

    End Class

#End Region

#Region " Public Enums "

    ''' <summary>
    ''' Uses VB's implicit numbering: Undefined is 0, PooledCost 1, NonPooledCost 2 and
    ''' SharedPooledCost 3.
    ''' </summary>
    Public Enum PaymentPoolCostModeIndex
        Undefined
        PooledCost
        NonPooledCost
        SharedPooledCost
    End Enum

#End Region

#Region "Protected Methods"

    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' The column defaults decide how a new row reads before anything is assigned. The id reads 0,
    ''' so ID reports a new record; the description is "", which fails ValidateRecord; and
    ''' DeletedDate is EmptyDateValue, meaning active. CreatedDateTime has no default and starts as
    ''' DBNull.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim myColumn As DataColumn
            myColumn = New DataColumn(FieldNames.PaymentPoolCostModeId, System.Type.GetType("System.Int32")) : myColumn.DefaultValue = 0 : .Columns.Add(myColumn)
            myColumn = New DataColumn(FieldNames.PaymentPoolCostModeDescription, System.Type.GetType("System.String")) : myColumn.DefaultValue = "" : .Columns.Add(myColumn)
            myColumn = New DataColumn(FieldNames.DeletedDate, System.Type.GetType("System.DateTime")) : myColumn.DefaultValue = EmptyDateValue : .Columns.Add(myColumn)
            myColumn = New DataColumn(FieldNames.CreatedDateTime, System.Type.GetType("System.DateTime")) : .Columns.Add(myColumn)
            myColumn = New DataColumn(FieldNames.ConcurTimeStamp, System.Type.GetType("System.Byte[]")) : myColumn.DefaultValue = Nothing : .Columns.Add(myColumn)
        End With
    End Sub

#End Region

#Region "SQL Statements"

    ''' <summary>
    ''' Used only by the local ListAsDataTable path. It exposes the description under the display
    ''' heading [Payment Pool Cost Mode Description], and LIST_SQL_ORDER_BY sorts the result by
    ''' description.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PaymentPoolCostModeId, PaymentPoolCostModeDescription As [Payment Pool Cost Mode Description] FROM [dbo].[PaymentPoolCostMode]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PaymentPoolCostModeDescription"

#End Region

End Class
