Imports Torvovia.Core.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Reflection
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization


<DataContract()>
Public Class OfflineReceiptSyncError
    Inherits BaseBusinessClass

    'Public Statements
    Public Const DISPLAY_FIELDNAME As String = "OfflineReceiptSyncStagingId"
    Public Const ClassNameToText As String = "Offline Receipt Sync Error"
    Public Const TABLE_NAME As String = "[dbo].[OfflineReceiptSyncError]"

    Private _offlineReceiptSyncStaging As OfflineReceiptSyncStaging

    ' Public properties
    Public SkipDbUniquesness As Boolean
    ' Private Statements
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    Private Const LIST_SQL As String = "SELECT OfflineReceiptSyncErrorId, OfflineReceiptSyncStagingId As [Offline Receipt Sync Staging] FROM [dbo].[OfflineReceiptSyncError]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY OfflineReceiptSyncStagingId"

    ''' <summary>
    ''' Returning this class's FilterArguments means filters built by the base class get the default
    ''' deleted-date parameter.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return CType(New FilterArguments, IFilterArguments)
    End Function

    ''' <summary>
    ''' Maps property names to column names for filter expressions. A property not listed throws
    ''' NotSupportedException, so a renamed or new property needs a case here.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String

        Dim sReturn As String
        Select Case m.Name
            Case "ID"
                sReturn = FieldNames.OfflineReceiptSyncErrorId
            Case "OfflineReceiptSyncStagingId"
                sReturn = FieldNames.OfflineReceiptSyncStagingId
            Case "ReceiptNumber"
                sReturn = FieldNames.ReceiptNumber
            Case "PalletNumber"
                sReturn = FieldNames.PalletNumber
            Case "ErrorDetail"
                sReturn = FieldNames.ErrorDetail
            Case "DeletedDate"
                sReturn = FieldNames.DeletedDate
            Case "CreatedDateTime"
                sReturn = FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                sReturn = FieldNames.ConcurTimeStamp
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
        Return sReturn
    End Function
    ''' <summary>
    ''' Overridable function to determine if standard visible fields are returned
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            ' Returning False turns off the standard generic UI for this object.
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String

        Return UniqueDescription
    End Function
    ''' <summary>
    ''' Only the staging id is shown, so two errors on the same staging record describe themselves
    ''' the same way; for example, both read "42".
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New System.Text.StringBuilder

            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(OfflineReceiptSyncStagingId.ToString)

            Return (sb.ToString())
        End Get
    End Property
    ''' <summary>
    ''' A search to find a member record. If the value is not found
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return ""
        End Get
    End Property
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.OfflineReceiptSyncErrorId
        End Get
    End Property
    ''' <summary>
    ''' Returns the display member field e.g. Account Description for the account
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.OfflineReceiptSyncErrorId
        End Get
    End Property
    ''' <summary>
    ''' Returns a description of the entity for use in buttons and list headings (often the same as the value member)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property
    ''' <summary>
    ''' Returns the table name associated with the object
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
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
    '''<summary>
    '''Gets / Sets the ID of current object.
    '''</summary>
    Public Overrides Property ID As Object
        Get
            ' A key that is DBNull is reported as 0, the same value used for an unsaved record.
            If IsDBNull(mDataRow(FieldNames.Id)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.Id)
            End If
        End Get
        Set(Value As Object)
            ' Nothing and DBNull are both stored as DBNull, and the getter then reports 0.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow(FieldNames.Id) = DBNull.Value
            Else
                mDataRow(FieldNames.Id) = Value
            End If
        End Set
    End Property
    '''<summary>
    '''Offline Receipt Sync Staging
    '''</summary>
    '''<value>Returns or sets the OfflineReceiptSyncStagingId value, Foreign key to the offline receipt sync to track status in stagingdatabase</value>
    <DisplayName("Offline Receipt Sync Staging")> _
    <RadPropertyKey("[dbo].[OfflineReceiptSyncError]", "OfflineReceiptSyncStagingId")>
    <Required(ErrorMessage:="Offline Receipt Sync Staging is required")>
    <UIHint("DDLOfflineReceiptSyncStagings")> _
    <RadListFilter(True, 0)> _
    Public Property OfflineReceiptSyncStagingId As Integer
        Get
            ' CInt on this column relies on the default of 0 set in mDataTableInit for new rows.
            Return CInt(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(Value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = Value
        End Set
    End Property

    '''<summary>
    '''    Private variables to support OfflineReceiptSyncStaging
    '''</summary>
    Public ReadOnly Property OfflineReceiptSyncStaging As OfflineReceiptSyncStaging
        Get
            If _offlineReceiptSyncStaging Is Nothing Then
                _offlineReceiptSyncStaging = New OfflineReceiptSyncStaging(mSysArgs, mDbTransaction)
                ' A freshly created staging object is given a new row at once so its ID can be
                ' compared below.
                _offlineReceiptSyncStaging.AddNew()
            End If

            With _offlineReceiptSyncStaging
                ' The cached staging object is reopened whenever its ID no longer matches
                ' OfflineReceiptSyncStagingId, so changing the foreign key is picked up on the
                ' next read. A value of -1 gives a blank new staging record instead of a lookup.
                If CInt(.ID) <> OfflineReceiptSyncStagingId Then
                    If OfflineReceiptSyncStagingId = -1 Then
                        .AddNew()
                    Else
                        Dim rtn As IMethodResult = .OpenRecord(OfflineReceiptSyncStagingId)
                        If rtn.Result <> IMethodResult.MethodResultStatus.Successful Then
                            ' The cache is cleared so the next access tries the open again. The
                            ' With block still holds the old reference, so .ClassNameAsWords on
                            ' the next line reads from the object that failed to open.
                            _offlineReceiptSyncStaging = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & rtn.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _offlineReceiptSyncStaging
        End Get
    End Property
    '''<summary>
    '''Receipt Number
    '''</summary>
    '''<value>Returns or sets the ReceiptNumber value</value>
    <DisplayName("Receipt Number")> _
    <RadPropertyKey("[dbo].[OfflineReceiptSyncError]", "ReceiptNumber")>
    <StringLength(15)>
    Public Property ReceiptNumber As String
        Get
            Return mDataRow("ReceiptNumber")
        End Get
        Set(Value As String)
            ' VB Trim turns Nothing into an empty string, so the column never receives a null from
            ' this setter. The 15-character limit comes from the StringLength attribute and is not
            ' enforced here.
            mDataRow("ReceiptNumber") = Trim(Value)
        End Set
    End Property

    '''<summary>
    '''Pallet Number
    '''</summary>
    '''<value>Returns or sets the PalletNumber value</value>
    <DisplayName("Pallet Number")> _
    <RadPropertyKey("[dbo].[OfflineReceiptSyncError]", "PalletNumber")>
    <StringLength(9)>
    Public Property PalletNumber As String
        Get
            Return mDataRow("PalletNumber")
        End Get
        Set(Value As String)
            ' Trimmed the same way; the 9-character limit is only declared by the attribute.
            mDataRow("PalletNumber") = Trim(Value)
        End Set
    End Property

    '''<summary>
    '''Error Detail
    '''</summary>
    '''<value>Returns or sets the ErrorDetail value</value>
    <DisplayName("Error Detail")> _
    <RadPropertyKey("[dbo].[OfflineReceiptSyncError]", "ErrorDetail")>
    <DataType(DataType.MultilineText)>
    Public Property ErrorDetail As String
        Get
            Return mDataRow("ErrorDetail")
        End Get
        Set(Value As String)
            ' Trimmed the same way; this column has no declared length.
            mDataRow("ErrorDetail") = Trim(Value)
        End Set
    End Property

    '''<summary>
    '''Deleted Date
    '''</summary>
    '''<value>Returns or sets the DeletedDate value</value>
    <DisplayName("Deleted Date")> _
    <RadPropertyKey("[dbo].[OfflineReceiptSyncError]", "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate As Date
        Get
            Return mDataRow(FieldNames.DeletedDate)
        End Get
        Set(Value As Date)
            ' Nothing for a Date is Date.MinValue, and it is stored as Constants.EmptyDateValue.
            ' Any other date marks the record as deleted, and setting EmptyDateValue marks it as
            ' not deleted.
            If Value = Nothing Then Value = Constants.EmptyDateValue
            Me.RecordIsDeleted = (Value <> Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = Value
        End Set
    End Property

    '''<summary>
    '''Created Date Time
    '''</summary>
    '''<value>Returns or sets the CreatedDateTime value</value>
    <DisplayName("Created Date Time")> _
    <RadPropertyKey("[dbo].[OfflineReceiptSyncError]", "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime As Date
        Get
            ' A missing value comes back as Nothing, which for a Date is Date.MinValue.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return mDataRow("CreatedDateTime")
            End If
        End Get
    End Property

    '''<summary>
    '''Concur Time Stamp
    '''</summary>
    '''<value>Returns or sets the ConcurTimeStamp value</value>
    <DisplayName("Concur Time Stamp")> _
    <RadPropertyKey("[dbo].[OfflineReceiptSyncError]", "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return mDataRow("ConcurTimeStamp")
            End If
        End Get
        Set(Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property

    ''' <summary> 
    ''' Adds  a new row record
    ''' </summary> 
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        ' This time comes from the local clock and is not part of the INSERT column list.
        mDataRow(FieldNames.CreatedDateTime) = Date.Now
        ' A new record always starts as not deleted.
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Field values are kept, and the key is reset to 0 with the record marked new, so the next
    ''' save inserts a copy. The copied timestamp is not sent, because on insert the timestamp
    ''' parameter is output only.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow(FieldNames.Id) = 0
    End Sub

    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function
    ''' <summary>
    ''' Check that record exists
    ''' </summary>
    ''' <param name="value">The value to be used as the key</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function RecordExists(value As Object) As Boolean
        ' A DBNull key never exists. Any other value goes through CInt, which throws if the value
        ' cannot convert.
        If IsDBNull(value) Then
            Return False
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                ' Parameters are cleared first so the default deleted-date parameter does not take
                ' part in a lookup by key.
                .ClearFilterParameters()
                .Id = CInt(value)
            End With
            Return RecordExists(filterArgs)
        End If
    End Function
    ''' <summary>
    ''' Called by dataprovider for object
    ''' </summary>
    ''' <param name="dataRow"></param>
    ''' <remarks></remarks>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)

        Dim row As DataRow
        ' The temporary instance is used only to get a row with this class's columns and defaults.
        With New OfflineReceiptSyncError(mSysArgs, mDbTransaction)
            row = .mDataTable.NewRow
        End With
        InitDataRow(dataRow, row, FieldNames.ToArray)

    End Sub
    ''' <summary>
    ''' Retrieves ID neccessary for shortcut reference via earlier version of dbTable (legacy)
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    ''' <summary>
    ''' Returns an array of strings representing the field names for use by the data provider
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    Public Overrides Function OpenRecord(value As Object) As IMethodResult
        ' CInt(Nothing) is 0, so both Nothing and 0 are rejected before any query runs.
        If CInt(value) = CInt(Nothing) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to open record where Id has not been specified.")
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id = value
            End With
            Return OpenRecordByFilterArguments(filterArgs)
        End If
    End Function


    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

        Dim rtn As IMethodResult
        Dim methodResult As New MethodResult
        Dim zalberexAction As IObjectEvents.zalbeRexAction

        If mbIsNew Then
            zalberexAction = IObjectEvents.zalbeRexAction.add
        Else
            zalberexAction = IObjectEvents.zalbeRexAction.Change
        End If
        Dim ctrr As List(Of IValidateRecordResult)

        Select Case mSysArgs.ClientType
            ' WinForm and WebForm clients hand the save to DalvaVanProvider. ValidateRecord and the
            ' database concurrency check below run only for the other client types.
            Case ISystemArguments.ClientTypeIndex.WinForm, ISystemArguments.ClientTypeIndex.WebForm
                Dim mresult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, mresult.ErrorMessage) Then
                    ' The broadcast is sent only after the provider reports a successful save.
                    If broadCastEvents Then Broadcast(zalberexAction, ID)
                    mresult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    mresult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                rtn = mresult
            Case Else
                ' Cleared at the start of each save attempt and set again only when the UPDATE
                ' matches no rows.
                ReOpenRequired = False
                ctrr = ValidateRecord()
                ' The timestamp is also checked with a separate query before any SQL runs, so a
                ' stale record is reported as a validation error rather than as a zero-row update.
                ValidateRecordUsingDatabase(ctrr)
                If ctrr.Count > 0 Then
                    rtn = New MethodResult(ctrr)
                    ' Does not broadcast on validation failure
                ElseIf HasChanges = False Then
                    rtn = New MethodResult(IMethodResult.MethodResultStatus.Successful)
                Else

                    Try
                        Dim myDbCommand As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                        ' Zero rows affected means the concurrency check in the UPDATE failed or
                        ' the row is gone. The method returns here with no audit, no broadcast and
                        ' no AcceptChanges. mbIsNew and OldId keep their old values, and
                        ' ReOpenRequired tells the caller to reload before trying again.
                        If ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                            ReOpenRequired = True
                            Return New MethodResult(IMethodResult.MethodResultStatus.Virgin)
                        End If
                        If mbIsNew Then
                            ' Read back the generated value of the account
                            mDataRow(FieldNames.Id) = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                        End If
                        ' If a TimeStamp is specified update it from the value coming back
                        If FieldNames.ConcurTimeStamp.Length > 0 Then mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, FieldNames.ConcurTimeStamp)

                        ' Audit runs before AcceptChanges and the broadcast goes out after it.
                        ' mbIsNew is cleared last, so an exception at any earlier step leaves the
                        ' object marked new and a retry inserts again.
                        SaveRecordAudit(zalberexAction)
                        mDataRow.AcceptChanges()
                        If broadCastEvents Then Broadcast(zalberexAction, ID)

                        ' From here on, updates target the key just written, including the
                        ' identity read back after an insert.
                        OldId = ID  ' This is now the new Record
                        mbIsNew = False

                        methodResult.Result = IMethodResult.MethodResultStatus.Successful
                    Catch ex As Exception
                        ' Any exception becomes a failed result. mbIsNew, OldId and the row's
                        ' pending changes keep the values they had before the save.
                        methodResult = New MethodResult("Error Saving Offline Receipt Sync Error", ex)
                    End Try
                    rtn = methodResult

                End If
        End Select


        Return rtn
    End Function

    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult

        Dim filterArgs As FilterArguments
        Dim recordId As Integer
        Dim idx As Integer
        Dim methodResult As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForm, ISystemArguments.ClientTypeIndex.WebForm
                Dim mresult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, mresult.ErrorMessage) Then
                    mresult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    mresult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return mresult
            Case Else

                recordId = CInt(parentId)
                filterArgs = New FilterArguments

                With filterArgs

                    For idx = 0 To checkedValues.Length - 1
                        recordId = CInt(checkedValues(idx))
                        .ClearFilterParameters()
                        .Id = recordId

                        '  Add the missing records
                        If RecordExists(filterArgs) = False Then
                            AddNew()

                            methodResult = SaveRecord(False)
                            If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return methodResult

                        End If
                    Next

                    For idx = 0 To unCheckedValues.Length - 1

                        recordId = CInt(unCheckedValues(idx))
                        .ClearFilterParameters()
                        .Id = recordId

                        '  Remove the records
                        If RecordExists(filterArgs) Then
                            EnforceDelete = True
                            methodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return methodResult
                        End If

                    Next
                End With

                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        End Select

    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property


    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim mySqlStringCommand As System.Data.Common.DbCommand

        If mbIsNew Then
            mySqlStringCommand = CreateInsertDbCommand(myDb)
        Else
            mySqlStringCommand = CreateUpdateDbCommand(myDb)
        End If

        ' bIsInsert decides the direction of the timestamp parameter, while mbIsNew picks the
        ' statement. SaveRecord passes mbIsNew for both, and they must agree, or an insert gets an
        ' input timestamp or an update gets no value to compare.
        SaveRecordDbCommandCreateAddParameters(myDb, mySqlStringCommand, bIsInsert)

        Return mySqlStringCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim strSQLInsert As System.Text.StringBuilder = New System.Text.StringBuilder
        strSQLInsert.Append("INSERT INTO [dbo].[OfflineReceiptSyncError](")
        strSQLInsert.Append(DISPLAY_FIELDNAME)
        strSQLInsert.Append(", ReceiptNumber")
        strSQLInsert.Append(", PalletNumber")
        strSQLInsert.Append(", ErrorDetail")
        strSQLInsert.Append(", DeletedDate")
        strSQLInsert.Append(") VALUES(")
        strSQLInsert.Append(" @OfflineReceiptSyncStagingId")
        strSQLInsert.Append(", @ReceiptNumber")
        strSQLInsert.Append(", @PalletNumber")
        strSQLInsert.Append(", @ErrorDetail")
        strSQLInsert.Append(", @DeletedDate")
        ' SCOPE_IDENTITY returns the identity created in this scope by this INSERT, and the same
        ' statement reads the new row's ConcurTimeStamp. Both values come back through output
        ' parameters in one round trip. CreatedDateTime is not in the column list, so the value
        ' set in AddNew is never written by this command.
        strSQLInsert.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[OfflineReceiptSyncError] WHERE OfflineReceiptSyncErrorId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(strSQLInsert.ToString)
    End Function
    Protected Overrides Function CreateUpdateDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

        Dim strSQLUpdate As New Text.StringBuilder
        strSQLUpdate.Append("UPDATE [dbo].[OfflineReceiptSyncError] SET ")

        strSQLUpdate.Append(SaveRecordUpdateSQLGet)
        ' The timestamp in the WHERE clause makes the UPDATE touch zero rows if another user has
        ' saved the row since it was read. SaveRecord treats that zero count as a concurrency
        ' failure and returns Virgin.
        strSQLUpdate.Append(" WHERE OfflineReceiptSyncErrorId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' ReturnId is set to @WhereId so the output parameter holds a value on updates as well as
        ' inserts. The timestamp is read back after the update so the next save compares against
        ' the current value.
        strSQLUpdate.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[OfflineReceiptSyncError] WHERE OfflineReceiptSyncErrorId=@WhereId")

        Dim Command As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(strSQLUpdate.ToString)
        ' WhereId uses OldId, the key the record was opened or last saved with, not the current ID
        ' column. A key changed in memory therefore still updates the original row.
        myDb.AddInParameter(Command, "WhereId", DbType.Int32, OldId)

        Return Command
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)

        ' These parameter names must match the placeholders used in the INSERT and UPDATE text.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, OfflineReceiptSyncStagingId)

        myDb.AddInParameter(myDbCommand, FieldNames.ReceiptNumber, DbType.String, ReceiptNumber)

        myDb.AddInParameter(myDbCommand, FieldNames.PalletNumber, DbType.String, PalletNumber)

        myDb.AddInParameter(myDbCommand, FieldNames.ErrorDetail, DbType.String, ErrorDetail)

        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)

        ' The timestamp parameter is added as a SqlParameter on a cast SqlCommand, so this only
        ' works with a SqlClient command; any other provider throws InvalidCastException here. On
        ' insert the parameter is output only. On update it carries the timestamp read at open
        ' into the WHERE clause and brings back the new one.
        Dim bParam As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            bParam.Direction = ParameterDirection.Output
        Else
            bParam.Direction = ParameterDirection.InputOutput
            bParam.Value = ConcurTimeStamp
        End If

        ' ReturnId is read back after an insert to set the new key.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Performs validation on this record object prior to save and returns a list of Validate Record Errors
    ''' </summary>
    ''' <returns>List(Of IValidateRecordResult)</returns>
    ''' <remarks></remarks>
    Public Overrides Function [ValidateRecord]() As List(Of IValidateRecordResult)
        Dim returnList As New List(Of IValidateRecordResult) 'initialise the list to return
        With returnList


            ' An Integer compared with Nothing is a comparison with 0, the column default, so an
            ' unset staging id fails validation. A value of -1 passes.
            If OfflineReceiptSyncStagingId = Nothing Then
                .Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Offline Receipt Sync Staging must be specified."))
            End If


        End With
        Return returnList
    End Function

    ''' <summary>
    ''' Validations that require a database trip
    ''' </summary>
    ''' <param name="errors">List to add results to.</param>
    ''' <remarks></remarks>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        ' Check that the record is not being updated by another user
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If
    End Sub
    ''' <summary>
    ''' Checks if the time stamp has not been updated since this record was opened
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' FieldNames.ConcurTimeStamp is a non-empty constant, so the database check always runs.
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' The check uses OldId, the key the record was opened with.
            .Id = OldId
            .ConcurTimeStamp = Me.ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function

    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Dim rtn As IMethodResult

        ' Equals(0) matches only a boxed Integer zero, so a zero of another type passes this
        ' check.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to delete " & ClassNameAsWords & " & record where OfflineReceiptSyncErrorId has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForm, ISystemArguments.ClientTypeIndex.WebForm
                Dim mresult As New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, mresult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    mresult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    mresult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                rtn = mresult
            Case Else
                Try

                    rtn = OpenRecord(value)
                    ' With EnforceDelete set, this early return is skipped and the delete runs
                    ' again on a record that is already deleted.
                    If rtn.Result = IMethodResult.MethodResultStatus.Successful AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then     ' Already Deleted
                        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    End If


                    ' Fail if record does not exist
                    If rtn.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return rtn
                    End If

                    ' ignoreWarnings is passed as True here, so warnings never stop this delete;
                    ' only errors do.
                    rtn = DeleteRecordOK(value, True)
                    If rtn.Result <> IMethodResult.MethodResultStatus.Successful Then Return rtn


                    rtn = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If rtn.Result <> IMethodResult.MethodResultStatus.Successful Then Return rtn


                    Dim filterArgs As New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id = value


                        Using myDbCommand As System.Data.Common.DbCommand = CreateDeleteDbCommand(filterArgs)
                            ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                        End Using
                    End With
                    RecordIsDeleted = True
                    DeleteRecordAudit()

                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)

                    Return (New MethodResult(IMethodResult.MethodResultStatus.Successful))

                Catch ex As Exception
                    If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting 'Offline Receipt Sync Error' Record: " & ex.Message, ex)
                    End If

                End Try
        End Select

        Return rtn
    End Function

    ''' <summary>
    ''' Overridable routine to determine if it is OK to delete the object
    ''' </summary>
    ''' <param name="value">The value of the key of the record to be deleted</param>
    ''' <param name="ignoreWarnings">Ignore warnings, used to indicate that user has already confirmed a delete operation.</param>
    ''' <returns>MethodResult indicating outcome</returns>
    ''' <remarks></remarks>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim mr As New MethodResult(IMethodResult.MethodResultStatus.Failure)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForm, ISystemArguments.ClientTypeIndex.WebForm
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, mr.ErrorMessage, mr.WarningMessage, ignoreWarnings) Then mr.Result = IMethodResult.MethodResultStatus.Successful Else mr.Result = IMethodResult.MethodResultStatus.Failure
                Return mr
            Case Else

                Dim sObjectName As String = ClassNameAsWords

                ' Fail if an error has been already been generated
                If Len(mr.ErrorMessage) > 0 Then Return mr

                ' Already flagged as OK
                If ignoreWarnings Then
                    Return (New MethodResult(IMethodResult.MethodResultStatus.Successful))
                End If

                ' Return a warning message if present
                If Len(mr.WarningMessage) > 0 Then Return mr


                ' All checks have been done and it is OK to proceed
                mr.Result = IMethodResult.MethodResultStatus.Successful
                Return mr
        End Select

    End Function
    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' The worker instance gets only mSysArgs, not this object's mDbTransaction.
        Return DeleteRecordsByIds(New OfflineReceiptSyncError(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments
        ' The new FilterArguments carries its default deleted-date parameter into the delete.
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function
    ''' <summary>
    ''' Overridable method to delete child records associated with this record
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="broadCastEvents"></param>
    ''' <param name="ignoreWarnings"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Offline Receipt Sync Error", ex)
        End Try
    End Function
    ' Enforced Delete

    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        ' With EnforceDelete set, the constructor's default parameters are cleared, so the delete
        ' filter is not limited by deleted date.
        If EnforceDelete Then filterArgs.ClearFilterParameters()

        Return filterArgs
    End Function

    Public Function DeleteRecordsByOfflineReceiptSyncStagingId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.OfflineReceiptSyncStagingId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    ''' <summary>
    ''' Overridable function to recover a deleted record
    ''' </summary>
    ''' <param name="value">The id of the record to be re-activated.</param>
    ''' <remarks></remarks>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        ' FieldNames.DeletedDate is a non-empty constant, so reactivation always goes ahead.
        If FieldNames.DeletedDate.Length = 0 Then Exit Sub
        ' A separate instance does the reopen and save, so this object's own row and state are
        ' left as they were.
        Dim obj As New OfflineReceiptSyncError(mSysArgs, mDbTransaction)
        Dim rtn As IMethodResult
        rtn = obj.OpenRecord(value)
        If rtn.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New ApplicationException(rtn.ErrorMessage)

        ' The deleted date is captured before it is cleared and moved back one minute, so children
        ' deleted in the same operation can be matched by date. For example, a parent deleted at
        ' 10:15:30 gives 10:14:30, and children with a deleted date at or after that qualify.
        Dim dtmOrignalDeletedDate As Date = obj.DeletedDate.AddMinutes(-1)
        obj.DeletedDate = Constants.EmptyDateValue
        rtn = obj.SaveRecord()
        If rtn.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New ApplicationException(rtn.ErrorMessage)

        ReActivateChildRecords(value, dtmOrignalDeletedDate)
    End Sub
    ''' <summary>
    ''' Overridable method to re-active child records that were deleted at the same time as the parent.
    ''' </summary>
    ''' <param name="value">The ID of the parent record that has been re-activated</param>
    ''' <remarks></remarks>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)

    End Sub

    ''' <summary>
    ''' Retrieves a queryable list of all OfflineReceiptSyncError
    ''' </summary>
    ''' <returns>IQueryable(Of OfflineReceiptSyncError)</returns>
    ''' <remarks></remarks>
    Public Function OfflineReceiptSyncErrors() As IQueryable(Of OfflineReceiptSyncError)
        Return OfflineReceiptSyncErrors(New FilterArguments)
    End Function
    Private Function OfflineReceiptSyncErrors(filterArgs As IFilterArguments) As IQueryable(Of OfflineReceiptSyncError)
        Dim alBusObjs As New List(Of OfflineReceiptSyncError)
        Dim datTable As DataTable
        Dim sqlSELECT As String = "SELECT  OfflineReceiptSyncErrorId, OfflineReceiptSyncStagingId, ReceiptNumber, PalletNumber, ErrorDetail, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[OfflineReceiptSyncError]"
        Dim sqlORDERBY As String = String.Empty

        Using myDbCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sqlSELECT, sqlORDERBY)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each row As DataRow In datTable.Rows
            Dim obj As New OfflineReceiptSyncError(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(row)
            alBusObjs.Add(obj)
        Next row


        ' The rows are already loaded into objects, so LINQ applied to the result runs in memory,
        ' not in SQL.
        Return alBusObjs.ToArray().AsQueryable()
    End Function


    ''' <summary>
    ''' Overridable method returning a DataTable representing An Advanced List of Offline Receipt Sync Error
    ''' </summary>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Public Overrides Function ListAsDataTable() As DataTable
        Dim filter As New FilterArguments
        Return Me.ListAsDataTable(filter)
    End Function
    ''' <summary>
    ''' Overridable method returning a DataTable representing the filter List of Offline Receipt Sync Error
    ''' </summary>
    ''' <param name="filterArgs">A FilterArguments object to filter the records available.</param>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Dim sqlSELECT As String
        Dim sqlGROUPBY As String
        Dim sqlORDERBY As String
        Dim sqlWHERE As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForm, ISystemArguments.ClientTypeIndex.WebForm
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                ' Only the empty argument is supported, and any other value throws.
                Select Case filterArgs.OptionalStringArgument

                    Case ""
                        sqlSELECT = LIST_SQL
                        sqlORDERBY = LIST_SQL_ORDER_BY
                        sqlGROUPBY = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                sqlWHERE = CreateWhereFromArrayList(filterArgs)

                Using myDbCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sqlSELECT, sqlWHERE, sqlORDERBY, sqlGROUPBY)
                    Return ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                End Using
        End Select


    End Function

    ''' <summary>
    ''' Overridable to retrieve the data objects information to display in the auto complete drop down list
    ''' </summary>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Overrides Function FetchListForComboControl() As DataTable
        Dim filter As New FilterArguments
        Return Me.FetchListForComboControl(filter)
    End Function
    ''' <summary>
    ''' Overridable to retrieve the data objects information to display in the auto complete drop down list
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        Dim sqlSELECT As String
        Dim sqlORDERBY As String
        Dim sqlWHERE As String
        Dim sqlGROUPBY As String

        Select Case filterArgs.OptionalStringArgument

            Case ""
                sqlGROUPBY = ""
                sqlORDERBY = ""
                ' LEFT OUTER JOIN keeps errors whose staging row is missing, and their display
                ' text comes back null. FetchList uses an INNER JOIN, which drops such errors.
                sqlSELECT = "SELECT  [dbo].[OfflineReceiptSyncError].OfflineReceiptSyncErrorId As [ID], [dbo].[OfflineReceiptSyncStaging].SerializedXmlData AS [Offline Receipt Sync Staging] FROM [dbo].[OfflineReceiptSyncError]  LEFT OUTER JOIN [dbo].[OfflineReceiptSyncStaging] ON [dbo].[OfflineReceiptSyncError].OfflineReceiptSyncStagingId = [dbo].[OfflineReceiptSyncStaging].OfflineReceiptSyncStagingId"

                ' This replaces the empty ORDER BY set above, so the combo list is sorted by the
                ' staging text.
                sqlORDERBY = " ORDER BY dbo.OfflineReceiptSyncStaging.SerializedXmlData ASC"

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        sqlWHERE = CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, sqlSELECT, sqlWHERE, sqlORDERBY, sqlGROUPBY)
    End Function


    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim mappedFieldNames As String() = New String() {}
        mappedFieldNames = GetMappedFieldNames(mappedFieldNames)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, mappedFieldNames)
    End Function
    ''' <summary>
    ''' Overridable method to retrieve Offline Receipt Sync Error information for an initial display
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function
    ''' <summary>
    ''' Overridable method to retrieve Offline Receipt Sync Error information for an initial display
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
        ' A missing filter becomes a new FilterArguments, which brings in the default deleted-date
        ' parameter.
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If
        Dim sqlSELECT As String
        Dim sqlADDITIONALJOINS As String
        Dim sqlWHERE As String

        Select Case filterArgs.OptionalStringArgument

            Case ""
                ' The INNER JOIN means errors without a matching staging row never appear in this
                ' list.
                sqlSELECT = "SELECT [dbo].[OfflineReceiptSyncError].OfflineReceiptSyncErrorId AS [ID], [dbo].[OfflineReceiptSyncStaging].OfflineReceiptSyncStagingId, " & "[dbo].[OfflineReceiptSyncStaging].SerializedXmlData AS [Offline Receipt Sync Staging], " & "[dbo].[OfflineReceiptSyncError].ReceiptNumber AS [Receipt Number], " & "[dbo].[OfflineReceiptSyncError].PalletNumber AS [Pallet Number], " & "[dbo].[OfflineReceiptSyncError].ErrorDetail AS [Error Detail], " & "[dbo].[OfflineReceiptSyncError].DeletedDate AS [Deleted Date], " & "[dbo].[OfflineReceiptSyncError].ConcurTimeStamp AS [Concur Time Stamp] " & "FROM [dbo].[OfflineReceiptSyncError]  INNER JOIN dbo.[OfflineReceiptSyncStaging] ON [dbo].[OfflineReceiptSyncError].[OfflineReceiptSyncStagingId] = dbo.[OfflineReceiptSyncStaging].[OfflineReceiptSyncStagingId]"
                sqlADDITIONALJOINS = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select


        sqlWHERE = CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, sqlSELECT, sqlWHERE, orderBySql, sqlADDITIONALJOINS)
    End Function


    ''' <summary>
    ''' Overridable method to retrieve datasets from a stored procedure
    ''' </summary>
    ''' <param name="fetchName">Unique name to identify the stored procedure</param>
    ''' <param name="filterArgs"></param>
    ''' <returns>System.Data.DataSet</returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, filterArgs As IFilterArguments) As System.Data.DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForm, ISystemArguments.ClientTypeIndex.WebForm
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                ' No fetch names are handled on the direct path, so the code below always throws.
                Select Case fetchName

                    Case Else

                End Select

                Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
        End Select


    End Function

    ''' <summary>
    ''' Overridable method to process generic operations for the object.
    ''' </summary>
    ''' <param name="methodName">The name of the method to be executed.</param>
    ''' <param name="szData">The data defining the operation.</param>
    ''' <param name="errMsg">Any error messages returned by the operation.</param>
    ''' <remarks></remarks>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForm, ISystemArguments.ClientTypeIndex.WebForm
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                ' No methods are handled on the direct path; the call always returns False with
                ' errmsg set.
                Select Case methodName

                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
                        Return False
                End Select
        End Select

    End Function
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForm, ISystemArguments.ClientTypeIndex.WebForm
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                ' No fetch names are handled on the direct path; the call always returns False
                ' with errMsg set.
                Select Case fetchName

                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                        Return False
                End Select
        End Select

    End Function

    ''' <summary>
    ''' Retrieves a List of all OfflineReceiptSyncError
    ''' </summary>
    ''' <returns>List(Of OfflineReceiptSyncError)</returns>
    ''' <remarks></remarks>
    Public Function ListAsOfflineReceiptSyncErrors() As List(Of OfflineReceiptSyncError)
        ' Nothing is passed rather than a new FilterArguments, so the default deleted-date
        ' parameter from the FilterArguments constructor is not part of this query.
        ' OfflineReceiptSyncErrors() passes a new FilterArguments instead.
        Return ListAsOfflineReceiptSyncErrors(Nothing)
    End Function
    Private Function ListAsOfflineReceiptSyncErrors(filterArgs As IFilterArguments) As List(Of OfflineReceiptSyncError)
        Dim alBusObjs As New List(Of OfflineReceiptSyncError)
        Dim datTable As DataTable
        Dim sqlSELECT As String = "SELECT  OfflineReceiptSyncErrorId, OfflineReceiptSyncStagingId, ReceiptNumber, PalletNumber, ErrorDetail, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[OfflineReceiptSyncError]"
        Dim sqlORDERBY As String = String.Empty


        Using myDbCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sqlSELECT, sqlORDERBY)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each row As DataRow In datTable.Rows
            Dim obj As New OfflineReceiptSyncError(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(row)
            alBusObjs.Add(obj)
        Next row

        Return alBusObjs
    End Function

    ''' <summary>
    ''' Retrieves a queryable list of OfflineReceiptSyncError for a specific Offline Receipt Sync Staging
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns>IQueryable(Of OfflineReceiptSyncError)</returns>
    ''' <remarks></remarks>
    Public Function OfflineReceiptSyncErrorsByOfflineReceiptSyncStagingId(ByVal value As Integer, deletedDate As Date) As IQueryable(Of OfflineReceiptSyncError)
        Dim filterArgs As New FilterArguments
        ' Rows are kept only where DeletedDate is on or after the given date.
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OfflineReceiptSyncStagingId = value
        Return OfflineReceiptSyncErrors(filterArgs)
    End Function
    ''' <summary>
    ''' Returns a DataTable representing an advancedlist of Offline Receipt Sync Error for a specific Offline Receipt Sync Staging
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Public Function ListAsDataTableByOfflineReceiptSyncStagingId(ByVal value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OfflineReceiptSyncStagingId = value
        Return ListAsDataTable(filterArgs)
    End Function
    ''' <summary>
    ''' Retrieves a List of OfflineReceiptSyncError for a specific Offline Receipt Sync Staging
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns>List(Of OfflineReceiptSyncError)</returns>
    ''' <remarks></remarks>
    Public Function ListAsOfflineReceiptSyncErrorsByOfflineReceiptSyncStagingId(ByVal value As Integer, deletedDate As Date) As List(Of OfflineReceiptSyncError)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OfflineReceiptSyncStagingId = value
        Return ListAsOfflineReceiptSyncErrors(filterArgs)
    End Function
    ''' <summary>
    ''' Returns a DataTable representing an advancedlist of Offline Receipt Sync Error for a specific Offline Receipt Sync Staging
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Public Function FetchListForComboControlByOfflineReceiptSyncStagingId(ByVal value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OfflineReceiptSyncStagingId = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Retrieves a queryable list of OfflineReceiptSyncError for a specific Deleted Date
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns>IQueryable(Of OfflineReceiptSyncError)</returns>
    ''' <remarks></remarks>
    Public Function OfflineReceiptSyncErrorsByDeletedDate(ByVal value As Date) As IQueryable(Of OfflineReceiptSyncError)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return OfflineReceiptSyncErrors(filterArgs)
    End Function
    ''' <summary>
    ''' Returns a DataTable representing an advancedlist of Offline Receipt Sync Error for a specific Deleted Date
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    ''' <summary>
    ''' Retrieves a List of OfflineReceiptSyncError for a specific Deleted Date
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns>List(Of OfflineReceiptSyncError)</returns>
    ''' <remarks></remarks>
    Public Function ListAsOfflineReceiptSyncErrorsByDeletedDate(ByVal value As Date) As List(Of OfflineReceiptSyncError)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsOfflineReceiptSyncErrors(filterArgs)
    End Function
    ''' <summary>
    ''' Returns a DataTable representing an advancedlist of Offline Receipt Sync Error for a specific Deleted Date
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function RecordCountByOfflineReceiptSyncStagingId(ByVal value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OfflineReceiptSyncStagingId = value
        Return RecordCount(filterArgs)
    End Function
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

#Region " Class FilterArguments "
    ''' <summary>
    ''' Filter arguments for Offline Receipt Sync Error objects
    ''' </summary>
    ''' <remarks></remarks>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Filter enabling IN clause in database queries, to be used with '=' argument... 
        ''' All parameters will be added as a comma delimited text list and used as dbType.String
        ''' </summary>
        ''' <value>comma delimited list of dbParameters values</value>
        ''' <remarks></remarks>
        WriteOnly Property SyncErrorIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(Value As List(Of Integer))
                ' The list becomes an IN clause on the key, used with the "=" operator.
                Me.SetFilter(OfflineReceiptSyncError.TABLE_NAME, FieldNames.OfflineReceiptSyncErrorId, DbType.Int32, Value, arithOperator, "SyncErrorIds", "SyncErrorIds")
            End Set
        End Property

        '''<summary>
        '''Offline Receipt Sync Error Id
        '''</summary>
        Public Property Id(Optional arithOperator As String = "=") As Integer
            Get
                ' When no Id filter has been set, the getter returns 0.
                Return GetFilterValue(OfflineReceiptSyncError.TABLE_NAME, FieldNames.OfflineReceiptSyncErrorId, 0)
            End Get
            Set(Value As Integer)
                SetFilter(OfflineReceiptSyncError.TABLE_NAME, FieldNames.OfflineReceiptSyncErrorId, DbType.Int32, Value, arithOperator)
            End Set
        End Property
        '''<summary>
        '''Offline Receipt Sync Staging Id 
        '''</summary>
        Public Property OfflineReceiptSyncStagingId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(OfflineReceiptSyncError.TABLE_NAME, OfflineReceiptSyncError.DISPLAY_FIELDNAME, 0)
            End Get
            Set(Value As Integer)
                SetFilter(OfflineReceiptSyncError.TABLE_NAME, OfflineReceiptSyncError.DISPLAY_FIELDNAME, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        '''<summary>
        '''Receipt Number 
        '''</summary>
        <StringLength(15)> _
        Public Property ReceiptNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(OfflineReceiptSyncError.TABLE_NAME, FieldNames.ReceiptNumber, "")
            End Get
            Set(Value As String)
                SetFilter(OfflineReceiptSyncError.TABLE_NAME, FieldNames.ReceiptNumber, DbType.String, Value, arithOperator)
            End Set
        End Property

        '''<summary>
        '''Pallet Number 
        '''</summary>
        <StringLength(9)> _
        Public Property PalletNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(OfflineReceiptSyncError.TABLE_NAME, FieldNames.PalletNumber, "")
            End Get
            Set(Value As String)
                SetFilter(OfflineReceiptSyncError.TABLE_NAME, FieldNames.PalletNumber, DbType.String, Value, arithOperator)
            End Set
        End Property

        '''<summary>
        '''Error Detail 
        '''</summary>
        <DataType(DataType.MultilineText)> _
        Public Property ErrorDetail(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(OfflineReceiptSyncError.TABLE_NAME, FieldNames.ErrorDetail, "")
            End Get
            Set(Value As String)
                SetFilter(OfflineReceiptSyncError.TABLE_NAME, FieldNames.ErrorDetail, DbType.String, Value, arithOperator)
            End Set
        End Property

        '''<summary>
        '''Deleted Date 
        '''</summary>
        <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
        Public Property DeletedDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(OfflineReceiptSyncError.TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(Value As Date)
                SetFilter(OfflineReceiptSyncError.TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter record Deleted Date between two dates (up to the second)
        ''' </summary>
        ''' <param name="fromDate"></param>
        ''' <param name="toDate"></param>
        ''' <remarks></remarks>
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(OfflineReceiptSyncError.TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        '''<summary>
        '''Created Date Time 
        '''</summary>
        <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
        Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(OfflineReceiptSyncError.TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(Value As Date)
                SetFilter(OfflineReceiptSyncError.TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter record Created Date Time between two dates (up to the second)
        ''' </summary>
        ''' <param name="fromDate"></param>
        ''' <param name="toDate"></param>
        ''' <remarks></remarks>
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(OfflineReceiptSyncError.TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        '''<summary>
        '''TimeStamp field used to force concurrency.
        '''</summary>
        <UIHint("HiddenInput")> _
        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(OfflineReceiptSyncError.TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(Value As Byte())
                SetFilter(OfflineReceiptSyncError.TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, Value, arithOperator)
            End Set
        End Property



        Public Sub New()
            MyBase.New()
            ' Every new FilterArguments starts with the default deleted-date parameter. Any query
            ' built from one, including DeleteAllRecords and OfflineReceiptSyncErrors(), is
            ' limited by it unless the parameters are cleared.
            AddDefaultDeletedDateParameter(OfflineReceiptSyncError.TABLE_NAME, FieldNames.DeletedDate)
        End Sub
    End Class
#End Region

#Region " Class FieldNames "
    ''' <summary>
    ''' Provides a strongly typed field names to be used in 
    ''' dbCommands.AddInParameters and dbCommands.AddOutParameters 
    ''' to retrieve data from a data base.
    ''' </summary>
    ''' <remarks></remarks>
    Public Class FieldNames
        Public Const Id As String = "OfflineReceiptSyncErrorId"
        ' Future Proof
        Public Const OfflineReceiptSyncErrorId As String = "OfflineReceiptSyncErrorId"
        Public Const OfflineReceiptSyncStagingId As String = "OfflineReceiptSyncStagingId"
        Public Const ReceiptNumber As String = "ReceiptNumber"
        Public Const PalletNumber As String = "PalletNumber"
        Public Const ErrorDetail As String = "ErrorDetail"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' The column list must stay in step with FieldNames.ToArray and the columns in
        ''' mDataTableInit.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  OfflineReceiptSyncErrorId, OfflineReceiptSyncStagingId, ReceiptNumber, PalletNumber, ErrorDetail, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[OfflineReceiptSyncError]"

        ''' <summary>
        ''' The order must match the columns built in mDataTableInit and the select in
        ''' OpenRecordSelect, because InitDataRow and GetFieldNames both use this array.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {OfflineReceiptSyncErrorId,
                                 OfflineReceiptSyncStagingId,
                                 ReceiptNumber,
                                 PalletNumber,
                                 ErrorDetail,
                                 DeletedDate,
                                 CreatedDateTime,
                                 ConcurTimeStamp
                                }

        End Function
    End Class
#End Region

    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            ' Loading record data sets OldId to the loaded key so a later UPDATE targets that row.
            ' A key of 0 marks the object as new, so the next save inserts. RecordIsDeleted is
            ' derived from the loaded deleted date.
            If mDataRow Is Nothing Then Me.NewData()
            RecordDataToDataRow(value, mDataRow)
            OldId = ID
            ' A key of 0 marks the loaded record as not yet saved.
            mbIsNew = (CInt(mDataRow(FieldNames.Id)) = 0)
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable.Columns
            ' The defaults of 0 and "" mean a new row never holds DBNull in these columns, so the
            ' Integer and String getters can convert without a null check. CreatedDateTime has no
            ' default and ConcurTimeStamp defaults to DBNull, which is why their getters test for
            ' DBNull.
            .Add(New DataColumn(FieldNames.Id, GetType(Integer)) With {.DefaultValue = 0})

            .Add(New DataColumn(DISPLAY_FIELDNAME, GetType(Integer)) With {.DefaultValue = 0})
            .Add(New DataColumn(FieldNames.ReceiptNumber, GetType(String)) With {.DefaultValue = ""})
            .Add(New DataColumn(FieldNames.PalletNumber, GetType(String)) With {.DefaultValue = ""})
            .Add(New DataColumn(FieldNames.ErrorDetail, GetType(String)) With {.DefaultValue = ""})
            .Add(New DataColumn(FieldNames.DeletedDate, GetType(Date)) With {.DefaultValue = Constants.EmptyDateValue})
            .Add(New DataColumn(FieldNames.CreatedDateTime, GetType(Date)))
            .Add(New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte())) With {.DefaultValue = Nothing})
        End With
    End Sub
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub
    Public Sub New(ByVal sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)

        MyBase.New(sysArgs, transaction)
    End Sub
    ''' <summary>
    ''' Performs instance common initialisation for constructor methods
    ''' </summary>
    ''' <param name="sysArgs">The common argument data object and connectivity layer provider to the database</param>
    ''' <param name="transaction">A database transaction to atomise database updates</param>
    ''' <remarks></remarks>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)

        ' This text appears in error messages, for example when a linked record fails to open.
        ClassNameAsWords = ClassNameToText

        ' This object can be deleted
        UsesDeletedDate = True
    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    Public Function FetchDataForProcessing(filterArgs As FilterArguments) As DataTable
        ' Only the key, pallet number and error detail come from the table. ErrorDetail is
        ' returned under the name Status, and ProductDescription, StatusId, Packs and PalletWeight
        ' are the constants '' and 0 on every row.
        Dim sql As String = "SELECT OfflineReceiptSyncErrorId, PalletNumber, '' AS ProductDescription, ErrorDetail AS Status, 0 AS StatusId, 0 AS Packs, 0 AS PalletWeight FROM OfflineReceiptSyncError"
        Dim sqlOrderBy As String = ""
        Dim sqlGroupBy As String = ""
        Dim sqlWhere As String = CreateWhereFromArrayList(filterArgs)
        Using myDbCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql, sqlWhere, sqlOrderBy, sqlGroupBy)
            Return ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
    End Function
End Class
