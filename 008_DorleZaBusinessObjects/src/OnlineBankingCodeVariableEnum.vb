' Maps one row of the OnlineBankingCodeVariableEnum table to a business object and provides its
' read, save, soft-delete, reactivate and list operations. Each property reads or writes a single
' in-memory DataRow whose columns are defined by mDataTableInit. Two flags drive saves: mbIsNew
' chooses between the INSERT and UPDATE commands, and OldId names the row an update targets. The
' ConcurTimeStamp column is compared on update and read back after every save, which gives
' optimistic concurrency. When the client type is ClientServerSqlDirect or
' ClientServerSqlViaWebApi, most operations are handed whole to mSysArgs.DalvaVanProvider.
' Otherwise they build and run SQL locally through the base class helpers.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.Data

''' <summary>
''' Every property reads and writes mDataRow, so a row must exist before any property is touched.
''' AddNew, RecordData or an open call provides it. The Required and StringLength(50) annotations
''' apply to UI validation only; ValidateRecord repeats the required checks in code before a local
''' save.
''' </summary>
<DataContract>
Public Class OnlineBankingCodeVariableEnum
    Inherits BaseBusinessClass

#Region "BOProperties"
    ''' <summary>
    ''' ONLINEBANKINGCODEVARIABLEENUMCODE
    ''' </summary>
    <Required(ErrorMessage:="Code is required")>
    <StringLength(50)>
    <RadPropertyKey(TABLE_NAME, "OnlineBankingCodeVariableEnumCode")>
    <DisplayName("Code")>
    Public Property OnlineBankingCodeVariableEnumCode As String
        Get
            ' The value comes straight from the row. After AddNew it is the column default of "",
            ' not Nothing.
            Return mDataRow("OnlineBankingCodeVariableEnumCode")
        End Get
        Set(value As String)
            ' Trim strips leading and trailing spaces before storage, so " AB " is stored as "AB".
            ' The Visual Basic Trim function turns Nothing into "", so clearing the property
            ' stores an empty string, which ValidateRecord then reports.
            mDataRow("OnlineBankingCodeVariableEnumCode") = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' ONLINEBANKINGCODEVARIABLEENUMDESCRIPTION
    ''' </summary>
    <Required(ErrorMessage:="Description is required")>
    <StringLength(50)>
    <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)>
    <DisplayName("Description")>
    Public Property OnlineBankingCodeVariableEnumDescription As String
        Get
            ' The column name comes from DISPLAY_FIELDNAME, the same constant used for
            ' DisplayMember, the list ORDER BY and the filter mapping. Renaming the column
            ' therefore means changing only that constant.
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(value As String)
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' DELETEDDATE
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, "DeletedDate")>
    <DisplayName("Deleted Date")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate As Date
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(value As Date)
            ' A Date of Nothing is normalised to Constants.EmptyDateValue, so the row never holds
            ' the default Date. RecordIsDeleted is kept in step: it is False only when the stored
            ' value equals EmptyDateValue, and any other date marks the record deleted.
            If value = Nothing Then
                value = Constants.EmptyDateValue
            End If
            Me.RecordIsDeleted = value <> Constants.EmptyDateValue
            mDataRow("DeletedDate") = value
        End Set
    End Property

    ''' <summary>
    ''' CREATEDDATETIME
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
    <DisplayName("Created Date Time")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime As Date
        Get
            ' The CreatedDateTime column is created with no default, so a row that was not started
            ' by AddNew can hold DBNull here. In that case the getter returns Nothing, which for a
            ' Date is its minimum value.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            End If

            Return mDataRow("CreatedDateTime")
        End Get
    End Property

    ''' <summary>
    ''' CONCUR TIME STAMP
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
    <DisplayName("Concur Time Stamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            ' A DBNull timestamp, as on a fresh row, is returned as Nothing rather than raising a
            ' cast error. The update command sends this value as the expected timestamp.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            End If
            Return mDataRow("ConcurTimeStamp")
        End Get
        Set(value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property
#End Region

#Region "BOEvents"
    ''' <summary>
    ''' Starts a fresh unsaved record. Setting mbIsNew makes the next save build an INSERT, and
    ''' OldId 0 ensures no update can target an earlier row. CreateDataRow replaces the current row,
    ''' so any unsaved edits are discarded.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        ' CreatedDateTime is set only in memory. The INSERT command does not list this column, so
        ' the stored value is whatever the database assigns.
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub
    ''' <summary>
    ''' Keeps the current field values but clears the Id and OldId and sets mbIsNew. The next
    ''' SaveRecord then inserts a copy as a new row instead of updating the original.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("OnlineBankingCodeVariableEnumId") = 0
    End Sub

    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' A DBNull id is reported as not existing without a query. Any other value becomes an Id
    ''' equality filter and goes through the filter-based RecordExists overload.
    ''' </summary>
    Public Overrides Function RecordExists(value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        End If
        Dim filter As New OnlineBankingCodeVariableEnum.FilterArguments()
        With filter
            .ClearFilterParameters()
            .Id() = value
            Return RecordExists(filter)
        End With
    End Function
#End Region


#Region "Crud"

    ''' <summary>
    ''' Inits the data row.
    ''' </summary>
    ''' <param name="dataRow">The data row.</param>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A new instance is built only to obtain a fresh row from its own table. The base overload
        ' then receives the target row and the full column list from FieldNames.ToArray.
        Dim targetRow = New OnlineBankingCodeVariableEnum(mSysArgs, mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, targetRow, OnlineBankingCodeVariableEnum.FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(value As String) As Integer
        ' Delegates to the base generic lookup and fixes the id type to Integer, matching the
        ' Integer primary key column.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return OnlineBankingCodeVariableEnum.FieldNames.ToArray
    End Function

    Public Overrides Function OpenRecord(value As Object) As IMethodResult
        ' CInt turns Nothing into 0 as well, so both a zero id and a Nothing id fail here without
        ' reaching the database.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        End If

        Dim filter As New OnlineBankingCodeVariableEnum.FilterArguments()
        With filter
            .ClearFilterParameters()
            .Id() = value
            Return OpenRecordByFilterArguments(filter)
        End With
    End Function
    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens a record by its Code column with an equality filter. The Code is kept unique by
    ''' ValidateRecordUsingDatabase, so one match is expected.
    ''' </summary>
    Public Function OpenRecordByOnlineBankingCodeVariableEnumCode(
                ByVal onlineBankingCodeVariableEnumCode As System.String) As IMethodResult
        Dim filterargs As New OnlineBankingCodeVariableEnum.FilterArguments
        With filterargs
            .ClearFilterParameters()
            .OnlineBankingCodeVariableEnumCode() = onlineBankingCodeVariableEnumCode
            Return OpenRecordByFilterArguments(filterargs)
        End With
    End Function


    ''' <summary>
    ''' This is the existence check counterpart of OpenRecordByOnlineBankingCodeVariableEnumCode. It
    ''' uses the same equality filter on Code and returns only a Boolean.
    ''' </summary>
    Public Function RecordExistsForOnlineBankingCodeVariableEnumCode(
                ByVal onlineBankingCodeVariableEnumCode As System.String) As Boolean
        Dim filterargs As New OnlineBankingCodeVariableEnum.FilterArguments
        With filterargs
            .ClearFilterParameters()
            .OnlineBankingCodeVariableEnumCode() = onlineBankingCodeVariableEnumCode
            Return RecordExists(filterargs)
        End With
    End Function


    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' SaveRecord
    ''' * Validate the Record
    ''' * Validate the Record using Database - Calls ValidateRecordUsingDatabase
    ''' * Determine if record is changed
    ''' * Check the record's TimeStamp
    ''' * Save record
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        ' The action is fixed from mbIsNew before saving. A new record therefore broadcasts
        ' Inserted even though mbIsNew is cleared later in the same call.
        Dim methodResults As IMethodResult = New MethodResult
        Dim zalbeRexAction As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            zalbeRexAction = IObjectEvents.zalbeRexAction.Inserted
        Else
            zalbeRexAction = IObjectEvents.zalbeRexAction.Updated
        End If
        ' For client-server types the provider performs validation and persistence. Only the event
        ' broadcast happens here, and any provider failure is reported as UnhandledException with
        ' the provider's error message.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientServerSqlDirect, ISystemArguments.ClientTypeIndex.ClientServerSqlViaWebApi
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(zalbeRexAction, Me.ID)
                    End If
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.UnhandledException
                End If
                Return result

            Case Else
                ' The flag is cleared first, so it ends up True only when this save finds that the
                ' update matched no row.
                ReOpenRequired = False
                Dim errors = ValidateRecord()
                ' Database checks run even when field validation has already failed, so the caller
                ' receives every error in one result.
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                End If
                ' An unchanged record returns Success without running any SQL, auditing or
                ' broadcasting.
                If Not Me.HasChanges Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If
                Try
                    Dim myCommand = SaveRecordDbCommandCreate(mDb, Me.mbIsNew)
                    ' The UPDATE matches on both Id and ConcurTimeStamp. A zero count means the
                    ' row was changed or removed since it was read, and the caller is asked to
                    ' reopen instead of overwriting.
                    If ExecuteNonQuery(mSysArgs, mDbTransaction, myCommand) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.ReOpenRequired)
                    End If
                    If mbIsNew Then
                        ' The ReturnId output parameter is filled by SCOPE_IDENTITY in the INSERT
                        ' batch. Copying it in gives the new record its database id before
                        ' auditing and broadcasting.
                        mDataRow("OnlineBankingCodeVariableEnumId") = CInt(mDb.GetParameterValue(myCommand, "ReturnId"))
                    End If
                    If "ConcurTimeStamp".Length > 0 Then
                        ' The timestamp read back by the command replaces the row's copy, so the
                        ' next update's WHERE compares against the current database value.
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myCommand, "ConcurTimeStamp")
                    End If
                    SaveRecordAudit(zalbeRexAction)
                    ' AcceptChanges makes the saved values the row's original values. This must
                    ' follow the audit call, which runs while the pending changes are still
                    ' present.
                    Me.mDataRow.AcceptChanges()
                    If broadCastEvents Then
                        Broadcast(zalbeRexAction, Me.ID)
                    End If
                    ' Recording the new id in OldId and clearing mbIsNew means the next save is an
                    ' UPDATE aimed at this row.
                    OldId = Me.ID
                    mbIsNew = False
                    methodResults.Result = IMethodResult.MethodResultStatus.Success
                Catch ex As Exception
                    ' Any exception, including a failure in audit or broadcast after the SQL has
                    ' run, is wrapped in a failed result rather than raised.
                    methodResults = New MethodResult("Error Saving Online Banking Code Variable Enum", ex)
                End Try
                Return methodResults
        End Select

    End Function

    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        ' Client-server types pass the whole checked and unchecked lists to the provider in one
        ' call. Otherwise each value is processed locally, and the first failing save or delete
        ' ends the call with that result.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientServerSqlDirect, ISystemArguments.ClientTypeIndex.ClientServerSqlViaWebApi
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.UnhandledException
                End If
                Return result
            Case Else
                Dim parent_Id = CInt(parentId)

                Dim filtArgs As New FilterArguments
                With filtArgs
                    Dim checkedValue As Integer
                    For c = 0 To checkedValues.Length - 1
                        '<! Checked - Ensure there is a relationship record -->
                        checkedValue = CInt(checkedValues(c))
                        .ClearFilterParameters()
                        ' For each checked value, when RecordExists finds no match for the cleared
                        ' filter, a fresh row is started with AddNew and saved without
                        ' broadcasting.
                        If RecordExists(filtArgs) = False Then
                            Me.AddNew()

                            Dim result = SaveRecord(False)
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return result
                            End If
                        End If

                    Next

                    For c = 0 To unCheckedValues.Length - 1
                        '<! UnChecked - Ensure there is no relationship record -->
                        Dim unCheckedValue As Integer = CInt(unCheckedValues(c))
                        .ClearFilterParameters()
                        ' Each unchecked value is used as an Id filter. Only rows that currently
                        ' match are deleted.
                        .Id = unCheckedValue
                        If RecordExists(filtArgs) = True Then
                            ' EnforceDelete is set on this instance and is never reset in this
                            ' method, so it remains on for later delete calls made through the
                            ' same object.
                            EnforceDelete = True
                            Dim result = DeleteRecordsByFilterArguments(filtArgs, False, True)
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return result
                            End If

                        End If
                    Next
                End With
        End Select

        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

#Region "Sub-routines for SaveRecord"
    ''' <summary>
    ''' Saves the record database command create.
    ''' </summary>
    ''' <param name="myDb">My database.</param>
    ''' <param name="bIsInsert">if set to <c>true</c> [b is insert].</param>
    ''' <returns></returns>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database,
                                                           bIsInsert As Boolean) As DbCommand
        Dim myCommand As DbCommand
        ' The command type follows mbIsNew, while parameter directions follow bIsInsert.
        ' SaveRecord passes mbIsNew for both, which keeps the two in agreement.
        If mbIsNew Then
            myCommand = CreateInsertDbCommand(myDb)
        Else
            myCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myCommand, bIsInsert)
        Return myCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand
        Dim sql As New StringBuilder
        ' The batch inserts the row, then reads the new identity and the database-generated
        ' timestamp of that same row back into the ReturnId and ConcurTimeStamp output parameters.
        sql.Append("INSERT INTO " & TABLE_NAME & "(")
        sql.Append("OnlineBankingCodeVariableEnumCode")
        sql.Append(", OnlineBankingCodeVariableEnumDescription")
        sql.Append(", DeletedDate")
        sql.Append(") VALUES(")
        sql.Append(" @OnlineBankingCodeVariableEnumCode")
        sql.Append(", @OnlineBankingCodeVariableEnumDescription")
        sql.Append(", @DeletedDate")
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE OnlineBankingCodeVariableEnumId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sql.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand
        Dim sql As New StringBuilder
        sql.Append("UPDATE " & TABLE_NAME & " SET ")
        sql.Append(SaveRecordUpdateSQLGet)
        ' Matching on the timestamp as well as the Id is what makes a concurrent edit update zero
        ' rows. The follow-up SELECT refreshes @ConcurTimeStamp and sets @ReturnId to the Id that
        ' was updated.
        sql.Append(" WHERE OnlineBankingCodeVariableEnumId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE OnlineBankingCodeVariableEnumId=@WhereId")

        Dim myDbCommand = myDb.GetSqlStringCommand(sql.ToString)
        ' WhereId uses OldId, the id the record was loaded or last saved with, rather than the
        ' current ID property.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)

        Return myDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database,
                                                                   myDbCommand As DbCommand,
                                                                   bIsInsert As Boolean)
        ' These three parameters match the columns named in both the INSERT list and the SET
        ' clause built by the base class.
        myDb.AddInParameter(myDbCommand, "OnlineBankingCodeVariableEnumCode", DbType.String, OnlineBankingCodeVariableEnumCode)
        myDb.AddInParameter(myDbCommand, "OnlineBankingCodeVariableEnumDescription", DbType.String, OnlineBankingCodeVariableEnumDescription)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

        ' The timestamp is added through SqlCommand directly so its direction can be set, which
        ' makes this method depend on the command being a SqlClient command.
        Dim timeStampParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            ' On insert there is no prior timestamp, so the parameter only receives the new value.
            ' On update the current value is sent for the WHERE comparison, and the same parameter
            ' is then overwritten by the SELECT.
            timeStampParameter.Direction = ParameterDirection.Output
        Else
            timeStampParameter.Direction = ParameterDirection.InputOutput
            timeStampParameter.Value = ConcurTimeStamp
        End If

        ' ReturnId is output-only in both cases, but SaveRecord reads it only after an insert.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub
#End Region


#Region "ValidateRecord"
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)
        ' String.IsNullOrEmpty treats a code of "" the same as Nothing. Because the setter trims,
        ' a value made only of spaces also fails this check.
        If String.IsNullOrEmpty(Me.OnlineBankingCodeVariableEnumCode) Then
            errors.Add(New ValidateRecordResult("OnlineBankingCodeVariableEnumCode", "Code must be specified."))
        End If

        If String.IsNullOrEmpty(OnlineBankingCodeVariableEnumDescription) Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        End If
        Return errors
    End Function

    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim filter As New OnlineBankingCodeVariableEnum.FilterArguments
        With filter
            .ClearFilterParameters()
            ' Counts other rows that already use this Code; the Id "<>" condition excludes the
            ' record itself. For a new record with Id 0 and code "X", any stored row with code "X"
            ' produces the duplicate error.
            .OnlineBankingCodeVariableEnumCode("=") = Me.OnlineBankingCodeVariableEnumCode
            .Id("<>") = Me.ID
            If Me.RecordCount(filter) > 0 Then
                errors.Add(New ValidateRecordResult("OnlineBankingCodeVariableEnumCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End With

        ' The concurrency check runs inside validation, so a stale record is rejected here with
        ' ConcurrencyErrorMessage before the UPDATE is even attempted.
        If Me.IsTimeStampCurrent = False Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub
#End Region

    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then
            Return True
        End If
        ' Checks for a row with the stored OldId and the timestamp held in memory; the base
        ' overload does the query. A match means no one has saved the row since it was read.
        Dim filter As New OnlineBankingCodeVariableEnum.FilterArguments
        With filter
            .ClearFilterParameters()
            .Id() = Me.OldId
            .ConcurTimeStamp() = Me.ConcurTimeStamp
            Return Me.IsTimeStampCurrent(filter)
        End With
    End Function

    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        ' The guard compares with a boxed Integer 0, so it fires for an Integer zero id.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & Me.ClassNameAsWords & " & record where OnlineBankingCodeVariableEnumId has not been specified.")
        End If
        Dim methodResults As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientServerSqlDirect, ISystemArguments.ClientTypeIndex.ClientServerSqlViaWebApi
                methodResults = New MethodResult
                ' The provider both checks whether the delete is allowed and performs it.
                ' EnforceDelete is passed along, and a Removed event is broadcast only when the
                ' provider reports success.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, methodResults.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Removed, value)
                    End If
                    methodResults.Result = IMethodResult.MethodResultStatus.Success
                Else
                    methodResults.Result = IMethodResult.MethodResultStatus.UnhandledException
                End If
                Return methodResults

            Case Else
                Try
                    methodResults = OpenRecord(value)
                    ' When the record opens and its DeletedDate is earlier than the server date,
                    ' the call returns Success without deleting anything, unless EnforceDelete is
                    ' on. The server date is used instead of the client clock so the comparison
                    ' does not depend on the client machine.
                    If methodResults.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If
                    If methodResults.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return methodResults
                    End If
                    ' The usage check always runs with warnings ignored, whatever ignoreWarnings
                    ' was passed to this method.
                    methodResults = DeleteRecordOK(value, True)

                    If methodResults.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return methodResults
                    End If
                    ' Child records are handled before the row's own delete command runs. A
                    ' failure there stops the delete, leaving this row untouched.
                    methodResults = DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
                    If methodResults.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return methodResults
                    End If

                    Dim filter As New FilterArguments
                    With filter
                        .ClearFilterParameters()
                        .Id() = value
                        ' The delete command comes from the base class with an Id-only filter, and
                        ' its affected-row count is not checked.
                        Using myCmd = CreateDeleteDbCommand(filter)
                            ExecuteNonQuery(mSysArgs, mDbTransaction, myCmd)
                        End Using
                    End With
                    ' The in-memory flag, the audit entry and the broadcast follow only after the
                    ' command ran without raising an exception.
                    RecordIsDeleted = True
                    DeleteRecordAudit()
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Removed, value)
                    End If

                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                Catch ex As Exception
                    ' A SqlException with this Number is reported through the shared
                    ' foreign-key constraint message. Every other failure gets the generic text
                    ' plus the exception message.
                    If TypeOf ex Is SqlClient.SqlException AndAlso
                        CType(ex, SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    End If
                    Return New MethodResult("Error Deleting 'Online Banking Code Variable Enum' Record: " & ex.Message, ex)
                End Try

        End Select

    End Function

    Public Overrides Function DeleteRecordOK(value As Object,
                                             ignoreWarnings As Boolean) As IMethodResult
        Dim methodResults As New MethodResult(IMethodResult.MethodResultStatus.Failed)
        Dim errorMessage As String

        ' Locally no usage queries run, so the result depends only on the initial MethodResult.
        ' Errors are checked first, then ignoreWarnings, then warnings, and anything else becomes
        ' Success.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientServerSqlDirect, ISystemArguments.ClientTypeIndex.ClientServerSqlViaWebApi
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, methodResults.ErrorMessage, methodResults.WarningMessage, ignoreWarnings) Then
                    methodResults.Result = IMethodResult.MethodResultStatus.Success
                Else
                    methodResults.Result = IMethodResult.MethodResultStatus.Failed
                End If

                Return methodResults

            Case Else
                errorMessage = "Cannot delete this " & Me.ClassNameAsWords & " record, since the record is being used by..."

                If Len(methodResults.ErrorMessage) > 0 Then
                    Return methodResults
                ElseIf ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                ElseIf Len(methodResults.WarningMessage) > 0 Then
                    Return methodResults
                Else
                    methodResults.Result = IMethodResult.MethodResultStatus.Success
                    Return methodResults
                End If

        End Select

    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids As Object(),
                                                 broadCastEvents As Boolean,
                                                 ignoreWarnings As Boolean,
                                                 allowEnforcedDelete As Boolean) As IMethodResult
        ' The base routine receives a new instance built with mSysArgs only, so it is not given
        ' this object's transaction.
        Return DeleteRecordsByIds(New OnlineBankingCodeVariableEnum(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filter As New OnlineBankingCodeVariableEnum.FilterArguments
        ' A new filter carries only the default deleted-date parameter added by its constructor.
        ' Events are not broadcast and warnings are not ignored.
        Return DeleteRecordsByFilterArguments(filter, False, False)
    End Function

    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try
            ' The table has no child records to remove, so this always reports Success.
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Online Banking Code Variable Enum", ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns a new filter. It is cleared only when EnforceDelete is on; otherwise it keeps the
    ''' default deleted-date parameter that the FilterArguments constructor adds.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As OnlineBankingCodeVariableEnum.FilterArguments
        Dim filter As New OnlineBankingCodeVariableEnum.FilterArguments
        If EnforceDelete Then
            filter.ClearFilterParameters()
        End If
        Return filter
    End Function

    ''' <summary>
    ''' ReActivateRecord
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)
        If "DeletedDate".Length = 0 Then
            Return '!ReActivations not allowed for this business object
        End If

        ' A separate instance is opened and saved, so this object's own row, flags and pending
        ' edits are left untouched. Any failure to open or save is raised as an
        ' ApplicationException.
        Dim bo As New OnlineBankingCodeVariableEnum(mSysArgs, mDbTransaction)
        Dim result = bo.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(result.ErrorMessage)
        End If
        ' The previous deletion time, one minute earlier, is captured before it is cleared and
        ' passed to ReActivateChildRecords, which does nothing for this type.
        Dim originalDeletedDate = bo.DeletedDate.AddMinutes(-1)
        ' Setting EmptyDateValue through the property also clears RecordIsDeleted, so the save
        ' writes the row back as active.
        bo.DeletedDate = Constants.EmptyDateValue
        result = bo.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(result.ErrorMessage)
        End If

        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
    End Sub


    ''' <summary>
    ''' The filter passed on is a new FilterArguments, which includes the default deleted-date
    ''' parameter from its constructor. ListAsOnlineBankingCodeVariableEnums passes Nothing instead.
    ''' </summary>
    Public Function OnlineBankingCodeVariableEnums() As IQueryable(Of OnlineBankingCodeVariableEnum)
        Return OnlineBankingCodeVariableEnums(New FilterArguments())
    End Function
    Private Function OnlineBankingCodeVariableEnums(filterArgs As IFilterArguments) As IQueryable(Of OnlineBankingCodeVariableEnum)
        Dim records = New List(Of OnlineBankingCodeVariableEnum)()
        Dim datTable As DataTable
        Dim datRecord As OnlineBankingCodeVariableEnum

        Const SQL As String = "SELECT  OnlineBankingCodeVariableEnumId, OnlineBankingCodeVariableEnumCode, OnlineBankingCodeVariableEnumDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM " & TABLE_NAME
        Dim where As String = String.Empty

        ' The where text is passed in empty; ListAsDataTable, by contrast, builds its where clause
        ' with CreateWhereFromArrayList. Each returned row is loaded into its own new instance
        ' that shares this object's settings and transaction.
        Using cmd = CreateCommand(mDb, mDbTransaction, filterArgs, SQL, where)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        For Each row As DataRow In datTable.Rows
            datRecord = New OnlineBankingCodeVariableEnum(mSysArgs, mDbTransaction)
            datRecord.OpenRecordByDataRow(row)
            records.Add(datRecord)
        Next

        ' The queryable wraps an in-memory array, so LINQ applied to it runs over the loaded
        ' objects, not the database.
        Return records.ToArray.AsQueryable
    End Function
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' Aliases give the list columns readable headers. The Id column keeps its name so it can act
    ''' as the value member.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT OnlineBankingCodeVariableEnumId, OnlineBankingCodeVariableEnumCode As [Online Banking Code Variable Enum Code], OnlineBankingCodeVariableEnumDescription As [Online Banking Code Variable Enum Description] FROM " & TABLE_NAME
    Public Const DISPLAY_FIELDNAME As String = "OnlineBankingCodeVariableEnumDescription"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY " & DISPLAY_FIELDNAME
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientServerSqlDirect, ISystemArguments.ClientTypeIndex.ClientServerSqlViaWebApi
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Dim sql As String
                Dim sqlOrderBy As String
                Dim sqlGroupBy As String

                ' In Visual Basic, string comparison treats Nothing as equal to "", so a missing
                ' OptionalStringArgument also takes this branch. Any other value raises a
                ' SystemException.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sql = LIST_SQL
                        sqlOrderBy = LIST_SQL_ORDER_BY
                        sqlGroupBy = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                ' Only this local branch builds a where clause from the filter; the provider
                ' branch receives the filter object itself.
                Dim where As String = CreateWhereFromArrayList(filterArgs)

                Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql, where, sqlOrderBy, sqlGroupBy)
                    Return ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
                End Using

        End Select
    End Function

    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return Me.FetchListForComboControl(New OnlineBankingCodeVariableEnum.FilterArguments)
    End Function

    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As System.Data.DataTable

        Dim sSql As String
        Dim sOrderBy As String
        Dim sSqlGroupBy As String
        Select Case filterArgs.OptionalStringArgument

            Case ""
                sSqlGroupBy = ""
                sOrderBy = ""
                ' The combo list returns only ID and Code columns, sorted by Code ascending. The
                ' earlier empty sOrderBy assignment is replaced here.
                sSql = "SELECT " _
                         & " [dbo].[OnlineBankingCodeVariableEnum].OnlineBankingCodeVariableEnumId As [ID]," _
                         & " [dbo].[OnlineBankingCodeVariableEnum].OnlineBankingCodeVariableEnumCode AS [Code]" _
                      & " FROM [dbo].[OnlineBankingCodeVariableEnum]"
                sOrderBy = " ORDER BY [dbo].[OnlineBankingCodeVariableEnum].OnlineBankingCodeVariableEnumCode ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim sWhere As String = CreateWhereFromArrayList(filterArgs)

        Return (FetchListForComboControl(filterArgs, sSql, sWhere, sOrderBy, sSqlGroupBy))
    End Function

    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim fieldsToCheck = New String() {
                OnlineBankingCodeVariableEnum.FieldNames.OnlineBankingCodeVariableEnumCode}
        fieldsToCheck = GetMappedFieldNames(fieldsToCheck)
        Return IsRecordUniqueInDataTable(datTable, row, fieldsToCheck)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim sOrderBy As String = String.Empty
        Return FetchList(filterArgs, sOrderBy)
    End Function
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
        ' A Nothing filter is replaced by a new one, which includes the default deleted-date
        ' parameter.
        If filterArgs Is Nothing Then
            filterArgs = New OnlineBankingCodeVariableEnum.FilterArguments
        End If

        Dim sSql As String
        Dim sSqlJoins As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sSql = "SELECT" _
                         & " [dbo].[OnlineBankingCodeVariableEnum].OnlineBankingCodeVariableEnumId AS [ID]," _
                         & " [dbo].[OnlineBankingCodeVariableEnum].OnlineBankingCodeVariableEnumCode AS [Code]," _
                         & " [dbo].[OnlineBankingCodeVariableEnum].OnlineBankingCodeVariableEnumDescription AS [Description]," _
                         & " [dbo].[OnlineBankingCodeVariableEnum].DeletedDate AS [Deleted Date]," _
                         & " [dbo].[OnlineBankingCodeVariableEnum].ConcurTimeStamp AS [Concur Time Stamp]" _
                  & " FROM [dbo].[OnlineBankingCodeVariableEnum] "
                sSqlJoins = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        'Prior to running any fetch SQL, see if the parameters in the filter 
        'match with the joins created - correct if necessary.
        Dim sWhere As String = CreateWhereFromArrayList(filterArgs)

        ' The caller's orderBySql is passed through unchanged, and the single-argument overload
        ' passes an empty string. There are no joins.
        Return (FetchList(filterArgs, sSql, sWhere, orderBySql, sSqlJoins))

    End Function

    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientServerSqlDirect, ISystemArguments.ClientTypeIndex.ClientServerSqlViaWebApi
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                ' No fetch names are defined locally, so outside the provider client types every
                ' name raises a SystemException naming the fetch and the type.
                Select Case fetchName

                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientServerSqlDirect, ISystemArguments.ClientTypeIndex.ClientServerSqlViaWebApi
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                ' No method names are handled locally. Any name sets errmsg and returns False
                ' rather than throwing, unlike FetchDataSet.
                Select Case methodName

                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
                        Return False
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientServerSqlDirect, ISystemArguments.ClientTypeIndex.ClientServerSqlViaWebApi
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName

                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                        Return False
                End Select
        End Select
    End Function

    Public Function ListAsOnlineBankingCodeVariableEnums() As List(Of OnlineBankingCodeVariableEnum)
        Return ListAsOnlineBankingCodeVariableEnums(Nothing)
    End Function
    ''' <summary>
    ''' This returns the List itself rather than an IQueryable, and otherwise loads rows the same
    ''' way OnlineBankingCodeVariableEnums does.
    ''' </summary>
    Private Function ListAsOnlineBankingCodeVariableEnums(filterArgs As IFilterArguments) As List(Of OnlineBankingCodeVariableEnum)
        Dim records = New List(Of OnlineBankingCodeVariableEnum)()
        Dim datTable As DataTable
        Dim datRecord As OnlineBankingCodeVariableEnum

        Const SQL As String = "SELECT  OnlineBankingCodeVariableEnumId, OnlineBankingCodeVariableEnumCode, OnlineBankingCodeVariableEnumDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM " & TABLE_NAME
        Dim where As String = String.Empty

        Using cmd = CreateCommand(mDb, mDbTransaction, filterArgs, SQL, where)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        For Each row As DataRow In datTable.Rows
            datRecord = New OnlineBankingCodeVariableEnum(mSysArgs, mDbTransaction)
            datRecord.OpenRecordByDataRow(row)
            records.Add(datRecord)
        Next

        Return records
    End Function

#Region "ByIndex"

    ''' <summary>
    ''' These index helpers filter DeletedDate with "&gt;=". For example, a value of the first day
    ''' of a month selects rows whose DeletedDate falls on or after that day.
    ''' </summary>
    Public Function OnlineBankingCodeVariableEnumsByDeletedDate(value As Date) As IQueryable(Of OnlineBankingCodeVariableEnum)
        Dim filter As New OnlineBankingCodeVariableEnum.FilterArguments
        filter.DeletedDate(">=") = value
        Return OnlineBankingCodeVariableEnums(filter)
    End Function

    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
        Dim filter As New OnlineBankingCodeVariableEnum.FilterArguments
        filter.DeletedDate(">=") = value
        Return ListAsDataTable(filter)
    End Function
    Public Function ListAsOnlineBankingCodeVariableEnumsByDeletedDate(value As Date) As List(Of OnlineBankingCodeVariableEnum)
        Dim filter As New OnlineBankingCodeVariableEnum.FilterArguments
        filter.DeletedDate(">=") = value
        Return ListAsOnlineBankingCodeVariableEnums(filter)
    End Function

    Public Function FetchListForComboControlByDeletedDate(value As Date) As System.Data.DataTable
        Dim filter As New OnlineBankingCodeVariableEnum.FilterArguments
        filter.DeletedDate(">=") = value
        Return FetchListForComboControl(filter)
    End Function

    Public Function RecordCountByDeletedDate(value As Date) As Integer
        Dim filter As New OnlineBankingCodeVariableEnum.FilterArguments
        filter.DeletedDate(">=") = value
        Return RecordCount(filter)
    End Function
#End Region

#End Region

#Region "New"
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub
    Public Sub New(transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub
    Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ' Runs the base setup first, then sets the readable class name used in messages and marks
        ' the type as one that soft-deletes through DeletedDate.
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

#End Region

#Region "MiscProperties"
    Public Const ClassNameToText As String = "Online Banking Code Variable Enum"
    Public Const TABLE_NAME As String = "[dbo].[OnlineBankingCodeVariableEnum]"
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    Public SkipDbUniquesness As Boolean

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New OnlineBankingCodeVariableEnum.FilterArguments()
    End Function

    ''' <summary>
    ''' Maps a member name used in a filter expression to its column. The Description property's
    ''' name equals DISPLAY_FIELDNAME, so that case matches it, and any other member raises
    ''' NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return "OnlineBankingCodeVariableEnumId"
            Case "OnlineBankingCodeVariableEnumCode"
                Return "OnlineBankingCodeVariableEnumCode"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return Me.UniqueDescription
    End Function

    ''' <summary>
    ''' The unique description is the Code alone, which is also what ToString returns.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim myString As New StringBuilder
            If myString.Length > 0 Then
                myString.Append(", ")
            End If
            myString.Append(Me.OnlineBankingCodeVariableEnumCode)

            Return myString.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return "OnlineBankingCodeVariableEnumCode"
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "OnlineBankingCodeVariableEnumId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "OnlineBankingCodeVariableEnumId"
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

    Public Overrides Property ID() As Object
        Get
            ' A DBNull id reads as 0. This is the value that DeleteRecord's zero guard and the
            ' RecordData setter treat as "not yet saved".
            If IsDBNull(mDataRow("OnlineBankingCodeVariableEnumId")) Then
                Return 0
            End If
            Return mDataRow("OnlineBankingCodeVariableEnumId")
        End Get
        Set(value As Object)
            ' Both Nothing and DBNull are stored as DBNull, so the getter then returns 0 for
            ' either.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("OnlineBankingCodeVariableEnumId") = DBNull.Value
            Else
                mDataRow("OnlineBankingCodeVariableEnumId") = value
            End If
        End Set
    End Property

    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function
#End Region

#Region "RecordData"
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            ' A missing row is created first, so RecordData can be assigned to a freshly
            ' constructed object.
            If mDataRow Is Nothing Then
                NewData()
            End If
            RecordDataToDataRow(value, mDataRow)
            ' OldId is taken from the loaded id, so a later save updates that row. A zero id marks
            ' the record new, and a DeletedDate other than EmptyDateValue marks it deleted.
            Me.OldId = Me.ID
            mbIsNew = (CInt(mDataRow("OnlineBankingCodeVariableEnumId")) = 0)
            Me.RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property
#End Region

#Region "TableDefinitions"
    Public Class FieldNames
        Public Const Id As String = "OnlineBankingCodeVariableEnumId"
        Public Const OnlineBankingCodeVariableEnumId As String = "OnlineBankingCodeVariableEnumId"
        Public Const OnlineBankingCodeVariableEnumCode As String = "OnlineBankingCodeVariableEnumCode"
        Public Const OnlineBankingCodeVariableEnumDescription As String = DISPLAY_FIELDNAME
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"


        ''' <summary>
        ''' OpenRecordSelect
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  OnlineBankingCodeVariableEnumId, OnlineBankingCodeVariableEnumCode, OnlineBankingCodeVariableEnumDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM " & TABLE_NAME

        ''' <summary>
        ''' The array order matches the column order built in mDataTableInit. GetFieldNames and
        ''' InitDataRow both rely on this list.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {
                FieldNames.OnlineBankingCodeVariableEnumId,
                FieldNames.OnlineBankingCodeVariableEnumCode,
                FieldNames.OnlineBankingCodeVariableEnumDescription,
                FieldNames.DeletedDate,
                FieldNames.CreatedDateTime,
                FieldNames.ConcurTimeStamp
                }
        End Function
    End Class

    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim colm As DataColumn
            colm = New DataColumn(FieldNames.OnlineBankingCodeVariableEnumId, GetType(Integer))
            ' The defaults make a new row read as Id 0, empty Code and Description, and not
            ' deleted, before any property is set.
            colm.DefaultValue = 0
            .Columns.Add(colm)
            colm = New DataColumn(FieldNames.OnlineBankingCodeVariableEnumCode, GetType(String))
            colm.DefaultValue = ""
            .Columns.Add(colm)
            colm = New DataColumn(FieldNames.OnlineBankingCodeVariableEnumDescription, GetType(String))
            colm.DefaultValue = ""
            .Columns.Add(colm)
            colm = New DataColumn(FieldNames.DeletedDate, GetType(DateTime))
            colm.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(colm)
            ' No default is set for CreatedDateTime, so a new row holds DBNull here until AddNew
            ' or a load fills it.
            colm = New DataColumn(FieldNames.CreatedDateTime, GetType(DateTime))
            .Columns.Add(colm)
            colm = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            ' A Nothing default leaves the column DBNull, which the ConcurTimeStamp getter returns
            ' as Nothing.
            colm.DefaultValue = Nothing
            .Columns.Add(colm)
        End With
    End Sub
#End Region

#Region "FilterArguments"
    Public Class FilterArguments
        Inherits BaseFilterArguments


        Public Sub New()
            MyBase.New()
            ' Every new filter starts with the base class's default DeletedDate parameter for this
            ' table, so all queries built from a new filter include it.
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

#Region "FilterProperties"

        ''' <summary>
        ''' Each filter property stores a condition keyed by table and column, with "=" as the
        ''' default operator. For example, Id("&lt;&gt;") = 5 adds a not-equal condition. Getters
        ''' return the stored value, or the given default when no condition is set.
        ''' </summary>
        Public Property Id(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(OnlineBankingCodeVariableEnum.TABLE_NAME, "OnlineBankingCodeVariableEnumId", 0)
            End Get
            Set(value As Integer)
                SetFilter(OnlineBankingCodeVariableEnum.TABLE_NAME, "OnlineBankingCodeVariableEnumId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property OnlineBankingCodeVariableEnumCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(OnlineBankingCodeVariableEnum.TABLE_NAME, "OnlineBankingCodeVariableEnumCode", "")
            End Get
            Set(value As String)
                SetFilter(OnlineBankingCodeVariableEnum.TABLE_NAME, "OnlineBankingCodeVariableEnumCode", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property OnlineBankingCodeVariableEnumDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(OnlineBankingCodeVariableEnum.TABLE_NAME, OnlineBankingCodeVariableEnum.DISPLAY_FIELDNAME, "")
            End Get
            Set(value As String)
                SetFilter(OnlineBankingCodeVariableEnum.TABLE_NAME, OnlineBankingCodeVariableEnum.DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(OnlineBankingCodeVariableEnum.TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(value As Date)
                SetFilter(OnlineBankingCodeVariableEnum.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from/to range on DeletedDate through the base SetDateRange, as an alternative to
        ''' a single-operator condition.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(OnlineBankingCodeVariableEnum.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub


        Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(OnlineBankingCodeVariableEnum.TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(value As Date)
                SetFilter(OnlineBankingCodeVariableEnum.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(OnlineBankingCodeVariableEnum.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub


        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(OnlineBankingCodeVariableEnum.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(value As Byte())
                SetFilter(OnlineBankingCodeVariableEnum.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property


#End Region
    End Class
#End Region

    ''' <summary>
    ''' Undefined is 0 and Na is -1, so neither collides with the positive members 1 to 5.
    ''' </summary>
    Public Enum OnlineBankingCodeVariableEnumIndex As Integer
        Undefined = 0
        Na = -1
        GrowerCode = 1
        GrowerName = 2
        PaymentPoolCode = 3
        PaymentPoolDescription = 4
        InvoiceNumber = 5
    End Enum

End Class
