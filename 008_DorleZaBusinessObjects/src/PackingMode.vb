' Maps one row of the PackingMode table onto a business object whose values all live in a single
' DataRow, mDataRow. The properties read and write that row, and FieldNames supplies every column
' name used in SQL, parameters and filters. Reads, saves, deletes, lists and generic operations
' first check mSysArgs.ClientType: Service and Desktop clients hand the call to DalvaVanProvider,
' while other clients build SQL here and run it through base-class helpers with mDb and
' mDbTransaction. A local save validates fields, checks code uniqueness and the row version, runs
' an INSERT or a timestamp-guarded UPDATE, and writes back the new identity and timestamp. The
' nested FilterArguments class builds the conditions that opening, counting, listing and deleting
' depend on.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Reflection
Imports System.Runtime.Serialization
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' Data-contract business object for one packing mode. Properties, SQL parameters and RecordData
''' all work on the same mDataRow, whose columns mDataTableInit defines.
''' </summary>
<DataContract()>
Public Class PackingMode
    Inherits BaseBusinessClass

    ''' <summary>
    ''' Column name of the description. DisplayMember and the PackingModeDescription filter both use
    ''' it, so changing it changes both the displayed column and the filtered column.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "PackingModeDescription"
    Public Const ClassNameToText As String = "Packing Mode"
    ''' <summary>
    ''' Schema-qualified name that is spliced directly into every SQL string below and used as the
    ''' table key for each filter condition.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[PackingMode]"

    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Default ListAsDataTable query. The aliases with spaces become the DataTable column names,
    ''' and PackingModeId keeps its raw name.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PackingModeId, PackingModeCode As [Packing Mode Code], PackingModeDescription As [Packing Mode Description] FROM [dbo].[PackingMode]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PackingModeDescription"
    Public SkipDbUniquesness As Boolean

#Region "Inherited Methods/properties"

#Region "Generic Properties"
    ''' <summary>
    ''' Lets base-class code that works through IFilterArguments get the PackingMode-specific
    ''' filter, which already carries the default deleted-date parameter added by its constructor.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Translates a property of this class to its column for filter expressions. For example, a
    ''' member named PackingModeDescription yields the PackingModeDescription column. Any property
    ''' not listed, such as UniqueDescription, throws NotSupportedException. ID maps through
    ''' FieldNames.Id, which holds the same column name as PackingModeId.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Select Case m.Name
            Case "ID" : Return FieldNames.Id
            Case "PackingModeCode" : Return FieldNames.PackingModeCode
            Case "PackingModeDescription" : Return FieldNames.PackingModeDescription
            Case "DeletedDate" : Return FieldNames.DeletedDate
            Case "CreatedDateTime" : Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp" : Return FieldNames.ConcurTimeStamp
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Reports False to any base-class or UI code that checks this flag.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Returns UniqueDescription, so lists and string concatenation show the record's code.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' The result is built from PackingModeCode alone. For example, a record with code PAL gives
    ''' PAL.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim strDescription As New Text.StringBuilder

            If strDescription.Length > 0 Then
                strDescription.Append(", ")
            End If
            strDescription.Append(Me.PackingModeCode)

            Return strDescription.ToString
        End Get
    End Property

    ''' <summary>
    ''' Names the code column as the member used to find records.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return FieldNames.PackingModeCode
        End Get
    End Property

    ''' <summary>
    ''' The primary key and the value member are the same identity column, PackingModeId, which the
    ''' INSERT reads back through SCOPE_IDENTITY.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.PackingModeId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.PackingModeId
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property
#End Region

#Region "Record Structure"
    ''' <summary>
    ''' Returns the key boxed as Object. A DBNull column reads as 0, which OpenRecord and
    ''' DeleteRecord treat as an unspecified Id. Writing Nothing or DBNull stores DBNull.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow(FieldNames.PackingModeId)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.PackingModeId)
            End If
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow(FieldNames.PackingModeId) = DBNull.Value
            Else
                mDataRow(FieldNames.PackingModeId) = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The annotations require a value of at most 20 characters. ValidateRecord checks only for an
    ''' empty value, so the length limit is applied wherever these attributes are evaluated.
    ''' </summary>
    <DisplayName("Code")>
    <RadPropertyKey(TABLE_NAME, FieldNames.PackingModeCode)>
    <StringLength(20)>
    <Required(ErrorMessage:="Code is required")>
    Public Property PackingModeCode() As String
        Get
            Return mDataRow(FieldNames.PackingModeCode)
        End Get
        Set(ByVal Value As String)
            ' Trim strips surrounding spaces before the value is stored. VB's Trim turns Nothing
            ' into an empty string, so this setter never stores Nothing, and ValidateRecord then
            ' reports the field as missing.
            mDataRow(FieldNames.PackingModeCode) = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Requires a value of at most 50 characters. The setter trims in the same way as the code
    ''' setter.
    ''' </summary>
    <DisplayName("Description")>
    <RadPropertyKey(TABLE_NAME, FieldNames.PackingModeDescription)>
    <StringLength(50)>
    <Required(ErrorMessage:="Description is required")>
    Public Property PackingModeDescription() As String
        Get
            Return mDataRow(FieldNames.PackingModeDescription)
        End Get
        Set(ByVal Value As String)
            mDataRow(FieldNames.PackingModeDescription) = Trim(Value)
        End Set
    End Property

    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            ' Returns the stored date. New rows default to EmptyDateValue from mDataTableInit.
            Return mDataRow(FieldNames.DeletedDate)
        End Get
        Set(ByVal value As Date)
            ' Nothing for a Date is its default value, and it is normalised to EmptyDateValue so
            ' only one "not deleted" marker is ever stored. RecordIsDeleted follows the value:
            ' setting any other date, such as today, flags the record deleted, and setting Nothing
            ' or EmptyDateValue clears the flag.
            If value = Nothing Then value = EmptyDateValue

            Me.RecordIsDeleted = (value <> EmptyDateValue)

            mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only. The INSERT does not list this column, and AddNew sets it only in the local row.
    ''' </summary>
    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            ' The column has no default, so rows not created by AddNew can hold DBNull. That case
            ' is returned as Nothing, which is the Date default of 1 January 0001.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return mDataRow(FieldNames.CreatedDateTime)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Row version used for optimistic concurrency. It is hidden in generated input through the UI
    ''' hint, and every update sends it so the UPDATE matches only a row that has not changed since
    ''' it was read.
    ''' </summary>
    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' DBNull, as on a new record, reads as Nothing. Otherwise the stored value must be a
            ' Byte array for the DirectCast to succeed.
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return DirectCast(mDataRow(FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = Value
        End Set
    End Property

    ''' <summary>
    ''' Starts a new unsaved record with a fresh row from CreateDataRow, OldId set to 0 and the
    ''' deleted flag cleared, so the next SaveRecord takes the insert branch.
    ''' </summary>
    Public Overrides Sub AddNew()
        Dim newData As DataRow

        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        newData = mDataRow

        ' CreatedDateTime is stamped with the local clock in memory only. DeletedDate starts as
        ' EmptyDateValue so the record counts as active.
        newData(FieldNames.CreatedDateTime) = Date.Now
        newData(FieldNames.DeletedDate) = EmptyDateValue

    End Sub

    ''' <summary>
    ''' Turns the loaded record into an unsaved copy by setting the Id to 0 and mbIsNew to True, so
    ''' the next save inserts a new row with the same code and description. The duplicate-code check
    ''' in ValidateRecordUsingDatabase can then find the original row unless the code is changed
    ''' first.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow(FieldNames.PackingModeId) = 0
    End Sub

    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Checks for a row by key. DBNull returns False without a query. Any other value is converted
    ''' to Int32 with CType, so a non-numeric value throws. The lookup then runs through the filter
    ''' overload above.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then Return False

        Dim filterArgumnets = New FilterArguments
        Dim args = filterArgumnets
        args.ClearFilterParameters()
        args.Id = CType(value, Int32)

        Return RecordExists(filterArgumnets)
    End Function


    ''' <summary>
    ''' Creates a throwaway PackingMode on the same transaction only to borrow its empty DataTable
    ''' schema. It then passes the given row, a blank row from that schema and every column in
    ''' FieldNames.ToArray to the base InitDataRow.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim packingModeTable As DataTable = New PackingMode(mSysArgs, mDbTransaction).mDataTable
        Dim dataRowNew As DataRow

        dataRowNew = packingModeTable.NewRow
        InitDataRow(dataRow, dataRowNew, FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' Resolves a code to its Id through the generic base lookup, typed as Int32.
    ''' </summary>
    Public Function GetIdByCode(value As String) As Int32
        Return MyBase.GetIdByCode(Of Int32)(value)
    End Function

#End Region

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    ''' CType(Nothing, Int32) is 0 in VB, so both a missing key and an explicit 0 return
    ''' KeyViolation before any query runs. Any other value becomes an Id filter; for example, 12
    ''' opens the row with PackingModeId = 12.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        If CType(value, Int32) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.KeyViolation, "Unable to open record where Id has not been specified.")
        End If

        Dim filterArgumnets = New FilterArguments
        Dim args = filterArgumnets
        args.ClearFilterParameters()
        args.Id = CType(value, Int32)

        Return OpenRecordByFilterArguments(filterArgumnets)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens a record using an equality filter on the code. The outcome comes from the base
    ''' OpenRecordByFilterArguments.
    ''' </summary>
    Public Function OpenRecordByPackingModeCode(ByVal packingModeCode As String) As IMethodResult
        Dim filterArgumnets = New FilterArguments
        Dim args = filterArgumnets
        args.ClearFilterParameters()
        args.PackingModeCode = packingModeCode

        Return OpenRecordByFilterArguments(filterArgumnets)
    End Function

    ''' <summary>
    ''' Uses the same code filter as OpenRecordByPackingModeCode and answers through the base
    ''' existence check.
    ''' </summary>
    Public Function RecordExistsForPackingModeCode(ByVal packingModeCode As String) As Boolean
        Dim filterArgumnets = New FilterArguments
        Dim args = filterArgumnets
        args.ClearFilterParameters()
        args.PackingModeCode = packingModeCode

        Return RecordExists(filterArgumnets)
    End Function

    ''' <summary>
    ''' The parameterless save always broadcasts events after a successful save.
    ''' </summary>
    Public Overrides Function SaveRecord() As IMethodResult
        Return SaveRecord(True)
    End Function

    ''' <summary>
    ''' Runs the whole save and returns a MethodResult. The audit action is chosen first because
    ''' both the provider path and the local path broadcast it.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim saveMethodResult As New MethodResult
        Dim audit As IObjectEvents.zalbeRexAction

        If mbIsNew Then
            audit = IObjectEvents.zalbeRexAction.rAdd
        Else
            audit = IObjectEvents.zalbeRexAction.rUpdate
        End If

        ' Service and desktop clients hand the whole save to DalvaVanProvider, and local validation
        ' and SQL are skipped. Every other client type falls through and saves directly against
        ' the database.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.Desktop
                ' The provider fills saveMethodResult.ErrorMessage. Its Boolean result alone
                ' decides between Success and Failed, and events are broadcast only on success.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, saveMethodResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(audit, ID)
                    End If
                    saveMethodResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    saveMethodResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return saveMethodResult
        End Select

        ' The order of the local path matters. Field checks and database checks run before the
        ' change test, so an unchanged record with a stale timestamp or a duplicate code still
        ' returns errors rather than Success.
        Dim errors As List(Of IValidateRecordResult)

        ' Reset here so the caller sees True only when this particular save found no row to
        ' update.
        ReOpenRequired = False

        errors = Me.ValidateRecord
        ' Appends the duplicate-code and timestamp errors to the list that ValidateRecord
        ' returned.
        Me.ValidateRecordUsingDatabase(errors)

        If errors.Count > 0 Then
            Return New MethodResult(errors)
        End If

        ' When nothing has changed, the method returns Success without touching the database, so
        ' there is no audit and no broadcast.
        If Me.HasChanges = False Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If

        Try
            Dim dbCmdSave As System.Data.Common.DbCommand
            Dim iRecordCount As Int32

            ' mbIsNew chooses both the INSERT or UPDATE text and whether the timestamp parameter
            ' is output-only or input/output.
            dbCmdSave = SaveRecordDbCommandCreate(mDb, mbIsNew)
            iRecordCount = ExecuteNonQuery(mSysArgs, mDbTransaction, dbCmdSave)

            ' The UPDATE matches on both the Id and the loaded timestamp. Zero affected rows means
            ' another writer changed the row since it was read, or the row no longer exists. The
            ' caller gets NoChanges, and ReOpenRequired tells it to reload.
            If iRecordCount = 0 Then
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.NoChanges)
            End If

            ' A new row learns its identity from the ReturnId output. For example, if
            ' SCOPE_IDENTITY() returns 42, PackingModeId becomes 42 in the row.
            If mbIsNew Then
                mDataRow(FieldNames.PackingModeId) = CType(mDb.GetParameterValue(dbCmdSave, "ReturnId"), Int32)
            End If

            ' Stores the row version the database now holds, so the next update matches it.
            If FieldNames.ConcurTimeStamp.Length > 0 Then
                mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(dbCmdSave, FieldNames.ConcurTimeStamp)
            End If

            ' The audit runs before AcceptChanges marks the row unchanged. Afterwards, OldId and
            ' mbIsNew move to the saved state, so a following save updates this Id.
            SaveRecordAudit(audit)
            mDataRow.AcceptChanges()
            If broadCastEvents Then
                Broadcast(audit, ID)
            End If
            Me.OldId = ID
            mbIsNew = False
            saveMethodResult.Result = IMethodResult.MethodResultStatus.Success
        Catch ex As Exception
            ' Any failure while building or running the command becomes an error result. If the
            ' failure happens before AcceptChanges, the row keeps its pending changes and mbIsNew
            ' is unchanged, so the save can be retried.
            saveMethodResult = New MethodResult("Error Saving Packing Mode", ex)
        End Try

        Return saveMethodResult
    End Function

    ''' <summary>
    ''' Synchronises a checklist. Provider clients delegate the whole operation. Locally, checked
    ''' values may add records and unchecked values delete existing Ids, with saves and deletes done
    ''' without broadcasts.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, optionalArgument As Object) As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.Desktop
                Dim result = New MethodResult()
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return result
        End Select

        Dim parentIdData As Integer = CType(parentId, Integer)

        Dim args = New FilterArguments
        With args
            For Each checkedValue As Integer In checkedValues
                .ClearFilterParameters()

                If RecordExists(args) = False Then
                    Me.AddNew()
                    Dim saveResult = SaveRecord(False)
                    ' The first failed save ends the whole call; entries already handled are left
                    ' as they are.
                    If saveResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return saveResult
                    End If
                End If
            Next

            ' Each unchecked value is looked up by Id and deleted if found. EnforceDelete is set
            ' for these deletes and stays True on this instance after the loop.
            For Each unCheckedValue As Integer In unCheckedValues
                .ClearFilterParameters()
                .Id("=") = unCheckedValue

                If RecordExists(args) Then
                    Me.EnforceDelete = True
                    Dim deleteResult = DeleteRecordsByFilterArguments(args, False, True)
                    If deleteResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return deleteResult
                    End If
                End If
            Next
        End With

        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

#Region "Save"
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' Builds the command for SaveRecord. mbIsNew chooses the SQL, while bIsInsert chooses the
    ''' parameter directions. SaveRecord passes mbIsNew for both, which keeps them in step.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim saveCommand As System.Data.Common.DbCommand

        If mbIsNew Then
            saveCommand = CreateInsertDbCommand(myDb)
        Else
            saveCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, saveCommand, bIsInsert)

        Return saveCommand
    End Function
#Region "Create Insert Command"
    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As System.Data.Common.DbCommand
        Dim bufInsert As New Text.StringBuilder

        bufInsert.Append("INSERT INTO " & TABLE_NAME & "(")
        bufInsert.Append(FieldNames.PackingModeCode)
        bufInsert.Append(", " & FieldNames.PackingModeDescription)
        bufInsert.Append(", " & FieldNames.DeletedDate)
        bufInsert.Append(") VALUES(")
        bufInsert.Append(" @" & FieldNames.PackingModeCode)
        bufInsert.Append(", @" & FieldNames.PackingModeDescription)
        bufInsert.Append(", @" & FieldNames.DeletedDate)
        bufInsert.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE PackingModeId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(bufInsert.ToString)
    End Function
#End Region

#Region "Create Update Command"
    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As System.Data.Common.DbCommand
        Dim bufInsert As New Text.StringBuilder
        Dim updateCommand As System.Data.Common.DbCommand

        bufInsert.Append("UPDATE " & TABLE_NAME & " SET ")
        bufInsert.Append(SaveRecordUpdateSQLGet)
        bufInsert.Append(" WHERE PackingModeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        bufInsert.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE PackingModeId=@WhereId")

        updateCommand = myDb.GetSqlStringCommand(bufInsert.ToString)

        ' OldId, not the current ID, identifies the row, so the key used is the one the record was
        ' opened or last saved with.
        myDb.AddInParameter(updateCommand, "WhereId", DbType.Int32, OldId)

        Return updateCommand
    End Function
#End Region

#Region "Save Parameters"
    ''' <summary>
    ''' Adds three value parameters, named after their columns to match the @ placeholders in both
    ''' SQL texts, plus the timestamp and ReturnId outputs.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, FieldNames.PackingModeCode, DbType.String, Me.PackingModeCode)
        myDb.AddInParameter(myDbCommand, FieldNames.PackingModeDescription, DbType.String, Me.PackingModeDescription)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, Me.DeletedDate)
        ' The cast requires mDb to produce SqlClient commands. On insert, the timestamp parameter
        ' is output-only and filled by the SELECT. On update, it is sent in for the WHERE and then
        ' overwritten with the new value.
        Dim timeStampParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            timeStampParameter.Direction = ParameterDirection.Output
        Else
            timeStampParameter.Direction = ParameterDirection.InputOutput
            timeStampParameter.Value = Me.ConcurTimeStamp
        End If
        ' SaveRecord reads ReturnId back after inserts. On updates, the SQL sets it to @WhereId.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub
#End Region
#End Region

#Region "Validation"
    ''' <summary>
    ''' Field-level checks only. An empty or missing code or description each adds one error keyed
    ''' by its column; lengths are not checked here.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(Me.PackingModeCode) Then
            errors.Add(New ValidateRecordResult(FieldNames.PackingModeCode, "Code must be specified."))
        End If

        If String.IsNullOrEmpty(Me.PackingModeDescription) Then
            errors.Add(New ValidateRecordResult(FieldNames.PackingModeDescription, "Description must be specified."))
        End If

        Return errors
    End Function

    ''' <summary>
    ''' Adds database-level errors to the list: a duplicate code on any row with a different Id, and
    ''' a stale row version. For a new record, ID is 0, so the Id &lt;&gt; 0 condition compares
    ''' against every row. For record 7 with code PAL, any other row coded PAL is counted.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim filterArgumnets = New FilterArguments
        Dim args = filterArgumnets
        args.ClearFilterParameters()
        args.PackingModeCode = Me.PackingModeCode
        args.Id("<>") = CType(Me.ID, Integer)

        If RecordCount(filterArgumnets) > 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.PackingModeCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If

        ' Even when the code is unique, a changed row version adds the concurrency error.
        If IsTimeStampCurrent() = False Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' Compares the timestamp held in the row with the stored one for OldId, through the filter
    ''' overload of IsTimeStampCurrent.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True

        Dim filterArgumnets = New FilterArguments
        Dim args = filterArgumnets
        args.ClearFilterParameters()
        args.Id = OldId
        args.ConcurTimeStamp = Me.ConcurTimeStamp

        Return IsTimeStampCurrent(filterArgumnets)
    End Function
#End Region

#Region "Delete Methods"
    ''' <summary>
    ''' Deletes by Id and returns the outcome. value.Equals(0) matches a boxed Int32 zero, so an Id
    ''' of 0 is rejected before any provider or database call.
    ''' </summary>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Dim deleteResult As IMethodResult

        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.KeyViolation, "Unable to delete " & Me.ClassNameAsWords & " & record where " & FieldNames.PackingModeId & " has not been specified.")

        'Determine what action to take
        Select Case mSysArgs.ClientType
            ' Service and desktop clients delete through DalvaVanProvider and pass EnforceDelete
            ' along, so the checks below run only for other client types.
            Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.Desktop
                deleteResult = New MethodResult()
                ' EnforceDelete is passed to the provider as well. On success, rDelete is
                ' broadcast with the given value.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, deleteResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.rDelete, value)
                    End If
                    deleteResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    deleteResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return deleteResult

        End Select

        Try
            deleteResult = OpenRecord(value)

            ' When the opened record's DeletedDate is earlier than the server date and
            ' EnforceDelete is off, the call reports Success without running the delete command.
            ' Setting EnforceDelete to True forces the full path.
            If deleteResult.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Me.EnforceDelete = False Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            End If

            ' Open failures, such as no row for the Id, are returned unchanged.
            If deleteResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Return deleteResult
            End If

            'Check if record can be removed
            deleteResult = DeleteRecordOK(value, True)
            ' DeleteRecordOK was called with ignoreWarnings True regardless of what the caller
            ' passed, so only errors stop the delete at this step.
            If deleteResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Return deleteResult
            End If

            ' delete child records
            deleteResult = DeleteChildren(CType(value, Int32), broadCastEvents, ignoreWarnings)
            If deleteResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Return deleteResult
            End If

            ' The delete command is built by the base CreateDeleteDbCommand from a filter on the
            ' Id alone, and it is disposed after it runs.
            Dim filterArgumnets = New FilterArguments

            Dim args = filterArgumnets
            args.ClearFilterParameters()
            args.Id = CType(value, Int32)
            Using dbCmdDelete As System.Data.Common.DbCommand = Me.CreateDeleteDbCommand(filterArgumnets)
                ExecuteNonQuery(mSysArgs, mDbTransaction, dbCmdDelete)
            End Using

            ' The deleted flag, the audit and the broadcast happen only after the command has run
            ' without throwing.
            Me.RecordIsDeleted = True
            DeleteRecordAudit()

            If broadCastEvents Then
                Broadcast(IObjectEvents.zalbeRexAction.rDelete, value)
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            If TypeOf ex Is SqlClient.SqlException Then
                ' A SqlException with this Number gets its message from
                ' CreateForeignKeyConstraintErrorMessage. All other exceptions fall through to the
                ' generic message below.
                If CType(ex, SqlClient.SqlException).Number = 547 Then

                    Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                End If
            End If
            ' Any other exception keeps its original message, appended after the class label.
            deleteResult = New MethodResult("Error Deleting " & "'Packing Mode'" & " Record: " & ex.Message, ex)
        End Try

        Return deleteResult
    End Function

    ''' <summary>
    ''' In the local path, nothing in this method fills the error or warning text. The result
    ''' therefore depends on ignoreWarnings and on the messages the new MethodResult starts with.
    ''' With ignoreWarnings True, the answer is Success unless an error message is present.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        Dim deleteOKResult = New MethodResult(IMethodResult.MethodResultStatus.KeyViolation)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.Desktop
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, deleteOKResult.ErrorMessage, deleteOKResult.WarningMessage, ignoreWarnings) Then
                    deleteOKResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    deleteOKResult.Result = IMethodResult.MethodResultStatus.KeyViolation
                End If
                Return deleteOKResult
        End Select

        Dim strClass As String = Me.ClassNameAsWords

        ' Check Errors
        If Len(deleteOKResult.ErrorMessage) > 0 Then
            Return deleteOKResult
        End If

        ' Have we have failed with a warning message? - if warnings are being ignored then continue!
        If ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Else
            If Len(deleteOKResult.WarningMessage) > 0 Then
                Return deleteOKResult
            End If
        End If

        If ignoreWarnings OrElse Len(deleteOKResult.WarningMessage) = 0 Then
            deleteOKResult.Result = IMethodResult.MethodResultStatus.Success
        End If

        Return deleteOKResult
    End Function

    ''' <summary>
    ''' Passes a fresh PackingMode, built without the current transaction, to the base batch delete.
    ''' </summary>
    Public Overloads Overrides Function DeleteRecordsByIds(ByVal ids As Object(), ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New PackingMode(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Uses a default FilterArguments with no conditions beyond the deleted-date parameter added by
    ''' its constructor.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgumnets = New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgumnets, False, False)
    End Function

    ''' <summary>
    ''' Deletes nothing and reports Success. DeleteRecord still calls it between DeleteRecordOK and
    ''' the delete command.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        Dim deleteAllResult As IMethodResult
        Try

            deleteAllResult = New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            deleteAllResult = New MethodResult("Error deleting child records for " & "Packing Mode", ex)
        End Try

        Return deleteAllResult
    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgumnets = New FilterArguments

        If EnforceDelete Then
            filterArgumnets.ClearFilterParameters()
        End If

        Return filterArgumnets
    End Function

    '
    ' Reactivation/UnDeleting handling 
    '

    Public Overloads Overrides Sub ReActivateRecord(ByVal value As Object)
        ' Guard on the DeletedDate column name. Past it, a separate instance on the same
        ' transaction opens, clears and saves the record, so this object's own row is left
        ' untouched.
        If FieldNames.DeletedDate.Length = 0 Then Exit Sub

        Dim packingModeRecord = New PackingMode(mSysArgs, mDbTransaction)
        Dim result = packingModeRecord.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(result.ErrorMessage)
        End If
        ' Captured before the date is cleared. Child reactivation receives one minute before the
        ' deleted date; for example, a record deleted at 10:30 gives 10:29.
        Dim originalDeletedDate = packingModeRecord.DeletedDate.AddMinutes(-1)
        packingModeRecord.DeletedDate = EmptyDateValue
        ' The parameterless SaveRecord broadcasts. A failure to open or save is raised as an
        ' ApplicationException rather than returned.
        result = packingModeRecord.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(result.ErrorMessage)
        End If
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    ''' <summary>
    ''' Has no statements, so reactivation affects only the PackingMode row.
    ''' </summary>
    Public Overloads Overrides Sub ReActivateChildRecords(ByVal value As Object, originalDeletedDate As Date)

    End Sub
#End Region

#Region "List Methods - Returning IQueryable Objects"
    ''' <summary>
    ''' Lists records using a default filter. The private overload runs the full-column select
    ''' without an ORDER BY and turns each returned row into its own PackingMode on this
    ''' transaction.
    ''' </summary>
    Public Function PackingModes() As IQueryable(Of PackingMode)
        Return PackingModes(New FilterArguments)
    End Function
    Private Function PackingModes(filterArgs As IFilterArguments) As IQueryable(Of PackingMode)
        Dim objects As New List(Of PackingMode)
        Dim data As DataTable
        Dim newObject As PackingMode
        Dim strSelect As String
        Dim strOrderBy As String

        strSelect = "SELECT " & " PackingModeId, PackingModeCode, PackingModeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackingMode]"
        strOrderBy = String.Empty

        Using dbCmd As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, strSelect, strOrderBy)
            data = ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
        End Using

        For Each dr As DataRow In data.Rows
            newObject = New PackingMode(mSysArgs, mDbTransaction)
            newObject.OpenRecordByDataRow(dr)
            objects.Add(newObject)
        Next

        ' The list is materialised before AsQueryable, so later LINQ operators run in memory
        ' rather than in SQL.
        Return objects.ToArray.AsQueryable
    End Function
#End Region

#Region "List Methods - Returning DataTables"
    ''' <summary>
    ''' Default list with no optional argument, giving the LIST_SQL columns ordered by description.
    ''' </summary>
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.Desktop

                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        Dim strSelect As String, strOrderBy As String, strGroupBy As String, strWhere As String

        ' Only an empty OptionalStringArgument is accepted. In a VB string Select Case, Nothing
        ' also equals an empty string, so an unset argument works too; any other text throws.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                strSelect = LIST_SQL
                strOrderBy = LIST_SQL_ORDER_BY
                strGroupBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select


        ' The WHERE text is built from the filter's stored conditions, and the same filter object
        ' is passed on to CreateCommand.
        strWhere = CreateWhereFromArrayList(filterArgs)

        Using dbCmd As Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, strSelect, strWhere, strOrderBy, strGroupBy)
            Return ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
        End Using
    End Function
#End Region

#Region "Fetch List For Combo Box"
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Two-column list of ID and Code, ordered by code ascending, for combo binding. It follows the
    ''' same optional-argument and WHERE rules as ListAsDataTable.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        Dim strSelect As String, strOrderBy As String, strTable As String, strWhere As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                strTable = ""
                strOrderBy = ""
                strSelect = "SELECT  " & TABLE_NAME & "." & FieldNames.PackingModeId & " As [ID], " & TABLE_NAME & "." & FieldNames.PackingModeCode & " AS [Code]" & " FROM " & TABLE_NAME & ""
                strOrderBy = " ORDER BY " & TABLE_NAME & "." & FieldNames.PackingModeCode & " ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        strWhere = CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, strSelect, strWhere, strOrderBy, strTable)
    End Function

    ''' <summary>
    ''' Tests whether the row's code is unique within the given DataTable, after GetMappedFieldNames
    ''' maps the column name.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim mappedFieldNames As String()

        mappedFieldNames = {FieldNames.PackingModeCode}
        mappedFieldNames = GetMappedFieldNames(mappedFieldNames)

        Return IsRecordUniqueInDataTable(datTable, row, mappedFieldNames)
    End Function

#End Region

#Region "Fetch List"
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' A Nothing filter is replaced with a default one. The caller's ordering passes through
    ''' unchanged, and the columns get display aliases such as [Code] and [Deleted Date].
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If

        Dim strFrom As String, strTable As String, strSelect As String, strWhere As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                strFrom = "SELECT " & TABLE_NAME & "." & FieldNames.PackingModeId & " AS [ID], " & TABLE_NAME & "." & FieldNames.PackingModeCode & " AS [Code], " & TABLE_NAME & "." & FieldNames.PackingModeDescription & " AS [Description], " & TABLE_NAME & "." & FieldNames.DeletedDate & " AS [Deleted Date], " & TABLE_NAME & "." & FieldNames.ConcurTimeStamp & " AS [Concur Time Stamp]" & " FROM " & TABLE_NAME & " "
                strTable = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        strWhere = CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, strFrom, strWhere, orderBySql, strTable)
    End Function

    ''' <summary>
    ''' Provider clients may support named fetches. Locally no name is supported, so every call
    ''' throws.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.Desktop
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select

        Select Case fetchName
            Case Else
                Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select
    End Function


    ''' <summary>
    ''' Locally no method name is handled; errmsg is set and False is returned.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.Desktop
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select

        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select

    End Function

    ''' <summary>
    ''' Same rule for DataSet payloads: the provider handles them, and locally every fetch name
    ''' fails with errMsg set.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.Desktop
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select

        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select

    End Function
#End Region

#End Region

#Region "Business Object Methods"
#Region "List Methods - Returning anonymous type"
    ''' <summary>
    ''' Passes Nothing as the filter, unlike PackingModes(), which passes a new FilterArguments
    ''' carrying the default deleted-date parameter. Otherwise the private overload builds the list
    ''' the same way.
    ''' </summary>
    Public Function ListAsPackingModes() As List(Of PackingMode)
        Return ListAsPackingModes(Nothing)
    End Function
    Private Function ListAsPackingModes(filterArgs As IFilterArguments) As List(Of PackingMode)
        Dim objects As New List(Of PackingMode)
        Dim data As DataTable
        Dim newObject As PackingMode
        Dim strSelect As String
        Dim strOrderBy As String

        strSelect = "SELECT " & " PackingModeId, PackingModeCode, PackingModeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackingMode]"
        strOrderBy = String.Empty

        Using dbCmd As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, strSelect, strOrderBy)
            data = ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
        End Using

        For Each dr As DataRow In data.Rows
            newObject = New PackingMode(mSysArgs, mDbTransaction)
            newObject.OpenRecordByDataRow(dr)
            objects.Add(newObject)
        Next

        ' Returns the List itself rather than a queryable, so callers can add or remove items.
        Return objects
    End Function
#End Region

#Region "Where Methods"

#Region "DeletedDate"
    ''' <summary>
    ''' Get a not physically deleted record by its DeletedDate
    ''' </summary>
    ''' <param name="value">The DeletedDate of the record(s) to fetch</param>
    Public Function PackingModesByDeletedDate(value As Date) As IQueryable(Of PackingMode)
        ' The filter uses >=, so the value is a lower bound. For example, a value of 1 March
        ' returns rows whose DeletedDate is on or after 1 March, not only those on that date.
        Dim filterArgs = New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return PackingModes(filterArgs)
    End Function

    ''' <summary>
    ''' List as datatable by DeletedDate
    ''' </summary>
    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
        ' Applies the same lower bound on DeletedDate, returned through ListAsDataTable with its
        ' LIST_SQL columns and ordering.
        Dim filterArgs = New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' List as PackingModeItems by DeletedDate
    ''' </summary>
    Public Function ListAsPackingModesByDeletedDate(value As Date) As List(Of PackingMode)
        ' Applies the same DeletedDate lower bound, returned as a List built by the private
        ' ListAsPackingModes overload.
        Dim filterArgs = New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return ListAsPackingModes(filterArgs)
    End Function

    ''' <summary>
    ''' Returns the combo list of ID and Code with the same DeletedDate lower bound.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
        Dim filterArgs = New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Counts rows whose DeletedDate is on or after the value, using the base RecordCount.
    ''' </summary>
    Public Function RecordCountByDeletedDate(value As Date) As Integer
        Dim filterArgs = New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function
#End Region

#End Region

#End Region

#Region "Public New"
    Public Sub New()
        MyBase.new()
    End Sub

    Public Sub New(sysArgs As ISystemArguments)
        MyBase.new(sysArgs)
    End Sub

    Public Sub New(transaction As System.Data.Common.DbTransaction)
        MyBase.new(transaction)
    End Sub

    Public Sub New(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
        MyBase.new(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Extends the base initialisation: it sets the words used in delete messages and turns on
    ''' DeletedDate handling.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)

        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' Same column list as FieldNames.OpenRecordSelect, in the same order as the columns in
    ''' mDataTableInit.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT " & " PackingModeId, PackingModeCode, PackingModeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackingMode]"
    End Function

    ''' <summary>
    ''' Dictionary view of the row. Setting it copies the values in and rebuilds the key and state
    ''' flags.
    ''' </summary>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Dim recordValues As Dictionary(Of Object, Object)
            recordValues = Torvovia.Core.Data.DataRowToRecordData(mDataRow)
            Return recordValues
        End Get
        Set(value As Dictionary(Of Object, Object))
            ' A dictionary can arrive before any row exists, so NewData creates one first. The
            ' key, the new flag and the deleted flag are then derived from the copied values:
            ' PackingModeId 0 marks the record new, and a DeletedDate other than EmptyDateValue
            ' marks it deleted.
            If mDataRow Is Nothing Then
                NewData()
            End If
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            mbIsNew = (CInt(mDataRow(FieldNames.PackingModeId)) = 0)
            RecordIsDeleted = (Me.DeletedDate <> EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Defines the in-memory schema. The defaults make new rows read as Id 0, empty strings and
    ''' EmptyDateValue. CreatedDateTime has no default and so starts as DBNull, which its getter
    ''' handles.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        mDataTable = New DataTable

        With mDataTable
            Dim dc As DataColumn

            dc = New DataColumn(FieldNames.PackingModeId, GetType(Int32))
            dc.DefaultValue = 0
            .Columns.Add(dc)
            dc = New DataColumn(FieldNames.PackingModeCode, GetType(String))
            dc.DefaultValue = ""
            .Columns.Add(dc)
            dc = New DataColumn(FieldNames.PackingModeDescription, GetType(String))
            dc.DefaultValue = ""
            .Columns.Add(dc)
            dc = New DataColumn(FieldNames.DeletedDate, GetType(DateTime))
            dc.DefaultValue = EmptyDateValue
            .Columns.Add(dc)
            dc = New DataColumn(FieldNames.CreatedDateTime, GetType(DateTime))
            .Columns.Add(dc)
            dc = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            dc.DefaultValue = Nothing
            .Columns.Add(dc)
        End With

    End Sub
#End Region

#Region "Filter Arguments Class"
    ''' <summary>
    ''' Typed filter for this table. Each property stores or reads one condition keyed by table and
    ''' column, with an optional comparison operator that defaults to "="; for example,
    ''' args.Id("&lt;&gt;") = 7 adds a PackingModeId &lt;&gt; 7 condition.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments
        ''' <summary>
        ''' Every new filter starts with the base default parameter on this table's DeletedDate
        ''' column.
        ''' </summary>
        Public Sub New()
            MyBase.AddDefaultDeletedDateParameter(PackingMode.TABLE_NAME, FieldNames.DeletedDate)
        End Sub

        Public Property Id(Optional arithOperator As String = "=") As Int32
            Get
                ' Each getter passes a fallback to GetFilterValue: 0 for the Id, an empty string
                ' for text and Nothing for dates and the timestamp.
                Return MyBase.GetFilterValue(Of Int32)(PackingMode.TABLE_NAME, FieldNames.PackingModeId, 0)
            End Get
            Set(ByVal value As Int32)
                MyBase.SetFilter(PackingMode.TABLE_NAME, FieldNames.PackingModeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PackingModeCode(Optional arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(PackingMode.TABLE_NAME, FieldNames.PackingModeCode, "")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(PackingMode.TABLE_NAME, FieldNames.PackingModeCode, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property PackingModeDescription(Optional arithOperator As String = "=") As String
            Get
                ' Keyed by DISPLAY_FIELDNAME, which holds the same column name as
                ' FieldNames.PackingModeDescription.
                Return MyBase.GetFilterValue(Of String)(PackingMode.TABLE_NAME, PackingMode.DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(PackingMode.TABLE_NAME, PackingMode.DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional arithOperator As String = "=") As Date
            Get
                Return MyBase.GetFilterValue(Of Date)(PackingMode.TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(ByVal value As Date)
                MyBase.SetFilter(PackingMode.TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from/to range on DeletedDate through the base SetDateRange helper instead of a
        ''' single comparison.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(PackingMode.TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub


        Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
            Get
                Return MyBase.GetFilterValue(Of Date)(PackingMode.TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(ByVal value As Date)
                MyBase.SetFilter(PackingMode.TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(PackingMode.TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub


        ''' <summary>
        ''' Overloads a base member of the same name. IsTimeStampCurrent sets it together with Id to
        ''' test the row version.
        ''' </summary>
        Public Overloads Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return MyBase.GetFilterValue(Of Byte())(PackingMode.TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                MyBase.SetFilter(PackingMode.TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property
    End Class
#End Region

#Region "Field Names"
    ''' <summary>
    ''' Single source of column names for SQL, parameters and filters. Id and PackingModeId hold the
    ''' same value, so either name targets the key.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "PackingModeId"
        Public Const PackingModeId As String = "PackingModeId"
        Public Const PackingModeCode As String = "PackingModeCode"
        Public Const PackingModeDescription As String = "PackingModeDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        Public Const OpenRecordSelect As String = "SELECT " & " PackingModeId, PackingModeCode, PackingModeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackingMode]"

        ''' <summary>
        ''' Builds a new array on each call, in the same order as the columns in mDataTableInit and
        ''' the open-record SELECT.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Dim names As String() = {"PackingModeId", FieldNames.PackingModeCode, FieldNames.PackingModeDescription, FieldNames.DeletedDate, FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp}
            Return names
        End Function
    End Class
#End Region


    ''' <summary>
    ''' Packing mode identifiers. PalletPacking and StandardPacking are aliases sharing the values 1
    ''' and 2, so they compare equal to Palletised and Unpalletised.
    ''' </summary>
    Public Enum PackingModeIndex As Integer
        Undefined = 0
        Palletised = 1
        Unpalletised = 2
        PalletPacking = Palletised
        StandardPacking = Unpalletised
    End Enum
End Class
