' Maps one row of the ProcessParentType table onto an in-memory DataRow (mDataRow) and runs its
' open, list, validate, save, delete and reactivate operations, with the nested FilterArguments
' class supplying the WHERE conditions for its queries. Several data-changing and listing methods
' first check mSysArgs.ClientType and, for the Torvovia and TestStub clients, return whatever
' DalvaVanProvider gives back; other client types build and run SQL in this class. On that direct
' path the fields mbIsNew and OldId decide between INSERT and UPDATE and which row an UPDATE
' targets, while ConcurTimeStamp carries the concurrency value from read to write and back. A
' direct save runs ValidateRecord, then ValidateRecordUsingDatabase, then the SQL command, then
' audit and broadcast, in that order. Soft deletion is tracked through DeletedDate and
' RecordIsDeleted, which the DeletedDate setter, AddNew and the RecordData setter keep in step.
Imports System.Text
Imports System.Runtime.Serialization
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

''' <summary>
''' Data object for the ProcessParentType table, with fields for code, description, soft-delete
''' date, created time and a concurrency stamp. It opens, validates, saves and deletes records,
''' and either talks to SQL Server directly or delegates to DalvaVanProvider, depending on the
''' client type.
''' </summary>
<DataContract()>
Public Class ProcessParentType
    Inherits BaseBusinessClass

    ''' <summary>
    ''' Column name reused as the description filter key in FilterArguments and as a match case in
    ''' GetPropertysFieldName, so both follow any change to it.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "ProcessParentTypeDescription"
    ''' <summary>
    ''' NewCommon copies this into ClassNameAsWords, which DeleteRecord puts into its missing-Id
    ''' message.
    ''' </summary>
    Public Const ClassNameToText As String = "Process Parent Type"
    ''' <summary>
    ''' Every FilterArguments property passes this to SetFilter; TableName returns the same text as
    ''' a literal, so the two must be kept equal.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[ProcessParentType]"

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Added under the ConcurTimeStamp key when IsTimeStampCurrent reports a stale stamp during
    ''' ValidateRecordUsingDatabase.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Base SELECT for ListAsDataTable; the aliases give display headers for code and description
    ''' while the Id column keeps its raw name. CreateCommand combines it with the WHERE text from
    ''' CreateWhereFromArrayList and with LIST_SQL_ORDER_BY.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT ProcessParentTypeId, ProcessParentTypeCode As [Process Parent Type Code], ProcessParentTypeDescription As [Process Parent Type Description] FROM [dbo].[ProcessParentType]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ProcessParentTypeDescription"

    ''' <summary>
    ''' Gives base-class code a filter of this type, whose constructor already adds the default
    ''' DeletedDate parameter.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New ProcessParentType.FilterArguments()
    End Function

    ''' <summary>
    ''' Translates a property name used in a filter expression into its column name, for example ID
    ''' becomes ProcessParentTypeId; any other name, such as UniqueDescription, throws
    ''' NotSupportedException instead of returning a column.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        Dim fieldName As String
        Select Case m.Name
            Case "ID" : fieldName = "ProcessParentTypeId"
            Case "ProcessParentTypeCode" : fieldName = "ProcessParentTypeCode"
            Case DISPLAY_FIELDNAME : fieldName = DISPLAY_FIELDNAME
            Case "DeletedDate" : fieldName = "DeletedDate"
            Case "CreatedDateTime" : fieldName = "CreatedDateTime"
            Case "ConcurTimeStamp" : fieldName = "ConcurTimeStamp"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
        Return fieldName
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Defers to UniqueDescription, so converting this object to text gives its
    ''' ProcessParentTypeCode.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' The description is built from ProcessParentTypeCode alone; a record with code ABC and any
    ''' description yields ABC.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New System.Text.StringBuilder
            If sb.Length > 0 Then
                sb.Append(", ")
            End If
            sb.Append(ProcessParentTypeCode)
            Return sb.ToString
        End Get
    End Property

    ''' <summary>
    ''' FindMember, ValueMember and DisplayMember name three different columns: lookups go by code,
    ''' bound values by Id, shown text by description.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return "ProcessParentTypeCode"
        End Get
    End Property

    ''' <summary>
    ''' Same identity column that ValueMember names and that an insert reads back through the
    ''' ReturnId output parameter.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "ProcessParentTypeId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "ProcessParentTypeId"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return "ProcessParentTypeDescription"
        End Get
    End Property

    Public Overrides ReadOnly Property TableName() As String
        Get
            Return "[dbo].[ProcessParentType]"
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' Callers see 0 whether the column holds 0 or DBNull, and OpenRecord and DeleteRecord treat 0
    ''' as no Id given. The setter stores DBNull for Nothing or DBNull.
    ''' </summary>
    Public Overrides Property ID As Object
        Get
            If IsDBNull(mDataRow("ProcessParentTypeId")) Then
                Return 0
            Else
                Return mDataRow("ProcessParentTypeId")
            End If
        End Get
        Set(value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("ProcessParentTypeId") = DBNull.Value
            Else
                mDataRow("ProcessParentTypeId") = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' ValidateRecord checks only for a null or empty code, not the 50-character length given here.
    ''' </summary>
    <DisplayName("Code")>
    <RadPropertyKey("[dbo].[ProcessParentType]", "ProcessParentTypeCode")>
    <StringLength(50)>
    <Required(ErrorMessage:="Code is required")>
    Public Property ProcessParentTypeCode() As String
        Get
            Return mDataRow("ProcessParentTypeCode")
        End Get
        Set(value As String)
            ' Trimmed on the way in, so "  ABC " is stored as ABC and the duplicate-code check
            ' compares trimmed codes.
            mDataRow("ProcessParentTypeCode") = Trim(value)
        End Set
    End Property

    <DisplayName("Description")>
    <RadPropertyKey("[dbo].[ProcessParentType]", "ProcessParentTypeDescription")>
    <StringLength(100)>
    <Required(ErrorMessage:="Description is required")>
    Public Property ProcessParentTypeDescription() As String
        Get
            Return mDataRow("ProcessParentTypeDescription")
        End Get
        Set(value As String)
            ' Trimmed like the code, so a description of only spaces becomes empty and then fails
            ' ValidateRecord.
            mDataRow("ProcessParentTypeDescription") = Trim(value)
        End Set
    End Property

    <DisplayName("Deleted Date")>
    <RadPropertyKey("[dbo].[ProcessParentType]", "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(value As Date)
            ' Date's default (Nothing) is normalised to EmptyDateValue, so assigning Nothing
            ' clears the soft-delete marker.
            If value = Nothing Then value = Torvovia.Interfaces.Constants.EmptyDateValue
            ' RecordIsDeleted is derived here, so any other date marks the object deleted as soon
            ' as it is assigned, before any save.
            RecordIsDeleted = value <> Torvovia.Interfaces.Constants.EmptyDateValue
            mDataRow("DeletedDate") = value
        End Set
    End Property

    <DisplayName("Created Date Time")>
    <RadPropertyKey("[dbo].[ProcessParentType]", "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' mDataTableInit gives this column no DefaultValue, so rows not created through AddNew
            ' can hold DBNull; that case returns Date's default value.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return mDataRow("CreatedDateTime")
            End If
        End Get
    End Property

    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey("[dbo].[ProcessParentType]", "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' DBNull maps to Nothing; after a successful direct save the column holds the value
            ' read back through the ConcurTimeStamp output parameter.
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

    ''' <summary>
    ''' Resets the object to an unsaved record: mbIsNew makes the next SaveRecord use INSERT, OldId
    ''' 0 clears the UPDATE target, and a new row comes from CreateDataRow.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        ' Takes the local clock time, but CreateInsertDbCommand does not send this column, so the
        ' stored database value does not come from here.
        mDataRow("CreatedDateTime") = Date.Now
        ' Written straight to the row rather than through the DeletedDate setter, so
        ' RecordIsDeleted stays False as set above.
        mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Turns the loaded record into an unsaved copy: field values stay, Id and OldId go to 0 and
    ''' mbIsNew is set, so the next SaveRecord inserts a new row. The old ConcurTimeStamp stays in
    ''' the row, but the insert parameter is output only and never sends it.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("ProcessParentTypeId") = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull returns False without a query; any other value goes through CType to Integer, so the
    ''' string "12" filters on Id = 12.
    ''' </summary>
    Public Overrides Function RecordExists(value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim filterArgs As New ProcessParentType.FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CType(value, Integer)
            Return Me.RecordExists(filterArgs)
        End With
    End Function

    ''' <summary>
    ''' The temporary ProcessParentType exists only so its mDataTable can supply a blank row with
    ''' this class's columns, which the base InitDataRow receives together with the FieldNames list.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim dat As New ProcessParentType(mSysArgs, mDbTransaction)
        Dim row As DataRow = dat.mDataTable.NewRow
        InitDataRow(dataRow, row, FieldNames.ToArray)
    End Sub

    Public Overloads Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    ''' An Id of 0 returns Missing without a query. Other values are cast to Integer, so DBNull or
    ''' non-numeric text throws InvalidCastException before any filter is built.
    ''' </summary>
    Public Overrides Function OpenRecord(value As Object) As IMethodResult
        If CType(value, Integer) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Missing, "Unable to open record where Id has not been specified.")
        Else
            Dim filterArgs As New ProcessParentType.FilterArguments()
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = CType(value, Integer)
                Return OpenRecordByFilterArguments(filterArgs)
            End With
        End If
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Exact-match lookup by code, relying on the code uniqueness that ValidateRecordUsingDatabase
    ''' checks on direct saves.
    ''' </summary>
    Public Function OpenRecordByProcessParentTypeCode(ByVal processParentTypeCode As String) As IMethodResult
        Dim filterArgs As New ProcessParentType.FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .ProcessParentTypeCode("=") = processParentTypeCode
            Return OpenRecordByFilterArguments(filterArgs)
        End With
    End Function

    ''' <summary>
    ''' Same code filter as OpenRecordByProcessParentTypeCode, but only tests for a match; the
    ''' FilterArguments constructor's default DeletedDate parameter applies here as well.
    ''' </summary>
    Public Function RecordExistsForProcessParentTypeCode(ByVal processParentTypeCode As String) As Boolean
        Dim filterArgs As New ProcessParentType.FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .ProcessParentTypeCode("=") = processParentTypeCode
            Return RecordExists(filterArgs)
        End With
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Torvovia and TestStub clients save through DalvaVanProvider. Otherwise the method validates,
    ''' skips the write when nothing changed, runs an INSERT or UPDATE chosen by mbIsNew, copies
    ''' back the new Id and ConcurTimeStamp, writes the audit, accepts the row changes and
    ''' broadcasts. Failures come back as a MethodResult, not an exception: validation errors,
    ''' Obsolete for an update that matched no row, or the caught exception wrapped with the save
    ''' message.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim result As IMethodResult
        Dim errors As List(Of IValidateRecordResult)
        Dim saveCommand As Common.DbCommand
        Dim action As IObjectEvents.zalbeRexAction

        result = New MethodResult
        ' Fixed from mbIsNew before any work, so the provider path and the direct path report the
        ' same Insert or Update action to Broadcast and SaveRecordAudit.
        If mbIsNew Then
            action = IObjectEvents.zalbeRexAction.Insert
        Else
            action = IObjectEvents.zalbeRexAction.Update
        End If

        ' Torvovia and TestStub clients hand the whole save to DalvaVanProvider. The validation,
        ' concurrency check and SQL below run only for other client types.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Torvovia, ISystemArguments.ClientTypeIndex.TestStub
                With New MethodResult
                    If mSysArgs.DalvaVanProvider.SaveRecordData(Me, .ErrorMessage) Then
                        If broadCastEvents Then
                            Broadcast(action, ID)
                        End If
                        .Result = IMethodResult.MethodResultStatus.Successful
                    Else
                        .Result = IMethodResult.MethodResultStatus.DataLayerError
                    End If
                    Return .Clone
                End With
        End Select

        ' Perform validation, if failures exit with return result.
        ReOpenRequired = False
        errors = Me.ValidateRecord()
        ' Database checks append to the same list, so field errors and a duplicate-code or
        ' stale-timestamp error come back together in one result.
        ValidateRecordUsingDatabase(errors)
        If errors.Count > 0 Then
            Return New MethodResult(errors)
        End If

        ' Return if no changes required to record
        If Not HasChanges Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End If

        ' Perform Save processing
        Try
            ' mbIsNew is passed as bIsInsert, which keeps the command text and the direction of
            ' the ConcurTimeStamp parameter in agreement.
            saveCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)
            ' Zero affected rows means the UPDATE's WHERE on Id and ConcurTimeStamp matched
            ' nothing, for example because another save changed the stamp first; the row is left
            ' untouched and Obsolete tells the caller to reopen.
            If ExecuteNonQuery(mSysArgs, mDbTransaction, saveCommand) = 0 Then
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.Obsolete)
            Else
                If mbIsNew Then
                    ' Only an insert copies ReturnId into the row; for an update ReturnId is just
                    ' @WhereId echoed back.
                    mDataRow("ProcessParentTypeId") = CType(mDb.GetParameterValue(saveCommand, "ReturnId"), Integer)
                End If
                If "ConcurTimeStamp".Length > 0 Then
                    ' Keeps the row's stamp equal to the one now stored, which the next UPDATE's
                    ' WHERE clause compares against.
                    mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(saveCommand, "ConcurTimeStamp")
                End If
                SaveRecordAudit(action)

                ' Runs after the audit, so anything SaveRecordAudit reads from the row's original
                ' version is still there; afterwards the current values become the row's original
                ' values.
                mDataRow.AcceptChanges()

                If broadCastEvents Then
                    Broadcast(action, ID)
                End If

                ' Moving OldId to the saved Id and clearing mbIsNew makes the next SaveRecord an
                ' UPDATE of this row.
                OldId = ID
                mbIsNew = False
                result.Result = IMethodResult.MethodResultStatus.Successful
            End If
        Catch ex As Exception
            ' Any exception, including a failed cast of ReturnId, becomes a failed MethodResult;
            ' steps finished before the throw are not undone here.
            result = New MethodResult("Error Saving Process Parent Type", ex)
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Torvovia and TestStub clients hand all the work to the provider. Otherwise the first loop
    ''' adds and saves a record through this same instance whenever RecordExists finds none, and the
    ''' second deletes by Id for each unchecked value; both loops return the first failing result
    ''' and leave earlier saves and deletes in place.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Torvovia, ISystemArguments.ClientTypeIndex.TestStub
                With New MethodResult
                    If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, .ErrorMessage) Then
                        .Result = IMethodResult.MethodResultStatus.Successful
                    Else
                        .Result = IMethodResult.MethodResultStatus.DataLayerError
                    End If
                    Return .Clone
                End With
        End Select

        Dim currentParentId As Integer
        Dim filterArgs As ProcessParentType.FilterArguments
        currentParentId = CType(parentId, Integer)
        filterArgs = New ProcessParentType.FilterArguments
        With filterArgs
            For i As Integer = 0 To checkedValues.Length - 1
                Dim currentCheckedValue As Integer = CType(checkedValues(i), Integer)
                ' First, Create a child record, if missing, for each checked value
                .ClearFilterParameters()

                If Not Me.RecordExists(filterArgs) Then
                    Me.AddNew()
                    ' False skips Broadcast for each added record.
                    Dim saveResult As IMethodResult = Me.SaveRecord(False)
                    If saveResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return saveResult
                    End If
                End If
            Next

            'Second, Delete child records for unchecked Values
            For i As Integer = 0 To unCheckedValues.Length - 1
                Dim currentCheckedValue As Integer = CType(unCheckedValues(i), Integer)
                .ClearFilterParameters()
                ' Each unchecked value, cast to Integer, becomes the only Id condition, replacing
                ' the one set for the previous value.
                .Id("=") = currentCheckedValue
                If Me.RecordExists(filterArgs) Then
                    ' Set on this instance and not reset afterwards, so later DeleteRecord calls
                    ' on the same object also run with EnforceDelete on.
                    Me.EnforceDelete = True
                    Dim outcome As IMethodResult = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
                    If outcome.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return outcome
                    End If
                End If
            Next
        End With
        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The command text is chosen by mbIsNew and the parameters by bIsInsert, so callers must pass
    ''' bIsInsert equal to mbIsNew, as SaveRecord does.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As Common.DbCommand
        Dim command As Common.DbCommand
        If mbIsNew Then
            command = Me.CreateInsertDbCommand(myDb)
        Else
            command = Me.CreateUpdateDbCommand(myDb)
        End If
        Me.SaveRecordDbCommandCreateAddParameters(myDb, command, bIsInsert)
        Return command
    End Function

    ''' <summary>
    ''' Sends code, description and DeletedDate only, leaving Id and the other columns to the table;
    ''' the trailing SELECT uses SCOPE_IDENTITY to fill the ReturnId and ConcurTimeStamp output
    ''' parameters from the new row in the same batch.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As Common.DbCommand
        Dim sb As New StringBuilder
        sb.Append("INSERT INTO [dbo].[ProcessParentType](")
        sb.Append("ProcessParentTypeCode")
        sb.Append(", ProcessParentTypeDescription")
        sb.Append(", DeletedDate")
        sb.Append(") VALUES(")
        sb.Append(" @ProcessParentTypeCode")
        sb.Append(", @ProcessParentTypeDescription")
        sb.Append(", @DeletedDate")
        sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ProcessParentType] WHERE ProcessParentTypeId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sb.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As Common.DbCommand
        Dim sb As New StringBuilder
        sb.Append("UPDATE [dbo].[ProcessParentType] SET ")
        sb.Append(Me.SaveRecordUpdateSQLGet)
        sb.Append(" WHERE ProcessParentTypeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ProcessParentType] WHERE ProcessParentTypeId=@WhereId")
        Dim retDbCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sb.ToString)
        ' WhereId is OldId rather than ID, so the row updated is the one last opened or saved even
        ' if the Id in mDataRow has changed since.
        myDb.AddInParameter(retDbCommand, "WhereId", DbType.Int32, OldId)
        Return retDbCommand
    End Function

    ' Create the SaveRecord DB Command and Parameters
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As Common.DbCommand, ByVal bIsInsert As Boolean)
        ' These parameter names match the @ names used in CreateInsertDbCommand.
        myDb.AddInParameter(myDbCommand, "ProcessParentTypeCode", DbType.String, Me.ProcessParentTypeCode)
        myDb.AddInParameter(myDbCommand, "ProcessParentTypeDescription", DbType.String, Me.ProcessParentTypeDescription)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
        Dim sqlParam As System.Data.SqlClient.SqlParameter
        ' Added through SqlCommand directly, so the command from myDb must be a SqlClient command;
        ' any other type fails this cast with InvalidCastException.
        sqlParam = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' On insert the stamp is output only, because the row has none yet; on update the held
        ' value is sent for the WHERE comparison and then replaced by the trailing SELECT.
        If bIsInsert Then
            sqlParam.Direction = ParameterDirection.Output
        Else
            sqlParam.Direction = ParameterDirection.InputOutput
            sqlParam.Value = Me.ConcurTimeStamp
        End If
        ' Output on both commands; only SaveRecord's insert branch reads it.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Checks only that code and description are present; code uniqueness and the timestamp are
    ''' checked in ValidateRecordUsingDatabase.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(Me.ProcessParentTypeCode) Then
            errors.Add(New ValidateRecordResult("ProcessParentTypeCode", "Code must be specified."))
        End If

        If String.IsNullOrEmpty(Me.ProcessParentTypeDescription) Then
            errors.Add(New ValidateRecordResult("ProcessParentTypeDescription", "Description must be specified."))
        End If

        Return errors
    End Function

    ''' <summary>
    ''' Runs two database checks, a count of other rows with the same code and the timestamp test;
    ''' both add errors rather than stopping, so one save can report both.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        Dim filterArgs As New ProcessParentType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ProcessParentTypeCode("=") = Me.ProcessParentTypeCode
            ' Excludes this row from the duplicate count; a new record has Id 0, so existing rows
            ' with the same code count against it, and saving a new ABC while another ABC is found
            ' adds the error.
            .Id("<>") = Me.ID
            If Me.RecordCount(filterArgs) > 0 Then
                errors.Add(New ValidateRecordResult("ProcessParentTypeCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If

        End With

        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If

    End Sub

    ''' <summary>
    ''' Pairs OldId, the Id the stamp was read with, with the held ConcurTimeStamp and leaves the
    ''' decision to the base overload.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True

        Dim filterArgs As New ProcessParentType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = OldId
            .ConcurTimeStamp("=") = ConcurTimeStamp
            Return IsTimeStampCurrent(filterArgs)
        End With
    End Function

    ''' <summary>
    ''' Provider clients delete through DalvaVanProvider. Otherwise the steps run in order: open the
    ''' record, stop if it is already soft-deleted and EnforceDelete is off, check DeleteRecordOK,
    ''' delete children, run the delete command, mark RecordIsDeleted, audit and broadcast. Opening
    ''' first loads the DeletedDate that the soft-delete test reads.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim outcome As IMethodResult

        ' Equals also compares types, so only a boxed Integer 0 stops here; a Long 0 passes on,
        ' and on the direct path OpenRecord then returns Missing after its cast, while provider
        ' clients hand it to DalvaVanProvider.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Missing, "Unable to delete " + ClassNameAsWords + " & record where ProcessParentTypeId has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Torvovia, ISystemArguments.ClientTypeIndex.TestStub
                With New MethodResult
                    If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, .ErrorMessage) Then
                        If broadCastEvents Then
                            Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                        End If
                        .Result = IMethodResult.MethodResultStatus.Successful
                    Else
                        .Result = IMethodResult.MethodResultStatus.DataLayerError
                    End If
                    Return .Clone
                End With
        End Select

        Try
            ' Open record if can be deleted
            outcome = OpenRecord(value)
            ' A record whose DeletedDate is earlier than the server date counts as already
            ' deleted, so without EnforceDelete the method reports Successful and changes nothing.
            If outcome.Result = IMethodResult.MethodResultStatus.Successful AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
            If outcome.Result <> IMethodResult.MethodResultStatus.Successful Then Return outcome

            ' Test if deletion ok
            outcome = DeleteRecordOK(value, True)
            If outcome.Result <> IMethodResult.MethodResultStatus.Successful Then Return outcome

            ' Delete any child records
            outcome = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If outcome.Result <> IMethodResult.MethodResultStatus.Successful Then Return outcome

            ' Delete the record
            Dim filterArgs As New ProcessParentType.FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = value
                ' The Id filter becomes the delete command; Using disposes the command once it has
                ' run.
                Using deleteCommand As Common.DbCommand = Me.CreateDeleteDbCommand(filterArgs)
                    ExecuteNonQuery(mSysArgs, mDbTransaction, deleteCommand)
                End Using
            End With
            ' Set only after the command ran without throwing.
            RecordIsDeleted = True

            ' Save Audit Record
            DeleteRecordAudit()

            ' Broadcast event
            If broadCastEvents Then
                Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Catch ex As Exception
            If TypeOf ex Is SqlClient.SqlException Then
                Dim sqlEx As SqlClient.SqlException = CType(ex, SqlClient.SqlException)
                ' A SqlException with this Number gets its message from
                ' CreateForeignKeyConstraintErrorMessage. Every other failure gets the generic
                ' text below.
                If sqlEx.Number = 547 Then
                    Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                End If
            End If
            Return New MethodResult("Error Deleting " &
                                    "'Process Parent Type'" &
                                    " Record: " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Provider clients get Successful or Missing from DalvaVanProvider, with its messages written
    ''' into checkResult. On the direct path the outcome follows checkResult's messages in order: an
    ''' error message returns it at once, ignoreWarnings returns a fresh Successful, a warning
    ''' message returns it as Missing, otherwise Successful.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim checkResult As New MethodResult(IMethodResult.MethodResultStatus.Missing)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Torvovia, ISystemArguments.ClientTypeIndex.TestStub
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, checkResult.ErrorMessage, checkResult.WarningMessage, ignoreWarnings) Then
                    checkResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    checkResult.Result = IMethodResult.MethodResultStatus.Missing
                End If
                Return checkResult

        End Select

        Dim cap As String = ClassNameAsWords

        If Len(checkResult.ErrorMessage) > 0 Then
            Return checkResult
        ElseIf ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        ElseIf Len(checkResult.WarningMessage) > 0 Then
            Return checkResult
        End If

        checkResult.Result = IMethodResult.MethodResultStatus.Successful
        Return checkResult
    End Function

    ''' <summary>
    ''' Passes a new ProcessParentType built from mSysArgs alone, together with the Ids and flags,
    ''' to the base overload.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New ProcessParentType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' No conditions are set beyond what the FilterArguments constructor adds, and both flags
    ''' passed are False.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments()
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' No child tables are handled here: the Try returns Successful, so DeleteRecord always
    ''' continues past its child step.
    ''' </summary>
    Protected Overloads Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Process Parent Type", ex)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As ProcessParentType.FilterArguments
        Dim filterArgs As New ProcessParentType.FilterArguments
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    ''' <summary>
    ''' Works on a separate instance sharing mSysArgs and the transaction, so this object's own row
    ''' and flags stay as they were. Open and save failures surface as InvalidOperationException
    ''' with the result's message, and child reactivation runs only after the parent save succeeds.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If "DeletedDate".Length = 0 Then Exit Sub
        With New ProcessParentType(mSysArgs, mDbTransaction)
            Dim outcome As IMethodResult
            outcome = .OpenRecord(value)
            If outcome.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New InvalidOperationException(outcome.ErrorMessage)
            End If

            ' Captured before DeletedDate is cleared, one minute earlier than the stored date; a
            ' record deleted at 10:30 passes 10:29 to ReActivateChildRecords.
            Dim originalDeletedDate As Date = .DeletedDate.AddMinutes(-1)
            ' Assigned through the property setter, so that instance's RecordIsDeleted turns False
            ' before saving.
            .DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
            outcome = .SaveRecord()
            If outcome.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New InvalidOperationException(outcome.ErrorMessage)
            End If
            ReActivateChildRecords(value, originalDeletedDate)
        End With
    End Sub

    ''' <summary>
    ''' Empty, so this type reactivates no child records and the date passed from ReActivateRecord
    ''' goes unused.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, originalDeletedDate As Date)
    End Sub

    ''' <summary>
    ''' Always starts from a new FilterArguments, so its constructor's default DeletedDate parameter
    ''' applies.
    ''' </summary>
    Public Overloads Function ProcessParentTypes() As IQueryable(Of ProcessParentType)
        Return ProcessParentTypes(New ProcessParentType.FilterArguments())
    End Function

    ''' <summary>
    ''' Runs one query, then builds a separate ProcessParentType for each row, sharing mSysArgs and
    ''' the transaction; the array is exposed through AsQueryable, so LINQ applied to the result
    ''' runs in memory, not in SQL.
    ''' </summary>
    Private Overloads Function ProcessParentTypes(ByVal filterArgs As IFilterArguments) As IQueryable(Of ProcessParentType)

        Dim instances As New List(Of ProcessParentType)
        Dim dat As DataTable
        Dim parentInstance As ProcessParentType

        Dim fromSQL As String
        Dim whereSQL As String

        fromSQL = "SELECT  ProcessParentTypeId, ProcessParentTypeCode, ProcessParentTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ProcessParentType]"
        whereSQL = String.Empty

        ' The empty whereSQL and filterArgs both go to CreateCommand, which builds the final
        ' statement.
        Using command = CreateCommand(mDb, mDbTransaction, filterArgs, fromSQL, whereSQL)
            dat = ExecuteDataTable(mSysArgs, mDbTransaction, command)
        End Using

        For Each dr As DataRow In dat.Rows
            parentInstance = New ProcessParentType(mSysArgs, mDbTransaction)
            parentInstance.OpenRecordByDataRow(dr)
            instances.Add(parentInstance)
        Next
        Return instances.ToArray.AsQueryable

    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' Provider clients get the provider's table. Otherwise only the default OptionalStringArgument
    ''' is handled, and any other value throws NotImplementedException.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sql As String
        Dim sqlOrderBy As String
        Dim fromSQL As String
        Dim whereSQL As String
        Dim dat As DataTable

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Torvovia, ISystemArguments.ClientTypeIndex.TestStub
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sql = LIST_SQL
                sqlOrderBy = LIST_SQL_ORDER_BY
                fromSQL = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        ' The WHERE text is built from filterArgs here and passed to CreateCommand with the base
        ' SELECT, the order-by and the empty FROM text.
        whereSQL = CreateWhereFromArrayList(filterArgs)

        Using command As Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs,
                                                          sql, whereSQL, sqlOrderBy, fromSQL)
            dat = ExecuteDataTable(mSysArgs, mDbTransaction, command)
        End Using

        Return dat
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New ProcessParentType.FilterArguments)
    End Function

    ''' <summary>
    ''' Makes no provider check before building its SQL; the result has ID and Code columns ordered
    ''' by code, so codes B, A, C come back as A, B, C.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sql As String
        Dim sqlOrderBy As String
        Dim fromSQL As String
        Dim whereSQL As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                fromSQL = ""
                sqlOrderBy = ""
                sql = "SELECT  [dbo].[ProcessParentType].ProcessParentTypeId As [ID], [dbo].[ProcessParentType].ProcessParentTypeCode AS [Code] FROM [dbo].[ProcessParentType]"

                sqlOrderBy = " ORDER BY [dbo].[ProcessParentType].ProcessParentTypeCode ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        whereSQL = CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sql, whereSQL, sqlOrderBy, fromSQL)

    End Function

    ''' <summary>
    ''' Tests ProcessParentTypeCode for uniqueness within the given DataTable, after mapping the
    ''' field name through GetMappedFieldNames.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As System.Data.DataTable, ByVal row As System.Data.DataRow) As Boolean
        Dim uniqueFields As String() = {"ProcessParentTypeCode"}
        uniqueFields = Me.GetMappedFieldNames(uniqueFields)
        Return IsRecordUniqueInDataTable(datTable, row, uniqueFields)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBy As String = String.Empty
        Return FetchList(filterArgs, orderBy)
    End Function

    ''' <summary>
    ''' A Nothing filter is replaced by a new FilterArguments, so the default DeletedDate parameter
    ''' applies; orderBySql passes through unchanged, and the one-argument overload passes
    ''' String.Empty.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        Dim sql As String
        Dim fromSQL As String
        Dim whereSQL As String


        If filterArgs Is Nothing Then filterArgs = New ProcessParentType.FilterArguments
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sql = "SELECT [dbo].[ProcessParentType].ProcessParentTypeId AS [ID], [dbo].[ProcessParentType].ProcessParentTypeCode AS [Code], [dbo].[ProcessParentType].ProcessParentTypeDescription AS [Description], [dbo].[ProcessParentType].DeletedDate AS [Deleted Date], [dbo].[ProcessParentType].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[ProcessParentType] "
                fromSQL = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereSQL = CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sql, whereSQL, orderBySql, fromSQL)

    End Function

    ''' <summary>
    ''' No fetch names are defined for direct clients, so every such call throws
    ''' NotImplementedException naming the fetch and the type.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Torvovia, ISystemArguments.ClientTypeIndex.TestStub
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select
        Select Case fetchName

            Case Else
                Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select
    End Function

    ''' <summary>
    ''' No method names are defined for direct clients, so each such call sets errmsg and returns
    ''' False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Torvovia, ISystemArguments.ClientTypeIndex.TestStub
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select
        Select Case methodName

            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Same as the string overload: direct clients get False with errMsg set for any fetchName.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Torvovia, ISystemArguments.ClientTypeIndex.TestStub
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select
        Select Case fetchName

            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Passes Nothing as the filter, unlike ProcessParentTypes, which passes a new FilterArguments
    ''' carrying its default DeletedDate parameter; what CreateCommand does with Nothing decides the
    ''' rows returned.
    ''' </summary>
    Public Overloads Function ListAsProcessParentTypes() As List(Of ProcessParentType)
        Return ListAsProcessParentTypes(Nothing)
    End Function

    ''' <summary>
    ''' Same query and per-row instance building as the private ProcessParentTypes, but returns the
    ''' List itself.
    ''' </summary>
    Private Overloads Function ListAsProcessParentTypes(ByVal filterArgs As IFilterArguments) As List(Of ProcessParentType)

        Dim instances As New List(Of ProcessParentType)
        Dim dat As DataTable
        Dim parentInstance As ProcessParentType

        Dim fromSQL As String
        Dim whereSQL As String

        fromSQL = "SELECT  ProcessParentTypeId, ProcessParentTypeCode, ProcessParentTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ProcessParentType]"
        whereSQL = String.Empty

        Using command = CreateCommand(mDb, mDbTransaction, filterArgs, fromSQL, whereSQL)
            dat = ExecuteDataTable(mSysArgs, mDbTransaction, command)
        End Using

        For Each dr As DataRow In dat.Rows
            parentInstance = New ProcessParentType(mSysArgs, mDbTransaction)
            parentInstance.OpenRecordByDataRow(dr)
            instances.Add(parentInstance)
        Next
        Return instances
    End Function

    ''' <summary>
    ''' Casts the base FetchListWithProperties result to DataTable and opens a separate instance
    ''' from each row through OpenRecordByDataRow.
    ''' </summary>
    Public Overloads Function ListAsProcessParentTypesWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of ProcessParentType)

        Dim instances As New List(Of ProcessParentType)
        Dim dat As DataTable
        Dim parentInstance As ProcessParentType

        dat = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)

        For Each dr As DataRow In dat.Rows
            parentInstance = New ProcessParentType(mSysArgs, mDbTransaction)
            parentInstance.OpenRecordByDataRow(dr)
            instances.Add(parentInstance)
        Next
        Return instances
    End Function

    ''' <summary>
    ''' Adds DeletedDate &gt;= value on top of the constructor's default DeletedDate parameter; the
    ''' four methods below apply the same condition to the DataTable, List and combo forms and to a
    ''' count.
    ''' </summary>
    Public Function ProcessParentTypesByDeletedDate(ByVal value As Date) As IQueryable(Of ProcessParentType)
        Dim filterArgs As New ProcessParentType.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.ProcessParentTypes(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New ProcessParentType.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsProcessParentTypesByDeletedDate(ByVal value As Date) As List(Of ProcessParentType)
        Dim filterArgs As New ProcessParentType.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.ListAsProcessParentTypes(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New ProcessParentType.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New ProcessParentType.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.RecordCount(filterArgs)
    End Function

    Public Sub New()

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
    ''' Sets ClassNameAsWords and UsesDeletedDate after the base set-up, so that set-up cannot
    ''' overwrite them.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' Same column list as FieldNames.OpenRecordSelect and the list queries, in the order of
    ''' mDataTableInit's columns.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  ProcessParentTypeId, ProcessParentTypeCode, ProcessParentTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ProcessParentType]"
    End Function

    ''' <summary>
    ''' The getter converts mDataRow to a dictionary. The setter creates the row if needed, copies
    ''' the dictionary in, then rederives OldId from the Id, mbIsNew when that Id is 0, and
    ''' RecordIsDeleted from DeletedDate; a dictionary with Id 7 makes the next save an UPDATE of
    ''' row 7.
    ''' </summary>
    Public Overrides Property RecordData As Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(value As Collections.Generic.Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                NewData()
            End If
            RecordDataToDataRow(value, mDataRow)
            OldId = ID
            mbIsNew = CType(mDataRow("ProcessParentTypeId"), Integer) = 0
            RecordIsDeleted = DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue
        End Set
    End Property

    ''' <summary>
    ''' Defines the in-memory schema and defaults: Id 0, blank code and description, DeletedDate
    ''' EmptyDateValue, ConcurTimeStamp Nothing; CreatedDateTime has no default and stays DBNull
    ''' unless set.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        Dim dc As DataColumn

        mDataTable = New DataTable

        With mDataTable
            dc = New DataColumn("ProcessParentTypeId", GetType(System.Int32)) : dc.DefaultValue = 0 : .Columns.Add(dc)
            dc = New DataColumn("ProcessParentTypeCode", GetType(System.String)) : dc.DefaultValue = "" : .Columns.Add(dc)
            dc = New DataColumn("ProcessParentTypeDescription", GetType(System.String)) : dc.DefaultValue = "" : .Columns.Add(dc)
            dc = New DataColumn("DeletedDate", GetType(System.DateTime)) : dc.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue : .Columns.Add(dc)
            dc = New DataColumn("CreatedDateTime", GetType(System.DateTime)) : .Columns.Add(dc)
            dc = New DataColumn("ConcurTimeStamp", GetType(Byte())) : dc.DefaultValue = Nothing : .Columns.Add(dc)
        End With
    End Sub

    ''' <summary>
    ''' Typed wrappers over the base filter store: each property writes a condition for one column
    ''' with the given operator and reads the stored value back with a fallback, so Id("&lt;&gt;") =
    ''' 5 records ProcessParentTypeId &lt;&gt; 5.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Property Id(ByVal Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ProcessParentType.TABLE_NAME, "ProcessParentTypeId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(ProcessParentType.TABLE_NAME, "ProcessParentTypeId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property ProcessParentTypeCode(ByVal Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ProcessParentType.TABLE_NAME, "ProcessParentTypeCode", "")
            End Get
            Set(ByVal Value As String)
                ' Code and description filters use DbType.AnsiString, while the save parameters
                ' for the same columns use DbType.String.
                SetFilter(ProcessParentType.TABLE_NAME, "ProcessParentTypeCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        Public Property ProcessParentTypeDescription(ByVal Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ProcessParentType.TABLE_NAME, ProcessParentType.DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(ProcessParentType.TABLE_NAME, ProcessParentType.DISPLAY_FIELDNAME, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        Public Property DeletedDate(ByVal Optional arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(ProcessParentType.TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal Value As DateTime)
                SetFilter(ProcessParentType.TABLE_NAME, "DeletedDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(ProcessParentType.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(ByVal Optional arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(ProcessParentType.TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(ByVal Value As DateTime)
                SetFilter(ProcessParentType.TABLE_NAME, "CreatedDateTime", DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(ProcessParentType.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub
        Public Property ConcurTimeStamp(ByVal Optional arithOperator As String = "=") As Byte()
            Get
                Return Me.GetFilterValue(Of Byte())(ProcessParentType.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal Value As Byte())
                SetFilter(ProcessParentType.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Each new instance starts with the base default DeletedDate parameter for this table, so
        ''' queries built from it carry that condition.
        ''' </summary>
        Public Sub New()
            MyBase.AddDefaultDeletedDateParameter(ProcessParentType.TABLE_NAME, "DeletedDate")
        End Sub
    End Class

    ' Define the DataRow Field Names
    Public Class FieldNames
        ''' <summary>
        ''' Id and ProcessParentTypeId both name the same column.
        ''' </summary>
        Public Const Id As String = "ProcessParentTypeId"
        Public Const ProcessParentTypeId As String = "ProcessParentTypeId"
        Public Const ProcessParentTypeCode As String = "ProcessParentTypeCode"
        Public Const ProcessParentTypeDescription As String = "ProcessParentTypeDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const OpenRecordSelect As String = "SELECT  ProcessParentTypeId, ProcessParentTypeCode, ProcessParentTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ProcessParentType]"
        ''' <summary>
        ''' The order matches the columns created in mDataTableInit.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {"ProcessParentTypeId", ProcessParentTypeCode, "ProcessParentTypeDescription", DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function
        Public Sub New()
        End Sub
    End Class

    Public Enum ProcessParentTypeIndex
        Undefined = 0
        PalletLine = 1
    End Enum
End Class
