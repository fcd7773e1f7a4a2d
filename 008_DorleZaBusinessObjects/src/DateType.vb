' Wraps one row of the [dbo].[DateType] table (id, description, deleted date, created time and a
' binary concurrency stamp) in a business object whose state lives in a single DataRow, mDataRow,
' built by mDataTableInit. Every data operation first branches on mSysArgs.ClientType. Saving runs
' ValidateRecord, then ValidateRecordUsingDatabase, then either an INSERT or an UPDATE guarded by
' the stored ConcurTimeStamp, and writes the new id and stamp back into the row. mbIsNew and OldId
' together decide whether SQL inserts or updates and which row the UPDATE targets, so AddNew,
' Clone, SaveRecord and the RecordData setter all keep them in step. The nested FilterArguments
' collects per-column criteria used by the open, exists, count, list and delete calls, and
' FieldNames holds the column names.
Option Strict On
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Runtime.Serialization
Imports System.Text
Imports System.Data.Common
Imports System.Reflection
Imports Microsoft.Practices.EnterpriseLibrary.Data

Imports DorleZa.Interfaces
Imports DorleZa.DapperObjects
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel


''' <summary>
''' Data object for one row of [dbo].[DateType]. Forms and WpfProxyCallback clients hand every
''' operation to DalvaVanProvider. All other client types run SQL directly through mDb inside
''' mDbTransaction.
''' </summary>
<DataContract()>
Public Class DateType
    Inherits BaseBusinessClass

    '
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    '
    Public Const DISPLAY_FIELDNAME As String = "DateTypeDescription"
    ''' <summary>
    ''' Grid query used by ListAsDataTable; the WHERE built from the filter and LIST_SQL_ORDER_BY
    ''' are appended to it, and the alias supplies the column heading shown to users.
    ''' </summary>
    Const LIST_SQL As String = "SELECT DateTypeId, DateTypeDescription As [Date Type Description] FROM [dbo].[DateType]"
    ''' <summary>
    ''' Starts with a space so it can be appended directly after the WHERE text without running
    ''' words together.
    ''' </summary>
    Const LIST_SQL_ORDER_BY As String = " ORDER BY DateTypeDescription"
    '
    Public Const ClassNameToText As String = "Date Type"
    ''' <summary>
    ''' Besides naming the table in SQL, this string is the table key every FilterArguments property
    ''' passes to SetFilter and GetFilterValue.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[DateType]"

    ''' <summary>
    ''' Members take VB's default numbering, so Undefined is 0, RequiredBy 1 and so on up to
    ''' EstimatedArrivalDate at 4.
    ''' </summary>
    Public Enum DateTypeIndex
        Undefined
        RequiredBy
        OrderDate
        DespatchDate
        EstimatedArrivalDate
    End Enum

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Gives generic base-class code a filter object of this type, so it starts with the same
    ''' default DeletedDate parameter that the FilterArguments constructor adds.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New DateType.FilterArguments
    End Function

    ''' <summary>
    ''' Maps a property name to its table column for filter expressions; only the five listed names
    ''' are accepted, e.g. "ID" maps to "DateTypeId", while any other name, such as "RecordData",
    ''' throws NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        Select Case m.Name
            Case "ID" : Return "DateTypeId"
            Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
            Case "DeletedDate" : Return "DeletedDate"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Lists and combo boxes that fall back on ToString show the description text.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' The result is built from DateTypeDescription alone, so a row whose description is "Order
    ''' Date" yields exactly "Order Date".
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim str As StringBuilder
            '
            str = New StringBuilder
            '
            If str.Length > 0 Then
                str.Append(", ")
            End If
            str.Append(DateTypeDescription)
            '
            Return str.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "DateTypeId"
        End Get
    End Property

    ''' <summary>
    ''' ValueMember and DisplayMember pair the integer key with the description column, matching the
    ''' [ID] and [Description] columns returned by FetchListForComboControl.
    ''' </summary>
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "DateTypeId"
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


    ''' <summary>
    ''' Returns the key as a boxed value; a DBNull key is reported as 0, which is the value
    ''' OpenRecord, DeleteRecord and the RecordData setter treat as "no record".
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("DateTypeId")) = True Then
                Return 0

            End If
            '
            Return mDataRow("DateTypeId")

        End Get
        Set(ByVal Value As Object)
            ' Both Nothing and DBNull are stored as DBNull, so the getter will then report 0.
            If Value Is Nothing OrElse IsDBNull(Value) = True Then
                mDataRow("DateTypeId") = DBNull.Value

            Else
                mDataRow("DateTypeId") = Value

            End If
        End Set
    End Property

    ''' <summary>
    ''' StringLength(50) and Required are data-annotation rules read by UI validation;
    ''' ValidateRecord repeats the required check for code that saves directly.
    ''' </summary>
    <DisplayName("Description"), RadPropertyKey("[dbo].[DateType]", "DateTypeDescription"),
    StringLength(50), Required(ErrorMessage:="Description is required")>
    Public Property DateTypeDescription() As String
        Get
            ' A new row gets "" as the default from mDataTableInit, so this cast has a string to
            ' convert on unsaved records.
            Return CType(mDataRow(DISPLAY_FIELDNAME), String)

        End Get
        Set(ByVal Value As String)
            ' Values are trimmed on the way in, so "  Order Date " is stored as "Order Date" and
            ' the duplicate check in ValidateRecordUsingDatabase compares trimmed text.
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)

        End Set
    End Property

    <DisplayName("Deleted Date"), RadPropertyKey("[dbo].[DateType]", "DeletedDate"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As DateTime
        Get
            ' New rows default to Constants.EmptyDateValue, which is the value that marks an
            ' active record throughout this class.
            Return CDate(mDataRow("DeletedDate"))

        End Get
        Set(ByVal Value As DateTime)
            ' For a DateTime, Nothing means the type's default value, so an unset date is turned
            ' into EmptyDateValue before it reaches the row.
            If Value = Nothing Then
                Value = Constants.EmptyDateValue
            End If
            ' Keeps RecordIsDeleted in step with the row: any date other than EmptyDateValue marks
            ' the object as deleted.
            RecordIsDeleted = Not (Value = Constants.EmptyDateValue)
            mDataRow("DeletedDate") = Value
        End Set
    End Property

    <DisplayName("Created Date Time"), RadPropertyKey("[dbo].[DateType]", "CreatedDateTime"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            ' The column has no default in mDataTableInit, so rows not created through AddNew or
            ' loaded from the database can hold DBNull; that case is reported as the default
            ' DateTime.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            End If
            '
            Return CDate(mDataRow("CreatedDateTime"))

        End Get
    End Property


    ''' <summary>
    ''' Holds the database row version read at load or save time; the UPDATE matches on it, so a
    ''' save fails to find its row once another user has changed it.
    ''' </summary>
    <DisplayName("Concur Time Stamp"), RadPropertyKey("[dbo].[DateType]", "ConcurTimeStamp"), UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            End If
            '
            Return CType(mDataRow("ConcurTimeStamp"), Byte())

        End Get
        Set(ByVal Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property


#Region "NewData"

    ''' <summary>
    ''' Starts a fresh unsaved record: mbIsNew and OldId 0 make the next save an INSERT, and the new
    ''' DataRow carries the column defaults from mDataTableInit.
    ''' </summary>
    Public Overrides Sub AddNew()
        'New Record
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        'most creates created date audit fields here
        mDataRow("CreatedDateTime") = Date.Now
        'this cures a reported problem:
        'this is done to prevent duplicate row being added to DateType where the appropriate active flag ObjectIsActive is true
        'because no deleted date has been explicitly set - causes two active records with same values except one has deletedDate set to Registry.EmptyDateValue and the other with deletedDate set to Null/Nothing
        mDataRow("DeletedDate") = Constants.EmptyDateValue 'fixes ProActive-generated DateTypes problem of having Null/Nothing instead of registy.EmptyDateValue assigned to DeletedDate - causing duplicate records earlier when repeatedly loading the same builtin records on restore from backup or a special flag must be explicitly set to avoid this
        '
    End Sub

    ''' <summary>
    ''' Turns the loaded record into an unsaved copy: its values stay in the row, but with mbIsNew
    ''' set and OldId 0 the next SaveRecord inserts a new row instead of updating the source.
    ''' </summary>
    Public Overrides Sub Clone()
        'Clone existing data
        mbIsNew = True
        OldId = 0
        mDataRow("DateTypeId") = 0 'primary key/timestamp field should be zero when clone is checked for validation - causing a false duplicate
    End Sub

    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' A DBNull argument answers False without a query; any other value is converted with CType, so
    ''' a value that cannot become an Integer throws.
    ''' </summary>
    Public Overrides Function RecordExists(value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        End If
        Dim filterArgs As New DateType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CType(value, Integer)
        End With
        Return RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Shadows the base ToArray so callers get the column names of this table from FieldNames.
    ''' </summary>
    Public Shadows Function ToArray() As String()
        'converts the fields collection into a string array
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    ''' Builds a blank row from a throw-away DateType's table so the base overload can take the
    ''' column defaults (0, "", EmptyDateValue) from it for each listed field.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim dummyRow As DataRow
        dummyRow = New DateType(mSysArgs, mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, dummyRow, FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' Delegates to the base lookup with the key type fixed to Integer.
    ''' </summary>
    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        GetFieldNames = DateType.FieldNames.ToArray
    End Function

    ''' <summary>
    ''' CInt rejects a zero id up front; a value that CInt cannot convert throws instead of
    ''' returning a failure result.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to open record where Id has not been specified.")
        End If

        ' Loads by exact key match through the shared filter path, so opening by id and by
        ' description behave the same way once the filter is built.
        Dim filterArgs As New DateType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CType(value, Integer)
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' The argument is compared with "=" as given; it is not trimmed here, unlike values written
    ''' through the DateTypeDescription property.
    ''' </summary>
    Public Function OpenRecordByDateTypeDescription(dateTypeDescription As String) As IMethodResult
        Dim filterArgs As DateType.FilterArguments
        filterArgs = New DateType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .DateTypeDescription("=") = dateTypeDescription
        End With
        Return OpenRecordByFilterArguments(filterArgs)

    End Function

    ''' <summary>
    ''' Same exact-match filter as OpenRecordByDateTypeDescription, but only asks whether a match
    ''' exists, leaving the current row untouched.
    ''' </summary>
    Public Function RecordExistsForDateTypeDescription(dateTypeDescription As String) As Boolean
        Dim filterArgs As DateType.FilterArguments
        filterArgs = New DateType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .DateTypeDescription("=") = dateTypeDescription
        End With
        Return RecordExists(filterArgs)
    End Function

#End Region

#Region "SaveData"

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' The action to broadcast and audit is chosen before any work is done, from mbIsNew:
    ''' CreateAction for unsaved records, UpdateAction otherwise.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim result As MethodResult
        Dim objEventType As IObjectEvents.zalbeRexAction
        '
        result = New MethodResult
        If mbIsNew = True Then
            objEventType = IObjectEvents.zalbeRexAction.CreateAction
        Else
            objEventType = IObjectEvents.zalbeRexAction.UpdateAction
        End If
        Select Case mSysArgs.ClientType
            ' These clients hand the whole save to DalvaVanProvider; the provider fills
            ' ErrorMessage on failure and the broadcast is sent only after it reports success.
            Case ISystemArguments.ClientTypeIndex.Forms, ISystemArguments.ClientTypeIndex.WpfProxyCallback
                Dim result1 As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result1.ErrorMessage) = True Then
                    If broadCastEvents = True Then
                        Broadcast(objEventType, ID)
                    End If
                    result1.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result1.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return result1
            Case Else
                ' Cleared on each save so a flag left from an earlier RecordDeletedWarning does
                ' not carry over to this attempt.
                ReOpenRequired = False
                Dim checkErrors As List(Of IValidateRecordResult)
                ' Local checks first, then database checks appended to the same list; any entry
                ' stops the save before SQL runs and the caller gets every error at once.
                checkErrors = ValidateRecord()
                ValidateRecordUsingDatabase(checkErrors)
                If checkErrors.Count > 0 Then
                    Return New MethodResult(checkErrors)
                ElseIf HasChanges = False Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                End If
                '
                Try
                    Dim cmd As DbCommand
                    '
                    cmd = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' Zero affected rows means the UPDATE's id-and-stamp condition matched
                    ' nothing; the caller is told to reopen the record rather than receiving an
                    ' exception.
                    If ExecuteNonQuery(mSysArgs, mDbTransaction, cmd) = 0 Then
                        'db record deleted - requires a re-open
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.RecordDeletedWarning)
                    End If
                    If mbIsNew = True Then
                        ' Only inserts read ReturnId back; e.g. if the database assigns identity
                        ' 7, ID then returns 7 and the broadcast below carries 7.
                        mDataRow("DateTypeId") = CInt(mDb.GetParameterValue(cmd, "ReturnId"))
                    End If
                    If "ConcurTimeStamp".Length > 0 Then
                        ' Stores the row's new version so the next UPDATE from this object matches
                        ' it; without this a second save would update zero rows.
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(cmd, "ConcurTimeStamp")
                    End If
                    ' Runs before AcceptChanges, while the row still holds its original values
                    ' alongside the changed ones.
                    SaveRecordAudit(objEventType)
                    ' AcceptChanges makes the saved values the row's original values, so the next
                    ' save starts from a clean row.
                    mDataRow.AcceptChanges()
                    If broadCastEvents = True Then
                        Broadcast(objEventType, ID)
                    End If
                    ' OldId drives the UPDATE's @WhereId and IsTimeStampCurrent, so it must match
                    ' the key that was just saved.
                    OldId = ID ' to get the OldId into sync
                    mbIsNew = False
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Catch ex As Exception
                    result = New MethodResult("Error Saving Date Type", ex)
                End Try
                Return result
        End Select
    End Function

    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Forms, ISystemArguments.ClientTypeIndex.WpfProxyCallback
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) = True Then
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return result
            Case Else
                Dim i As Integer
                Dim intParentId As Integer = CType(parentId, Integer)
                Dim methodResult As IMethodResult
                Dim filterArgs As New DateType.FilterArguments
                With filterArgs
                    Dim val As Integer
                    For i = 0 To checkedValues.Length - 1
                        val = CInt(checkedValues(i))
                        .ClearFilterParameters()
                        If RecordExists(filterArgs) = False Then
                            AddNew()
                            methodResult = SaveRecord(False)
                            If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return methodResult
                            End If
                        End If
                    Next
                    ' Each unchecked id that still exists is deleted through the filter-based
                    ' delete; the first failing delete ends the method with that result.
                    For i = 0 To unCheckedValues.Length - 1
                        val = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        .Id("=") = val
                        If RecordExists(filterArgs) = True Then
                            ' EnforceDelete is left True after this loop, so later DeleteRecord
                            ' calls on this object skip the early return for dated records.
                            EnforceDelete = True
                            methodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return methodResult
                            End If
                        End If
                    Next
                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End Select
    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The SQL text follows mbIsNew while bIsInsert only sets the stamp parameter's direction;
    ''' SaveRecord passes mbIsNew for both, so the two agree.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, bIsInsert As Boolean) As DbCommand
        Dim myDbCommand As DbCommand
        ':RECORD IS NEW 
        If mbIsNew = True Then
            myDbCommand = CreateInsertDbCommand(myDb)

            ':RECORD IS NOT NEW 
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand

    End Function

    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand
        Dim str As StringBuilder
        Dim myDbCommand As DbCommand
        '
        str = New StringBuilder
        ' Only the description and DeletedDate are written; the identity key and the row version
        ' are generated by the database.
        str.Append("INSERT INTO [dbo].[DateType](")
        str.Append(DISPLAY_FIELDNAME)
        str.Append(", DeletedDate")
        str.Append(") VALUES(")
        str.Append(" @DateTypeDescription")
        str.Append(", @DeletedDate")
        ' The trailing SELECT reads the new identity and its row version into the output
        ' parameters in the same round trip; SCOPE_IDENTITY() returns the identity created in this
        ' scope.
        str.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[DateType] WHERE DateTypeId= SCOPE_IDENTITY()")
        '
        myDbCommand = myDb.GetSqlStringCommand(str.ToString)
        Return myDbCommand
    End Function

    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand
        Dim str As StringBuilder
        Dim myDbCommand As DbCommand
        '
        str = New StringBuilder
        str.Append("UPDATE [dbo].[DateType] SET ")
        ' The SET list comes from the base class rather than being spelled out here, unlike the
        ' INSERT above.
        str.Append(SaveRecordUpdateSQLGet())
        ' Matching both key and stamp is the optimistic lock: if another user saved first, the
        ' stamp differs, no row is updated and SaveRecord returns RecordDeletedWarning.
        str.Append(" WHERE DateTypeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' Re-reads the row version after the update so the @ConcurTimeStamp output carries the new
        ' value back to SaveRecord.
        str.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[DateType] WHERE DateTypeId=@WhereId")
        myDbCommand = myDb.GetSqlStringCommand(str.ToString)
        ' Uses OldId, the key as last loaded or saved, so the UPDATE targets the stored row even
        ' if the key in mDataRow has been changed.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand

    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, DateTypeDescription)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

        Dim concurTimeStampParam As SqlClient.SqlParameter
        ' The stamp parameter is added through SqlClient directly, so this cast requires the
        ' command to be a SqlCommand; any other provider's command throws InvalidCastException.
        concurTimeStampParam = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert = True Then
            concurTimeStampParam.Direction = ParameterDirection.Output
        Else
            ' On update the held stamp goes in for the WHERE match and the new stamp comes back
            ' out; on insert there is nothing to send, so the parameter is output only.
            concurTimeStampParam.Direction = ParameterDirection.InputOutput
            concurTimeStampParam.Value = ConcurTimeStamp
        End If
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

#End Region

#Region "ValidateData"
    ''' <summary>
    ''' Only the description is checked here; because the setter trims, a description of "   "
    ''' becomes "" and is reported.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim listOfErrors As List(Of IValidateRecordResult)
        '
        listOfErrors = New List(Of IValidateRecordResult)
        'Check that the required fields are specified
        If String.IsNullOrEmpty(DateTypeDescription) Then
            listOfErrors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        End If
        Return listOfErrors
    End Function

    ''' <summary>
    ''' Adds database-dependent errors to the list passed in: a duplicate description held by
    ''' another row, and a row version that has moved on since this object loaded it.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim filterArgs As DateType.FilterArguments
        Dim count As Integer
        '
        filterArgs = New DateType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .DateTypeDescription("=") = DateTypeDescription
            ' Excluding the record's own key lets an unchanged description be saved again; a new
            ' record has ID 0, so its description is compared against every matching row.
            .Id("<>") = CType(ID, Integer)

            ' Any count above zero is an error, whatever the number of clashing rows.
            count = RecordCount(filterArgs)
            If count > 0 Then
                errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Description already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))

            End If

            If IsTimeStampCurrent() = False Then
                errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
            End If

        End With

    End Sub

    ''' <summary>
    ''' Asks the database whether a row still has key OldId and the stamp held in this object; false
    ''' means another save has changed or removed it since it was loaded.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean

        If "ConcurTimeStamp".Length = 0 Then
            Return True
        End If
        Dim filterArgs As DateType.FilterArguments
        '
        filterArgs = New DateType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CType(OldId, Integer)
            .ConcurTimeStamp("=") = ConcurTimeStamp

        End With
        Return IsTimeStampCurrent(filterArgs)

    End Function

#End Region

#Region "DeleteData"

    ''' <summary>
    ''' Deletes by key with its own checks; a zero key fails at once, before any client-type branch.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Dim methodResult As IMethodResult
        '
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to delete " & ClassNameAsWords & " & record where DateTypeId has not been specified.")
        End If
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Forms, ISystemArguments.ClientTypeIndex.WpfProxyCallback
                Dim result1 As New MethodResult
                ' These clients pass the whole delete, including EnforceDelete and ignoreWarnings,
                ' to DalvaVanProvider and only broadcast after it succeeds.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result1.ErrorMessage) = True Then
                    If broadCastEvents = True Then
                        Broadcast(IObjectEvents.zalbeRexAction.DeleteAction, value)
                    End If
                    result1.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result1.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return result1
            Case Else

                Try
                    Dim filterArgs As FilterArguments
                    ' (to get the details from the database use OpenRecord(value) to load up the record)
                    methodResult = OpenRecord(value)
                    ' When the record opens, its DeletedDate is earlier than the database server's
                    ' date, and deletion is not enforced, the method reports success without
                    ' running the checks or the delete.
                    If methodResult.Result = IMethodResult.MethodResultStatus.Successful AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    End If
                    If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return methodResult
                    End If
                    ' Deletion rules run before any children are touched, so a refusal leaves the
                    ' database unchanged.
                    methodResult = DeleteRecordOK(value, True)
                    If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return methodResult
                    End If
                    ' no need to open the record as the object already has been opened above and passes all its deletion tests
                    'first try to delete the children of this object
                    methodResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return methodResult
                    End If

                    ' The delete command is driven by a filter on the key alone, built fresh so no
                    ' earlier criteria leak into it.
                    filterArgs = New DateType.FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id("=") = CType(value, Integer)
                    End With
                    ' Using disposes the command even if execution throws; the exception then
                    ' reaches the Catch below.
                    Using myCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                        ExecuteNonQuery(mSysArgs, mDbTransaction, myCommand)
                    End Using

                    ' Flags the object as deleted only after the command has executed, so a
                    ' failure above leaves the flag as it was.
                    RecordIsDeleted = True
                    DeleteRecordAudit()
                    If broadCastEvents = True Then
                        ' send out the broadcast message to individual screens
                        Broadcast(IObjectEvents.zalbeRexAction.DeleteAction, value)
                    End If

                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                Catch ex As Exception
                    ' Exceptions with this SqlException Number get the foreign-key message; all
                    ' other failures are reported with their raw message.
                    If TypeOf (ex) Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting 'Date Type' Record: " & ex.Message, ex)
                    End If
                End Try
        End Select
    End Function

    ''' <summary>
    ''' Delegated clients get the provider's verdict and messages; for other clients the result
    ''' starts as Failure and the steps below decide how it ends.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.Failure)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Forms, ISystemArguments.ClientTypeIndex.WpfProxyCallback
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) = True Then
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failure
                End If
                Return result
        End Select

        ':DO VALIDATION 
        Dim ClassNameW As String = ClassNameAsWords()
        ' Checks run in a fixed order: an error ends the method first; then ignoreWarnings returns
        ' a fresh success; then a warning returns the result still marked Failure so the caller
        ' can show it and retry with ignoreWarnings.
        If Len(result.ErrorMessage) > 0 Then
            'return before running warning checks if an error message is raised
            Return result
        ElseIf ignoreWarnings = True Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End If
        ':DO WARNING CHECK
        If Len(result.WarningMessage) > 0 Then
            'return with a warning message but allow user to continue after the warning
            Return result
        End If
        '
        result.Result = IMethodResult.MethodResultStatus.Successful
        Return result
    End Function

    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' Hands the work to the base overload with a fresh DateType built from mSysArgs only.
        Return DeleteRecordsByIds(New DateType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New DateType.FilterArguments
        ' The filter keeps only what the FilterArguments constructor adds, so every row matching
        ' that default is targeted.
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function


    ''' <summary>
    ''' No child tables are tied to this record, so the method reports success without touching the
    ''' database.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Date Type", ex)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As DateType.FilterArguments
        Dim filterArgs As New DateType.FilterArguments
        If EnforceDelete = True Then
            filterArgs.ClearFilterParameters()
        End If

        Return filterArgs
    End Function

    ''' <summary>
    ''' Undeletes a record by clearing its DeletedDate and saving through a separate instance, so
    ''' this object's own row is left as it was.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)
        If "DeletedDate".Length = 0 Then
            Exit Sub
        End If

        Dim result As IMethodResult

        Dim obj As New DateType(mSysArgs, mDbTransaction)
        result = obj.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            ' A record that cannot be opened raises InvalidOperationException with the open's
            ' message, rather than returning a result.
            Throw New InvalidOperationException(result.ErrorMessage)
        End If

        ' Passed on to child reactivation one minute before the stored deletion time, e.g. a
        ' record deleted at 10:30 passes 10:29.
        Dim originalDeletedDate As DateTime = obj.DeletedDate.AddMinutes(-1)
        obj.DeletedDate = Constants.EmptyDateValue
        ' Goes through the normal save, so validation runs; a live record with the same
        ' description blocks reactivation with the duplicate error.
        result = obj.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New InvalidOperationException(result.ErrorMessage)
        End If

        ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    ''' <summary>
    ''' No child records to restore, so this does nothing.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As DateTime)

    End Sub

#End Region

#Region "Datasets"

    ''' <summary>
    ''' Reads the matching rows unordered and turns each into its own DateType sharing this object's
    ''' transaction; the result is built in the function-name variable.
    ''' </summary>
    Public Overloads Function ListByFilterArguments(ByVal filterArgs As IFilterArguments) As List(Of DateType)
        Dim datObj As DateType
        Dim dataTable As DataTable
        'read data into a registry data table based on current database state and filter parameters
        Dim sql As String = "SELECT  DateTypeId, DateTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[DateType]"
        Dim orderBySql = String.Empty
        Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBySql)
            dataTable = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        ListByFilterArguments = New List(Of DateType)
        For Each dataRow As DataRow In dataTable.Rows
            datObj = New DateType(mSysArgs, mDbTransaction)
            datObj.OpenRecordByDataRow(dataRow)

            ListByFilterArguments.Add(datObj)
        Next
    End Function

    Public Overloads Function DateTypes() As IQueryable(Of DateType)
        'read data into a registry data table based on current database state and filter parameters
        Return DateTypes(New DateType.FilterArguments)
    End Function

    ''' <summary>
    ''' Loads every matching row into objects before returning, so queries on the IQueryable run in
    ''' memory over that array, not in the database.
    ''' </summary>
    Private Overloads Function DateTypes(ByVal filterArgs As IFilterArguments) As IQueryable(Of DateType)
        Dim objects As New List(Of DateType)
        Dim dataTable As DataTable
        Dim datObj As DateType
        'read data into a registry data table based on current database state and filter parameters
        Dim sql As String = "SELECT  DateTypeId, DateTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[DateType]"
        Dim OrderBy = String.Empty
        Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql, OrderBy)
            dataTable = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        For Each dataRow As DataRow In dataTable.Rows
            datObj = New DateType(mSysArgs, mDbTransaction)
            datObj.OpenRecordByDataRow(dataRow)
            objects.Add(datObj)
        Next

        Return objects.ToArray.AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New DateType.FilterArguments)

    End Function

    ''' <summary>
    ''' Only an empty OptionalStringArgument is handled; any other value throws
    ''' NotImplementedException before a query is built.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        '
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Forms, ISystemArguments.ClientTypeIndex.WpfProxyCallback
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Dim sql As String
                Dim orderBySql As String
                Dim groupBy As String
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sql = LIST_SQL
                        orderBySql = LIST_SQL_ORDER_BY
                        groupBy = ""
                    Case Else
                        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                End Select

                Dim where As String = CreateWhereFromArrayList(filterArgs)
                Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql, where, orderBySql, groupBy)
                    Return ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
                End Using
        End Select
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New DateType.FilterArguments)
    End Function


    ''' <summary>
    ''' Returns two columns, [ID] and [Description], sorted by description ascending; an unknown
    ''' OptionalStringArgument throws NotImplementedException.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim where As String
        Dim sql As String
        Dim orderBySql As String
        Dim groupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                'Descriptive - Code for the description
                'Display - Code only
                groupBy = ""
                orderBySql = ""
                sql = "SELECT  [dbo].[DateType].DateTypeId As [ID], [dbo].[DateType].DateTypeDescription AS [Description] FROM [dbo].[DateType]"
                orderBySql = " ORDER BY [dbo].[DateType].DateTypeDescription ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        where = CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sql, where, orderBySql, groupBy)
    End Function

    ''' <summary>
    ''' Checks uniqueness of the row within the given table using the description column, after the
    ''' base maps the name to the table's own column name.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim fieldNames As String() = New String() {DISPLAY_FIELDNAME}
        '
        fieldNames = MyBase.GetMappedFieldNames(fieldNames)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, fieldNames)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)

    End Function

    ''' <summary>
    ''' A missing filter is replaced by a default one, so the default DeletedDate parameter still
    ''' applies; orderBySql is passed through unchanged.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
        Dim where As String
        Dim sql As String
        Dim groupBy As String

        If filterArgs Is Nothing Then
            filterArgs = New DateType.FilterArguments
        End If
        Select Case filterArgs.OptionalStringArgument
            Case ""
                'Descriptive - Code for the description
                'Display - Code only
                sql = "SELECT [dbo].[DateType].DateTypeId AS [ID], [dbo].[DateType].DateTypeDescription AS [Description], [dbo].[DateType].DeletedDate AS [Deleted Date], [dbo].[DateType].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[DateType] "
                groupBy = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        where = CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sql, where, orderBySql, groupBy)

    End Function

    ''' <summary>
    ''' Direct clients have no named fetches, so every fetchName throws NotImplementedException.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Forms, ISystemArguments.ClientTypeIndex.WpfProxyCallback
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name)
                End Select
        End Select

    End Function

    ''' <summary>
    ''' Direct clients support no generic operation: every methodName sets errmsg and returns False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Forms, ISystemArguments.ClientTypeIndex.WpfProxyCallback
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
    ''' Same rule for the DataSet overload: direct clients reject every fetchName with False and a
    ''' message.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Forms, ISystemArguments.ClientTypeIndex.WpfProxyCallback
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name
                        Return False
                End Select
        End Select

    End Function

    ''' <summary>
    ''' Passes no filter object at all, unlike the DateTypes overloads, which pass a default
    ''' FilterArguments.
    ''' </summary>
    Public Function ListAsDateTypes() As List(Of DateType)
        Return ListAsDateTypes(Nothing)
    End Function

    Private Function ListAsDateTypes(ByVal filterArgs As IFilterArguments) As List(Of DateType)
        Dim objects As New List(Of DateType)
        Dim dataTable As DataTable
        Dim datObj As DateType
        'read data into a registry data table based on current database state and filter parameters
        Dim sql As String = "SELECT  DateTypeId, DateTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[DateType]"
        Dim OrderBy = String.Empty
        Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql, OrderBy)
            dataTable = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        For Each dataRow As DataRow In dataTable.Rows
            datObj = New DateType(mSysArgs, mDbTransaction)
            datObj.OpenRecordByDataRow(dataRow)
            objects.Add(datObj)
        Next

        Return objects
    End Function

    Public Function ListAsDateTypesWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of DateType)
        Dim objects As New List(Of DateType)
        Dim dataTable As DataTable
        Dim datObj As DateType
        '
        dataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
        For Each dataRow As DataRow In dataTable.Rows
            datObj = New DateType(mSysArgs, mDbTransaction)
            datObj.OpenRecordByDataRow(dataRow)
            objects.Add(datObj)
        Next
        Return objects
    End Function


    ''' <summary>
    ''' Every ByDeletedDate helper filters with "&gt;=", e.g. a value of 1 March returns records
    ''' whose DeletedDate is on or after 1 March, each through its own list or count path.
    ''' </summary>
    Public Function DateTypesByDeletedDate(ByVal value As DateTime) As IQueryable(Of DateType)
        'read data into a registry data table based on current database state and filter parameters
        Dim filterArgs As DateType.FilterArguments

        filterArgs = New DateType.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return DateTypes(filterArgs)
    End Function


    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        'read data into a registry data table based on current database state and filter parameters
        Dim filterArgs As DateType.FilterArguments

        filterArgs = New DateType.FilterArguments
        ' Same ">=" filter, returned as the grid DataTable from ListAsDataTable.
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsDateTypesByDeletedDate(ByVal value As DateTime) As List(Of DateType)
        Dim filterArgs As DateType.FilterArguments
        filterArgs = New DateType.FilterArguments
        ' Same ">=" filter, returned as DateType objects from the private ListAsDateTypes.
        filterArgs.DeletedDate(">=") = value
        '
        Return ListAsDateTypes(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
        'read data into a registry data table based on current database state and filter parameters
        Dim filterArgs As DateType.FilterArguments

        filterArgs = New DateType.FilterArguments
        ' Same ">=" filter, returned as the two-column combo list.
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        'read data into a registry data table based on current database state and filter parameters
        Dim filterArgs As DateType.FilterArguments

        filterArgs = New DateType.FilterArguments
        ' Same ">=" filter, returned only as the number of matching rows.
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

#End Region

#Region "Constructors"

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

    ''' <summary>
    ''' ClassNameAsWords feeds the text of messages such as DeleteRecord's failure message;
    ''' UsesDeletedDate tells the base that records are marked through DeletedDate.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        '
        ClassNameAsWords = ClassNameToText

        UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' Lists the same columns in the same order as mDataTableInit and FieldNames.OpenRecordSelect.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        '
        Return "SELECT  DateTypeId, DateTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[DateType]"
    End Function

    ''' <summary>
    ''' The getter turns the row into a dictionary; the setter copies a dictionary into the row and
    ''' then recomputes OldId, mbIsNew and RecordIsDeleted from the loaded values.
    ''' </summary>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal Value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                ' A row is created only when none exists, so values can be loaded into an object
                ' that was never opened.
                NewData()
            End If
            RecordDataToDataRow(Value, mDataRow)
            OldId = ID
            ' A key of 0 marks the record as unsaved; e.g. loading DateTypeId 5 sets OldId 5 and
            ' mbIsNew False, so the next save updates row 5.
            mbIsNew = (CInt(mDataRow("DateTypeId")) = 0)
            RecordIsDeleted = Not (DeletedDate = Constants.EmptyDateValue)
        End Set
    End Property

#End Region

#Region "DataTables"

    ''' <summary>
    ''' Defines the in-memory shape of a record; the defaults decide what a new row reads before
    ''' anything is set.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        Dim dataColumn As DataColumn
        '
        mDataTable = New DataTable
        With mDataTable
            dataColumn = New DataColumn("DateTypeId", GetType(Integer))
            ' A 0 default makes ID read 0 on new rows instead of DBNull.
            dataColumn.DefaultValue = 0
            .Columns.Add(dataColumn)

            dataColumn = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            dataColumn.DefaultValue = ""
            .Columns.Add(dataColumn)

            dataColumn = New DataColumn("DeletedDate", GetType(DateTime))
            ' New rows start as active records, matching the rule in the DeletedDate setter.
            dataColumn.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(dataColumn)

            ' No default here, so this column stays DBNull until AddNew sets it or a load fills
            ' it; the property getter handles that case.
            dataColumn = New DataColumn("CreatedDateTime", GetType(DateTime))
            .Columns.Add(dataColumn)

            dataColumn = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            dataColumn.DefaultValue = Nothing
            .Columns.Add(dataColumn)

        End With
    End Sub

#End Region

#Region "Nested"

    ''' <summary>
    ''' Each property records one criterion, keyed by TABLE_NAME and column, with the operator
    ''' passed as the argument, e.g. "&lt;&gt;" in ValidateRecordUsingDatabase; getters return the
    ''' stored value or 0, "" or Nothing.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "DateTypeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "DateTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Overloads Property DateTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from–to range on DeletedDate through the base helper, instead of a single
        ''' operator.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same base range helper, applied to CreatedDateTime.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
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

        ''' <summary>
        ''' Every FilterArguments starts with the base's default DeletedDate parameter, which is why
        ''' callers clear parameters before setting their own criteria.
        ''' </summary>
        Public Sub New()
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")

        End Sub

    End Class

    ''' <summary>
    ''' Column-name constants; Id and DateTypeId hold the same name so either spelling can be used
    ''' in calling code.
    ''' </summary>
    Public Class FieldNames

        '
        Public Const Id As String = "DateTypeId"
        Public Const DateTypeId As String = "DateTypeId"
        Public Const DateTypeDescription As String = DISPLAY_FIELDNAME
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        ' Declared Constants
        Public Const OpenRecordSelect As String = "SELECT  DateTypeId, DateTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[DateType]"

        ''' <summary>
        ''' Column names in table order; InitDataRow, GetFieldNames and the outer ToArray all take
        ''' the field list from here.
        ''' </summary>
        Public Shared Function ToArray() As String()
            'Returns the fieldnames in use as an array
            ToArray = New String() {DateType.FieldNames.DateTypeId, DateType.FieldNames.DateTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function
    End Class

#End Region

End Class
