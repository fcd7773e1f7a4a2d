' Represents one row of the room-orientation lookup table, holding every value in a single DataRow
' (mDataRow) that all properties read and write. Most operations branch on the client type: for
' Server and Client they are passed whole to the system arguments' DalvaVanProvider, and otherwise
' SQL is built here and run through the Torvovia.Core.Data helpers on the shared transaction. A
' local save validates first, then runs an insert or a timestamp-guarded update and copies the new
' Id and ConcurTimeStamp back into the row. A record counts as deleted when DeletedDate differs
' from the empty-date constant, and ReActivateRecord clears that date again. FilterArguments add a
' deleted-date parameter in their constructor.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Data.SqlClient
Imports Z.BulkOperations

Imports System.Reflection
Imports System.Text
Imports System.Runtime.Serialization
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports MethodResultStatus = Torvovia.Interfaces.IMethodResult.MethodResultStatus


<DataContract>
Partial Public Class LocationRoomOrientation
    Inherits BaseBusinessClass

    ''' <summary>
    ''' By default enum numbering, Horizontal is 0 and Vertical is 1.
    ''' </summary>
    Public Enum LocationRoomOrientationIndex
        Horizontal
        Vertical
    End Enum

#Region " Class Constants "
    ''' <summary>
    ''' Lets the base class create filter arguments of this type, so they carry this table's
    ''' deleted-date parameter from construction.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' This column name is used as the DataTable column, the SQL column and the @-parameter name in
    ''' both the insert and the update command.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "LocationRoomOrientationDescription"

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' ValidateRecordUsingDatabase adds this message when the stored timestamp no longer matches
    ''' this object's copy.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' Maps a property used in a filter expression to its column. The description case matches
    ''' because DISPLAY_FIELDNAME equals the property name LocationRoomOrientationDescription. Any
    ''' other member, for example GenericUIEnabled, throws NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        'Determine the PropertyName and return the corresponding fieldname
        Select Case m.Name
            Case "ID" : Return FieldNames.LocationRoomOrientationId
            Case DISPLAY_FIELDNAME : Return FieldNames.LocationRoomOrientationDescription
            Case "DeletedDate" : Return FieldNames.DeletedDate
            Case "CreatedDateTime" : Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp" : Return FieldNames.ConcurTimeStamp

            Case Else
                Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function
#End Region

#Region " Base Overidded Properties "
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' The StringBuilder starts empty, so the result is the description alone; a description of
    ''' "Vertical" gives "Vertical", and ToString returns the same text.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get

            Dim s As New StringBuilder
            'Recordname Description provided in the base businessclass.

            If s.Length > 0 Then s.Append(", ")
            s.Append(LocationRoomOrientationDescription)

            Return s.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return FieldNames.LocationRoomOrientationId
        End Get
    End Property

    ''' <summary>
    ''' The value member and the primary key both use the Id column, while the display and find
    ''' members use the description column.
    ''' </summary>
    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return FieldNames.LocationRoomOrientationId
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

    'Determines if the record has been updated by another user since it was opened or created.
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    'Record Id property.
    Public Overrides Property ID() As Object
        Get
            ' A DBNull Id reads as 0. The rest of the class treats 0 as a record that has not been
            ' saved yet (see RecordData and OpenRecord).
            If IsDBNull(mDataRow(FieldNames.LocationRoomOrientationId)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.LocationRoomOrientationId)
            End If
        End Get
        Set(ByVal value As Object)
            ' Nothing and DBNull are both stored as DBNull, so reading the Id back afterwards
            ' gives 0.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow(FieldNames.LocationRoomOrientationId) = System.DBNull.Value
            Else
                mDataRow(FieldNames.LocationRoomOrientationId) = value
            End If
        End Set
    End Property

    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            ' Flattens the current row into a dictionary through the core helper; the setter below
            ' performs the reverse conversion.
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            ' If data is assigned before any row exists, NewData is called first so the helper has
            ' a row to fill.
            If mDataRow Is Nothing Then
                NewData()
            End If

            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            ' After loading, the loaded Id becomes OldId, which the update command binds as
            ' @WhereId. An Id of 0 marks the record as new, so the next save inserts it.
            OldId = ID
            mbIsNew = (CInt(mDataRow(FieldNames.LocationRoomOrientationId)) = 0)
            ' Any deleted date other than the empty-date constant marks the loaded record as
            ' deleted.
            RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
        End Set
    End Property

#End Region

#Region " Base Properties "

    ''' <summary>
    ''' Required and StringLength(50) are data-annotation rules for binding and model validation.
    ''' ValidateRecord itself checks only for an empty value.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, FieldNames.LocationRoomOrientationDescription)>
    <Required(ErrorMessage:="Description is required")>
    <StringLength(50)>
    <DisplayName("Description")>
    Public Property LocationRoomOrientationDescription() As String
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal value As String)
            ' VB's Trim returns "" for Nothing, so " North " is stored as "North" and Nothing is
            ' stored as "". Validation and duplicate checks therefore see trimmed text.
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    <DisplayName("Deleted Date")>
    Public Property DeletedDate() As Date
        Get
            Return CDate(mDataRow(FieldNames.DeletedDate))
        End Get
        Set(ByVal value As Date)
            'Handle setting empty date for tables which do not allow null dates.
            If value = Nothing Then
                value = Torvovia.Interfaces.Constants.EmptyDateValue
            End If

            'Marks the record as being deleted or not.
            RecordIsDeleted = (value <> Torvovia.Interfaces.Constants.EmptyDateValue)

            mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    <DisplayName("Created Date Time")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' A null creation time comes back as Nothing, which for a Date is Date.MinValue.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return CDate(mDataRow(FieldNames.CreatedDateTime))
            End If
        End Get
    End Property

    'Time stamp column used by sql server to determine if the record has been updated by another user.
    <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)>
    <UIHint("HiddenInput")>
    <DisplayName("Concur Time Stamp")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' A DBNull timestamp becomes Nothing. The update command sends this value as the input
            ' half of @ConcurTimeStamp.
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return mDataRow(FieldNames.ConcurTimeStamp)
            End If
        End Get
        Set(ByVal value() As Byte)
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property
#End Region

#Region " Base Data Accessor Methods "

    'Create a new record.
    Public Overrides Sub AddNew()
        ' Resets the new and deleted state together with the row. Note that the insert command
        ' sends only the description and deleted date, so the CreatedDateTime set here from the
        ' local clock is not part of the insert.
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False

        mDataRow = CreateDataRow()
        mDataRow(FieldNames.CreatedDateTime) = Date.Now
        mDataRow(FieldNames.DeletedDate) = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub

    'Clone a new record from existing record details.
    Public Overrides Sub Clone()
        ' Keeps the current field values but marks the record as new with Id 0, so the next
        ' SaveRecord inserts a copy. The copied ConcurTimeStamp does not matter because inserts
        ' bind the timestamp parameter as output only.
        mbIsNew = True
        OldId = 0

        'Redundant as the fields already have sensible defaults.
        'managed fields should be set to zero.
        'Set Other values to zero.
        mDataRow(FieldNames.LocationRoomOrientationId) = 0
    End Sub

    'Returns true if record exists for the specified filterArgs.
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    Public Overrides Function RecordExists(value As Object) As Boolean

        ' DBNull gives False without querying. Any other value is converted with CType to Integer
        ' and checked by Id through the filter overload.
        If IsDBNull(value) Then Return False

        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .Id = CType(value, Integer)
        End With
        Return RecordExists(args)
    End Function

    'Initialises a new datarow with default values which clears any existing values.
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A throwaway instance on the same arguments and transaction supplies a table whose NewRow
        ' carries this class's column defaults. That row and the full field list go to the base
        ' overload.
        Dim dbTable As DataTable = New LocationRoomOrientation(mSysArgs, mDbTransaction).mDataTable
        InitDataRow(dataRow, dbTable.NewRow, FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    'Used for populating controls without accessing the db.
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    'Locates and opens a record for the value specified based on the lookup tables primary key field.
    'Returns iMethodresult
    ' Success                    MethodresultStatus.Success
    ' Record does not exist      MethodresultStatus.NoRecordFound
    ' Exception occured.		 MethodresultStatus.Exception
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' CInt(Nothing) is 0, so both Nothing and 0 fail here with Fail before any query runs.
        If CInt(value) = 0 Then Return New MethodResult(MethodResultStatus.Fail, "Unable to open record where Id has not been specified.")
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .Id = CType(value, Integer)
        End With
        Return OpenRecordByFilterArguments(args)
    End Function


    'Locates and opens a record based on all the values specified in the filter arguments.
    'Filter arguments should only contain comparison values for the primary keys.
    'Note that all primary key fields are to be specified.
    'Returns iMethodresult
    ' Success                    MethodresultStatus.Success
    ' Record does not exist      MethodresultStatus.NoRecordFound
    ' Exception occured.         MethodresultStatus.Exception
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens by description with the default "=" operator. The search text is not trimmed here,
    ''' unlike values assigned through the property setter.
    ''' </summary>
    Public Function OpenRecordByLocationRoomOrientationDescription(ByVal locationRoomOrientationDescription As String) As IMethodResult
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .LocationRoomOrientationDescription = locationRoomOrientationDescription
        End With
        Return OpenRecordByFilterArguments(args)
    End Function


    'Returns true if record exists.
    Public Function RecordExistsForLocationRoomOrientationDescription(ByVal locationRoomOrientationDescription As String) As Boolean
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .LocationRoomOrientationDescription = locationRoomOrientationDescription
        End With

        Return RecordExists(args)
    End Function

    'Create insert/update sql for saving a record and update or insert it into the database.
    'Method result is returned.
    Public Overrides Function SaveRecord() As IMethodResult
        ' The parameterless save always broadcasts.
        Return SaveRecord(True)
    End Function
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult

        Dim methodResult As IMethodResult = New MethodResult

        'Keep the broadcastAction defined at this point as the mbIsNew value will be reset.
        Dim broadcastAction As IObjectEvents.zalbeRexAction
        If mbIsNew = True Then
            broadcastAction = IObjectEvents.zalbeRexAction.Create
        Else
            broadcastAction = IObjectEvents.zalbeRexAction.Update
        End If

        ' For Server and Client the provider performs the whole save and reports a boolean plus an
        ' error message. This branch itself does not change mbIsNew, OldId or the row.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.Client
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) = True Then

                    If broadCastEvents = True Then
                        Broadcast(broadcastAction, ID)
                    End If
                    result.Result = MethodResultStatus.Success
                Else
                    result.Result = MethodResultStatus.Exception
                End If
                Return result

            Case Else
                ' Cleared on every local save and set to True only when the write matches no row.
                ReOpenRequired = False

                ' Field checks and database checks both run before any write. Their errors are
                ' returned together, and nothing is saved while any error exists.
                Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
                ValidateRecordUsingDatabase(errors)

                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                End If

                ' This check comes after validation, so a record that has errors but no changes
                ' still reports the errors.
                If HasChanges = False Then Return New MethodResult(MethodResultStatus.Success)

                Try
                    ' mbIsNew chooses between insert and update, and it is also passed as
                    ' bIsInsert, which fixes the timestamp parameter's direction.
                    Dim cmd As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                    ' Zero affected rows means the update's WHERE on OldId and ConcurTimeStamp
                    ' found nothing, because another save changed the timestamp or the row was
                    ' removed after this copy was read.
                    If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd) = 0 Then
                        'Concurrency issue where the record has been changed or deleted by another user.
                        ReOpenRequired = True

                        Return New MethodResult(MethodResultStatus.ConcurrencyIssue)
                    End If

                    ' Only inserts take their Id from ReturnId, which the insert SQL fills from
                    ' SCOPE_IDENTITY(). An update keeps the Id already held in the row.
                    If mbIsNew Then mDataRow(FieldNames.LocationRoomOrientationId) = CInt(mDb.GetParameterValue(cmd, "ReturnId"))

                    'Update the local concurrency timestamp object copy.
                    If FieldNames.ConcurTimeStamp.Length > 0 Then mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(cmd, "ConcurTimeStamp")

                    'if relevant, update the audit record.
                    SaveRecordAudit(broadcastAction)

                    'Set the DataRow state to unchanged to be used for tracking when a record has been modified.
                    mDataRow.AcceptChanges()

                    If broadCastEvents = True Then
                        Broadcast(broadcastAction, ID)
                    End If

                    ' OldId and mbIsNew change only after a successful write, so a save that
                    ' throws leaves the next attempt using the same command kind and key.
                    OldId = ID
                    mbIsNew = False
                    methodResult.Result = MethodResultStatus.Success

                Catch ex As Exception
                    ' Any exception from building or running the command becomes a failed result
                    ' carrying that exception instead of propagating.
                    methodResult = New MethodResult("Error Saving Location Room Orientation", ex)
                End Try

                Return methodResult
        End Select
    End Function

    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            ' For Server and Client the provider handles both lists; locally the checked values
            ' are processed first, then the unchecked ones.
            Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.Client
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) = True Then
                    result.Result = MethodResultStatus.Success
                Else
                    result.Result = MethodResultStatus.Exception
                End If
                Return result

            Case Else
                Dim parentIdValue As Integer = CInt(parentId)
                Dim args As New FilterArguments
                With args
                    ' For each checked value with no record of that Id, AddNew creates a new
                    ' record that is saved without broadcasting. The first save that does not
                    ' succeed stops the loop and its result is returned.
                    For i As Integer = 0 To checkedValues.Length - 1
                        Dim childId As Integer = CInt(checkedValues(i))
                        .ClearFilterParameters()
                        .Id = childId
                        If RecordExists(args) = False Then
                            AddNew()
                            Dim saveResult As IMethodResult = SaveRecord(False)
                            If saveResult.Result <> MethodResultStatus.Success Then Return saveResult
                        End If
                    Next

                    ' Each unchecked value that still has a record is deleted with EnforceDelete
                    ' set. EnforceDelete stays True on this instance afterwards, and the first
                    ' failed delete result is returned.
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        Dim childId As Integer = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        .Id = childId
                        If RecordExists(args) = True Then
                            EnforceDelete = True
                            Dim deleteResult As IMethodResult = DeleteRecordsByFilterArguments(args, False, True)
                            If deleteResult.Result <> MethodResultStatus.Success Then Return deleteResult
                        End If
                    Next
                End With

                Return New MethodResult(MethodResultStatus.Success)
        End Select
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The command type follows the field mbIsNew, while the parameter directions follow bIsInsert.
    ''' SaveRecord passes mbIsNew as bIsInsert, so the two agree.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim cmd As DbCommand

        If mbIsNew Then
            cmd = CreateInsertDbCommand(myDb)
        Else
            cmd = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, cmd, bIsInsert)
        Return cmd
    End Function

    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand

        Dim sSQL = New StringBuilder

        sSQL.Append("INSERT INTO " & TABLE_NAME & "(")
        sSQL.Append(DISPLAY_FIELDNAME)
        sSQL.Append(", " & FieldNames.DeletedDate)
        sSQL.Append(") VALUES(")
        sSQL.Append(" @" & DISPLAY_FIELDNAME)
        sSQL.Append(", @" & FieldNames.DeletedDate)


        ' In the same batch as the insert, the identity and the timestamp the database generated
        ' are read into the output parameters, so no second query is needed.
        sSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE " & FieldNames.LocationRoomOrientationId & "= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sSQL.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As System.Data.Common.DbCommand
        Dim sSQL = New StringBuilder
        sSQL.Append("UPDATE " & TABLE_NAME & " SET ")

        ' The SET list comes from SaveRecordUpdateSQLGet in the base class. Its parameter names
        ' must match those added in SaveRecordDbCommandCreateAddParameters.
        sSQL.Append(SaveRecordUpdateSQLGet())

        ' Matching on both the key and the timestamp is the optimistic-concurrency check: if the
        ' table holds a newer timestamp, the UPDATE affects 0 rows.
        sSQL.Append(" WHERE " & FieldNames.LocationRoomOrientationId & " = @WhereId AND " & FieldNames.ConcurTimeStamp & " = @" & FieldNames.ConcurTimeStamp)
        ' ReturnId is echoed from @WhereId so that inserts and updates share the same output
        ' parameters.
        sSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE " & FieldNames.LocationRoomOrientationId & "=@WhereId")

        Dim cmd As DbCommand = myDb.GetSqlStringCommand(sSQL.ToString)
        ' The key is OldId, the Id the record was loaded or last saved with, rather than the
        ' current ID value in the row.
        myDb.AddInParameter(cmd, "WhereId", DbType.Int32, OldId)
        Return cmd
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        ' These names match the @-placeholders used by the insert SQL.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, LocationRoomOrientationDescription)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)

        ' CType throws InvalidCastException unless the database object produced a SqlCommand. The
        ' timestamp is declared as Binary with size 14.
        Dim tsParam As SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)

        ' An insert only receives a timestamp. An update sends the current timestamp for the WHERE
        ' check and receives the new one back through the same parameter.
        If bIsInsert Then
            tsParam.Direction = ParameterDirection.Output
        Else
            tsParam.Direction = ParameterDirection.InputOutput
            tsParam.Value = ConcurTimeStamp
        End If

        ' Both SQL builders assign @ReturnId, so the output parameter is always declared.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

#End Region

#Region " Validate Record "
    'Override and CreateNewTransaction required validation checks.
    'When No errors are detected on the client, the server must repeate the saverecord validation.
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)

        ' Nothing and "" both fail this check. Because the setter trims input, a value of only
        ' spaces is stored as "" and fails as well.
        If String.IsNullOrEmpty(LocationRoomOrientationDescription) = True Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))

        Return errors

    End Function

    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .LocationRoomOrientationDescription = LocationRoomOrientationDescription
            ' Excluding the current Id lets a saved record keep its own description. For a new
            ' record the Id is 0, so every other row with that description counts as a duplicate.
            .Id("<>") = ID
        End With

        'Returns true if record used else false if not used. 
        If RecordCount(args) > 0 Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Description already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If

        ' The concurrency error is reported under the key "ConcurTimeStamp", separately from field
        ' errors.
        If IsTimeStampCurrent() = False Then errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' FieldNames.ConcurTimeStamp is a non-empty constant, so the base comparison by Id and
        ' timestamp always runs.
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True

        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .Id = ID
            .ConcurTimeStamp = ConcurTimeStamp
        End With
        Return MyBase.IsTimeStampCurrent(args)
    End Function
#End Region

#Region " Delete Related Functionality "

    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        ' Equals(0) is True only for a boxed Integer 0, so for example a Long 0 or the string "0"
        ' passes this check.
        If value.Equals(0) Then Return New MethodResult(MethodResultStatus.Fail, "Unable to delete " & ClassNameAsWords & " & record where " & FieldNames.LocationRoomOrientationId & " has not been specified.")

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.Client
                Dim result As New MethodResult
                ' The provider receives EnforceDelete and ignoreWarnings, and it reports only
                ' success or failure with a message.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) = True Then

                    If broadCastEvents = True Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If

                    result.Result = MethodResultStatus.Success
                Else
                    result.Result = MethodResultStatus.Exception
                End If
                Return result

            Case Else
                Try
                    ' The record is opened first so that its current DeletedDate is known before
                    ' anything is deleted.
                    Dim result As IMethodResult = OpenRecord(value)

                    'Allow Forced delete of records previously deleted.
                    If result.Result = MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                        Return New MethodResult(MethodResultStatus.Success)
                    End If

                    ' A failed open, such as NoRecordFound or an exception, is passed back
                    ' unchanged.
                    If result.Result <> MethodResultStatus.Success Then Return result

                    'Check if record can be deleted before proceeding.
                    result = DeleteRecordOK(value, True)
                    If result.Result <> MethodResultStatus.Success Then Return result

                    ' Child deletion runs before the row's own delete command; in this class
                    ' DeleteChildren has nothing to delete.
                    result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If result.Result <> MethodResultStatus.Success Then Return result

                    Dim args As New FilterArguments
                    With args
                        .ClearFilterParameters()
                        .Id = value
                    End With

                    ' The statement comes from CreateDeleteDbCommand for the Id filter, and the
                    ' affected-row count is not checked.
                    Using cmd As DbCommand = CreateDeleteDbCommand(args)
                        Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
                    End Using

                    RecordIsDeleted = True

                    DeleteRecordAudit()

                    If broadCastEvents = True Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If

                    Return New MethodResult(MethodResultStatus.Success)

                Catch ex As Exception
                    ' SQL Server error 547 is a constraint conflict, such as a row still
                    ' referenced through a foreign key. It is turned into the core's foreign-key
                    ' message, and all other exceptions get a generic delete message.
                    If TypeOf ex Is SqlException AndAlso CType(ex, SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    End If
                    Return New MethodResult("Error Deleting '" & Me.ClassNameAsWords & "' Record: " & ex.Message, ex)
                End Try
        End Select

    End Function

    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        ' Starts as Fail. The local branch promotes it to Success when no message or flag stops
        ' it.
        Dim methodResult As New MethodResult(MethodResultStatus.Fail)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.Client
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, methodResult.ErrorMessage, methodResult.WarningMessage, ignoreWarnings) = True Then
                    methodResult.Result = MethodResultStatus.Success
                Else
                    methodResult.Result = MethodResultStatus.Fail
                End If
                Return methodResult

            Case Else
                Dim className As String = ClassNameAsWords
                'NB this message will need to be modified if the class is the lookup for a masterfile belonging to multiple parent tables.
                If Len(methodResult.ErrorMessage) > 0 Then
                    Return methodResult
                ElseIf ignoreWarnings Then
                    Return New MethodResult(MethodResultStatus.Success)
                ElseIf Len(methodResult.WarningMessage) > 0 Then
                    Return methodResult
                End If

                methodResult.Result = MethodResultStatus.Success
                Return methodResult
        End Select
    End Function

    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' The base helper is given a fresh instance built from mSysArgs only for the per-Id
        ' deletes.
        Return DeleteRecordsByIds(New LocationRoomOrientation(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function


    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' A fresh FilterArguments carries only the deleted-date parameter its constructor adds, so
        ' that parameter alone limits which rows are deleted.
        Dim filterArgs As New LocationRoomOrientation.FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        ' No child tables belong to this class, so this returns Success.
        Try
            'Delete any Child classes

            Return New MethodResult(MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Location Room Orientation", ex)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        ' ClearFilterParameters runs on the new arguments only when EnforceDelete is True.
        If EnforceDelete Then filterArgs.ClearFilterParameters()
        Return filterArgs
    End Function

    Public Overrides Sub ReActivateRecord(value As Object)
        ' The deleted-date column name is a non-empty constant, so reactivation always proceeds.
        If FieldNames.DeletedDate.Length = 0 Then Exit Sub

        ' A separate instance does the reopen and save, so this object's own row and state are
        ' left as they were.
        Dim this As New LocationRoomOrientation(mSysArgs, mDbTransaction)
        Dim methodResult As IMethodResult = this.OpenRecord(value)
        If methodResult.Result <> MethodResultStatus.Success Then
            'No need to translate this exception as the openrecord above will have already caught the db error.
            Throw New ApplicationException(methodResult.ErrorMessage)
        End If

        ' The old deleted date minus one minute is passed on; a deletion at 10:30 passes 10:29 to
        ' ReActivateChildRecords.
        Dim originalDeletedDate As Date = this.DeletedDate.AddMinutes(-1)
        this.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        ' In the local branch, SaveRecord runs full validation, so a duplicate description among
        ' the rows it counts, or a stale timestamp, makes reactivation throw.
        methodResult = this.SaveRecord()

        If methodResult.Result <> MethodResultStatus.Success Then
            'No need to translate this exception as the saverecord above will have already caught the db error.
            Throw New ApplicationException(methodResult.ErrorMessage)
        End If

        ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
        'No Child records to reactivate.
    End Sub


#End Region

#Region " Fetch Methods "

    Public Function LocationRoomOrientations() As IQueryable(Of LocationRoomOrientation)
        Return LocationRoomOrientations(New FilterArguments)
    End Function

    ''' <summary>
    ''' Runs the full-column select, then wraps each row in its own object that shares these system
    ''' arguments and transaction. Ordering and further filtering are left to LINQ on the returned
    ''' array.
    ''' </summary>
    Private Function LocationRoomOrientations(filterArgs As IFilterArguments) As IQueryable(Of LocationRoomOrientation)
        Dim list As New List(Of LocationRoomOrientation)
        Dim sSQL As String = FieldNames.OpenRecordSelect
        Dim sOrderBySql As String = String.Empty   'Order by not required as we use linq.

        Dim datTable As DataTable
        Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sOrderBySql)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        For Each row As DataRow In datTable.Rows
            'NB We cache all the business objects and them let linq perform the orderby and filterping.
            Dim rec As New LocationRoomOrientation(mSysArgs, mDbTransaction)
            rec.OpenRecordByDataRow(row)
            list.Add(rec)
        Next

        Return list.ToArray.AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        ' For Server and Client the provider builds the table. Locally only an empty
        ' OptionalStringArgument is accepted, and any other value throws.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.Client
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else

                Dim sSQL As String
                Dim sOrderBySql As String
                Dim sGroupBySql As String

                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sSQL = LIST_SQL
                        sOrderBySql = LIST_SQL_ORDER_BY
                        sGroupBySql = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                ' The WHERE text is generated from the conditions held in filterArgs, including
                ' any default parameter.
                Dim sWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
                Dim dt As DataTable
                Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sWhere, sOrderBySql, sGroupBySql)
                    dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
                End Using
                Return dt
        End Select
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Unlike ListAsDataTable, this has no provider branch. Results expose ID and Description
    ''' columns ordered by description, and any non-empty OptionalStringArgument throws.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        Dim sSQL As String
        Dim sOrderBySql As String
        Dim sGroupBySql As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sGroupBySql = ""
                sOrderBySql = ""
                sSQL = "SELECT  [dbo].[LocationRoomOrientation].LocationRoomOrientationId As [ID], " &
                        "[dbo].[LocationRoomOrientation].LocationRoomOrientationDescription AS [Description] " &
                        "FROM [dbo].[LocationRoomOrientation]"

                sOrderBySql = " ORDER BY [dbo].[LocationRoomOrientation].LocationRoomOrientationDescription ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim sWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sSQL, sWhere, sOrderBySql, sGroupBySql)
    End Function

    ''' <summary>
    ''' Uniqueness in a fetched table is judged on the description column alone, after
    ''' GetMappedFieldNames maps that name for the table being tested.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim relevantFields(0) As String
        relevantFields(0) = DISPLAY_FIELDNAME
        relevantFields = GetMappedFieldNames(relevantFields)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, relevantFields)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim sOrderBySql As String = String.Empty
        Return FetchList(filterArgs, sOrderBySql)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object

        ' A Nothing argument is replaced by a new FilterArguments, which brings in its default
        ' deleted-date parameter.
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If

        Dim sSQL As String
        Dim sGroupBySql As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' The column aliases contain spaces, such as [Deleted Date], so consumers must
                ' read them by these display names.
                sSQL = "SELECT [dbo].[LocationRoomOrientation].LocationRoomOrientationId AS [ID], " &
                        "[dbo].[LocationRoomOrientation].LocationRoomOrientationDescription AS [Description], " &
                        "[dbo].[LocationRoomOrientation].DeletedDate AS [Deleted Date], " &
                        "[dbo].[LocationRoomOrientation].ConcurTimeStamp AS [Concur Time Stamp] " &
                        "FROM [dbo].[LocationRoomOrientation] "
                sGroupBySql = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim sWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, sSQL, sWhere, orderBySql, sGroupBySql)
    End Function

    'Dynamically generated function.  Please do not modify.
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
        ' The local branch lists no fetch names, so every name reaches the exception.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.Client
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                End Select
                Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select
    End Function

    'Dynamically generated function.  Please do not modify.
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        ' The local branch lists no method names, so it always sets errmsg and returns False.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.Client
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                End Select
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function

    'Dynamically generated function.  Please do not modify.
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
        ' As in the string overload, no local fetch names exist, so the local branch fails with a
        ' message.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.Client
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                End Select
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function

    Public Function ListAsLocationRoomOrientations() As List(Of LocationRoomOrientation)
        ' Nothing is passed instead of a new FilterArguments, so the constructor's deleted-date
        ' parameter is not part of this query, unlike LocationRoomOrientations().
        Return ListAsLocationRoomOrientations(Nothing)
    End Function

    Private Function ListAsLocationRoomOrientations(filterArgs As IFilterArguments) As List(Of LocationRoomOrientation)
        Dim list As New List(Of LocationRoomOrientation)
        Dim sSQL As String = FieldNames.OpenRecordSelect
        Dim sOrderBySql As String = String.Empty

        Dim datTable As DataTable
        Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sOrderBySql)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        For Each row As DataRow In datTable.Rows
            Dim rec As New LocationRoomOrientation(mSysArgs, mDbTransaction)
            rec.OpenRecordByDataRow(row)
            list.Add(rec)
        Next

        Return list
    End Function

    ''' <summary>
    ''' Adds a DeletedDate &gt;= value condition to the parameter the FilterArguments constructor
    ''' already set, then delegates to the queryable fetch. The four methods below use the same
    ''' filter for other result shapes.
    ''' </summary>
    Public Function LocationRoomOrientationsByDeletedDate(value As Date) As IQueryable(Of LocationRoomOrientation)
        Dim args As New FilterArguments
        With args
            .DeletedDate(">=") = value
        End With
        Return LocationRoomOrientations(args)
    End Function

    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
        Dim args As New FilterArguments
        With args
            .DeletedDate(">=") = value
        End With
        Return ListAsDataTable(args)
    End Function
    Public Function ListAsLocationRoomOrientationsByDeletedDate(value As Date) As List(Of LocationRoomOrientation)
        Dim args As New FilterArguments
        With args
            .DeletedDate(">=") = value
        End With
        Return ListAsLocationRoomOrientations(args)
    End Function

    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
        Dim args As New FilterArguments
        With args
            .DeletedDate(">=") = value
        End With
        Return FetchListForComboControl(args)
    End Function

    Public Function RecordCountByDeletedDate(value As Date) As Integer
        Dim args As New FilterArguments
        With args
            .DeletedDate(">=") = value
        End With
        Return RecordCount(args)
    End Function


#End Region

#Region " New "

    'NB Sub New are not inherited, so you must not overwrite any constructor other than New().

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.new(sysArgs)
    End Sub
    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.new(transaction)
    End Sub
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.new(sysArgs, transaction)
    End Sub

    'New Common called when a clone is intantiated and recalled when a a system argument object is assigned.
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)

        ' ClassNameAsWords supplies the class name to the delete error messages.
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

#End Region

#Region " Properties "

    Public Const ClassNameToText As String = "Location Room Orientation"

#End Region

#Region " Field Names "

    ''' <summary>
    ''' Column-name constants shared by the SQL text, the DataTable columns and the filters. ToArray
    ''' lists the fields in the same order as the columns in OpenRecordSelect.
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' Id is an alias for the primary-key column, so both names produce identical filters.
        ''' </summary>
        Public Const Id As String = FieldNames.LocationRoomOrientationId
        Public Const LocationRoomOrientationId As String = "LocationRoomOrientationId"
        Public Const LocationRoomOrientationDescription As String = "LocationRoomOrientationDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        Public Const OpenRecordSelect As String = "SELECT  LocationRoomOrientationId, LocationRoomOrientationDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[LocationRoomOrientation]"

        Public Shared Function ToArray() As String()
            Return {FieldNames.LocationRoomOrientationId, _
                    FieldNames.LocationRoomOrientationDescription, _
                    FieldNames.DeletedDate, _
                    FieldNames.CreatedDateTime, _
                    FieldNames.ConcurTimeStamp}
        End Function
    End Class

#End Region

#Region " Filter Arguments "

    Public Class FilterArguments
        Inherits BaseFilterArguments

#Region " Properties "

        ''' <summary>
        ''' The operator is an index, so setting Id("&lt;&gt;") = 5 adds an Id &lt;&gt; 5 condition.
        ''' The getter ignores the operator and returns the stored value, or 0 if none is set.
        ''' </summary>
        Public Property Id(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.LocationRoomOrientationId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.LocationRoomOrientationId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property LocationRoomOrientationDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, LocationRoomOrientation.DISPLAY_FIELDNAME, "")
            End Get
            Set(value As String)
                ' The description filter binds as AnsiString, whereas the save command binds the
                ' description as String.
                SetFilter(TABLE_NAME, LocationRoomOrientation.DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from-to range on DeletedDate through the base SetDateRange helper.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property


        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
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

#End Region

#Region " New "
        'NB Sub New are not inherited, so you must not overwrite any constructor.
        Public Sub New()
            ' Every new instance starts with the deleted-date parameter, and the other properties
            ' add their conditions to it.
            MyBase.New()

            'If the table uses DeletedDate, then exclude records where this is populated.
            AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub
#End Region

    End Class

    ''' <summary>
    ''' This is the bracketed schema-qualified name, concatenated directly into the SQL text and
    ''' used as the filter table key.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[LocationRoomOrientation]"

#End Region

#Region " List "

    ''' <summary>
    ''' The description alias contains spaces, and ListAsDataTable appends the ORDER BY below to
    ''' this select.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT LocationRoomOrientationId, LocationRoomOrientationDescription As [Location Room Orientation Description] FROM [dbo].[LocationRoomOrientation]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY LocationRoomOrientationDescription"
#End Region

End Class
